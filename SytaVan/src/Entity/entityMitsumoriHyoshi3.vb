' Holds one labour-category price row for an estimate as a plain data holder, each property
' reading and writing one private field with no checks or derived values. The unit prices start at
' Decimal.MinValue and the delete flag at Integer.MinValue instead of zero. An instance whose
' numbers were never assigned can therefore be told apart from one explicitly set to 0.
Namespace Entity
''' --------------------------------------------------------------------------------
''' <summary>
''' TRN_Mitsumori_Meisai の Entity クラス
''' </summary>
''' --------------------------------------------------------------------------------
Public Class entityMitsumoriHyoshi3
#Region " 内部変数宣言 "
    ''' <summary>見積No</summary>
    Private _MitsumoriNo As String = String.Empty
    ''' <summary>労務区分</summary>
    Private _RomuKbn As String = String.Empty
    ''' <summary>労務区分名</summary>
    Private _RomuName As String = String.Empty
    ''' <summary>原価単価</summary>
    Private _GenkaTanka As Decimal = Decimal.MinValue
    ''' <summary>売上単価</summary>
    Private _UriTanka As Decimal = Decimal.MinValue
    ''' <summary>登録日</summary>
    Private _TorokuBi As Date = Date.MinValue
    ''' <summary>更新日</summary>
    Private _KoshinBi As Date = Date.MinValue
    ''' <summary>登録者</summary>
    Private _TorokuUser As String = String.Empty
    ''' <summary>更新者</summary>
    Private _KoshinUser As String = String.Empty
    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = Integer.MinValue
#End Region

#Region " プロパティー宣言 "
    ''' <summary>見積No</summary>
    Public Property MitsumoriNo() As String
        Get
            Return _MitsumoriNo
        End Get
        Set(ByVal Value As String)
            ' Links the row to an estimate only by value; no reference to another object is held.
            _MitsumoriNo = Value
        End Set
    End Property
    ''' <summary>労務区分</summary>
    Public Property RomuKbn() As String
        Get
            Return _RomuKbn
        End Get
        Set(ByVal Value As String)
            ' The code and RomuName are separate, and setting the code performs no lookup.
            _RomuKbn = Value
        End Set
    End Property
    ''' <summary>労務区分名</summary>
    Public Property RomuName() As String
        Get
            Return _RomuName
        End Get
        Set(ByVal Value As String)
            _RomuName = Value
        End Set
    End Property
    ''' <summary>原価単価</summary>
    Public Property GenkaTanka() As Decimal
        Get
            ' Returns Decimal.MinValue until assigned. Arithmetic on that default, such as
            ' multiplying by a quantity of 2, throws OverflowException, so callers should test for
            ' it before computing.
            Return _GenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _GenkaTanka = Value
        End Set
    End Property
    ''' <summary>売上単価</summary>
    Public Property UriTanka() As Decimal
        Get
            ' Independent of GenkaTanka; no margin is computed between the two.
            Return _UriTanka
        End Get
        Set(ByVal Value As Decimal)
            _UriTanka = Value
        End Set
    End Property
    ''' <summary>登録日</summary>
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As Date)
            ' Audit dates default to Date.MinValue and are never filled in automatically.
            _TorokuBi = Value
        End Set
    End Property
    ''' <summary>更新日</summary>
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As Date)
            _KoshinBi = Value
        End Set
    End Property
    ''' <summary>登録者</summary>
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            _TorokuUser = Value
        End Set
    End Property
    ''' <summary>更新者</summary>
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property
    ''' <summary>削除フラグ</summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal Value As Integer)
            ' Defaults to Integer.MinValue, not 0, so a reader testing DelFlg = 0 treats a row
            ' never assigned as not matching.
            _DelFlg = Value
        End Set
    End Property
#End Region

End Class
End Namespace
