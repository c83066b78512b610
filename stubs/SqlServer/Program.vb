' Stand-in for SQL Server: the program's start. It reads the port, login, password, data folder
' and script folder from its .config, then from --port/--login/--password/--data/--scripts, and
' serves TDS on 127.0.0.1 until it is killed (or, given --parent PID, until that process ends).
Imports System.Configuration

Public Module Program

    Public Function Main(args As String()) As Integer
        Dim settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each key In {"port", "login", "password", "data", "scripts"}
            Dim value = ConfigurationManager.AppSettings(key)
            If value IsNot Nothing Then settings(key) = value
        Next
        Dim i = 0
        While i < args.Length - 1
            If args(i).StartsWith("--") Then settings(args(i).Substring(2)) = args(i + 1)
            i += 2
        End While
        If Not settings.ContainsKey("login") OrElse settings("login") = "" Then
            Console.Error.WriteLine("usage: SqlServer.exe --port N --login L --password P --data FOLDER [--scripts FOLDER]")
            Return 2
        End If
        ' The server holds one login and password, checked on every connection, unlike SQL Server,
        ' which checks each login against its own list of principals.
        Dim server As New Server(CInt(settings("port")), settings("login"),
                                 If(settings.ContainsKey("password"), settings("password"), ""),
                                 Path.GetFullPath(If(settings.ContainsKey("data"), settings("data"), "sqldata")),
                                 Path.GetFullPath(If(settings.ContainsKey("scripts"), settings("scripts"), "db")))
        If settings.ContainsKey("parent") Then
            Dim parent = CInt(settings("parent"))
            Dim watch As New Threading.Thread(Sub()
                                                  Do
                                                      Threading.Thread.Sleep(1000)
                                                      Try
                                                          If Process.GetProcessById(parent).HasExited Then Exit Do
                                                      Catch ex As ArgumentException
                                                          Exit Do
                                                      End Try
                                                  Loop
                                                  Environment.Exit(0)
                                              End Sub) With {.IsBackground = True}
            watch.Start()
        End If
        server.Run()
        Return 0
    End Function

End Module
