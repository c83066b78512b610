' Stand-in for SQL Server: the listener, the databases (one SQLite file each in the data folder,
' created from <scripts>/<name>.sql when missing) and the table of live sessions that
' master.sys.sysprocesses shows.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Server

    Public ReadOnly Port As Integer
    Public ReadOnly Login As String
    Public ReadOnly Password As String
    Public ReadOnly DataFolder As String
    Public ReadOnly ScriptFolder As String

    Private ReadOnly _lock As New Object
    Private ReadOnly _dbIds As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _created As New Dictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _sessions As New Dictionary(Of Integer, Session)
    ''' <summary>
    ''' Session ids count up from 51 and are never reused, whereas SQL Server hands a freed session
    ''' id to later connections.
    ''' </summary>
    Private _nextSpid As Integer = 51

    Public Sub New(port As Integer, login As String, password As String, dataFolder As String, scriptFolder As String)
        Me.Port = port
        Me.Login = login
        Me.Password = password
        Me.DataFolder = dataFolder
        Me.ScriptFolder = scriptFolder
    End Sub

    Public Sub Run()
        Directory.CreateDirectory(DataFolder)
        SqlFunctions.Register()
        If Directory.Exists(ScriptFolder) Then
            For Each script In Directory.GetFiles(ScriptFolder, "*.sql")
                DatabaseFile(Path.GetFileNameWithoutExtension(script))
            Next
        End If
        ' Only the loopback address is bound, unlike SQL Server, which can listen on any address
        ' it is configured for.
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & Port)
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim session As New Session(Me, client)
            Dim worker As New Thread(AddressOf session.Run) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    ''' <summary>The SQLite file of a database, created from its script if missing; Nothing when
    ''' neither the file nor a script exists.</summary>
    Public Function DatabaseFile(name As String) As String
        SyncLock _lock
            Dim file = Path.Combine(DataFolder, name & ".sqlite")
            If IO.File.Exists(file) Then Return file
            Dim script = Path.Combine(ScriptFolder, name & ".sql")
            If Not IO.File.Exists(script) Then Return Nothing
            Dim ddl = Schema.Translate(IO.File.ReadAllText(script))
            Dim temp = file & ".new"
            If IO.File.Exists(temp) Then IO.File.Delete(temp)
            Using conn As New SqliteConnection("Data Source=" & temp & ";Version=3;Pooling=False;Journal Mode=WAL;Default Timeout=10")
                conn.Open()
                Using cmd = conn.CreateCommand()
                    cmd.CommandText = "PRAGMA journal_mode=WAL"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "BEGIN;" & ddl & ";COMMIT"
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            IO.File.Move(temp, file)
            Return file
        End SyncLock
    End Function

    ''' <summary>Every database in the data folder, by name.</summary>
    Public Function DatabaseNames() As List(Of String)
        Dim names = Directory.GetFiles(DataFolder, "*.sqlite").Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToList()
        names.Sort(StringComparer.Ordinal)
        Return names
    End Function

    ''' <summary>database_id as sys.databases shows it: master is 1, the others from 5 in order of
    ''' first sight.</summary>
    Public Function DatabaseId(name As String) As Integer
        SyncLock _lock
            If String.Equals(name, "master", StringComparison.OrdinalIgnoreCase) Then Return 1
            Dim id As Integer
            If Not _dbIds.TryGetValue(name, id) Then
                ' Ids follow the order in which names are first seen in this process, so they can
                ' change between runs, unlike SQL Server, which stores each database_id.
                id = _dbIds.Count + 5
                _dbIds(name) = id
                Dim file = Path.Combine(DataFolder, name & ".sqlite")
                _created(name) = If(IO.File.Exists(file), IO.File.GetCreationTime(file), Date.Now)
            End If
            Return id
        End SyncLock
    End Function

    Public Function CreateDate(name As String) As Date
        DatabaseId(name)
        SyncLock _lock
            Dim d As Date
            If _created.TryGetValue(name, d) Then Return d
            Return Process.GetCurrentProcess().StartTime
        End SyncLock
    End Function

    Public Function AddSession(session As Session) As Integer
        SyncLock _lock
            Dim spid = _nextSpid
            _nextSpid += 1
            _sessions(spid) = session
            Return spid
        End SyncLock
    End Function

    Public Sub RemoveSession(spid As Integer)
        SyncLock _lock
            _sessions.Remove(spid)
        End SyncLock
    End Sub

    Public Function LiveSessions() As List(Of Session)
        SyncLock _lock
            Return _sessions.Values.Where(Function(s) s.LoggedIn).ToList()
        End SyncLock
    End Function

End Class
