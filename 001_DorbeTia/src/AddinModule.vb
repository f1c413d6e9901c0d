Imports System.ComponentModel
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports AddinExpress.CP

<System.Runtime.InteropServices.ProgId("DorbeTia.AddinModule"), System.Runtime.InteropServices.Guid("FB3A8401-E8E9-49CD-845E-F5309CEE874D")>
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Component Designer generated code "
    ''' <summary>
    ''' The tab holds two groups: the first carries buttons 1, 2 and 4, and the second has no
    ''' controls. Every ribbon and backstage item below sets Ribbons to the Access database ribbon,
    ''' so nothing appears in other hosts.
    ''' </summary>
    Friend WithEvents AdxRibbonTab1 As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButton1 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup2 As AddinExpress.MSO.ADXRibbonGroup
    ''' <summary>
    ''' Raises CurrentObjectChanged, and that handler alone sets the enabled state of button 4 and
    ''' the form held in accFrm.
    ''' </summary>
    Friend WithEvents adxAccessEvents As AddinExpress.MSO.ADXAccessAppEvents
    ''' <summary>
    ''' Starts disabled and is switched only by the current-object event.
    ''' </summary>
    Friend WithEvents AdxRibbonButton4 As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' The backstage view holds one tab and one fast command button. The tab's first column shows a
    ''' task form group, and its second column shows a group with check boxes, edit boxes, a combo
    ''' box, a regular button and a hyperlink.
    ''' </summary>
    Friend WithEvents AdxBackstageView1 As AddinExpress.MSO.ADXBackstageView
    Friend WithEvents AdxBackstageTab1 As AddinExpress.MSO.ADXBackstageTab
    Friend WithEvents AdxBackstageTaskFormGroup1 As AddinExpress.MSO.ADXBackstageTaskFormGroup
    Friend WithEvents AdxBackstageTaskFormGroupCategory1 As AddinExpress.MSO.ADXBackstageTaskFormGroupCategory
    Friend WithEvents AdxBackstageTaskFormGroupTask1 As AddinExpress.MSO.ADXBackstageTaskFormGroupTask
    Friend WithEvents AdxBackstageFastCommandButton1 As AddinExpress.MSO.ADXBackstageFastCommandButton
    Friend WithEvents AdxBackstageGroup1 As AddinExpress.MSO.ADXBackstageGroup
    Friend WithEvents AdxBackstageEditBox2 As AddinExpress.MSO.ADXBackstageEditBox
    Friend WithEvents AdxBackstageHyperlink1 As AddinExpress.MSO.ADXBackstageHyperlink
    Friend WithEvents AdxBackstageRegularButton1 As AddinExpress.MSO.ADXBackstageRegularButton
    Friend WithEvents AdxBackstageCheckBox1 As AddinExpress.MSO.ADXBackstageCheckBox
    Friend WithEvents AdxBackstageCheckBox2 As AddinExpress.MSO.ADXBackstageCheckBox
    Friend WithEvents AdxBackstageEditBox1 As AddinExpress.MSO.ADXBackstageEditBox
    Friend WithEvents AdxBackstageComboBox1 As AddinExpress.MSO.ADXBackstageComboBox
    ''' <summary>
    ''' Holds the "Personen" form captured when it became the current object, until another object
    ''' becomes current. Button 4 reads its surname field from here.
    ''' </summary>
    Friend WithEvents accFrm As Microsoft.Office.Interop.Access.Form
    Friend WithEvents AdxRibbonButton2 As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Every designer component in InitializeComponent is created with this container as its owner.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Me.AdxRibbonTab1 = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.AdxRibbonButton1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButton2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonButton4 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup2 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.adxAccessEvents = New AddinExpress.MSO.ADXAccessAppEvents(Me.components)
        Me.AdxBackstageView1 = New AddinExpress.MSO.ADXBackstageView(Me.components)
        Me.AdxBackstageTab1 = New AddinExpress.MSO.ADXBackstageTab(Me.components)
        Me.AdxBackstageTaskFormGroup1 = New AddinExpress.MSO.ADXBackstageTaskFormGroup(Me.components)
        Me.AdxBackstageTaskFormGroupCategory1 = New AddinExpress.MSO.ADXBackstageTaskFormGroupCategory(Me.components)
        Me.AdxBackstageTaskFormGroupTask1 = New AddinExpress.MSO.ADXBackstageTaskFormGroupTask(Me.components)
        Me.AdxBackstageGroup1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.AdxBackstageEditBox2 = New AddinExpress.MSO.ADXBackstageEditBox(Me.components)
        Me.AdxBackstageHyperlink1 = New AddinExpress.MSO.ADXBackstageHyperlink(Me.components)
        Me.AdxBackstageRegularButton1 = New AddinExpress.MSO.ADXBackstageRegularButton(Me.components)
        Me.AdxBackstageCheckBox1 = New AddinExpress.MSO.ADXBackstageCheckBox(Me.components)
        Me.AdxBackstageCheckBox2 = New AddinExpress.MSO.ADXBackstageCheckBox(Me.components)
        Me.AdxBackstageEditBox1 = New AddinExpress.MSO.ADXBackstageEditBox(Me.components)
        Me.AdxBackstageComboBox1 = New AddinExpress.MSO.ADXBackstageComboBox(Me.components)
        Me.AdxBackstageFastCommandButton1 = New AddinExpress.MSO.ADXBackstageFastCommandButton(Me.components)
        '
        'AdxRibbonTab1
        '
        Me.AdxRibbonTab1.Caption = "Brivitra & Belnezo"
        Me.AdxRibbonTab1.Controls.Add(Me.AdxRibbonGroup1)
        Me.AdxRibbonTab1.Controls.Add(Me.AdxRibbonGroup2)
        Me.AdxRibbonTab1.Id = "adxRibbonTab_5c3884cde6b84c85946415f920ea7789"
        Me.AdxRibbonTab1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "Beispielgruppe 1"
        Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton1)
        Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton2)
        Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton4)
        Me.AdxRibbonGroup1.Id = "adxRibbonGroup_ba26fd215ea74d9780c59ea886ebd5de"
        Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxRibbonButton1
        '
        Me.AdxRibbonButton1.Caption = "MessageBox anzeigen"
        Me.AdxRibbonButton1.Id = "adxRibbonButton_101a78f9962c46659c05748b8fc1a382"
        Me.AdxRibbonButton1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButton1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxRibbonButton2
        '
        Me.AdxRibbonButton2.Caption = "Fenster öffnen"
        Me.AdxRibbonButton2.Id = "adxRibbonButton_9ffba29fdb9e4d328e3c28899e1529eb"
        Me.AdxRibbonButton2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButton2.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxRibbonButton4
        '
        Me.AdxRibbonButton4.Caption = ".NET-Fenster anzeigen"
        Me.AdxRibbonButton4.Enabled = False
        Me.AdxRibbonButton4.Id = "adxRibbonButton_1dce247280b34c488935f56fea952d57"
        Me.AdxRibbonButton4.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonButton4.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxRibbonGroup2
        '
        Me.AdxRibbonGroup2.Caption = "Beispielgruppe 2"
        Me.AdxRibbonGroup2.Id = "adxRibbonGroup_f4f71c4a554341efb2011ab46f25022a"
        Me.AdxRibbonGroup2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup2.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageView1
        '
        Me.AdxBackstageView1.Controls.Add(Me.AdxBackstageTab1)
        Me.AdxBackstageView1.Controls.Add(Me.AdxBackstageFastCommandButton1)
        Me.AdxBackstageView1.Id = "adxBackstageView_8b5baf6ccc5f4328b6577938768f798f"
        Me.AdxBackstageView1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageTab1
        '
        Me.AdxBackstageTab1.Caption = "AdxBackstageTab1"
        Me.AdxBackstageTab1.FirstColumn.Add(Me.AdxBackstageTaskFormGroup1)
        Me.AdxBackstageTab1.Id = "adxBackstageTab_83939b95f0444036a4d5418d75c7f585"
        Me.AdxBackstageTab1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        Me.AdxBackstageTab1.SecondColumn.Add(Me.AdxBackstageGroup1)
        '
        'AdxBackstageTaskFormGroup1
        '
        Me.AdxBackstageTaskFormGroup1.Caption = "AdxBackstageTaskFormGroup1"
        Me.AdxBackstageTaskFormGroup1.Controls.Add(Me.AdxBackstageTaskFormGroupCategory1)
        Me.AdxBackstageTaskFormGroup1.Id = "adxBackstageTaskFormGroup_f5ccde6b4c904e1b826aeb7a6702257c"
        Me.AdxBackstageTaskFormGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageTaskFormGroupCategory1
        '
        Me.AdxBackstageTaskFormGroupCategory1.Caption = "AdxBackstageTaskFormGroupCategory1"
        Me.AdxBackstageTaskFormGroupCategory1.Controls.Add(Me.AdxBackstageTaskFormGroupTask1)
        Me.AdxBackstageTaskFormGroupCategory1.Id = "adxBackstageTaskFormGroupCategory_6030f7175ec44812adfbbfd281f9a61f"
        Me.AdxBackstageTaskFormGroupCategory1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageTaskFormGroupTask1
        '
        Me.AdxBackstageTaskFormGroupTask1.Caption = "AdxBackstageTaskFormGroupTask1"
        Me.AdxBackstageTaskFormGroupTask1.Id = "adxBackstageTaskFormGroupTask_831c855e9c7c4198ab8b6f6f6f63ea98"
        Me.AdxBackstageTaskFormGroupTask1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxBackstageTaskFormGroupTask1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageGroup1
        '
        Me.AdxBackstageGroup1.BottomItems.Add(Me.AdxBackstageEditBox2)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.AdxBackstageHyperlink1)
        Me.AdxBackstageGroup1.Caption = "AdxBackstageGroup1"
        Me.AdxBackstageGroup1.Id = "adxBackstageGroup_d9234206c0fd4bfa99c0d00edbcb1dd1"
        Me.AdxBackstageGroup1.PrimaryItem.Add(Me.AdxBackstageRegularButton1)
        Me.AdxBackstageGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        Me.AdxBackstageGroup1.TopItems.Add(Me.AdxBackstageCheckBox1)
        Me.AdxBackstageGroup1.TopItems.Add(Me.AdxBackstageCheckBox2)
        Me.AdxBackstageGroup1.TopItems.Add(Me.AdxBackstageEditBox1)
        Me.AdxBackstageGroup1.TopItems.Add(Me.AdxBackstageComboBox1)
        '
        'AdxBackstageEditBox2
        '
        Me.AdxBackstageEditBox2.Caption = "AdxBackstageEditBox2"
        Me.AdxBackstageEditBox2.Id = "adxBackstageEditBox_88e9f066feca4276b5ed28c2c6e026f7"
        Me.AdxBackstageEditBox2.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageHyperlink1
        '
        Me.AdxBackstageHyperlink1.Caption = "AdxBackstageHyperlink1"
        Me.AdxBackstageHyperlink1.Id = "adxBackstageHyperlink_f64570c2e458485f853e7ba83337cc7c"
        Me.AdxBackstageHyperlink1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxBackstageHyperlink1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageRegularButton1
        '
        Me.AdxBackstageRegularButton1.Caption = "AdxBackstageRegularButton1"
        Me.AdxBackstageRegularButton1.Id = "adxBackstageRegularButton_3d5d588f7d5c4b9aad1bfde3b0c3f97c"
        Me.AdxBackstageRegularButton1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxBackstageRegularButton1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageCheckBox1
        '
        Me.AdxBackstageCheckBox1.Caption = "AdxBackstageCheckBox1"
        Me.AdxBackstageCheckBox1.Id = "adxBackstageCheckBox_838e0c81a6c649ff80b3cedcad8bdee6"
        Me.AdxBackstageCheckBox1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageCheckBox2
        '
        Me.AdxBackstageCheckBox2.Caption = "AdxBackstageCheckBox2"
        Me.AdxBackstageCheckBox2.Id = "adxBackstageCheckBox_6b98f3cc20a84aadbf650745bf66cc61"
        Me.AdxBackstageCheckBox2.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageEditBox1
        '
        Me.AdxBackstageEditBox1.Caption = "AdxBackstageEditBox1"
        Me.AdxBackstageEditBox1.Id = "adxBackstageEditBox_96ad11b5fa75448c852ea09647676ff4"
        Me.AdxBackstageEditBox1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageComboBox1
        '
        Me.AdxBackstageComboBox1.Caption = "AdxBackstageComboBox1"
        Me.AdxBackstageComboBox1.Id = "adxBackstageComboBox_818e497903a14001bdea83da3d225811"
        Me.AdxBackstageComboBox1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AdxBackstageFastCommandButton1
        '
        Me.AdxBackstageFastCommandButton1.Caption = "Brivitra/Belnezo"
        Me.AdxBackstageFastCommandButton1.Id = "adxBackstageFastCommandButton_a80a0e6030e944c9940ade7c89288e56"
        Me.AdxBackstageFastCommandButton1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxBackstageFastCommandButton1.Ribbons = AddinExpress.MSO.ADXRibbons.msoRibbonDatabaseAccess
        '
        'AddinModule
        '
        Me.AddinName = "DorbeTia"
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaAccess

    End Sub
    ''' <summary>
    ''' The container is created on first request, so the designer components always have an owner.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    ''' <summary>
    ''' Runs when the assembly is registered for COM, so Access can find the add-in.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()>
    Public Overloads Shared Sub AddinRegister(ByVal t As System.Type)
        ' Hands the library the type that carries the ProgId and Guid attributes above the class.
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunction()>
    Public Overloads Shared Sub AddinUnregister(ByVal t As System.Type)
        ' Reverses AddinRegister for the same type when the assembly is unregistered.
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

#End Region

#Region " Add-in Express automatic code "
    'Required by Add-in Express - do not modify the methods below
    '
    Public Sub New()
        ' The base constructor runs first, and visual styles are turned on before any control is
        ' built, so message boxes and Form1 get the themed look.
        MyBase.New()
        'AddinExpress MSO: required for Windows Forms
        System.Windows.Forms.Application.EnableVisualStyles()
        'end of AddinExpress MSO code

        'Required by designer
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shadows the base property so callers get the module already typed as AddinModule.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            ' CType throws InvalidCastException if the running module is of another type.
            Return CType(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property
    ''' <summary>
    ''' The cast holds because SupportedApps limits the add-in to Access.
    ''' </summary>
    Public ReadOnly Property AccessApp() As Microsoft.Office.Interop.Access._Application
        Get
            Return DirectCast(HostApplication, _
                Microsoft.Office.Interop.Access._Application)
        End Get
    End Property
#End Region


    Private Sub AdxRibbonButton1_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, _
        pressed As Boolean) Handles AdxRibbonButton1.OnClick


        ' Shows fixed text and reads or changes no state.
        MessageBox.Show("Schaltfläche1")

    End Sub

    Private Sub AdxRibbonButton2_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, _
       pressed As Boolean)

        Dim frm As New Form1
        frm.ShowDialog()

    End Sub

    Public Sub Info()
        ' Public, so it can be called on the instance returned by CurrentInstance; it shows a
        ' fixed greeting with its own caption.
        MessageBox.Show("Hallo VBA-User!", "Gruß aus VB.NET")
    End Sub

    ''' <summary>
    ''' Button 4 is enabled only when the form "Personen" becomes the current object; any other
    ''' current object disables it again and clears accFrm.
    ''' </summary>
    Private Sub adxAccessEvents_CurrentObjectChanged(sender As Object, name As String, objType As AddinExpress.MSO.ADXAcObjectType, objState As AddinExpress.MSO.ADXAcObjectState) Handles adxAccessEvents.CurrentObjectChanged
        ' The upper-case comparison matches the form name in any letter case.
        If objType = AddinExpress.MSO.ADXAcObjectType.ohtForm AndAlso name.ToUpper = "PERSONEN" Then
            Try
                ' Forms.Item fails when the form is not open. accFrm is then cleared, so a
                ' click on button 4 shows nothing.
                accFrm = AccessApp.Forms.Item("Personen")
                ' Reached only when Forms.Item succeeded; if Item throws, this line is skipped and
                ' the button keeps its earlier state.
                AdxRibbonButton4.Enabled = True
            Catch ex As Exception
                accFrm = Nothing
            End Try
        Else
            ' Reached for every other object, including a report or table named "Personen",
            ' because objType must be a form.
            AdxRibbonButton4.Enabled = False
            accFrm = Nothing
        End If

    End Sub

    Private Sub AdxRibbonButton3_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, _
     pressed As Boolean)

        MessageBox.Show("Gruß aus VB.NET")

    End Sub

    Private Sub AdxRibbonButton4_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, _
       pressed As Boolean) Handles AdxRibbonButton4.OnClick

        ' Without a captured "Personen" form the click does nothing.
        If Not IsNothing(accFrm) Then

            Dim frm As New Form1
            Dim ctrl As Microsoft.Office.Interop.Access.TextBox
            ' The control named "Nachname" must be a text box for this assignment to hold.
            ctrl = accFrm.Controls.Item("Nachname")
            ' Convert.ToString turns an empty field into an empty string instead of failing. For
            ' example, a new record with no surname leaves TextBox1 blank.
            frm.TextBox1.Text = Convert.ToString(ctrl.Value)

            ' TableDefs lists every table of the current database, Access system tables included.
            For Each td As Microsoft.Office.Interop.Access.Dao.TableDef In AccessApp.Application.CurrentDb.TableDefs
                ' Table names are added in the order TableDefs returns them.
                frm.ListBox1.Items.Add(td.Name)
            Next
            ' ShowDialog blocks until the user closes Form1, so the form is disposed only after
            ' that.
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub

    Private Sub AdxRibbonButton2_OnClick_1(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles AdxRibbonButton2.OnClick
        ' The form is opened only while no "Personen" form is captured, that is while it is not
        ' the current object.
        If IsNothing(accFrm) Then
            ' Once the opened form becomes the current object, the event handler captures it in
            ' accFrm and enables button 4.
            AccessApp.DoCmd.OpenForm("Personen")
        End If


    End Sub
End Class
