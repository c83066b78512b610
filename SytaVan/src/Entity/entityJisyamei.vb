' Holds one row of values as a plain mutable object: each private field backs one public property
' whose getter returns it and whose setter stores the incoming value unchanged, with no
' validation, conversion or events. Instances share no state, and properties may be set in any
' order. String fields start as empty strings, the two Boolean style flags start False, GyoNo
' starts at 0, and both DateTime fields start at DateTime.MinValue. Its string properties
' therefore return Nothing only if a caller assigns Nothing.
Namespace Entity
Public Class entityJisyamei

    Private _JisyaCD As String = ""
    Private _GyoNo As Integer = 0
    Private _Moji As String = ""
    ''' <summary>
    ''' Size is kept as text, so no numeric range or parse check applies here; any string is
    ''' accepted as is, including one that is not a number.
    ''' </summary>
    Private _Size As String = ""
    Private _FontMei As String = ""
    ''' <summary>
    ''' Bold and italic are independent flags, so both can be True at once, and neither setter
    ''' changes the other.
    ''' </summary>
    Private _StyleBold As Boolean = False
    Private _StyleItalic As Boolean = False
    Private _HaichiYoko As String = ""
    Private _HaichiTate As String = ""
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives its default value, DateTime.MinValue, which is what
    ''' TorokuBi and KoshinBi report until they are set.
    ''' </summary>
    Private _TorokuBi As DateTime = Nothing
    Private _KoshinBi As DateTime = Nothing
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty

    Public Property JisyaCD() As String
        Get
            Return _JisyaCD
        End Get
        Set(ByVal value As String)
            _JisyaCD = value
        End Set
    End Property

    Public Property GyoNo() As Integer
        Get
            Return _GyoNo
        End Get
        Set(ByVal value As Integer)
            _GyoNo = value
        End Set
    End Property

    Public Property Moji() As String
        Get
            Return _Moji
        End Get
        Set(ByVal value As String)
            _Moji = value
        End Set
    End Property

    Public Property Size() As String
        Get
            Return _Size
        End Get
        Set(ByVal value As String)
            _Size = value
        End Set
    End Property

    Public Property FontMei() As String
        Get
            Return _FontMei
        End Get
        Set(ByVal value As String)
            _FontMei = value
        End Set
    End Property

    Public Property StyleBold() As Boolean
        Get
            Return _StyleBold
        End Get
        Set(ByVal value As Boolean)
            _StyleBold = value
        End Set
    End Property

    Public Property StyleItalic() As Boolean
        Get
            Return _StyleItalic
        End Get
        Set(ByVal value As Boolean)
            _StyleItalic = value
        End Set
    End Property

    Public Property HaichiYoko() As String
        Get
            Return _HaichiYoko
        End Get
        Set(ByVal value As String)
            _HaichiYoko = value
        End Set
    End Property

    Public Property HaichiTate() As String
        Get
            Return _HaichiTate
        End Get
        Set(ByVal value As String)
            _HaichiTate = value
        End Set
    End Property

    Public Property TorokuBi() As DateTime
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As DateTime)
            _TorokuBi = Value
        End Set
    End Property
    Public Property KoshinBi() As DateTime
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As DateTime)
            _KoshinBi = Value
        End Set
    End Property
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            _TorokuUser = Value
        End Set
    End Property
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property

End Class
End Namespace
