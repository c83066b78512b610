' Holds another row of values as a plain mutable object in which each property is a direct get and
' set of one private field, with no validation or side effects. It carries its own JisyaCD and the
' same four fields TorokuBi, KoshinBi, TorokuUser and KoshinUser as entityJisyamei, but the two
' classes share no state or code. Strings default to empty, Hyojijun to 0 and both dates to
' DateTime.MinValue.
Namespace Entity
Public Class entityJisyameiKanri

    Private _JisyaCD As String = ""
    Private _KanriMei As String = ""
    Private _Hyojijun As Integer = 0
    Private _Shikibetsumei As String = ""
    Private _Bunrui As String = ""
    ''' <summary>
    ''' DelFlg starts at Integer.MinValue rather than 0, so a new instance reports Integer.MinValue
    ''' until a value is assigned, and a caller can tell that case apart from an explicit 0.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue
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

    Public Property KanriMei() As String
        Get
            Return _KanriMei
        End Get
        Set(ByVal value As String)
            _KanriMei = value
        End Set
    End Property

    Public Property Hyojijun() As Integer
        Get
            Return _Hyojijun
        End Get
        Set(ByVal value As Integer)
            _Hyojijun = value
        End Set
    End Property
    ''' <summary>
    ''' The property ShikibetsuMei and its field _Shikibetsumei differ only in letter case, which
    ''' Visual Basic ignores in names.
    ''' </summary>
    Public Property ShikibetsuMei() As String
        Get
            Return _Shikibetsumei
        End Get
        Set(ByVal value As String)
            _Shikibetsumei = value
        End Set
    End Property
    Public Property Bunrui() As String
        Get
            Return _Bunrui
        End Get
        Set(ByVal value As String)
            _Bunrui = value
        End Set
    End Property
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal Value As Integer)
            _DelFlg = Value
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
