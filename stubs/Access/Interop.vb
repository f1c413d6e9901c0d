' Stand-in for Access's interop assembly (Microsoft.Office.Interop.Access and .Dao), which no
' registry serves and which needs Access itself. It holds the members that the add-in calls, on
' the stand-in Access of this folder: a database is a folder of <Name>.csv tables.
Imports System.IO
Imports AddinExpress.MSO

Namespace Microsoft.Office.Interop.Access

    Public Class _Application
        Friend ReadOnly Folder As String
        ' The add-ins' event components, told when the current object changes.
        Friend ReadOnly Events As New List(Of ADXAccessAppEvents)
        Public ReadOnly Property Forms As New Forms
        Public ReadOnly Property DoCmd As DoCmd

        Friend Sub New(folder As String)
            Me.Folder = folder
            DoCmd = New DoCmd(Me)
        End Sub

        Public ReadOnly Property Application As _Application
            Get
                Return Me
            End Get
        End Property

        Public Function CurrentDb() As Dao.Database
            Dim db As New Dao.Database
            For Each file In Directory.GetFiles(Folder, "*.csv").OrderBy(Function(f) f)
                db.TableDefs.Add(New Dao.TableDef With {.Name = Path.GetFileNameWithoutExtension(file)})
            Next
            Return db
        End Function

        Friend Sub CurrentObjectChanged(name As String, objType As ADXAcObjectType, objState As ADXAcObjectState)
            For Each e In Events
                e.RaiseCurrentObjectChanged(name, objType, objState)
            Next
        End Sub
    End Class

    ' The open forms.
    Public Class Forms
        Friend ReadOnly Open As New List(Of Form)

        Public Function Item(name As String) As Form
            Dim found = Open.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New ArgumentException("Das Formular '" & name & "' ist nicht geöffnet.")
            Return found
        End Function
    End Class

    Public Class DoCmd
        Private ReadOnly app As _Application

        Friend Sub New(app As _Application)
            Me.app = app
        End Sub

        ' Opens the form bound to the table of the same name: a text box for each column, named after
        ' it, with the first row. While open it is the current object.
        Public Sub OpenForm(name As String)
            Dim rows = File.ReadAllLines(Path.Combine(app.Folder, name & ".csv"))
            Dim columns = rows(0).Split(","c)
            Dim values = If(rows.Length > 1, rows(1).Split(","c), {})
            Dim form As New Form With {.Name = name, .Text = name}
            For i = 0 To columns.Length - 1
                form.Controls.Add(New System.Windows.Forms.Label With {.Text = columns(i), .Left = 10, .Top = 12 + 30 * i})
                form.Controls.Add(New TextBox With {.Name = columns(i), .Text = If(i < values.Length, values(i), ""), .Left = 120, .Top = 10 + 30 * i, .Width = 150})
            Next
            AddHandler form.FormClosed,
                Sub()
                    app.Forms.Open.Remove(form)
                    app.CurrentObjectChanged("", ADXAcObjectType.ohtNone, ADXAcObjectState.ohsClosed)
                End Sub
            app.Forms.Open.Add(form)
            form.Show()
            app.CurrentObjectChanged(name, ADXAcObjectType.ohtForm, ADXAcObjectState.ohsOpen)
        End Sub
    End Class

    Public Class Form
        Inherits System.Windows.Forms.Form
    End Class

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox

        ' An empty field is Null, which reaches .NET as DBNull.
        Public ReadOnly Property Value As Object
            Get
                Return If(Text = "", DBNull.Value, CObj(Text))
            End Get
        End Property
    End Class

    Namespace Dao
        Public Class Database
            Public ReadOnly Property TableDefs As New List(Of TableDef)
        End Class

        Public Class TableDef
            Public Property Name As String
        End Class
    End Namespace

End Namespace
