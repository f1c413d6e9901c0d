' Stand-in for Add-in Express (AddinExpress.MSO), the commercial framework that joins a .NET add-in
' to Office; no registry serves it. It holds what AddinModule uses, and the stand-in Access in this
' folder reads the components from it to load the add-in.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace AddinExpress.MSO

    Public Enum ADXRibbons
        msoRibbonDatabaseAccess
    End Enum

    Public Enum ADXOfficeHostApp
        ohaAccess
    End Enum

    Public Enum ADXAcObjectType
        ohtNone = -1
        ohtForm = 2
    End Enum

    Public Enum ADXAcObjectState
        ohsClosed = 0
        ohsOpen = 1
    End Enum

    Public Interface IRibbonControl
    End Interface

    Public MustInherit Class ADXAddinModule
        Inherits Component
        ' Where Access looks for its add-ins, below HKEY_CURRENT_USER.
        Friend Const AddinsKey = "Software\Microsoft\Office\Access\Addins"
        Public Property AddinName As String
        Public Property SupportedApps As ADXOfficeHostApp
        Public Property HostApplication As Object
        Public Shared Property CurrentInstance As ADXAddinModule

        Public MustOverride Function GetContainer() As IContainer

        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>
        ''' Writes only LoadBehavior 3 and the assembly's Path under the ProgId key of the current
        ''' user; the real ADXRegister also registers the module as a COM class, which this stub
        ''' does not.
        ''' </summary>
        Public Shared Sub ADXRegister(t As Type)
            Using key = Registry.CurrentUser.CreateSubKey(AddinsKey & "\" & Marshal.GenerateProgIdForType(t))
                key.SetValue("LoadBehavior", 3)
                key.SetValue("Path", t.Assembly.Location)
            End Using
        End Sub

        Public Shared Sub ADXUnregister(t As Type)
            Registry.CurrentUser.DeleteSubKeyTree(AddinsKey & "\" & Marshal.GenerateProgIdForType(t), False)
        End Sub
    End Class

    ' What the ribbon and backstage components share; each adds itself to the designer's container.
    Public Class ADXRibbonComponent
        Inherits Component
        Public Property Caption As String
        Public Property Id As String
        Public Property Ribbons As ADXRibbons
        Public Property ImageTransparentColor As Drawing.Color
        Public ReadOnly Property Controls As New List(Of ADXRibbonComponent)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ' The components shown below this one.
        Friend Overridable Function Items() As IEnumerable(Of ADXRibbonComponent)
            Return Controls
        End Function
    End Class

    Public Class ADXRibbonButton
        Inherits ADXRibbonComponent
        Implements IRibbonControl
        Private isEnabled As Boolean = True
        Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)
        Friend Event EnabledChanged As EventHandler

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Enabled As Boolean
            Get
                Return isEnabled
            End Get
            Set(value As Boolean)
                isEnabled = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Sub Click()
            RaiseEvent OnClick(Me, Me, False)
        End Sub
    End Class

    Public Class ADXAccessAppEvents
        Inherits Component
        Public Event CurrentObjectChanged(sender As Object, name As String, objType As ADXAcObjectType, objState As ADXAcObjectState)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Friend Sub RaiseCurrentObjectChanged(name As String, objType As ADXAcObjectType, objState As ADXAcObjectState)
            RaiseEvent CurrentObjectChanged(Me, name, objType, objState)
        End Sub
    End Class

    Public Class ADXBackstageTab
        Inherits ADXRibbonComponent
        Public ReadOnly Property FirstColumn As New List(Of ADXRibbonComponent)
        Public ReadOnly Property SecondColumn As New List(Of ADXRibbonComponent)

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Friend Overrides Function Items() As IEnumerable(Of ADXRibbonComponent)
            Return FirstColumn.Concat(SecondColumn)
        End Function
    End Class

    Public Class ADXBackstageGroup
        Inherits ADXRibbonComponent
        Public ReadOnly Property TopItems As New List(Of ADXRibbonComponent)
        Public ReadOnly Property PrimaryItem As New List(Of ADXRibbonComponent)
        Public ReadOnly Property BottomItems As New List(Of ADXRibbonComponent)

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Friend Overrides Function Items() As IEnumerable(Of ADXRibbonComponent)
            Return PrimaryItem.Concat(TopItems).Concat(BottomItems)
        End Function
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageView
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageTaskFormGroup
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageTaskFormGroupCategory
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageTaskFormGroupTask
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageFastCommandButton
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageEditBox
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageHyperlink
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageRegularButton
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageCheckBox
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXBackstageComboBox
        Inherits ADXRibbonComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

End Namespace
