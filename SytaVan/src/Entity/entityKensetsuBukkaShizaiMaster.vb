' Holds one HinmokuCode entry as a plain mutable object: thirteen item values of String, Decimal
' and Integer type, a RirekiCode, and the usual deletion flag, timestamps and user names. The
' constructor puts every field in a defined state, and each property then reads or writes its
' field directly, so callers can fill members in any order and nothing cross-checks them. Callers
' need to know that the defaults differ by type. Strings start empty, and Tanka and RirekiCode
' start at 0, while Page and DelFlg start at Integer.MinValue. Only Page and DelFlg can therefore
' show that they were never assigned.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_資材マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaShizaiMaster
#Region "フィールド"
    Private _HinmokuCode As String
    Private _HinmokuMei As String
    Private _KikakuMei As String
    Private _RyutsuDankai As String
    Private _TorihikiKubun As String
    Private _NiwatashiBasyo As String
    ''' <summary>
    ''' Same String type as entityKensetsuBukkaTaniMeisyoMaster.TaniCode, so the two compare
    ''' directly; nothing here checks that a matching entry exists.
    ''' </summary>
    Private _TaniCode As String
    Private _ToshiCode As String
    Private _TankaSyurui As String
    ''' <summary>
    ''' Decimal keeps values in base ten, so amounts such as 0.1 are held exactly and sums avoid the
    ''' binary rounding error that Double would introduce.
    ''' </summary>
    Private _Tanka As Decimal
    ''' <summary>
    ''' Integer, unlike the surrounding string fields, so a value that is not a whole number cannot
    ''' be stored here.
    ''' </summary>
    Private _Page As Integer
    Private _Cyuki As String
    ''' <summary>
    ''' A string rather than a DateTime, so comparisons are text comparisons, which follow numeric
    ''' order only when every value has the same fixed width; for example "9" sorts after "10".
    ''' </summary>
    Private _UnyoNengetsu As String
    ''' <summary>
    ''' Decimal, the same type as entityKensetsuBukkaRirekiMaster.Code, so the two compare without
    ''' conversion.
    ''' </summary>
    Private _RirekiCode As Decimal

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _HinmokuCode = String.Empty
        _HinmokuMei = String.Empty
        _KikakuMei = String.Empty
        _RyutsuDankai = String.Empty
        _TorihikiKubun = String.Empty
        _NiwatashiBasyo = String.Empty
        _TaniCode = String.Empty
        _ToshiCode = String.Empty
        _TankaSyurui = String.Empty
        ' An unassigned Tanka reads as 0 and cannot be told apart from a value explicitly set to
        ' 0.
        _Tanka = 0
        ' Integer.MinValue rather than 0, so code can tell a Page that was never assigned from a
        ' Page set to 0.
        _Page = Integer.MinValue
        _Cyuki = String.Empty
        _UnyoNengetsu = String.Empty
        _RirekiCode = 0
        ' Integer.MinValue marks the flag as unassigned; it matches neither 0 nor 1.
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 品目コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HinmokuCode() As String
        Get
            Return _HinmokuCode
        End Get
        Set(ByVal value As String)
            ' Any string, Nothing included, overwrites the empty default; the code is neither
            ' trimmed nor checked.
            _HinmokuCode = value
        End Set
    End Property
    ''' <summary>
    ''' 品目名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HinmokuMei() As String
        Get
            Return _HinmokuMei
        End Get
        Set(ByVal value As String)
            _HinmokuMei = value
        End Set
    End Property
    ''' <summary>
    ''' 規格名・摘要
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KikakuMei() As String
        Get
            Return _KikakuMei
        End Get
        Set(ByVal value As String)
            ' KikakuMei is independent of HinmokuMei; setting one never fills the other.
            _KikakuMei = value
        End Set
    End Property
    ''' <summary>
    ''' 流通段階
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RyutsuDankai() As String
        Get
            Return _RyutsuDankai
        End Get
        Set(ByVal value As String)
            _RyutsuDankai = value
        End Set
    End Property
    ''' <summary>
    ''' 取引区分
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TorihikiKubun() As String
        Get
            Return _TorihikiKubun
        End Get
        Set(ByVal value As String)
            _TorihikiKubun = value
        End Set
    End Property
    ''' <summary>
    ''' 荷渡し場所
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NiwatashiBasyo() As String
        Get
            Return _NiwatashiBasyo
        End Get
        Set(ByVal value As String)
            _NiwatashiBasyo = value
        End Set
    End Property
    ''' <summary>
    ''' 単位コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TaniCode() As String
        Get
            Return _TaniCode
        End Get
        Set(ByVal value As String)
            ' No lookup happens on assignment; an unknown or empty unit code is stored as given.
            _TaniCode = value
        End Set
    End Property
    ''' <summary>
    ''' 都道府県コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToshiCode() As String
        Get
            Return _ToshiCode
        End Get
        Set(ByVal value As String)
            _ToshiCode = value
        End Set
    End Property
    ''' <summary>
    ''' 単価の種類
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TankaSyurui() As String
        Get
            Return _TankaSyurui
        End Get
        Set(ByVal value As String)
            ' TankaSyurui is a free string kept beside Tanka; nothing here ties the amount to it.
            _TankaSyurui = value
        End Set
    End Property
    ''' <summary>
    ''' 単価
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Tanka() As Decimal
        Get
            Return _Tanka
        End Get
        Set(ByVal value As Decimal)
            ' Negatives and any scale are accepted, and nothing here rounds the value.
            _Tanka = value
        End Set
    End Property
    ''' <summary>
    ''' 頁
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Page() As Integer
        Get
            Return _Page
        End Get
        Set(ByVal value As Integer)
            ' Any integer is accepted, including Integer.MinValue itself, which would then look
            ' unassigned.
            _Page = value
        End Set
    End Property
    ''' <summary>
    ''' 注記
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Cyuki() As String
        Get
            Return _Cyuki
        End Get
        Set(ByVal value As String)
            _Cyuki = value
        End Set
    End Property
    ''' <summary>
    ''' 運用年月
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UnyoNengetsu() As String
        Get
            Return _UnyoNengetsu
        End Get
        Set(ByVal value As String)
            ' No format check: any string, or Nothing, replaces the empty default.
            _UnyoNengetsu = value
        End Set
    End Property
    ''' <summary>
    ''' 履歴コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RirekiCode() As Decimal
        Get
            Return _RirekiCode
        End Get
        Set(ByVal value As Decimal)
            _RirekiCode = value
        End Set
    End Property
    ''' <summary>
    ''' 削除フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal value As Integer)
            ' Any integer is accepted; only the constructor default is special.
            _DelFlg = value
        End Set
    End Property
    ''' <summary>
    ''' 登録日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TorokuBi() As DateTime
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As DateTime)
            _TorokuBi = value
        End Set
    End Property
    ''' <summary>
    ''' 更新日
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KoshinBi() As DateTime
        Get
            Return _KoshinBi
        End Get
        Set(ByVal value As DateTime)
            ' TorokuBi and KoshinBi are set separately; writing one leaves the other at its
            ' previous value.
            _KoshinBi = value
        End Set
    End Property
    ''' <summary>
    ''' 登録者
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal value As String)
            _TorokuUser = value
        End Set
    End Property
    ''' <summary>
    ''' 更新者
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal value As String)
            ' Nothing is checked; the given string is stored as is.
            _KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
