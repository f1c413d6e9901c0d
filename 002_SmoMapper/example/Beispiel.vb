' Beispiel: tut, was ein VBA-Aufrufer tut.
' Aufruf: Beispiel.exe <Server> <Datenbank> <Sicherungsdatei> [<Benutzer> <Passwort>]
Module Beispiel

    Sub Main(args() As String)
        ' Steht für die COM-Registrierung: CreateObject findet die Klasse in der geladenen Assembly.
        Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmoMapper.dll"))
        Dim smo As Object = CreateObject("SmoMapper.CSMO")
        smo.ServerName = args(0)
        If args.Length > 4 Then
            smo.LoginSecure = False
            smo.UserName = args(3)
            smo.Password = args(4)
        End If
        Try
            Console.WriteLine("Server: " & Join(smo.GetAllSQLServers(), ", "))
            Console.WriteLine("Datenbanken: " & Join(smo.GetAllDatabases(), ", "))
            Console.WriteLine("Tabellen: " & Join(smo.GetAllTables(args(1)), ", "))
            Console.WriteLine("Sicherung: " & smo.BackupDatabase(args(1), args(2)))
            Console.WriteLine("Wiederherstellung in " & args(1) & "_kopie: " & smo.RestoreDatabase(args(1) & "_kopie", args(2)))
        Catch ex As Exception
            Console.WriteLine("Fehler: " & ex.Message)
        End Try
    End Sub

End Module
