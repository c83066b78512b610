Namespace Entity
''' <summary>
''' One take-off line passed between screens and the database layer. Unlike the master record, it
''' carries no registration or update fields.
''' </summary>
Public Class entityHiroiData
#Region "フィールド"
    ''' <summary>
    ''' Text fields start as String.Empty, but the setters store whatever they receive, including
    ''' Nothing.
    ''' </summary>
    Private _TanmatsuNo As String = String.Empty
    ''' <summary>
    ''' HiroiNo and EdaNo both start at 0, so a new line reads as number 0, branch 0 until both are
    ''' set. Nothing here checks their range or whether another line already uses the same pair.
    ''' </summary>
    Private _HiroiNo As Integer = 0
    Private _EdaNo As Integer = 0
    ''' <summary>
    ''' EarthKbn is a plain Integer with no list of allowed values, so any number, including a
    ''' negative one, is stored as given.
    ''' </summary>
    Private _EarthKbn As Integer = 0

    Private _KojiName As String = String.Empty
    Private _KosyuName As String = String.Empty
    Private _Keitou As String = String.Empty
    Private _Kai As String = String.Empty
    Private _CyuBunruiCD As String = String.Empty
    Private _CyuBunruiName As String = String.Empty
    ''' <summary>
    ''' Item and specification codes are Decimal here, while the search codes below are text.
    ''' Matching one against the other needs an explicit conversion.
    ''' </summary>
    Private _HinmokuCD As Decimal = 0D
    Private _KikakuCD As Decimal = 0D

    ''' <summary>
    ''' The search text fields are separate from HinmokuCD and KikakuCD. Changing a code leaves
    ''' SerchHinmoku, SerchKikaku, HinmokuName and KikakuName as they were, so a caller that changes
    ''' a code must also set the matching text.
    ''' </summary>
    Private _SerchHinmoku As String = String.Empty
    Private _SerchKikaku As String = String.Empty
    Private _HinmokuName As String = String.Empty
    Private _KikakuName As String = String.Empty

    ''' <summary>
    ''' The unit name and the take-off basis are free text. Neither is tied to the quantity fields
    ''' below.
    ''' </summary>
    Private _TaniName As String = String.Empty
    Private _HiroiKonkyo As String = String.Empty
    ''' <summary>
    ''' HiroiSu, KagenSu, BaiSu and HiroidashiSu are stored independently. Nothing here recalculates
    ''' HiroidashiSu when the others change, so callers must keep them consistent.
    ''' </summary>
    Private _HiroiSu As Decimal = 0D
    Private _KagenSu As Decimal = 0D

    Private _BaiSu As Decimal = 0D
    ''' <summary>
    ''' Example: setting HiroiSu to 10 and BaiSu to 2 on a new line still leaves HiroidashiSu at 0
    ''' until the caller assigns it.
    ''' </summary>
    Private _HiroidashiSu As Decimal = 0D
    ''' <summary>
    ''' Both unit prices start at 0, so a line read before they are set prices at zero.
    ''' </summary>
    Private _Tanka1 As Decimal = 0D
    Private _Tanka2 As Decimal = 0D

    ''' <summary>
    ''' Fukakari1 starts at 0 like the unit prices, so a line that never gets it set carries 0.
    ''' </summary>
    Private _Fukakari1 As Decimal = 0D
    ''' <summary>
    ''' SekouKbn is text while EarthKbn is an Integer, so the two classification fields need
    ''' different comparisons.
    ''' </summary>
    Private _SekouKbn As String = String.Empty
    Private _SekouBasyo As String = String.Empty
    ''' <summary>
    ''' KensetuCD and CINetCD are kept as text, so leading zeros survive. A Decimal code such as
    ''' HinmokuCD would drop them.
    ''' </summary>
    Private _KensetuCD As String = String.Empty
    Private _CINetCD As String = String.Empty

#End Region
#Region "プロパティ"
    ''' <summary>
    ''' Each property reads or writes its backing field directly, with no conversion, trimming or
    ''' change notification. Properties can therefore be set in any order, and a getter returns
    ''' exactly what the last setter stored.
    ''' </summary>
    Public Property TanmatsuNo() As String
        Get
            Return _TanmatsuNo
        End Get
        Set(value As String)
            _TanmatsuNo = value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes any Integer, zero and negatives included, so callers that need positive
    ''' line numbers must check before assigning.
    ''' </summary>
    Public Property HiroiNo() As Integer
        Get
            Return _HiroiNo
        End Get
        Set(value As Integer)
            _HiroiNo = value
        End Set
    End Property

    Public Property EdaNo() As Integer
        Get
            Return _EdaNo
        End Get
        Set(value As Integer)
            _EdaNo = value
        End Set
    End Property

    Public Property EarthKbn() As Integer
        Get
            Return _EarthKbn
        End Get
        Set(value As Integer)
            _EarthKbn = value
        End Set
    End Property

    Public Property KojiName() As String
        Get
            Return _KojiName
        End Get
        Set(value As String)
            _KojiName = value
        End Set
    End Property

    Public Property KosyuName() As String
        Get
            Return _KosyuName
        End Get
        Set(value As String)
            _KosyuName = value
        End Set
    End Property

    Public Property Keitou() As String
        Get
            Return _Keitou
        End Get
        Set(value As String)
            _Keitou = value
        End Set
    End Property

    Public Property Kai() As String
        Get
            Return _Kai
        End Get
        Set(value As String)
            _Kai = value
        End Set
    End Property

    Public Property CyuBunruiCD() As String
        Get
            Return _CyuBunruiCD
        End Get
        Set(value As String)
            _CyuBunruiCD = value
        End Set
    End Property

    Public Property CyuBunruiName() As String
        Get
            Return _CyuBunruiName
        End Get
        Set(value As String)
            _CyuBunruiName = value
        End Set
    End Property

    ''' <summary>
    ''' The full Decimal value is stored with nothing rounded. A value like 12.5 comes back as 12.5,
    ''' which will not match a whole-number code.
    ''' </summary>
    Public Property HinmokuCD() As Decimal
        Get
            Return _HinmokuCD
        End Get
        Set(value As Decimal)
            _HinmokuCD = value
        End Set
    End Property

    ''' <summary>
    ''' KikakuCD follows the same rule as HinmokuCD, so the two codes can be set separately and may
    ''' not belong together.
    ''' </summary>
    Public Property KikakuCD() As Decimal
        Get
            Return _KikakuCD
        End Get
        Set(value As Decimal)
            _KikakuCD = value
        End Set
    End Property

    Public Property SerchHinmoku() As String
        Get
            Return _SerchHinmoku
        End Get
        Set(value As String)
            _SerchHinmoku = value
        End Set
    End Property

    Public Property SerchKikaku() As String
        Get
            Return _SerchKikaku
        End Get
        Set(value As String)
            _SerchKikaku = value
        End Set
    End Property

    Public Property HinmokuName() As String
        Get
            Return _HinmokuName
        End Get
        Set(value As String)
            _HinmokuName = value
        End Set
    End Property

    Public Property KikakuName() As String
        Get
            Return _KikakuName
        End Get
        Set(value As String)
            _KikakuName = value
        End Set
    End Property

    Public Property TaniName() As String
        Get
            Return _TaniName
        End Get
        Set(value As String)
            _TaniName = value
        End Set
    End Property

    Public Property HiroiKonkyo() As String
        Get
            Return _HiroiKonkyo
        End Get
        Set(value As String)
            _HiroiKonkyo = value
        End Set
    End Property

    ''' <summary>
    ''' The stored value is kept as assigned, sign included. Nothing here rejects a negative
    ''' take-off quantity.
    ''' </summary>
    Public Property HiroiSu() As Decimal
        Get
            Return _HiroiSu
        End Get
        Set(value As Decimal)
            _HiroiSu = value
        End Set
    End Property

    Public Property KagenSu() As Decimal
        Get
            Return _KagenSu
        End Get
        Set(value As Decimal)
            _KagenSu = value
        End Set
    End Property

    Public Property BaiSu() As Decimal
        Get
            Return _BaiSu
        End Get
        Set(value As Decimal)
            _BaiSu = value
        End Set
    End Property

    ''' <summary>
    ''' This setter is the only way HiroidashiSu changes, so whatever produces the final quantity
    ''' has to write it here explicitly.
    ''' </summary>
    Public Property HiroidashiSu() As Decimal
        Get
            Return _HiroidashiSu
        End Get
        Set(value As Decimal)
            _HiroidashiSu = value
        End Set
    End Property

    ''' <summary>
    ''' Tanka1 and Tanka2 are independent. Setting one leaves the other at its previous value, which
    ''' is 0 on a new line.
    ''' </summary>
    Public Property Tanka1() As Decimal
        Get
            Return _Tanka1
        End Get
        Set(value As Decimal)
            _Tanka1 = value
        End Set
    End Property

    Public Property Tanka2() As Decimal
        Get
            Return _Tanka2
        End Get
        Set(value As Decimal)
            _Tanka2 = value
        End Set
    End Property

    ''' <summary>
    ''' Fukakari1 is stored as given, with no link to the prices or quantities above.
    ''' </summary>
    Public Property Fukakari1() As Decimal
        Get
            Return _Fukakari1
        End Get
        Set(value As Decimal)
            _Fukakari1 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any text, including an empty string, as the construction classification.
    ''' </summary>
    Public Property SekouKbn() As String
        Get
            Return _SekouKbn
        End Get
        Set(value As String)
            _SekouKbn = value
        End Set
    End Property

    Public Property SekouBasyo() As String
        Get
            Return _SekouBasyo
        End Get
        Set(value As String)
            _SekouBasyo = value
        End Set
    End Property

    Public Property KensetuCD() As String
        Get
            Return _KensetuCD
        End Get
        Set(value As String)
            _KensetuCD = value
        End Set
    End Property

    ''' <summary>
    ''' CINetCD closes the same direct get/set pattern, so copying a line means assigning every
    ''' property one by one.
    ''' </summary>
    Public Property CINetCD() As String
        Get
            Return _CINetCD
        End Get
        Set(value As String)
            _CINetCD = value
        End Set
    End Property

#End Region
End Class
End Namespace
