' Carries one major-classification name master record: a code, a name, a Decimal RirekiCode, a
' deletion flag and registration and update audit fields. The property name and String type of
' DaibunruiCode also appear on the middle-classification, small-classification and material
' entities. Every property passes straight through to its backing field without checks.
Namespace Entity
''' <summary>積算資料大分類名称マスター</summary>
Public Class entitySekisanShiryoDaibunruiMeisyoMaster

    ''' <summary>大分類コード</summary>
    Private _DaibunruiCode As String = String.Empty
    ''' <summary>
    ''' The code string is kept as given, with no trimming or padding, so "01" and "1" stay distinct
    ''' values.
    ''' </summary>
    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(value As String)
            _DaibunruiCode = value
        End Set
    End Property

    ''' <summary>大分類名称</summary>
    Private _DaibunruiMeisyo As String = String.Empty
    Public Property DaibunruiMeisyo() As String
        Get
            Return _DaibunruiMeisyo
        End Get
        Set(value As String)
            _DaibunruiMeisyo = value
        End Set
    End Property

    ''' <summary>履歴コード</summary>
    Private _RirekiCode As Decimal = Nothing
    ''' <summary>
    ''' RirekiCode shares the Decimal type of entitySekisanShiryoRirekiMaster.Code and starts at 0D.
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
    ''' DelFlg starts at Integer.MinValue rather than 0, so an unassigned flag reads as -2147483648.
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
