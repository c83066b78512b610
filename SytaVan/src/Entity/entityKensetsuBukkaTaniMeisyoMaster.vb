' Holds one TaniCode entry as a plain mutable object: a code, a name, and the deletion flag,
' timestamps and user names used in most entity classes here. Unlike the Cyubunrui, Daibunrui,
' Syobunrui and Shizai classes, it carries no RirekiCode. The constructor sets every field before
' use, and each property then reads or writes its field directly, so assignment order does not
' matter. Strings start empty, DelFlg starts at Integer.MinValue and both dates start at
' DateTime.MinValue.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 建設物価_単位名称マスタ情報の保持用クラス
''' </summary>
''' <remarks>2019.01.18 見積原価管理Excel読込開発</remarks>
Public Class entityKensetsuBukkaTaniMeisyoMaster
#Region "フィールド"
    ''' <summary>
    ''' Same String type as entityKensetsuBukkaShizaiMaster.TaniCode, so the two compare directly.
    ''' </summary>
    Private _TaniCode As String
    Private _TaniMeisyo As String

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _TaniCode = String.Empty
        _TaniMeisyo = String.Empty
        ' Integer.MinValue marks the flag as unassigned; it matches neither 0 nor 1.
        _DelFlg = Integer.MinValue
        ' DateTime.MinValue is the smallest DateTime, so an unset date sorts before every real
        ' one.
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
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
            ' No check is made; an empty string or Nothing is stored as given.
            _TaniCode = value
        End Set
    End Property
    ''' <summary>
    ''' 単位名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TaniMeisyo() As String
        Get
            Return _TaniMeisyo
        End Get
        Set(ByVal value As String)
            ' TaniMeisyo is independent of TaniCode; changing the code leaves the name as it was.
            _TaniMeisyo = value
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
            ' Any integer is accepted, including Integer.MinValue, which would then look
            ' unassigned.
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
            ' KoshinBi is set on its own; TorokuBi keeps its value.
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
            ' Any string, Nothing included, replaces the empty default.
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
