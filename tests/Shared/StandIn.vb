' Test helper: starts the SQL Server stand-in (stubs/SqlServer) on a free loopback port with a fresh
' data folder, points LocalApplicationData at a temporary folder and writes DataBaseChange.xml
' there through EvmeFen's XmlManagement, so that MakingConnection reaches the stand-in.
' Dispose stops the stand-in and removes its folders.
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets

Public NotInheritable Class StandIn
    Implements IDisposable

    Public Const LoginID As String = "sa"
    Public ReadOnly Password As String = "StandIn-" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly Port As Integer
    Public ReadOnly DataFolder As String
    Public ReadOnly AppDataFolder As String
    Private ReadOnly _process As Process

    Public ReadOnly Property ServerName As String
        Get
            Return "127.0.0.1," & Port
        End Get
    End Property

    ''' <summary>A connection text for SqlConnection, as 001's Utility builds it.</summary>
    Public Function ConnectionString(database As String) As String
        Return "Data Source=" & ServerName & ";User ID=" & LoginID & ";Password=" & Password & ";Initial Catalog=" & database & ";Connection Timeout=10;"
    End Function

    ''' <summary>Starts the stand-in with the databases of db/ (or of scriptFolder).</summary>
    Public Shared Function Start(Optional scriptFolder As String = Nothing) As StandIn
        Return New StandIn(If(scriptFolder, FindScripts()))
    End Function

    ''' <summary>Starts the stand-in with db/ (as an xunit collection fixture).</summary>
    Public Sub New()
        Me.New(FindScripts())
    End Sub

    Private Sub New(scriptFolder As String)
        Dim root = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
        DataFolder = Path.Combine(root, "data")
        AppDataFolder = Path.Combine(root, "appdata")
        Directory.CreateDirectory(DataFolder)
        Directory.CreateDirectory(AppDataFolder)

        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()

        Dim exe = Path.Combine(Path.GetDirectoryName(GetType(StandIn).Assembly.Location), "SqlServer.exe")
        Dim info As New ProcessStartInfo("mono", String.Format("""{0}"" --port {1} --login {2} --password {3} --data ""{4}"" --scripts ""{5}"" --parent {6}",
                                                              exe, Port, LoginID, Password, DataFolder, scriptFolder, Process.GetCurrentProcess().Id)) With {
            .UseShellExecute = False}
        _process = Process.Start(info)
        Dim deadline = Date.Now.AddSeconds(60)
        Do
            Try
                Using client As New TcpClient()
                    client.Connect(IPAddress.Loopback, Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If _process.HasExited OrElse Date.Now > deadline Then
                    Dispose()
                    Throw New InvalidOperationException("the SQL Server stand-in did not start on port " & Port)
                End If
                Threading.Thread.Sleep(100)
            End Try
        Loop

        ' LocalApplicationData is $XDG_DATA_HOME on Mono.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", AppDataFolder)
        For Each section In {"Honmaru", "Kihon"}
            EvmeFen.XmlManagement.Save_ConditionValue("", "", section, "ServerName", ServerName, "", "DataBaseChange.xml")
            EvmeFen.XmlManagement.Save_ConditionValue("", "", section, "LoginID", LoginID, "", "DataBaseChange.xml")
            EvmeFen.XmlManagement.Save_ConditionValue("", "", section, "Password", Password, "", "DataBaseChange.xml")
        Next
    End Sub

    ''' <summary>db/ of the repository, found by walking up from the test assembly.</summary>
    Private Shared Function FindScripts() As String
        Dim dir = Path.GetDirectoryName(GetType(StandIn).Assembly.Location)
        While dir IsNot Nothing
            Dim candidate = Path.Combine(dir, "db")
            If Directory.Exists(candidate) AndAlso Directory.GetFiles(candidate, "*.sql").Length > 0 Then Return candidate
            dir = Path.GetDirectoryName(dir)
        End While
        Throw New DirectoryNotFoundException("db/ with the schema scripts")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not _process.HasExited Then
                _process.Kill()
                _process.WaitForExit(10000)
            End If
        Catch ex As InvalidOperationException
        End Try
        _process.Dispose()
        Data.SqlClient.SqlConnection.ClearAllPools()
        Try
            Directory.Delete(Path.GetDirectoryName(DataFolder), True)
        Catch ex As IOException
        End Try
    End Sub

End Class
