' Holds one line of HinagataKosyu data: codes and names, Baika and Genka unit prices and amounts,
' quantity and unit, Kubun values and Arari figures. Each property simply reads or writes its
' field, so the object performs no arithmetic and keeps no relationship between its values. The
' four Integer fields start at Integer.MinValue, while every Decimal starts at 0.
Namespace Entity
Public Class entityHinagataKosyuFile

    ''' <summary>
    ''' MeisaiTsunagiKubun, GyoIchi, MeisaiCode and MeisaGyosu read Integer.MinValue until each is
    ''' explicitly set.
    ''' </summary>
    Private _MeisaiTsunagiKubun As Integer = Integer.MinValue '2009.08.21
    Private _GyoIchi As Integer = Integer.MinValue
    Private _KojiCode As String = String.Empty
    Private _KojiMeisyo As String = String.Empty
    Private _MeisaiCode As Integer = Integer.MinValue '2009.08.21
    ''' <summary>
    ''' Amounts are not derived from unit prices. Setting BaikaTanka to 500 and Suryo to 3 leaves
    ''' BaikaKingaku at 0 until the caller assigns 1500 itself.
    ''' </summary>
    Private _BaikaTanka As Decimal = 0
    Private _BaikaKingaku As Decimal = 0
    Private _GenkaTanka As Decimal = 0
    Private _GenkaKingaku As Decimal = 0
    Private _Suryo As Decimal = 0
    Private _Tani As String = String.Empty
    Private _KosuGokei As Decimal = 0
    ''' <summary>
    ''' RecKubun and OyakoKubun are Strings, and their setters accept any text, including Nothing.
    ''' </summary>
    Private _RecKubun As String = String.Empty
    Private _OyakoKubun As String = String.Empty
    Private _MeisaGyosu As Integer = Integer.MinValue '2009.08.21
    Private _Biko As String = String.Empty
    ''' <summary>
    ''' Arari and ArariRitsu are stored values, not computed ones. Changing BaikaKingaku or
    ''' GenkaKingaku leaves them as they were, so the caller must recompute both.
    ''' </summary>
    Private _Arari As Decimal = 0
    Private _ArariRitsu As Decimal = 0

    Public Property MeisaiTsunagiKubun() As Integer
        Get
            Return _MeisaiTsunagiKubun
        End Get
        Set(ByVal Value As Integer)
            _MeisaiTsunagiKubun = Value
        End Set
    End Property

    Public Property GyoIchi() As Integer
        Get
            Return _GyoIchi
        End Get
        Set(ByVal Value As Integer)
            _GyoIchi = Value
        End Set
    End Property

    ''' <summary>
    ''' KojiCode and KojiMeisyo are stored separately; setting the code does not fetch or change the
    ''' name.
    ''' </summary>
    Public Property KojiCode() As String
        Get
            Return _KojiCode
        End Get
        Set(ByVal Value As String)
            _KojiCode = Value
        End Set

    End Property

    Public Property KojiMeisyo() As String
        Get
            Return _KojiMeisyo
        End Get
        Set(ByVal value As String)
            _KojiMeisyo = value
        End Set
    End Property


    Public Property MeisaiCode() As Integer
        Get
            Return _MeisaiCode
        End Get
        Set(ByVal Value As Integer)
            _MeisaiCode = Value
        End Set
    End Property

    Public Property BaikaTanka() As Decimal
        Get
            Return _BaikaTanka
        End Get
        Set(ByVal Value As Decimal)
            _BaikaTanka = Value
        End Set
    End Property

    Public Property BaikaKingaku() As Decimal
        Get
            Return _BaikaKingaku
        End Get
        Set(ByVal Value As Decimal)
            _BaikaKingaku = Value
        End Set
    End Property

    Public Property GenkaTanka() As Decimal
        Get
            Return _GenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _GenkaTanka = Value
        End Set
    End Property

    Public Property GenkaKingaku() As Decimal
        Get
            Return _GenkaKingaku
        End Get
        Set(ByVal Value As Decimal)
            _GenkaKingaku = Value
        End Set
    End Property

    ''' <summary>
    ''' Decimal, so fractional quantities such as 2.5 are kept exactly.
    ''' </summary>
    Public Property Suryo() As Decimal
        Get
            Return _Suryo
        End Get
        Set(ByVal Value As Decimal)
            _Suryo = Value
        End Set
    End Property

    Public Property Tani() As String
        Get
            Return _Tani
        End Get
        Set(ByVal Value As String)
            _Tani = Value
        End Set
    End Property

    Public Property KosuGokei() As Decimal
        Get
            Return _KosuGokei
        End Get
        Set(ByVal Value As Decimal)
            _KosuGokei = Value
        End Set
    End Property

    Public Property RecKubun() As String
        Get
            Return _RecKubun
        End Get
        Set(ByVal Value As String)
            _RecKubun = Value
        End Set
    End Property

    Public Property OyakoKubun() As String
        Get
            Return _OyakoKubun
        End Get
        Set(ByVal Value As String)
            _OyakoKubun = Value
        End Set
    End Property

    ''' <summary>
    ''' Not linked to any row count in this class; it holds whatever the caller assigned.
    ''' </summary>
    Public Property MeisaGyosu() As Integer
        Get
            Return _MeisaGyosu
        End Get
        Set(ByVal Value As Integer)
            _MeisaGyosu = Value
        End Set
    End Property

    Public Property Biko() As String
        Get
            Return _Biko
        End Get
        Set(ByVal Value As String)
            _Biko = Value
        End Set
    End Property

    Public Property Arari() As Decimal
        Get
            Return _Arari
        End Get
        Set(ByVal Value As Decimal)
            _Arari = Value
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced on the stored value.
    ''' </summary>
    Public Property ArariRitsu() As Decimal
        Get
            Return _ArariRitsu
        End Get
        Set(ByVal Value As Decimal)
            _ArariRitsu = Value
        End Set
    End Property

End Class
End Namespace
