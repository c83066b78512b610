' Holds one CyuBunruiCode entry as a plain mutable object: a code, a name, a Decimal RirekiCode,
' and the deletion flag, timestamps and user names found in most entity classes here. The
' constructor sets every field before any property is read, and each property then reads or writes
' its field directly with no checks, so members can be filled in any order. Strings start empty,
' RirekiCode starts at 0, DelFlg starts at Integer.MinValue and both dates start at
' DateTime.MinValue.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_中分類名称マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaCyubunruiMeisyoMaster
#Region "フィールド"
    Private _CyuBunruiCode As String
    Private _CyuBunruiMeisyo As String
    ''' <summary>
    ''' Decimal rather than Integer, so values beyond the Integer range or with fractional digits
    ''' are stored exactly; it has the same type as entityKensetsuBukkaRirekiMaster.Code, so the two
    ''' compare without conversion.
    ''' </summary>
    Private _RirekiCode As Decimal

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _CyuBunruiCode = String.Empty
        _CyuBunruiMeisyo = String.Empty
        ' Starts at 0, unlike DelFlg's Integer.MinValue, so an unassigned RirekiCode cannot be
        ' told apart from one explicitly set to 0.
        _RirekiCode = 0
        ' Integer.MinValue marks an unassigned flag; it matches neither 0 nor 1.
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 中分類コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CyuBunruiCode() As String
        Get
            Return _CyuBunruiCode
        End Get
        Set(ByVal value As String)
            ' Any string, Nothing included, replaces the empty default; nothing trims or checks
            ' the code.
            _CyuBunruiCode = value
        End Set
    End Property
    ''' <summary>
    ''' 中分類名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CyuBunruiMeisyo() As String
        Get
            Return _CyuBunruiMeisyo
        End Get
        Set(ByVal value As String)
            ' The name is held independently of the code, so changing CyuBunruiCode leaves
            ' CyuBunruiMeisyo as it was.
            _CyuBunruiMeisyo = value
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
            ' Any integer is accepted, even Integer.MinValue, which would then look unassigned.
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
            ' KoshinBi and TorokuBi are separate; updating one leaves the other unchanged, and
            ' both stay at DateTime.MinValue until set.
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
            ' No check is made; Nothing can be stored here, replacing the empty default.
            _KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
