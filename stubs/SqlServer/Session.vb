' Stand-in for SQL Server: one client connection. Reads TDS messages (PRELOGIN, LOGIN7, SQL batch,
' RPC sp_executesql, transaction manager requests, attention), checks the login and hands SQL to
' the session's Engine (MS-TDS 2.2.6).
Imports System.Net.Sockets
Imports System.Threading

Public Class Session

    Private Shared _lastTransaction As Long

    Private ReadOnly _server As Server
    Private ReadOnly _client As TcpClient
    Private _stream As NetworkStream
    Private ReadOnly _out As New TdsWriter
    Private _packetSize As Integer = 4096
    Private _engine As Engine
    Private _transaction As Long

    Public Spid As Integer
    Public LoggedIn As Boolean
    Public HostName As String = ""
    Public ProgramName As String = ""
    Public LoginName As String = ""
    Public Database As String = "master"
    Public LoginTime As Date = Date.Now

    Public Sub New(server As Server, client As TcpClient)
        _server = server
        _client = client
    End Sub

    Public Sub Run()
        Spid = _server.AddSession(Me)
        Try
            _stream = _client.GetStream()
            Do
                Dim type As Integer, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12
                        PreLogin()
                    Case &H10
                        If Not Login7(msg) Then Exit Do
                    Case &H1, &H3, &HE
                        If Not LoggedIn Then Exit Do
                        ' The reset here only rolls back an open transaction and reports it;
                        ' unlike SQL Server's reset, the current database and any session state
                        ' stay as they were.
                        If (status And &H18) <> 0 Then ResetConnection((status And &H10) <> 0)
                        Select Case type
                            Case &H1 : SqlBatch(msg)
                            Case &H3 : Rpc(msg)
                            Case Else : TransactionManager(msg)
                        End Select
                    Case &H6
                        ' The attention is acknowledged and nothing is cancelled, because each
                        ' request runs to its end before the next message is read; SQL Server
                        ' stops the running request.
                        _out.Done(&HFD, TdsWriter.DoneAttention, 0, 0)
                    Case Else
                        Exit Do
                End Select
                If _out.Length > 0 Then _out.Send(_stream, 4, _packetSize, Spid)
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("session " & Spid & ": " & ex.ToString())
        Finally
            LoggedIn = False
            _server.RemoveSession(Spid)
            If _engine IsNot Nothing Then _engine.Dispose()
            _client.Close()
        End Try
    End Sub

    Private Function ReadExact(count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim got = 0
        While got < count
            Dim n = _stream.Read(data, got, count - got)
            If n <= 0 Then Return Nothing
            got += n
        End While
        Return data
    End Function

    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim body As New MemoryStream
        Dim first = True
        Do
            Dim header = ReadExact(8)
            If header Is Nothing Then Return Nothing
            If first Then type = header(0) : status = header(1) : first = False
            Dim size = header(2) * 256 + header(3) - 8
            If size > 0 Then
                Dim data = ReadExact(size)
                If data Is Nothing Then Return Nothing
                body.Write(data, 0, data.Length)
            End If
            If (header(1) And 1) <> 0 Then Return body.ToArray()
        Loop
    End Function

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported: nothing is encrypted), INSTOPT, MARS (off).
        Dim options As New List(Of Byte())
        options.Add({15, 0, 7, &HD0, 0, 0})
        options.Add({2})
        options.Add({0})
        options.Add({0})
        Dim tokens = New Integer() {0, 1, 2, 4}
        Dim offset = tokens.Length * 5 + 1
        For i = 0 To tokens.Length - 1
            _out.Byte(tokens(i))
            _out.Byte(offset >> 8) : _out.Byte(offset And &HFF)
            _out.Byte(0) : _out.Byte(options(i).Length)
            offset += options(i).Length
        Next
        _out.Byte(&HFF)
        For Each o In options
            _out.Bytes(o)
        Next
    End Sub

    Private Shared Function LoginText(msg As Byte(), at As Integer, Optional password As Boolean = False) As String
        Dim offset = BitConverter.ToUInt16(msg, at)
        Dim chars = BitConverter.ToUInt16(msg, at + 2)
        If chars = 0 Then Return ""
        Dim data(chars * 2 - 1) As Byte
        Array.Copy(msg, offset, data, 0, data.Length)
        If password Then
            For i = 0 To data.Length - 1
                Dim b = data(i) Xor &HA5
                data(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
            Next
        End If
        Return Encoding.Unicode.GetString(data)
    End Function

    Private Function Login7(msg As Byte()) As Boolean
        Dim requestedSize = BitConverter.ToInt32(msg, 8)
        HostName = LoginText(msg, 36)
        LoginName = LoginText(msg, 40)
        Dim password = LoginText(msg, 44, True)
        ProgramName = LoginText(msg, 48)
        Dim db = LoginText(msg, 68)
        If db = "" Then db = "master"
        If Not String.Equals(LoginName, _server.Login, StringComparison.OrdinalIgnoreCase) OrElse password <> _server.Password Then
            _out.Error(18456, 14, "Login failed for user '" & LoginName & "'.")
            _out.Done(&HFD, TdsWriter.DoneError, 0, 0)
            _out.Send(_stream, 4, _packetSize, Spid)
            Return False
        End If
        Dim file As String = Nothing
        If Not String.Equals(db, "master", StringComparison.OrdinalIgnoreCase) Then
            file = _server.DatabaseFile(db)
            If file Is Nothing Then
                _out.Error(4060, 11, "Cannot open database """ & db & """ requested by the login. The login failed.")
                _out.Error(18456, 14, "Login failed for user '" & LoginName & "'.")
                _out.Done(&HFD, TdsWriter.DoneError, 0, 0)
                _out.Send(_stream, 4, _packetSize, Spid)
                Return False
            End If
            db = Path.GetFileNameWithoutExtension(file)
        End If
        Database = db
        _engine = New Engine(_server, Me, file)
        _out.EnvChange(1, db, "master")
        _out.EnvChangeBinary(7, TdsWriter.Collation, New Byte() {})
        _out.EnvChange(2, "us_english", "")
        If requestedSize >= 512 AndAlso requestedSize <= 32767 Then
            _out.EnvChange(4, requestedSize.ToString(), _packetSize.ToString())
        End If
        _out.LoginAck()
        _out.Done(&HFD, 0, 0, 0)
        _out.Send(_stream, 4, _packetSize, Spid)
        If requestedSize >= 512 AndAlso requestedSize <= 32767 Then _packetSize = requestedSize
        LoginTime = Date.Now
        LoggedIn = True
        Return True
    End Function

    Private Sub ResetConnection(keepTransaction As Boolean)
        If Not keepTransaction AndAlso _transaction <> 0 Then
            _engine.Rollback()
            _transaction = 0
        End If
        _out.EnvChangeBinary(18, New Byte() {}, New Byte() {})
    End Sub

    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        Return BitConverter.ToInt32(msg, 0)
    End Function

    Private Sub SqlBatch(msg As Byte())
        Dim start = SkipHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, start, msg.Length - start)
        _engine.Execute(sql, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase), False, _out)
    End Sub

    Private Sub Rpc(msg As Byte())
        Dim reader As New TdsReader(msg, SkipHeaders(msg))
        Dim nameLength = reader.U16()
        Dim procName As String
        If nameLength = &HFFFF Then
            ' Of the procedure ids MS-TDS defines, only 10 is recognised; the others (sp_prepare,
            ' sp_execute, the cursor procedures and so on) end in error 2812 here, while SQL
            ' Server runs them.
            procName = If(reader.U16() = 10, "sp_executesql", "?")
        Else
            procName = reader.Unicode(nameLength)
        End If
        reader.U16() ' option flags
        Dim values As New List(Of Object)
        Dim names As New List(Of String)
        ' Reading stops at the first batch separator, so only the first call of a batched RPC
        ' request is run; SQL Server runs each call in the message.
        While reader.More AndAlso reader.Peek() <> &HFF AndAlso reader.Peek() <> &H80
            names.Add(reader.Unicode(reader.Byte()))
            reader.Byte() ' status flags
            values.Add(reader.TypedValue())
        End While
        ' Only sp_executesql is run; a call to any other procedure, even one in the database, gets
        ' error 2812, unlike SQL Server.
        If Not String.Equals(procName, "sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse values.Count = 0 Then
            _out.Error(2812, 16, "Could not find stored procedure '" & procName & "'.")
            _out.Done(&HFE, TdsWriter.DoneError, 0, 0)
            Return
        End If
        Dim parameters As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' The declaration list in the second argument is skipped, so parameters keep the client's
        ' types and are not checked against the declared ones, unlike SQL Server.
        For i = 2 To values.Count - 1
            parameters(If(names(i).StartsWith("@"), names(i), "@" & names(i))) = values(i)
        Next
        _engine.Execute(CStr(values(0)), parameters, True, _out)
    End Sub

    Private Sub TransactionManager(msg As Byte())
        Dim reader As New TdsReader(msg, SkipHeaders(msg))
        Dim request = reader.U16()
        Try
            Select Case request
                Case 5 ' begin
                    _engine.Begin()
                    BeganTransaction()
                Case 7, 8 ' commit, rollback (to a savepoint when named)
                    Dim name = TransactionName(reader)
                    Dim flags = If(reader.More, reader.Byte(), 0)
                    If request = 8 AndAlso name <> "" Then
                        _engine.RollbackTo(name)
                        _out.Done(&HFD, 0, 0, 0)
                        Return
                    End If
                    If request = 7 Then _engine.Commit() Else _engine.Rollback()
                    _out.EnvChangeBinary(If(request = 7, 9, 10), New Byte() {}, BitConverter.GetBytes(_transaction))
                    _transaction = 0
                    If (flags And 1) <> 0 Then
                        _engine.Begin()
                        BeganTransaction()
                    End If
                Case 9 ' save
                    _engine.Save(TransactionName(reader))
                ' Requests other than begin, commit, rollback and save, such as the
                ' distributed-transaction ones, get error 8509, while SQL Server accepts them.
                Case Else
                    _out.Error(8509, 16, "The transaction manager request is not supported.")
                    _out.Done(&HFD, TdsWriter.DoneError, 0, 0)
                    Return
            End Select
            _out.Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            _out.Error(3902, 16, ex.Message)
            _out.Done(&HFD, TdsWriter.DoneError, 0, 0)
        End Try
    End Sub

    ''' <summary>A transaction name: its length byte counts characters in MS-TDS, bytes from the
    ''' managed client; what is left of the message tells which.</summary>
    Private Shared Function TransactionName(reader As TdsReader) As String
        Dim n = reader.Byte()
        Return reader.Unicode(If(n * 2 > reader.Remaining, n \ 2, n))
    End Function

    Private Sub BeganTransaction()
        _transaction = Interlocked.Increment(_lastTransaction)
        _out.EnvChangeBinary(8, BitConverter.GetBytes(_transaction), New Byte() {})
    End Sub

End Class
