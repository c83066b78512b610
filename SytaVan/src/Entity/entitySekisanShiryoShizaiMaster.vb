' Carries one material master record for the estimation data: names, price, remarks, listing
' details, a set of code strings, three classification codes, a Decimal RirekiCode, a deletion
' flag and audit fields. Each property passes straight through to a private field, with no
' validation or conversion. Strings start empty, the price and RirekiCode start at 0D, and the
' dates start at Date.MinValue. KeisaiPage and DelFlg instead start at Integer.MinValue. Several
' properties share names and types with the unit, classification and history master entities, but
' this class holds its own copies.
Namespace Entity
Public Class entitySekisanShiryoShizaiMaster
    Public Property ShizaiCode() As String
        Get
            Return _ShizaiCode
        End Get
        Set(value As String)
            _ShizaiCode = value
        End Set
    End Property
    ''' <summary>
    ''' Each backing field here is declared after its property; VB resolves class members regardless
    ''' of order, so this layout has no effect at run time.
    ''' </summary>
    Private _ShizaiCode As String = String.Empty

    Public Property HinmokuMeisyo() As String
        Get
            Return _HinmokuMeisyo
        End Get
        Set(value As String)
            _HinmokuMeisyo = value
        End Set
    End Property
    Private _HinmokuMeisyo As String = String.Empty

    Public Property KikakuMeisyo() As String
        Get
            Return _KikakuMeisyo
        End Get
        Set(value As String)
            _KikakuMeisyo = value
        End Set
    End Property
    Private _KikakuMeisyo As String = String.Empty

    Public Property TaniMeisyo() As String
        Get
            Return _TaniMeisyo
        End Get
        Set(value As String)
            _TaniMeisyo = value
        End Set
    End Property
    Private _TaniMeisyo As String = String.Empty

    ''' <summary>
    ''' Tanka is a Decimal starting at 0D, with no rounding applied, so the stored scale is whatever
    ''' the caller supplied.
    ''' </summary>
    Public Property Tanka() As Decimal
        Get
            Return _Tanka
        End Get
        Set(value As Decimal)
            _Tanka = value
        End Set
    End Property
    Private _Tanka As Decimal = Nothing

    Public Property Biko() As String
        Get
            Return _Biko
        End Get
        Set(value As String)
            _Biko = value
        End Set
    End Property
    Private _Biko As String = String.Empty

    Public Property TaisyoToshi() As String
        Get
            Return _TaisyoToshi
        End Get
        Set(value As String)
            _TaisyoToshi = value
        End Set
    End Property
    Private _TaisyoToshi As String = String.Empty

    ''' <summary>
    ''' Gosuu is a String, not a number, so numeric sorting or comparison must parse it first; as
    ''' strings, "10" sorts before "9".
    ''' </summary>
    Public Property Gosuu() As String
        Get
            Return _Gosuu
        End Get
        Set(value As String)
            _Gosuu = value
        End Set
    End Property
    Private _Gosuu As String = String.Empty

    ''' <summary>
    ''' KeisaiPage starts at Integer.MinValue rather than 0, so a page that was never assigned can
    ''' be told apart from page 0. Printing it unchecked shows -2147483648.
    ''' </summary>
    Public Property KeisaiPage() As Integer
        Get
            Return _KeisaiPage
        End Get
        Set(value As Integer)
            _KeisaiPage = value
        End Set
    End Property
    Private _KeisaiPage As Integer = Integer.MinValue

    Public Property KeisaiToshiMei() As String
        Get
            Return _KeisaiToshiMei
        End Get
        Set(value As String)
            _KeisaiToshiMei = value
        End Set
    End Property
    Private _KeisaiToshiMei As String = String.Empty

    ''' <summary>
    ''' TaniCode and TaniMeisyo have the same names and types as in
    ''' entitySekisanShiryoTaniMeisyoMaster. This class keeps its own copies, and nothing here keeps
    ''' the two in step.
    ''' </summary>
    Public Property TaniCode() As String
        Get
            Return _TaniCode
        End Get
        Set(value As String)
            _TaniCode = value
        End Set
    End Property
    Private _TaniCode As String = String.Empty

    Public Property ToshiCode() As String
        Get
            Return _ToshiCode
        End Get
        Set(value As String)
            _ToshiCode = value
        End Set
    End Property
    Private _ToshiCode As String = String.Empty

    Public Property RyuTsuKubunCode() As String
        Get
            Return _RyuTsuKubunCode
        End Get
        Set(value As String)
            _RyuTsuKubunCode = value
        End Set
    End Property
    Private _RyuTsuKubunCode As String = String.Empty

    Public Property TorihikiSuryoCode() As String
        Get
            Return _TorihikiSuryoCode
        End Get
        Set(value As String)
            _TorihikiSuryoCode = value
        End Set
    End Property
    Private _TorihikiSuryoCode As String = String.Empty

    Public Property NiwatariCode() As String
        Get
            Return _NiwatariCode
        End Get
        Set(value As String)
            _NiwatariCode = value
        End Set
    End Property
    Private _NiwatariCode As String = String.Empty

    Public Property ShibetsuCode() As String
        Get
            Return _ShibetsuCode
        End Get
        Set(value As String)
            _ShibetsuCode = value
        End Set
    End Property
    Private _ShibetsuCode As String = String.Empty

    ''' <summary>
    ''' The three classification codes are independent strings; nothing here checks them against
    ''' each other or against the classification name master entities.
    ''' </summary>
    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(value As String)
            _DaibunruiCode = value
        End Set
    End Property
    Private _DaibunruiCode As String = String.Empty

    Public Property CyubunruiCode() As String
        Get
            Return _CyubunruiCode
        End Get
        Set(value As String)
            _CyubunruiCode = value
        End Set
    End Property
    Private _CyubunruiCode As String = String.Empty

    Public Property SyobunruiCode() As String
        Get
            Return _SyobunruiCode
        End Get
        Set(value As String)
            _SyobunruiCode = value
        End Set
    End Property
    Private _SyobunruiCode As String = String.Empty

    ''' <summary>
    ''' RirekiCode has the same Decimal type as entitySekisanShiryoRirekiMaster.Code and starts at
    ''' 0D.
    ''' </summary>
    Public Property RirekiCode() As Decimal
        Get
            Return _RirekiCode
        End Get
        Set(value As Decimal)
            _RirekiCode = value
        End Set
    End Property
    Private _RirekiCode As Decimal = Nothing

    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property
    ''' <summary>
    ''' DelFlg starts at Integer.MinValue, the same starting value used by the other SekisanShiryo
    ''' entities.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue

    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property
    ''' <summary>
    ''' Both dates start at Date.MinValue through Nothing, and no ordering between them is enforced.
    ''' </summary>
    Private _TorokuBi As Date = Nothing

    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property
    Private _KoshinBi As Date = Nothing

    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property
    Private _TorokuUser As String = String.Empty

    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property
    Private _KoshinUser As String = String.Empty
End Class
End Namespace
