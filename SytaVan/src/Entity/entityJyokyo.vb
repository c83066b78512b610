' Holds one JyokyoCode entry as a plain mutable object: four strings of its own, plus the deletion
' flag, two timestamps and two user names that recur in most entity classes here. Nothing is
' computed. The constructor puts every field in a known state, and each property then reads or
' writes its field directly, so callers may set members in any order. A caller that never assigns
' a member gets its default back: an empty string, Integer.MinValue for the flag, or
' DateTime.MinValue for a date.
Option Explicit On
Option Strict On
Namespace Entity
''' <summary>
''' 状況コード情報の保持用クラス
''' </summary>
''' <remarks>2015.11.27 見積原価管理明細書作成開発</remarks>
Public Class entityJyokyo
#Region "フィールド"
    Private _JyokyoCode As String
    Private _Jyokyo As String
    Private _HyojiColor As String
    Private _JyokyoCode2 As String

    ''' <summary>
    ''' _DelFlg is an Integer, not a Boolean, so any integer can be stored; the shown code gives no
    ''' value a special meaning except the Integer.MinValue default set in New.
    ''' </summary>
    Private _DelFlg As Integer
    Private _TorokuBi As DateTime
    Private _KoshinBi As DateTime
    Private _TorokuUser As String
    Private _KoshinUser As String
#End Region

    ''' <summary>
    ''' Runs before any property can be read, so every getter returns a defined value; without these
    ''' lines the String fields would start as Nothing, and calling Length or Trim on an unset
    ''' member would throw NullReferenceException.
    ''' </summary>
    Public Sub New()
        _JyokyoCode = String.Empty
        _Jyokyo = String.Empty
        _HyojiColor = String.Empty
        _JyokyoCode2 = String.Empty
        ' Integer.MinValue marks the flag as not yet assigned, so a record built with New and
        ' never given a flag matches neither 0 nor 1 in a comparison.
        _DelFlg = Integer.MinValue
        ' DateTime.MinValue is the smallest value DateTime can hold, so an unset date sorts before
        ' every real timestamp and can be detected with TorokuBi = DateTime.MinValue.
        _TorokuBi = DateTime.MinValue
        _KoshinBi = DateTime.MinValue
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
    End Sub

#Region "プロパティ"
    ''' <summary>
    ''' 状況コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property JyokyoCode() As String
        Get
            Return _JyokyoCode
        End Get
        Set(ByVal value As String)
            ' No check is made: any string, including Nothing, replaces the empty default, so code
            ' that reads JyokyoCode later cannot assume it is non-empty.
            _JyokyoCode = value
        End Set
    End Property
    ''' <summary>
    ''' 状況
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Jyokyo() As String
        Get
            Return _Jyokyo
        End Get
        Set(ByVal value As String)
            _Jyokyo = value
        End Set
    End Property
    ''' <summary>
    ''' 表示色
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HyojiColor() As String
        Get
            Return _HyojiColor
        End Get
        Set(ByVal value As String)
            ' Stored as a plain string rather than a colour type, so its format is whatever
            ' callers agree on; nothing here parses or validates it.
            _HyojiColor = value
        End Set
    End Property
    ''' <summary>
    ''' 状況コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property JyokyoCode2() As String
        Get
            Return _JyokyoCode2
        End Get
        Set(ByVal value As String)
            ' Kept apart from _JyokyoCode; setting either code never changes the other.
            _JyokyoCode2 = value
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
            ' Accepts any integer, including Integer.MinValue itself, which would then look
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
            ' Setting TorokuBi leaves KoshinBi untouched; each timestamp has to be assigned by the
            ' caller.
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
            ' TorokuUser and KoshinUser are independent strings; nothing copies one into the
            ' other.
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
