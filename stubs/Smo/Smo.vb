' Stand-in for SQL Server Management Objects (Microsoft.SqlServer.Management.Smo and .Common).
' The real package talks only to Microsoft SQL Server, which can't be had here; this one does the
' same work on the MariaDB server of this machine through Debian's client programs (mariadb,
' mariadb-admin, mariadb-dump). It holds only the members that CSMO calls.
Imports System.Data
Imports System.IO
Imports Microsoft.SqlServer.Management.Common

Namespace Microsoft.SqlServer.Management.Common

    Public Class ServerConnection
        ' True logs in as the user the program runs as (unix_socket), False with Login and Password.
        Public Property LoginSecure As Boolean = True
        Public Property Login As String
        Public Property Password As String
    End Class

    Public Class ServerMessageEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace Microsoft.SqlServer.Management.Smo

    Public Enum BackupActionType
        Database
    End Enum

    Public Enum RestoreActionType
        Database
    End Enum

    Public Enum DeviceType
        File
    End Enum

    Public Class PercentCompleteEventArgs
        Inherits EventArgs
        Public ReadOnly Property Percent As Integer
        Public Sub New(percent As Integer)
            Me.Percent = percent
        End Sub
    End Class

    Public Class SmoApplication
        ' Only this machine can be searched: one row for its server when that answers.
        Public Shared Function EnumAvailableSqlServers(localOnly As Boolean) As DataTable
            Dim servers As New DataTable
            servers.Columns.Add("Name")
            Try
                Call New Server("localhost").Run("mariadb-admin", Nothing, "ping")
                servers.Rows.Add("localhost")
            Catch
            End Try
            Return servers
        End Function
    End Class

    Public Class Server
        Public ReadOnly Property Name As String
        Public ReadOnly Property ConnectionContext As New ServerConnection

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Databases As DatabaseCollection
            Get
                Dim names = Run("mariadb", Nothing, "-N", "-e", "SHOW DATABASES").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Return New DatabaseCollection(names.Select(Function(n) New Database(Me, n)).ToList())
            End Get
        End Property

        ' Runs one of MariaDB's client programs against this server, with input fed to it, and gives
        ' what it printed; a failure throws with the server's message.
        Friend Function Run(program As String, input As Stream, ParamArray args() As String) As String
            Dim all As New List(Of String) From {"-h", Name}
            If Not ConnectionContext.LoginSecure Then all.AddRange({"-u", ConnectionContext.Login})
            all.AddRange(args)
            Dim info As New ProcessStartInfo(program, String.Join(" ", all.Select(Function(a) """" & a.Replace("\", "\\").Replace("""", "\""") & """"))) With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
            If Not ConnectionContext.LoginSecure Then info.EnvironmentVariables("MYSQL_PWD") = ConnectionContext.Password
            Using proc = Process.Start(info)
                Dim errors = proc.StandardError.ReadToEndAsync()
                If input IsNot Nothing Then input.CopyTo(proc.StandardInput.BaseStream)
                proc.StandardInput.Close()
                Dim output = proc.StandardOutput.ReadToEnd()
                proc.WaitForExit()
                If proc.ExitCode <> 0 Then Throw New Exception(errors.Result.Trim())
                Return output
            End Using
        End Function
    End Class

    Public Class DatabaseCollection
        Implements IEnumerable
        Private ReadOnly list As List(Of Database)

        Friend Sub New(list As List(Of Database))
            Me.list = list
        End Sub

        ' Nothing for a database that the server does not have.
        Public Function Item(name As String) As Database
            Return list.Find(Function(d) d.Name = name)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Database
        Private ReadOnly server As Server
        Public ReadOnly Property Name As String

        Friend Sub New(server As Server, name As String)
            Me.server = server
            Me.Name = name
        End Sub

        Public ReadOnly Property IsSystemObject As Boolean
            Get
                Return {"information_schema", "mysql", "performance_schema", "sys"}.Contains(Name)
            End Get
        End Property

        Public ReadOnly Property Tables As IEnumerable(Of Table)
            Get
                Dim names = server.Run("mariadb", Nothing, "-N", "-e", "SHOW TABLES", Name).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Return names.Select(Function(n) New Table With {.Name = n})
            End Get
        End Property
    End Class

    Public Class Table
        Public Property Name As String
    End Class

    Public Class BackupDeviceItem
        Public ReadOnly Property Name As String
        Public Sub New(name As String, deviceType As DeviceType)
            Me.Name = name
        End Sub
    End Class

    Public MustInherit Class BackupRestoreBase
        Public Property Database As String
        Public ReadOnly Property Devices As New List(Of BackupDeviceItem)
        Public Event PercentComplete(sender As Object, e As PercentCompleteEventArgs)
        Public Event Complete(sender As Object, e As ServerMessageEventArgs)

        ' The client programs tell nothing on the way, so the work is reported once it is done.
        Protected Sub Done()
            RaiseEvent PercentComplete(Me, New PercentCompleteEventArgs(100))
            RaiseEvent Complete(Me, New ServerMessageEventArgs)
        End Sub
    End Class

    ' Always a full dump of the database into the file, which it overwrites.
    Public Class Backup
        Inherits BackupRestoreBase
        Public Property Action As BackupActionType
        Public Property Incremental As Boolean
        Public Property Initialize As Boolean
        Public Property PercentCompleteNotification As Integer

        Public Sub SqlBackup(srv As Server)
            srv.Run("mariadb-dump", Nothing, "--result-file=" & Devices(0).Name, Database)
            Done()
        End Sub
    End Class

    ' Creates the database when it is missing, then loads the file into it.
    Public Class Restore
        Inherits BackupRestoreBase
        Public Property Action As RestoreActionType

        Public Sub SqlRestore(srv As Server)
            Using file = IO.File.OpenRead(Devices(0).Name)
                If srv.Databases.Item(Database) Is Nothing Then srv.Run("mariadb-admin", Nothing, "create", Database)
                srv.Run("mariadb", file, Database)
            End Using
            Done()
        End Sub
    End Class

End Namespace
