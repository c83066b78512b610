' Carries one history master record: a Decimal code, a name, two registration dates, an update
' date, the registering and updating users, and a deletion flag. Code uses the same Decimal type
' as the RirekiCode properties of the classification and material entities. Each property simply
' stores and returns its value.
Namespace Entity
''' <summary>積算資料 履歴マスター</summary>
Public Class entitySekisanShiryoRirekiMaster

    ''' <summary>コード</summary>
    Private _Code As Decimal = Nothing
    ''' <summary>
    ''' Code starts at 0D because Nothing converts to zero for Decimal.
    ''' </summary>
    Public Property Code() As Decimal
        Get
            Return _Code
        End Get
        Set(value As Decimal)
            _Code = value
        End Set
    End Property

    ''' <summary>名称</summary>
    Private _Meisyo As String = String.Empty
    Public Property Meisyo() As String
        Get
            Return _Meisyo
        End Get
        Set(value As String)
            _Meisyo = value
        End Set
    End Property

    ''' <summary>登録日</summary>
    Private _TorokuBi As Date = Nothing
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property

    ''' <summary>
    ''' TorokuBi1 is a separate Date field from TorokuBi. Both start at Date.MinValue, and neither
    ''' setter changes the other.
    ''' </summary>
    Private _TorokuBi1 As Date = Nothing
    Public Property TorokuBi1() As Date
        Get
            Return _TorokuBi1
        End Get
        Set(value As Date)
            _TorokuBi1 = value
        End Set
    End Property

    ''' <summary>更新日</summary>
    Private _KoshinBi As Date = Nothing
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property

    ''' <summary>登録者</summary>
    Private _TorokuUser As String = String.Empty
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property

    ''' <summary>更新者</summary>
    Private _KoshinUser As String = String.Empty
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property

    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = Integer.MinValue
    ''' <summary>
    ''' DelFlg starts at Integer.MinValue, so it reads as -2147483648 until a value is assigned.
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property


End Class
End Namespace
