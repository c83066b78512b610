' Holds one Code entry as a plain mutable object: four strings, Code, IchiMeisyo, SyoriMeisyo and
' Comment, plus the deletion flag, timestamps and user names used in most entity classes here. The
' constructor sets every field before use, and each property then reads or writes its field
' directly with no checks, so the members can be filled in any order. An untouched instance
' returns empty strings, a DelFlg of Integer.MinValue and DateTime.MinValue for both dates.
Option Explicit On
Option Strict On
Namespace Entity
Public Class entityMarumeSettei
#Region "フィールド"
    Private _Code As String
    Private _IchiMeisyo As String
    Private _SyoriMeisyo As String
    ''' <summary>
    ''' A free-text string like the other three; nothing limits its length or content.
    ''' </summary>
    Private _Comment As String

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _Code = String.Empty
        _IchiMeisyo = String.Empty
        _SyoriMeisyo = String.Empty
        _Comment = String.Empty
        ' Integer.MinValue marks an unassigned flag, distinct from any 0 or 1 a caller might
        ' store.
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
    ''' コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            ' Any string, Nothing included, replaces the empty default.
            _Code = value
        End Set
    End Property

    ''' <summary>
    ''' 位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IchiMeisyo() As String
        Get
            Return _IchiMeisyo
        End Get
        Set(ByVal value As String)
            ' IchiMeisyo and SyoriMeisyo are independent; setting one never fills the other.
            _IchiMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' 処理
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property SyoriMeisyo() As String
        Get
            Return _SyoriMeisyo
        End Get
        Set(ByVal value As String)
            ' Stored as text only; nothing here interprets SyoriMeisyo.
            _SyoriMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' コメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal value As String)
            ' No trimming or length check is applied.
            _Comment = value
        End Set
    End Property

    ''' <summary>
    ''' 削除フラグ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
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
