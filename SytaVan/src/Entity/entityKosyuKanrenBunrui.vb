' Holds one KosyuCode entry as a plain mutable object: a code, an Integer GyoIchi, a
' CyuBunruiCode, and the deletion flag, timestamps and user names used in most entity classes
' here. The constructor sets every field before use, and each property then reads or writes its
' field directly with no checks, so the members can be filled in any order. Strings start empty,
' GyoIchi and DelFlg start at Integer.MinValue, and both dates start at DateTime.MinValue.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 工種関連分類マスタ情報の保持用クラス
''' </summary>
''' <remarks>2013.09.04 見積原価管理システム改良開発</remarks>
Public Class entityKosyuKanrenBunrui
#Region "フィールド"
    Private _KosyuCode As String
    ''' <summary>
    ''' Because of the Integer.MinValue default, an unassigned GyoIchi reads as a large negative
    ''' number and comes first in an ascending sort.
    ''' </summary>
    Private _GyoIchi As Integer
    ''' <summary>
    ''' Same String type as entityKensetsuBukkaCyubunruiMeisyoMaster.CyuBunruiCode, so values
    ''' compare directly; nothing here checks that a matching entry exists.
    ''' </summary>
    Private _CyuBunruiCode As String

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _KosyuCode = String.Empty
        ' Integer.MinValue rather than 0, so an unset GyoIchi can be told apart from a position
        ' set to 0.
        _GyoIchi = Integer.MinValue
        _CyuBunruiCode = String.Empty
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 工種コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KosyuCode() As String
        Get
            Return _KosyuCode
        End Get
        Set(ByVal value As String)
            ' Any string, Nothing included, is stored as given.
            _KosyuCode = value
        End Set
    End Property
    ''' <summary>
    ''' 行位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GyoIchi() As Integer
        Get
            Return _GyoIchi
        End Get
        Set(ByVal value As Integer)
            ' Any integer is accepted, including negatives and Integer.MinValue itself, which
            ' would then look unassigned.
            _GyoIchi = value
        End Set
    End Property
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
            _CyuBunruiCode = value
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
            ' Integer.MinValue marks an unassigned flag; once a value is set, nothing restricts it
            ' to 0 or 1.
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
            ' KoshinBi is written on its own; TorokuBi keeps its earlier value.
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
            ' TorokuUser and KoshinUser are independent; nothing copies one into the other.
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
