' Stand-in for the Microsoft Access program, the host that loads the add-in; Access can't be had
' here. It registers an add-in as regasm does, and, started with a database folder, loads each
' registered add-in and shows its ribbon tab and backstage items.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Win32

Public Class Access
    Inherits System.Windows.Forms.Form
    Public ReadOnly App As _Application
    Private ReadOnly file As New ToolStripMenuItem("Datei")
    Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Fill}

    ' Access.exe /register <dll> | /unregister <dll> | <database folder>
    <STAThread>
    Public Shared Sub Main(args() As String)
        If args(0) = "/register" OrElse args(0) = "/unregister" Then
            Dim attribute = If(args(0) = "/register", GetType(ComRegisterFunctionAttribute), GetType(ComUnregisterFunctionAttribute))
            ' Only static methods marked with the attribute on exported types are called, each
            ' with its type; regasm also writes the COM class registration, which this stub leaves
            ' out.
            For Each t In Assembly.LoadFrom(args(1)).GetExportedTypes()
                For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
                    If m.IsDefined(attribute, False) Then m.Invoke(Nothing, {t})
                Next
            Next
        Else
            Application.Run(New Access(args(0)))
        End If
    End Sub

    Public Sub New(folder As String)
        App = New _Application(folder)
        Text = "Access - " & IO.Path.GetFileName(IO.Path.GetFullPath(folder).TrimEnd("/"c))
        Size = New Drawing.Size(700, 300)
        Controls.Add(tabs)
        Dim menu As New MenuStrip
        menu.Items.Add(file)
        Controls.Add(menu)
        Using addins = Registry.CurrentUser.OpenSubKey(ADXAddinModule.AddinsKey)
            For Each progId In If(addins?.GetSubKeyNames(), {})
                Using key = addins.OpenSubKey(progId)
                    ' Only a LoadBehavior of exactly 3 loads the add-in, and the assembly is found
                    ' through the Path value; Access itself creates the add-in through its COM
                    ' registration by ProgId.
                    If CInt(key.GetValue("LoadBehavior", 0)) = 3 Then LoadAddin(progId, CStr(key.GetValue("Path")))
                End Using
            Next
        End Using
    End Sub

    ' Creates the add-in by its ProgId (in any letter case, as COM does), hands it the application
    ' and shows what it brings.
    Private Sub LoadAddin(progId As String, path As String)
        Dim type = Assembly.LoadFrom(path).GetExportedTypes().First(Function(t) String.Equals(Marshal.GenerateProgIdForType(t), progId, StringComparison.OrdinalIgnoreCase))
        Dim addin As ADXAddinModule = Activator.CreateInstance(type)
        addin.HostApplication = App
        ADXAddinModule.CurrentInstance = addin
        For Each component In addin.GetContainer().Components
            If TypeOf component Is ADXAccessAppEvents Then App.Events.Add(component)
            If TypeOf component Is ADXRibbonTab Then tabs.TabPages.Add(RibbonTab(component))
            If TypeOf component Is ADXBackstageView Then AddItems(file.DropDownItems, component)
        Next
    End Sub

    Private Function RibbonTab(tab As ADXRibbonTab) As TabPage
        Dim page As New TabPage(tab.Caption.Replace("&", "&&"))
        Dim groups As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        page.Controls.Add(groups)
        For Each group In tab.Controls
            Dim box As New GroupBox With {.Text = group.Caption, .Width = 420, .Height = 80}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
            box.Controls.Add(buttons)
            groups.Controls.Add(box)
            For Each ribbonButton As ADXRibbonButton In group.Controls
                Dim button As New Button With {.Text = ribbonButton.Caption, .Enabled = ribbonButton.Enabled, .AutoSize = True}
                AddHandler button.Click, Sub() ribbonButton.Click()
                AddHandler ribbonButton.EnabledChanged, Sub() button.Enabled = ribbonButton.Enabled
                buttons.Controls.Add(button)
            Next
        Next
        Return page
    End Function

    Private Sub AddItems(menu As ToolStripItemCollection, parent As ADXRibbonComponent)
        For Each item In parent.Items()
            Dim entry As New ToolStripMenuItem(item.Caption)
            AddItems(entry.DropDownItems, item)
            menu.Add(entry)
        Next
    End Sub
End Class
