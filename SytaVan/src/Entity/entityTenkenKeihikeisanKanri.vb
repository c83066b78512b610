' Holds one settings row as a mutable record. It carries ID, Gyoichi and PatternMei, the text
' values HasuKeta, HasuHoho and TorokuHoho, two Boolean switches, five spare Yobi text slots, and
' the TorokuBi, KoshinBi, TorokuUser and KoshinUser fields. Every property is a direct
' pass-through to a private field, with no parsing or checks. Defaults are set in the constructor
' rather than by field initializers. A new instance therefore has empty strings, zero integers,
' False flags and Date.MinValue dates.
Namespace Entity
''' <summary>
''' SQLite 点検見積書経費計算式管理テーブル用 EntityClass
''' </summary>
Public Class entityTenkenKeihikeisanKanri

    ''' <summary>
    ''' These fields carry no initializers, so the constructor below is what keeps the strings from
    ''' starting as Nothing. Any added constructor that skips these assignments would leave them
    ''' Nothing.
    ''' </summary>
    Private _ID As Integer
    Private _Kubun As String
    Private _Gyoichi As Integer
    Private _PatternMei As String
    ''' <summary>
    ''' HasuKeta is kept as text, so a caller needing a numeric value must parse it. The default
    ''' empty string will not parse as a number.
    ''' </summary>
    Private _HasuKeta As String
    Private _HasuHoho As String
    Private _TorokuHoho As String
    ''' <summary>
    ''' SuryoSet and TaniSet default to False, so a row built with New and never loaded has both
    ''' switches off.
    ''' </summary>
    Private _SuryoSet As Boolean
    Private _TaniSet As Boolean

    ''' <summary>
    ''' Yobi01 to Yobi05 have no meaning given in this class. Each starts as an empty string and
    ''' stores whatever it is given.
    ''' </summary>
    Private _Yobi01 As String
    Private _Yobi02 As String
    Private _Yobi03 As String
    Private _Yobi04 As String
    Private _Yobi05 As String

    Private _TorokuBi As Date
    Private _KoshinBi As Date
    Private _TorokuUser As String
    Private _KoshinUser As String

    ''' <summary>
    ''' Puts every field into a known state: empty strings, 0 for ID and Gyoichi, False for both
    ''' Boolean fields, and Date.MinValue for the two dates, since Nothing for a Date is that value.
    ''' An ID of 0 is therefore also what an instance reads when its ID was never set.
    ''' </summary>
    Public Sub New()
        _ID = 0
        _Kubun = String.Empty
        _Gyoichi = 0
        _PatternMei = String.Empty
        _HasuKeta = String.Empty
        _HasuHoho = String.Empty
        _TorokuHoho = String.Empty
        _SuryoSet = False
        _TaniSet = False

        _Yobi01 = String.Empty
        _Yobi02 = String.Empty
        _Yobi03 = String.Empty
        _Yobi04 = String.Empty
        _Yobi05 = String.Empty

        _TorokuBi = Nothing
        _KoshinBi = Nothing
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "Public変数"


    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property

    ''' <summary>
    ''' Gyoichi is an Integer with no range check, so negative or duplicate positions are accepted.
    ''' Any ordering rule must be kept by the caller.
    ''' </summary>
    Public Property Gyoichi() As Integer
        Get
            Return _Gyoichi
        End Get
        Set(ByVal value As Integer)
            _Gyoichi = value
        End Set
    End Property

    Public Property PatternMei() As String
        Get
            Return _PatternMei
        End Get
        Set(ByVal value As String)
            _PatternMei = value
        End Set
    End Property
    Public Property HasuKeta() As String
        Get
            Return _HasuKeta
        End Get
        Set(ByVal value As String)
            _HasuKeta = value
        End Set
    End Property
    Public Property HasuHoho() As String
        Get
            Return _HasuHoho
        End Get
        Set(ByVal value As String)
            _HasuHoho = value
        End Set
    End Property
    Public Property TorokuHoho() As String
        Get
            Return _TorokuHoho
        End Get
        Set(ByVal value As String)
            _TorokuHoho = value
        End Set
    End Property
    Public Property SuryoSet() As Boolean
        Get
            Return _SuryoSet
        End Get
        Set(ByVal value As Boolean)
            _SuryoSet = value
        End Set
    End Property
    Public Property TaniSet() As Boolean
        Get
            Return _TaniSet
        End Get
        Set(ByVal value As Boolean)
            _TaniSet = value
        End Set
    End Property

    Public Property Yobi01() As String
        Get
            Return _Yobi01
        End Get
        Set(ByVal value As String)
            _Yobi01 = value
        End Set
    End Property
    Public Property Yobi02() As String
        Get
            Return _Yobi02
        End Get
        Set(ByVal value As String)
            _Yobi02 = value
        End Set
    End Property
    Public Property Yobi03() As String
        Get
            Return _Yobi03
        End Get
        Set(ByVal value As String)
            _Yobi03 = value
        End Set
    End Property
    Public Property Yobi04() As String
        Get
            Return _Yobi04
        End Get
        Set(ByVal value As String)
            _Yobi04 = value
        End Set
    End Property
    Public Property Yobi05() As String
        Get
            Return _Yobi05
        End Get
        Set(ByVal value As String)
            _Yobi05 = value
        End Set
    End Property


    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As Date)
            _TorokuBi = value
        End Set
    End Property
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal value As Date)
            _KoshinBi = value
        End Set
    End Property
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal value As String)
            _TorokuUser = value
        End Set
    End Property
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal value As String)
            _KoshinUser = value
        End Set
    End Property


#End Region

End Class
End Namespace
