Imports Xunit

' Runs against the MariaDB server of this machine, as root through its socket.
Public Class SmoMapperTests

    Private Shared Function Sql(statements As String) As String
        ' -N drops the header line, and output that is not a terminal comes as tab-separated rows,
        ' so two results are equal only when the rows match in order.
        Dim p = Process.Start(New ProcessStartInfo("mariadb", "-h localhost -N -e """ & statements & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    Private ReadOnly smo As Object

    Public Sub New()
        ' Each test starts from the same data: smotest rebuilt with two tables, smotest_kopie
        ' dropped so that a restore must create it, and a user smotest with password geheim.
        Sql("DROP DATABASE IF EXISTS smotest; DROP DATABASE IF EXISTS smotest_kopie; CREATE DATABASE smotest;" &
            "CREATE TABLE smotest.personen (id INT PRIMARY KEY, name VARCHAR(40)); CREATE TABLE smotest.orte (ort VARCHAR(40));" &
            "INSERT INTO smotest.personen VALUES (1, 'Meier'), (2, 'Huber'); INSERT INTO smotest.orte VALUES ('Wien');" &
            "CREATE USER IF NOT EXISTS smotest@localhost IDENTIFIED BY 'geheim'; GRANT ALL ON *.* TO smotest@localhost;")
        ' Loaded before CreateObject so that the ProgId can be resolved from this assembly.
        Reflection.Assembly.Load("SmoMapper")
        smo = CreateObject("SmoMapper.CSMO")
        smo.ServerName = "localhost"
    End Sub

    <Fact>
    Public Sub ListsTheServerWithoutAnyMessage()
        Dim result As String() = Nothing
        ' Shown closes any modal box that appears, so an empty list means the call showed none.
        Dim messages = Dialogs.Shown(Sub() result = smo.GetAllSQLServers())
        Assert.Equal({"localhost"}, result)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub ListsUserDatabasesOnlyAndLogsInWithPassword()
        Dim names As String() = smo.GetAllDatabases()
        Assert.Contains("smotest", names)
        Assert.DoesNotContain("mysql", names)
        ' No Nothing entries may be left among the names.
        Assert.DoesNotContain(Nothing, names)
        smo.LoginSecure = False
        smo.UserName = "smotest"
        smo.Password = "geheim"
        Assert.Contains("smotest", CType(smo.GetAllDatabases(), String()))
        smo.Password = "falsch"
        ' With a wrong password, the server's error text becomes the exception's message.
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() smo.GetAllDatabases())
        Assert.Contains("Access denied for user 'smotest'", ex.Message)
    End Sub

    <Fact>
    Public Sub ListsTablesAndShowsTheFailureForAnUnknownDatabase()
        Assert.Equal({"orte", "personen"}, smo.GetAllTables("smotest"))
        Dim tables As String() = Nothing
        ' An unknown database shows exactly one message and still returns an empty array rather
        ' than throwing.
        Assert.Single(Dialogs.Shown(Sub() tables = smo.GetAllTables("gibtesnicht")))
        Assert.Empty(tables)
    End Sub

    <Fact>
    Public Sub BacksUpAndRestoresIntoANewDatabase()
        Dim file = IO.Path.GetTempFileName()
        Assert.True(smo.BackupDatabase("smotest", file))
        Assert.True(smo.RestoreDatabase("smotest_kopie", file))
        Assert.Equal(Sql("SELECT * FROM smotest.personen; SELECT * FROM smotest.orte"),
                     Sql("SELECT * FROM smotest_kopie.personen; SELECT * FROM smotest_kopie.orte"))
    End Sub

    <Fact>
    Public Sub BackupAndRestoreShowTheFailureAndGiveFalse()
        Dim result As Boolean = True
        ' The exception is not passed on; a failed backup shows the server's message once and
        ' gives False.
        Dim messages = Dialogs.Shown(Sub() result = smo.BackupDatabase("gibtesnicht", IO.Path.GetTempFileName()))
        Assert.False(result)
        Assert.Contains("Unknown database 'gibtesnicht'", Assert.Single(messages))
        ' The backup file does not exist, so opening it fails before any client program runs; this
        ' still gives one message and False.
        messages = Dialogs.Shown(Sub() result = smo.RestoreDatabase("smotest_kopie", "/gibtesnicht/sicherung.sql"))
        Assert.False(result)
        Assert.Single(messages)
    End Sub

End Class
