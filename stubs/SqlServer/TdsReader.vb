' Stand-in for SQL Server: reads the typed parameter values of an RPC request (MS-TDS TYPE_INFO and
' TYPE_VARBYTE) into .NET values: strings, Long, Double, Decimal, Date (as Date), byte arrays, DBNull.
Public Class TdsReader

    Private ReadOnly _data As Byte()
    Private _at As Integer

    Public Sub New(data As Byte(), start As Integer)
        _data = data
        _at = start
    End Sub

    Public ReadOnly Property More As Boolean
        Get
            Return _at < _data.Length
        End Get
    End Property

    Public ReadOnly Property Remaining As Integer
        Get
            Return _data.Length - _at
        End Get
    End Property

    Public Function Peek() As Integer
        Return _data(_at)
    End Function

    Public Function [Byte]() As Integer
        _at += 1
        Return _data(_at - 1)
    End Function

    Public Function Take(count As Integer) As Byte()
        Dim result(count - 1) As Byte
        Array.Copy(_data, _at, result, 0, count)
        _at += count
        Return result
    End Function

    Public Function U16() As Integer
        _at += 2
        Return BitConverter.ToUInt16(_data, _at - 2)
    End Function

    Public Function Int() As Integer
        _at += 4
        Return BitConverter.ToInt32(_data, _at - 4)
    End Function

    Public Function Unicode(chars As Integer) As String
        Dim s = Encoding.Unicode.GetString(_data, _at, chars * 2)
        _at += chars * 2
        Return s
    End Function

    ''' <summary>TYPE_INFO followed by the value.</summary>
    Public Function TypedValue() As Object
        Dim type = [Byte]()
        Select Case type
            Case &H1F : Return DBNull.Value
            Case &H30 : Return Fixed(type, 1)
            Case &H32 : Return Fixed(type, 1)
            Case &H34 : Return Fixed(type, 2)
            Case &H38 : Return Fixed(type, 4)
            Case &H7F : Return Fixed(type, 8)
            Case &H3B : Return Fixed(type, 4)
            Case &H3E : Return Fixed(type, 8)
            Case &H3A : Return Fixed(type, 4)
            Case &H3D : Return Fixed(type, 8)
            Case &H3C : Return Fixed(type, 8)
            Case &H7A : Return Fixed(type, 4)
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                [Byte]() ' max length
                Dim n = [Byte]()
                If n = 0 Then Return DBNull.Value
                Return Fixed(type, n)
            Case &H6A, &H6C
                [Byte]()
                [Byte]() ' precision
                Dim scale = [Byte]()
                Dim n = [Byte]()
                If n = 0 Then Return DBNull.Value
                Dim positive = [Byte]() = 1
                Dim magnitude = Take(n - 1)
                Dim value As Decimal = 0
                For i = magnitude.Length - 1 To 0 Step -1
                    value = value * 256D + magnitude(i)
                Next
                value /= CDec(10 ^ scale)
                Return If(positive, value, -value)
            Case &H28
                Dim n = [Byte]()
                If n = 0 Then Return DBNull.Value
                Return New Date(1, 1, 1).AddDays(DateDays())
            Case &H29, &H2A, &H2B
                Dim scale = [Byte]()
                Dim n = [Byte]()
                If n = 0 Then Return DBNull.Value
                Dim timeBytes = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim units As Long = 0
                Dim raw = Take(timeBytes)
                For i = raw.Length - 1 To 0 Step -1
                    units = units * 256 + raw(i)
                Next
                Dim time = TimeSpan.FromTicks(CLng(units * 10 ^ (7 - scale)))
                ' A time parameter comes back here as a Date on 1900-01-01, where SQL Server keeps
                ' it as a time of day with no date part.
                If type = &H29 Then Return New Date(1900, 1, 1).Add(time)
                Dim value = New Date(1, 1, 1).AddDays(DateDays()).Add(time)
                If type = &H2B Then
                    ' The offset is added to the time and then dropped, so a datetimeoffset
                    ' arrives as a plain Date, where SQL Server keeps the offset with the value.
                    Dim offset = BitConverter.ToInt16(Take(2), 0)
                    value = value.AddMinutes(offset)
                End If
                Return value
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                Dim maxLength = U16()
                If type = &HA7 OrElse type = &HAF OrElse type = &HE7 OrElse type = &HEF Then Take(5)
                Dim bytes As Byte()
                If maxLength = &HFFFF Then
                    bytes = Plp()
                Else
                    Dim n = U16()
                    bytes = If(n = &HFFFF, Nothing, Take(n))
                End If
                If bytes Is Nothing Then Return DBNull.Value
                Select Case type
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(bytes)
                    ' Char and varchar text is decoded with the process's default code page, and
                    ' the collation bytes skipped above are never read, where SQL Server decodes
                    ' by the code page of that collation.
                    Case &HA7, &HAF : Return Encoding.Default.GetString(bytes)
                    Case Else : Return bytes
                End Select
            Case &H23, &H63, &H22
                Int()
                If type <> &H22 Then Take(5)
                Dim n = Int()
                If n = -1 Then Return DBNull.Value
                Dim bytes = Take(n)
                Select Case type
                    Case &H63 : Return Encoding.Unicode.GetString(bytes)
                    Case &H23 : Return Encoding.Default.GetString(bytes)
                    Case Else : Return bytes
                End Select
            Case Else
                Throw New NotSupportedException("parameter type 0x" & type.ToString("X2"))
        End Select
    End Function

    Private Function DateDays() As Integer
        Dim b = Take(3)
        Return b(0) Or (b(1) << 8) Or (b(2) << 16)
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(Take(8), 0)
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim result As New MemoryStream
        Do
            Dim chunk = Int()
            If chunk = 0 Then Exit Do
            result.Write(Take(chunk), 0, chunk)
        Loop
        Return result.ToArray()
    End Function

    Private Function Fixed(type As Integer, n As Integer) As Object
        Dim b = Take(n)
        Select Case type
            Case &H30, &H34, &H38, &H7F, &H26
                Select Case n
                    Case 1 : Return CLng(b(0))
                    Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                    Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H32, &H68
                Return CLng(If(b(0) <> 0, 1, 0))
            Case &H3B, &H3E, &H6D
                Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
            Case &H3C, &H7A, &H6E
                If n = 4 Then Return BitConverter.ToInt32(b, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
            Case &H3A, &H3D, &H6F
                If n = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
            Case &H24
                ' A uniqueidentifier parameter becomes its text form here, where SQL Server keeps
                ' it as a uniqueidentifier value.
                Return New Guid(b).ToString()
        End Select
        Return DBNull.Value
    End Function

End Class
