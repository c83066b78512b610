' Carries one small-classification name master record: its own code and name, a DaibunruiCode and
' a CyubunruiCode, a Decimal RirekiCode, a deletion flag and audit fields. The two parent codes
' use the same names and String type as the keys of the major- and middle-classification entities.
' RirekiCode uses the same type as the history master's Code. All properties store and return
' values without checks.
Namespace Entity
''' <summary>積算資料小分類名称マスター</summary>
Public Class entitySekisanShiryoSyobunruiMeisyoMaster

    ''' <summary>小分類コード</summary>
    Private _SyobunruiCode As String = String.Empty
    Public Property SyobunruiCode() As String
        Get
            Return _SyobunruiCode
        End Get
        Set(value As String)
            _SyobunruiCode = value
        End Set
    End Property

    ''' <summary>小分類名称</summary>
    Private _SyobunruiMeisyo As String = String.Empty
    Public Property SyobunruiMeisyo() As String
        Get
            Return _SyobunruiMeisyo
        End Get
        Set(value As String)
            _SyobunruiMeisyo = value
        End Set
    End Property

    ''' <summary>大分類コード</summary>
    Private _DaibunruiCode As String = String.Empty
    ''' <summary>
    ''' DaibunruiCode and CyubunruiCode are stored independently. Nothing here checks them against
    ''' each other or against the major- and middle-classification masters, so an inconsistent pair
    ''' is kept as given.
    ''' </summary>
    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(value As String)
            _DaibunruiCode = value
        End Set
    End Property

    ''' <summary>中分類コード</summary>
    Private _CyubunruiCode As String = String.Empty
    Public Property CyubunruiCode() As String
        Get
            Return _CyubunruiCode
        End Get
        Set(value As String)
            _CyubunruiCode = value
        End Set
    End Property

    ''' <summary>履歴コード</summary>
    Private _RirekiCode As Decimal = Nothing
    ''' <summary>
    ''' RirekiCode starts at 0D, because Nothing converts to zero for a Decimal.
    ''' </summary>
    Public Property RirekiCode() As Decimal
        Get
            Return _RirekiCode
        End Get
        Set(value As Decimal)
            _RirekiCode = value
        End Set
    End Property

    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = Integer.MinValue
    ''' <summary>
    ''' DelFlg starts at Integer.MinValue, so a fresh instance matches neither 0 nor 1 until the
    ''' flag is assigned.
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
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


End Class
End Namespace
