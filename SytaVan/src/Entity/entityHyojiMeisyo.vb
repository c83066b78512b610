' Holds per-item display settings: numbers, standard and shown names, column name, order, two
' display flags, required flag, sizes, border, comment, initial value, data type, length and an
' input flag. Most properties read and write their field directly; only Length and Input expose a
' non-string field as a String and convert on every get and set, so they are the only members here
' that can throw on assignment.
Namespace Entity
Public Class entityHyojiMeisyo
#Region " Field "

    Private _SysNo As String = "" 'SysNo
    Private _DisplayNo As String = "" '表示番号
    Private _ControlNo As String = "" '管理番号
    Private _ItemNo As String = "" '項目番号
    Private _StandardItemName As String = "" '標準項目名称
    Private _IndicationItemName As String = "" '表示項目名称
    Private _ColName As String = "" '列名
    ''' <summary>
    ''' IndicationOrder is a plain Integer starting at 0; nothing here keeps order values unique
    ''' across items.
    ''' </summary>
    Private _IndicationOrder As Integer = 0 '表示順
    ''' <summary>
    ''' The two display flags default to True while Essential, LineBorder and Input default to
    ''' False, so a new instance starts with both display flags on and the other three flags off.
    ''' </summary>
    Private _IndicationDivision As Boolean = True '表示区分
    Private _IndicationDivision2 As Boolean = True '表示区分2
    Private _Essential As Boolean = False '必須入力
    ''' <summary>
    ''' Width and height are Integers starting at 0 with no lower bound enforced, so a caller can
    ''' store 0 or a negative size.
    ''' </summary>
    Private _ColumnWidth As Integer = 0 '列幅
    Private _RowHeight As Integer = 0 '行高さ
    ''' <summary>
    ''' FontSize and _Length are Decimal, so fractional values such as 10.5 are kept exactly.
    ''' </summary>
    Private _FontSize As Decimal = 0D 'フォントサイズ
    Private _LineBorder As Boolean = False '境界線
    Private _Comment As String = "" 'コメント
    Private _Syokichi As String = "" '初期値
    Private _DataType As String = "" 'データ型
    Private _Length As Decimal = 0D '桁数
    Private _Input As Boolean = False '入力規制
#End Region

#Region " Properties "

#Region " SysNo "
    Public Property SysNo() As String
        Get
            Return _SysNo
        End Get
        Set(ByVal value As String)
            _SysNo = value
        End Set
    End Property
#End Region

#Region " DisplayNo "
    Public Property DisplayNo() As String
        Get
            Return _DisplayNo
        End Get
        Set(ByVal value As String)
            _DisplayNo = value
        End Set
    End Property
#End Region

#Region " ControlNo "
    Public Property ControlNo() As String
        Get
            Return _ControlNo
        End Get
        Set(ByVal value As String)
            _ControlNo = value
        End Set
    End Property
#End Region

#Region " ItemNo "
    Public Property ItemNo() As String
        Get
            Return _ItemNo
        End Get
        Set(ByVal value As String)
            _ItemNo = value
        End Set
    End Property
#End Region

#Region " StandardItemName "
    Public Property StandardItemName() As String
        Get
            Return _StandardItemName
        End Get
        Set(ByVal value As String)
            _StandardItemName = value
        End Set
    End Property
#End Region

#Region " IndicationItemName "
    Public Property IndicationItemName() As String
        Get
            Return _IndicationItemName
        End Get
        Set(ByVal value As String)
            _IndicationItemName = value
        End Set
    End Property
#End Region

#Region " ColName "
    Public Property ColName() As String
        Get
            Return _ColName
        End Get
        Set(ByVal value As String)
            _ColName = value
        End Set
    End Property
#End Region

#Region " IndicationOrder "
    Public Property IndicationOrder() As Integer
        Get
            Return _IndicationOrder
        End Get
        Set(ByVal value As Integer)
            _IndicationOrder = value
        End Set
    End Property
#End Region

#Region " IndicationDivision "
    Public Property IndicationDivision() As Boolean
        Get
            Return _IndicationDivision
        End Get
        Set(ByVal value As Boolean)
            _IndicationDivision = value
        End Set
    End Property
#End Region

#Region " IndicationDivision2 "
    Public Property IndicationDivision2() As Boolean
        Get
            Return _IndicationDivision2
        End Get
        Set(ByVal value As Boolean)
            _IndicationDivision2 = value
        End Set
    End Property
#End Region

#Region " Essential "
    Public Property Essential() As Boolean
        Get
            Return _Essential
        End Get
        Set(ByVal value As Boolean)
            _Essential = value
        End Set
    End Property
#End Region

#Region " ColumnWidth "
    Public Property ColumnWidth() As Integer
        Get
            Return _ColumnWidth
        End Get
        Set(ByVal value As Integer)
            _ColumnWidth = value
        End Set
    End Property
#End Region

#Region " RowHeight "
    Public Property RowHeight() As Integer
        Get
            Return _RowHeight
        End Get
        Set(ByVal value As Integer)
            _RowHeight = value
        End Set
    End Property
#End Region

#Region " FontSize "
    Public Property FontSize() As Decimal
        Get
            Return _FontSize
        End Get
        Set(ByVal value As Decimal)
            _FontSize = value
        End Set
    End Property
#End Region

#Region " LineBorder "
    Public Property LineBorder() As Boolean
        Get
            Return _LineBorder
        End Get
        Set(ByVal value As Boolean)
            _LineBorder = value
        End Set
    End Property
#End Region

#Region " Comment "
    ''' <summary>
    ''' Comment and Syokichi are free text with no length check; nothing in this class compares them
    ''' with _Length.
    ''' </summary>
    Public Property Comment() As String
        Get
            Return _Comment
        End Get
        Set(ByVal value As String)
            _Comment = value
        End Set
    End Property
#End Region

#Region " Syokichi "
    Public Property Syokichi() As String
        Get
            Return _Syokichi
        End Get
        Set(ByVal value As String)
            _Syokichi = value
        End Set
    End Property
#End Region

#Region " DataType "
    Public Property DataType() As String
        Get
            Return _DataType
        End Get
        Set(ByVal value As String)
            _DataType = value
        End Set
    End Property
#End Region

#Region " Length "
    ''' <summary>
    ''' String view over the Decimal field: the setter parses the text with CType, so "12" stores
    ''' 12D and reads back as "12", while text that is not a number, including "", raises
    ''' InvalidCastException before the field is assigned, leaving it unchanged.
    ''' </summary>
    Public Property Length() As String
        Get
            Return CType(_Length, String)
        End Get
        Set(ByVal value As String)
            _Length = CType(value, Decimal)
        End Set
    End Property
#End Region

#Region " Input "
    ''' <summary>
    ''' String view over the Boolean field: the getter yields "True" or "False", and the setter
    ''' accepts those words in any letter case or numeric text, where "0" gives False and any other
    ''' number gives True; so setting "1" reads back as "True", and other text throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property Input() As String
        Get
            Return CType(_Input, String)
        End Get
        Set(ByVal value As String)
            _Input = CType(value, Boolean)
        End Set
    End Property
#End Region

#End Region


End Class
End Namespace
