' Holds one SyobunruiCode entry as a plain mutable object: a code, two separate name strings, a
' Decimal RirekiCode, and the deletion flag, timestamps and user names used in most entity classes
' here. The constructor sets every field before use, and each property then reads or writes its
' field directly with no validation, so members can be filled in any order. An instance never
' filled in returns empty strings, a RirekiCode of 0, a DelFlg of Integer.MinValue and
' DateTime.MinValue for both dates.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_小分類名称マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaSyobunruiMeisyoMaster
#Region "フィールド"
    Private _SyobunruiCode As String
    ''' <summary>
    ''' _SyobunruiMeisyoSeishiki and _SyobunruiMeisyoSyoryaku are separate fields; setting one never
    ''' fills the other, so a caller that reads the second one gets an empty string unless it was
    ''' assigned too.
    ''' </summary>
    Private _SyobunruiMeisyoSeishiki As String
    Private _SyobunruiMeisyoSyoryaku As String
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
        _SyobunruiCode = String.Empty
        _SyobunruiMeisyoSeishiki = String.Empty
        _SyobunruiMeisyoSyoryaku = String.Empty
        ' The 0 default cannot be told apart from an assigned 0.
        _RirekiCode = 0
        ' Integer.MinValue marks an unassigned flag; it matches neither 0 nor 1 in a comparison.
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 小分類コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SyobunruiCode() As String
        Get
            Return _SyobunruiCode
        End Get
        Set(ByVal value As String)
            ' Any string, Nothing included, is stored as given; no trimming or checks.
            _SyobunruiCode = value
        End Set
    End Property
    ''' <summary>
    ''' 小分類名称(正式)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SyobunruiMeisyoSeishiki() As String
        Get
            Return _SyobunruiMeisyoSeishiki
        End Get
        Set(ByVal value As String)
            ' Changing this name leaves SyobunruiMeisyoSyoryaku untouched.
            _SyobunruiMeisyoSeishiki = value
        End Set
    End Property
    ''' <summary>
    ''' 小分類名称(略称)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SyobunruiMeisyoSyoryaku() As String
        Get
            Return _SyobunruiMeisyoSyoryaku
        End Get
        Set(ByVal value As String)
            ' Changing this name leaves SyobunruiMeisyoSeishiki untouched.
            _SyobunruiMeisyoSyoryaku = value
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
            ' Any integer is accepted, even Integer.MinValue, which then looks unassigned.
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
            ' Dates are independent; updating KoshinBi does not change TorokuBi.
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
            _KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
