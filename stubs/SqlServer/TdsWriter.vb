' Stand-in for SQL Server: builds the token stream of a TDS 7.4 response (MS-TDS 2.2.7) and sends
' it in packets of the negotiated size.
Imports System.Net.Sockets

Public Class ResultColumn
    Public Name As String
    ''' <summary>int, bigint, bit, decimal, float, datetime or nvarchar.</summary>
    Public Kind As String
    Public Precision As Integer = 18
    Public Scale As Integer
    Public IsMax As Boolean
End Class

Public Class TdsWriter

    Public Const DoneMore As Integer = &H1
    Public Const DoneError As Integer = &H2
    Public Const DoneCount As Integer = &H10
    Public Const DoneAttention As Integer = &H20

    Private _buffer As New MemoryStream

    ' SQL_Latin1_General_CP1_CI_AS: LCID 0x0409, case/kana/width-insensitive, sort id 52.
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Epoch As New Date(1900, 1, 1)

    Public ReadOnly Property Length As Long
        Get
            Return _buffer.Length
        End Get
    End Property

    Public Sub Clear()
        _buffer = New MemoryStream
    End Sub

    Public Sub [Byte](value As Integer)
        _buffer.WriteByte(CByte(value And &HFF))
    End Sub

    Public Sub Bytes(value As Byte())
        _buffer.Write(value, 0, value.Length)
    End Sub

    Public Sub U16(value As Integer)
        Bytes(BitConverter.GetBytes(CUShort(value And &HFFFF)))
    End Sub

    Public Sub Int(value As Integer)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub I64(value As Long)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    Public Sub BVarchar(value As String)
        [Byte](value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    Public Sub UsVarchar(value As String)
        U16(value.Length)
        Bytes(Encoding.Unicode.GetBytes(value))
    End Sub

    ''' <summary>A token whose body starts with a USHORT length.</summary>
    Private Sub Sized(token As Integer, body As Action(Of TdsWriter))
        Dim inner As New TdsWriter
        body(inner)
        Dim data = inner._buffer.ToArray()
        [Byte](token)
        U16(data.Length)
        Bytes(data)
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Sized(&HE3, Sub(w)
                        w.Byte(type)
                        w.BVarchar(newValue)
                        w.BVarchar(oldValue)
                    End Sub)
    End Sub

    Public Sub EnvChangeBinary(type As Integer, newValue As Byte(), oldValue As Byte())
        Sized(&HE3, Sub(w)
                        w.Byte(type)
                        w.Byte(newValue.Length)
                        w.Bytes(newValue)
                        w.Byte(oldValue.Length)
                        w.Bytes(oldValue)
                    End Sub)
    End Sub

    Public Sub LoginAck()
        Sized(&HAD, Sub(w)
                        w.Byte(1)
                        w.Bytes({&H74, 0, 0, &H4})
                        w.BVarchar("Microsoft SQL Server")
                        w.Bytes({15, 0, 7, &HD0})
                    End Sub)
    End Sub

    Public Sub Message(token As Integer, number As Integer, state As Integer, severity As Integer, text As String)
        Sized(token, Sub(w)
                         w.Int(number)
                         w.Byte(state)
                         w.Byte(severity)
                         w.UsVarchar(text)
                         ' The server name is always SQLSTANDIN, the procedure name is empty and
                         ' the line number is 1, where SQL Server sends its instance name and the
                         ' procedure and line that raised the message.
                         w.BVarchar("SQLSTANDIN")
                         w.BVarchar("")
                         w.Int(1)
                     End Sub)
    End Sub

    Public Sub [Error](number As Integer, severity As Integer, text As String)
        Message(&HAA, number, 1, severity, text)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        [Byte](token)
        U16(status)
        U16(curCmd)
        I64(count)
    End Sub

    Public Sub ReturnStatus(value As Integer)
        [Byte](&H79)
        Int(value)
    End Sub

    Public Sub ColMetadata(columns As List(Of ResultColumn))
        [Byte](&H81)
        U16(columns.Count)
        For Each c In columns
            Int(0)
            U16(&H9) ' nullable, updateable unknown
            Select Case c.Kind
                Case "int" : [Byte](&H26) : [Byte](4)
                Case "bigint" : [Byte](&H26) : [Byte](8)
                Case "bit" : [Byte](&H68) : [Byte](1)
                Case "float" : [Byte](&H6D) : [Byte](8)
                Case "datetime" : [Byte](&H6F) : [Byte](8)
                ' A decimal column always declares the 17-byte maximum length whatever its
                ' precision, and Value sends each decimal at that length too, where SQL Server
                ' uses 5, 9, 13 or 17 bytes according to precision.
                Case "decimal" : [Byte](&H6A) : [Byte](17) : [Byte](c.Precision) : [Byte](c.Scale)
                Case Else
                    ' Every kind not listed above, known or not, goes out as nvarchar, where SQL
                    ' Server sends the column's own type.
                    [Byte](&HE7)
                    ' A non-MAX nvarchar always declares 8000 bytes and the one fixed collation,
                    ' where SQL Server sends the column's declared length and its collation.
                    U16(If(c.IsMax, &HFFFF, 8000))
                    Bytes(Collation)
            End Select
            BVarchar(c.Name)
        Next
    End Sub

    Public Sub Row(columns As List(Of ResultColumn), values As Object())
        [Byte](&HD1)
        For i = 0 To columns.Count - 1
            Value(columns(i), values(i))
        Next
    End Sub

    Private Sub Value(c As ResultColumn, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case c.Kind
            Case "int"
                If isNull Then [Byte](0) Else [Byte](4) : Int(CInt(v))
            Case "bigint"
                If isNull Then [Byte](0) Else [Byte](8) : I64(CLng(v))
            Case "bit"
                If isNull Then [Byte](0) Else [Byte](1) : [Byte](If(CBool(v), 1, 0))
            Case "float"
                If isNull Then [Byte](0) Else [Byte](8) : Bytes(BitConverter.GetBytes(CDbl(v)))
            Case "datetime"
                If isNull Then
                    [Byte](0)
                Else
                    Dim d = CDate(v)
                    Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks / TimeSpan.TicksPerMillisecond * 0.3))
                    Dim days = CInt((d.Date - Epoch).TotalDays)
                    If ticks >= 25920000 Then ticks = 0 : days += 1
                    [Byte](8) : Int(days) : Int(CInt(ticks))
                End If
            Case "decimal"
                If isNull Then
                    [Byte](0)
                Else
                    Dim d = Math.Round(CDec(v), c.Scale, MidpointRounding.AwayFromZero)
                    Dim bits = Decimal.GetBits(d)
                    Dim have = (bits(3) >> 16) And &HFF
                    While have < c.Scale
                        Dim k = Math.Min(9, c.Scale - have)
                        d *= New Decimal(CInt(10 ^ k), 0, 0, False, CByte(k))
                        bits = Decimal.GetBits(d)
                        Dim now = (bits(3) >> 16) And &HFF
                        If now = have Then Exit While
                        have = now
                    End While
                    [Byte](17)
                    [Byte](If(d < 0, 0, 1))
                    Int(bits(0)) : Int(bits(1)) : Int(bits(2)) : Int(0)
                End If
            Case Else
                If c.IsMax Then
                    If isNull Then
                        I64(-1)
                    Else
                        Dim data = Encoding.Unicode.GetBytes(CStr(v))
                        I64(data.Length)
                        If data.Length > 0 Then Int(data.Length) : Bytes(data)
                        Int(0)
                    End If
                ElseIf isNull Then
                    U16(&HFFFF)
                Else
                    Dim data = Encoding.Unicode.GetBytes(CStr(v))
                    U16(data.Length)
                    Bytes(data)
                End If
        End Select
    End Sub

    ''' <summary>Sends the buffer as a message of the given packet type and empties it.</summary>
    Public Sub Send(stream As NetworkStream, packetType As Integer, packetSize As Integer, spid As Integer)
        Dim data = _buffer.ToArray()
        Clear()
        Dim room = packetSize - 8
        Dim offset = 0
        Dim packetId = 1
        Do
            Dim n = Math.Min(room, data.Length - offset)
            Dim last = offset + n >= data.Length
            Dim packet(n + 7) As Byte
            packet(0) = CByte(packetType)
            packet(1) = CByte(If(last, 1, 0))
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And &HFF)
            packet(4) = CByte((spid >> 8) And &HFF)
            packet(5) = CByte(spid And &HFF)
            packet(6) = CByte(packetId And &HFF)
            Array.Copy(data, offset, packet, 8, n)
            stream.Write(packet, 0, packet.Length)
            offset += n
            packetId += 1
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

End Class
