' Holds one installation-location master record as a set of read-write properties, each wrapping
' its own private backing field with no validation, conversion or change tracking. Values go in
' and come out unchanged, so any checking of ranges or required fields has to happen wherever the
' object is filled or read. A new instance starts with empty strings, zero for every numeric field
' including the deletion flag, and Date.MinValue for both dates. As a result, a caller cannot tell
' an unset field from one deliberately set to those values.
Namespace Entity
''' <summary>設置場所マスター</summary>
Public Class entitySecchiBasyoMaster

    ''' <summary>施工区分</summary>
    Private _SekoKubun As String = String.Empty
    ''' <summary>
    ''' The setter accepts Nothing, so although the field starts as String.Empty, a caller can leave
    ''' it null; code reading SekoKubun should not assume a non-null string.
    ''' </summary>
    Public Property SekoKubun() As String
        Get
            Return _SekoKubun
        End Get
        Set(value As String)
            _SekoKubun = value
        End Set
    End Property

    ''' <summary>行位置</summary>
    Private _GyoIchi As Integer = Nothing
    ''' <summary>
    ''' Assigning Nothing to an Integer yields 0, so GyoIchi reads 0 until it is set.
    ''' </summary>
    Public Property GyoIchi() As Integer
        Get
            Return _GyoIchi
        End Get
        Set(value As Integer)
            _GyoIchi = value
        End Set
    End Property

    ''' <summary>設置場所名称</summary>
    Private _SecchiBasyoMeisyo As String = String.Empty
    Public Property SecchiBasyoMeisyo() As String
        Get
            Return _SecchiBasyoMeisyo
        End Get
        Set(value As String)
            _SecchiBasyoMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' This and the rate fields that follow are Decimal values initialised with Nothing, which VB
    ''' turns into 0D. No rounding or bounds are applied here, so whatever scale and sign the caller
    ''' stores is returned as is.
    ''' </summary>
    Private _BukakariRitsu As Decimal = Nothing
    Public Property BukakariRitsu() As Decimal
        Get
            Return _BukakariRitsu
        End Get
        Set(value As Decimal)
            _BukakariRitsu = value
        End Set
    End Property

    ''' <summary>附属品率</summary>
    Private _FuzokuhinRitsu As Decimal = Nothing
    Public Property FuzokuhinRitsu() As Decimal
        Get
            Return _FuzokuhinRitsu
        End Get
        Set(value As Decimal)
            _FuzokuhinRitsu = value
        End Set
    End Property

    Private _SetsugozaiRitsu As Decimal = Nothing
    Public Property SetsugozaiRitsu() As Decimal
        Get
            Return _SetsugozaiRitsu
        End Get
        Set(value As Decimal)
            _SetsugozaiRitsu = value
        End Set
    End Property

    Private _ShijiRitsu As Decimal = Nothing
    Public Property ShijiRitsu() As Decimal
        Get
            Return _ShijiRitsu
        End Get
        Set(value As Decimal)
            _ShijiRitsu = value
        End Set
    End Property

    Private _HatsuriHosyuRitsu As Decimal = Nothing
    Public Property HatsuriHosyuRitsu() As Decimal
        Get
            Return _HatsuriHosyuRitsu
        End Get
        Set(value As Decimal)
            _HatsuriHosyuRitsu = value
        End Set
    End Property

    Private _HokyuRitsu As Decimal = Nothing
    Public Property HokyuRitsu() As Decimal
        Get
            Return _HokyuRitsu
        End Get
        Set(value As Decimal)
            _HokyuRitsu = value
        End Set
    End Property

    ''' <summary>雑材率</summary>
    Private _ZatsuzaiRitsu As Decimal = Nothing
    Public Property ZatsuzaiRitsu() As Decimal
        Get
            Return _ZatsuzaiRitsu
        End Get
        Set(value As Decimal)
            _ZatsuzaiRitsu = value
        End Set
    End Property

    ''' <summary>その他率１</summary>
    Private _SonotaRitsu1 As Decimal = Nothing
    Public Property SonotaRitsu1() As Decimal
        Get
            Return _SonotaRitsu1
        End Get
        Set(value As Decimal)
            _SonotaRitsu1 = value
        End Set
    End Property

    ''' <summary>その他率２</summary>
    Private _SonotaRitsu2 As Decimal = Nothing
    Public Property SonotaRitsu2() As Decimal
        Get
            Return _SonotaRitsu2
        End Get
        Set(value As Decimal)
            _SonotaRitsu2 = value
        End Set
    End Property

    ''' <summary>品名区分2</summary>
    Private _HinmeiKubun2 As String = String.Empty
    Public Property HinmeiKubun2() As String
        Get
            Return _HinmeiKubun2
        End Get
        Set(value As String)
            _HinmeiKubun2 = value
        End Set
    End Property

    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = Nothing
    ''' <summary>
    ''' DelFlg starts at 0 here, unlike the Integer.MinValue start used by the SekisanShiryo
    ''' entities, so a fresh instance already passes a test of DelFlg = 0.
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property

    ''' <summary>登録日</summary>
    Private _TorokuBi As Date = Nothing
    ''' <summary>
    ''' Date fields initialised with Nothing hold Date.MinValue until assigned. TorokuBi and
    ''' KoshinBi are independent, so nothing here keeps KoshinBi at or after TorokuBi.
    ''' </summary>
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property

    ''' <summary>更新日</summary>
    Private _KoshinBi As Date = Nothing
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property

    ''' <summary>登録者</summary>
    Private _TorokuUser As String = String.Empty
    ''' <summary>
    ''' TorokuUser and KoshinUser are plain strings with no link to the date fields; setting one
    ''' changes nothing else.
    ''' </summary>
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property

    ''' <summary>更新者</summary>
    Private _KoshinUser As String = String.Empty
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property


End Class
End Namespace
