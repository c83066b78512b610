' Holds one KosyuCode entry as a plain mutable object: two code strings, a name, and the deletion
' flag, timestamps and user names used in most entity classes here. The constructor sets every
' field before use, and each property then reads or writes its field directly, so callers can
' assign members in any order and nothing validates them. Strings start empty, DelFlg starts at
' Integer.MinValue and both dates start at DateTime.MinValue.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 工種名称情報の保持用クラス
''' </summary>
''' <remarks></remarks>
Public Class entityKosyuMeisyo
#Region "フィールド"
    Private _KosyuCode As String
    Private _KosyuMeisyo As String
    ''' <summary>
    ''' Kept apart from _KosyuCode; setting either code never changes the other, so the two can hold
    ''' different values.
    ''' </summary>
    Private _KosyuCode2 As String

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _KosyuCode = String.Empty
        _KosyuMeisyo = String.Empty
        _KosyuCode2 = String.Empty
        ' Integer.MinValue marks the flag as unassigned; it matches neither 0 nor 1.
        _DelFlg = Integer.MinValue
        ' DateTime.MinValue is the smallest DateTime, so an unset date compares before any real
        ' one.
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
            ' No check is made; an empty string or Nothing is stored as given.
            _KosyuCode = value
        End Set
    End Property
    ''' <summary>
    ''' 工種名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KosyuMeisyo() As String
        Get
            Return _KosyuMeisyo
        End Get
        Set(ByVal value As String)
            ' The name is held independently of both codes.
            _KosyuMeisyo = value
        End Set
    End Property
    ''' <summary>
    ''' 工種コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property KosyuCode2() As String
        Get
            Return _KosyuCode2
        End Get
        Set(ByVal value As String)
            ' Writes only _KosyuCode2; KosyuCode keeps its value.
            _KosyuCode2 = value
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
            ' Any integer is accepted, including Integer.MinValue itself, which would then look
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
            ' Each date is set separately; KoshinBi never updates TorokuBi.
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
