' Holds one DaibunruiCode entry as a plain mutable object: a code, a name, a Decimal RirekiCode,
' and the same deletion flag, timestamps and user names as most entity classes here. The
' constructor gives every field a defined value, and each property then reads or writes its field
' directly, so assignment order does not matter and nothing cross-checks the values. An instance
' never filled in returns empty strings, a RirekiCode of 0, a DelFlg of Integer.MinValue and
' DateTime.MinValue for both dates.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_大分類名称マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaDaibunruiMeisyoMaster
#Region "フィールド"
    Private _DaibunruiCode As String
    Private _DaibunruiMeisyo As String
    ''' <summary>
    ''' Decimal, the same type as the RirekiCode fields of the other KensetsuBukka classes that have
    ''' one and as entityKensetsuBukkaRirekiMaster.Code, so these values compare without conversion.
    ''' </summary>
    Private _RirekiCode As Decimal

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _DaibunruiCode = String.Empty
        _DaibunruiMeisyo = String.Empty
        ' The 0 default looks the same as an explicitly assigned 0, so this field alone cannot
        ' show whether a caller set it.
        _RirekiCode = 0
        ' Unlike RirekiCode, the flag starts at Integer.MinValue, which no comparison with 0 or 1
        ' will match until a value is assigned.
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 大分類コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(ByVal value As String)
            ' No validation: an empty string or Nothing is stored as given.
            _DaibunruiCode = value
        End Set
    End Property
    ''' <summary>
    ''' 大分類名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DaibunruiMeisyo() As String
        Get
            Return _DaibunruiMeisyo
        End Get
        Set(ByVal value As String)
            ' DaibunruiMeisyo is independent of DaibunruiCode; changing one never updates the
            ' other.
            _DaibunruiMeisyo = value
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
            ' Negative values are accepted too; only the constructor default is special.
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
            ' Each date is set on its own; writing KoshinBi does not touch TorokuBi.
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
            ' Any string, Nothing included, replaces the empty default.
            _KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
