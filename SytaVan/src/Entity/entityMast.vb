' Holds one entry of three strings, No, Ichi and Meisyo, plus the deletion flag, timestamps and
' user names used in most entity classes here, as a plain mutable object. The constructor sets
' every field before any property is read, and each property then reads or writes its field
' directly, so members can be filled in any order and nothing cross-checks them. Strings start
' empty, DelFlg starts at Integer.MinValue and both dates start at DateTime.MinValue.
Option Explicit On
Option Strict On
Namespace Entity
Public Class entityMast
#Region "フィールド"
    ''' <summary>
    ''' _No is a String, so leading zeros are kept and ordering is textual: "10" sorts before "9".
    ''' </summary>
    Private _No As String
    Private _Ichi As String
    Private _Meisyo As String

    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    Public Sub New()
        _No = String.Empty
        _Ichi = String.Empty
        _Meisyo = String.Empty
        ' Integer.MinValue marks an unassigned flag; it matches neither 0 nor 1.
        _DelFlg = Integer.MinValue
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' No
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property No() As String
        Get
            Return _No
        End Get
        Set(ByVal value As String)
            ' No check is made; an empty string or Nothing is stored as given.
            _No = value
        End Set
    End Property

    ''' <summary>
    ''' 位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Ichi() As String
        Get
            Return _Ichi
        End Get
        Set(ByVal value As String)
            ' Ichi is text; nothing here parses it as a number.
            _Ichi = value
        End Set
    End Property

    ''' <summary>
    ''' 名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(ByVal value As String)
            ' Meisyo is independent of No and Ichi; changing one leaves the others unchanged.
            _Meisyo = value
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
            ' KoshinBi is written separately; TorokuBi keeps its earlier value.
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
            ' Any string, Nothing included, replaces the empty default.
            _KoshinUser = value
        End Set
    End Property
#End Region

End Class
End Namespace
