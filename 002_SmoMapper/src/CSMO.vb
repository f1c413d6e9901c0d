' Wraps SQL Server Management Objects for COM callers: it lists servers on the network, lists the
' user databases and the tables of a server, and backs up or restores a database to or from a
' file. Callers first set the connection settings through the write-only properties. Each method
' then builds a new Server from those stored values, using integrated login unless LoginSecure was
' set to False. Backup and restore open a progress form in the shared field frm, and the SMO
' progress events update it while the synchronous call runs. Errors are shown in a message box,
' and the caller gets False or a shorter array instead of an exception.
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

''' <summary>
''' COM clients find the class, its interface and its events by these three GUIDs, so the GUIDs must
''' stay the same from build to build.
''' </summary>
<ComClass(CSMO.ClassId, CSMO.InterfaceId, CSMO.EventsId)> _
Public Class CSMO

#Region "COM-GUIDs"
    Public Const ClassId As String = "83e0fda0-a692-4104-8389-c5e84962de02"
    Public Const InterfaceId As String = "1009a95f-a929-419a-b429-a6c6260d6d3b"
    Public Const EventsId As String = "02559fca-3788-4304-9636-427b9e769d4a"
#End Region

    ''' <summary>
    ''' These are set only through the write-only properties and are read again each time a method
    ''' builds a Server.
    ''' </summary>
    Dim smo_servername, smo_username, smo_password  As String
    ''' <summary>
    ''' True means Windows integrated login, and then the stored user name and password are ignored.
    ''' </summary>
    Dim smo_loginsecure As Boolean = True
    ''' <summary>
    ''' Each backup or restore assigns this field before it starts, and the progress handlers write
    ''' to it while the SMO call runs.
    ''' </summary>
    Dim frm As frmFortschritt

    ''' <summary>
    ''' COM creation needs a public constructor that takes no arguments.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Function GetAllSQLServers() As String()
        'Gibt alle SQL-Server im Netzwerk an
        Dim mydt As DataTable = SmoApplication.EnumAvailableSqlServers(False) 'auch Netzwerkserver mit absuchen
        Dim result As String()
        ' With no servers found, Count - 1 is -1 and ReDim makes an empty array, so callers get
        ' length 0 and not Nothing.
        ReDim result(mydt.Rows.Count - 1)
        For ix As Integer = 0 To mydt.Rows.Count - 1
            ' Column 0 holds the server name, including the instance part for named instances.
            result(ix) = mydt.Rows(ix).Item(0).ToString
        Next
        Return result
    End Function

    Public Function GetAllDatabases() As String()
        'Gibt alle Datenbanken eines Servers in einem String()-Array zurück
        Dim srv As Server = New Server(smo_servername)
        If smo_loginsecure = False Then
            ' SQL Server Authentifizierung als Username/Passwort
            srv.ConnectionContext.LoginSecure = False
            srv.ConnectionContext.Login = smo_username
            srv.ConnectionContext.Password = smo_password
        End If
        Dim db As Database
        Dim sc As New StringCollection
        For Each db In srv.Databases
            ' System databases such as master are skipped, so only user databases are returned.
            If db.IsSystemObject = True Then
                Continue For
            Else
                sc.Add(db.Name)
            End If
        Next
        ' An empty collection gives rc(-1), an empty array, just as in GetAllSQLServers.
        Dim rc(sc.Count - 1) As String
        sc.CopyTo(rc, 0)
        Return rc
    End Function

    Public Function GetAllTables(ByVal databasename As String) As String()
        'Gibt alle Tabellen einer Datenbank als String() Array zurück
        Dim srv As Server = New Server(smo_servername)
        If smo_loginsecure = False Then
            ' SQL Server Authentifizierung als Username/Passwort
            srv.ConnectionContext.LoginSecure = False
            srv.ConnectionContext.Login = smo_username
            srv.ConnectionContext.Password = smo_password
        End If
        Dim db As Database = srv.Databases.Item(databasename)
        Dim sc As New StringCollection
        ' An error while reading the tables (an unknown database too) is shown, and callers get the
        ' names collected so far, possibly none.
        Try
            Dim tbl As Table
            For Each tbl In db.Tables
                sc.Add(tbl.Name)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim rc(sc.Count - 1) As String
        sc.CopyTo(rc, 0)
        Return rc
    End Function

    Public Function BackupDatabase(ByVal databasename As String, ByVal filename As String) As Boolean
        'Legt eine Kopie der Datenbank databasename in filename ab
        'gibt true zurück, wenn alles übertragen werden konnte
        Dim result As Boolean = False
        ' The form is shown before any work starts, and because Catch swallows errors it is closed
        ' and disposed on success and on failure alike.
        frm = New frmFortschritt
        frm.Show()
        Try
            Dim srv As Server = New Server(smo_servername)
            If smo_loginsecure = False Then
                ' SQL Server Authentifizierung als Username/Passwort
                srv.ConnectionContext.LoginSecure = False
                srv.ConnectionContext.Login = smo_username
                srv.ConnectionContext.Password = smo_password
            End If
            Dim bck As Backup = New Backup
            bck.Action = BackupActionType.Database
            bck.Database = databasename
            bck.Incremental = False
            ' Initialize = True overwrites existing backup sets in the file instead of appending,
            ' and Incremental = False makes a full backup.
            bck.Initialize = True
            ' With a step of 10, PercentComplete fires at about 10, 20, … 100.
            bck.PercentCompleteNotification = 10
            AddHandler bck.PercentComplete, AddressOf bck_PercentComplete
            AddHandler bck.Complete, AddressOf bck_Complete
            bck.Devices.Add(New BackupDeviceItem(filename, DeviceType.File))
            ' SqlBackup blocks until done, so result becomes True only if it returns without
            ' throwing.
            bck.SqlBackup(srv)
            result = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        frm.Close()
        frm.Dispose()
        Return result
    End Function

    Public Function RestoreDatabase(ByVal databasename As String, ByVal filename As String) As Boolean
        'kopiert filename in die Datenbank databasename
        'wenn überhaupt etwas übertragen wurden, wird true zurückgegeben
        Dim result As Boolean = False
        frm = New frmFortschritt
        frm.Show()
        Try
            Dim srv As Server = New Server(smo_servername)
            If smo_loginsecure = False Then
                ' SQL Server Authentifizierung als Username/Passwort
                srv.ConnectionContext.LoginSecure = False
                srv.ConnectionContext.Login = smo_username
                srv.ConnectionContext.Password = smo_password
            End If
            Dim bck As Restore = New Restore
            bck.Action = RestoreActionType.Database
            bck.Database = databasename
            AddHandler bck.PercentComplete, AddressOf bck_PercentComplete
            AddHandler bck.Complete, AddressOf bck_Complete
            bck.Devices.Add(New BackupDeviceItem(filename, DeviceType.File))
            ' As with backup, True means SqlRestore returned without an exception.
            bck.SqlRestore(srv)
            result = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        frm.Close()
        frm.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Runs at the end of the operation and resets the bar just before the calling method closes
    ''' the form.
    ''' </summary>
    Private Sub bck_Complete(ByVal sender As Object, ByVal e As ServerMessageEventArgs)
        'Fortschrittsbalken zurücksetzen
        frm.ProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' e.Percent is written straight to the bar, so the bar's range must cover 0 to 100 or the
    ''' assignment throws.
    ''' </summary>
    Private Sub bck_PercentComplete(ByVal sender As Object, ByVal e As PercentCompleteEventArgs)
        'Fortschrittsbalken weitersetzen
        frm.ProgressBar1.Value = e.Percent
    End Sub

    ''' <summary>
    ''' Write-only, so COM callers cannot read the values back. Nothing is validated, and a new
    ''' value takes effect on the next method call.
    ''' </summary>
    Public WriteOnly Property ServerName As String
        Set(ByVal value As String)
            smo_servername = value
        End Set
    End Property

    Public WriteOnly Property UserName As String
        Set(ByVal value As String)
            smo_username = value
        End Set
    End Property

    Public WriteOnly Property Password As String
        Set(ByVal value As String)
            smo_password = value
        End Set
    End Property

    ''' <summary>
    ''' Set this to False to make UserName and Password apply.
    ''' </summary>
    Public WriteOnly Property LoginSecure As Boolean
        Set(ByVal value As Boolean)
            smo_loginsecure = value
        End Set
    End Property

    ''' <summary>
    ''' Always returns a single space and uses no state.
    ''' </summary>
    Public Function Anzeige() As String
        Return " "
    End Function

End Class
