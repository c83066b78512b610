' Holds one record as a mutable bag of values: building figures such as floor counts, height and
' areas, the TsuboGenka and TsuboTeisyutu prices, ten Toki and ten Memo text slots, five Syodan
' triples of date, Kbn and Naiyo, the Nyusatsu and Rakusatsu figures, and audit fields. Each
' Public property reads or writes exactly one Private field with no validation, conversion or
' cross-field logic, so the record is only as consistent as the code that fills it. No call order
' is required, and a property that was never set returns its field's initializer.
Namespace Entity
''' <summary>
''' Declares no constructor, so the implicit parameterless one leaves every field at the initializer
''' below: strings empty, numbers zero, dates at Date.MinValue. The class raises no change events
''' when a property is set.
''' </summary>
Public Class entityAnkenJyoho
    ''' <summary>
    ''' CL0224[案件見積]
    ''' </summary>
    ''' <remarks></remarks>

    Private _AnkenNo As String = String.Empty    '案件№
    Private _Kouzou As String = String.Empty     '構造
    Private _Youto As String = String.Empty      '用途
    ''' <summary>
    ''' Floor counts are plain Integers with no bound enforced; an instance built without them reads
    ''' 0 for ChijyouKaisu and ChikaKaisu alike.
    ''' </summary>
    Private _ChijyouKaisu As Integer = 0   '地上階数
    Private _ChikaKaisu As Integer = 0     '地下階数
    Private _Takasa As Decimal = 0.0 '高さ(m)
    ''' <summary>
    ''' Muneya, Munesu and Kosu are separate counters. None is derived from another, so a caller
    ''' that changes one must update the rest itself.
    ''' </summary>
    Private _Muneya As Integer = 0        '棟数(棟)
    Private _Munesu As Integer = 0        '棟数(面)
    Private _Kosu As Integer = 0          '戸数
    ''' <summary>
    ''' Shikichi, Kensetsu and Nobetoko start at Decimal zero and are stored independently of each
    ''' other.
    ''' </summary>
    Private _Shikichi As Decimal = 0.0 '敷地面積(㎡)
    Private _Kensetsu As Decimal = 0.0 '建設面積(㎡)
    Private _Nobetoko As Decimal = 0.0 '延床面積(㎡)
    ''' <summary>
    ''' Kenpei is not recomputed when an area changes. Setting Kensetsu to 60 and Shikichi to 100
    ''' leaves Kenpei at 0 until the caller assigns 60 itself.
    ''' </summary>
    Private _Kenpei As Decimal = 0.0   '建蔽率(%)
    ''' <summary>
    ''' Nothing in this class truncates the value. Assigning 1234.5 stores 1234.5 unchanged, so any
    ''' cut has to be made before the setter is called.
    ''' </summary>
    Private _TsuboGenka As Decimal = 0.0  '坪単価(千円よりも小さくカット)
    Private _TsuboTeisyutu As Decimal = 0.0 '坪提出(千円よりも小さくカット)
    ''' <summary>
    ''' TatemonoNo and TatemonoMei are free text with no link to AnkenNo; nothing checks that they
    ''' belong to the same record.
    ''' </summary>
    Private _TatemonoNo As String = String.Empty   '建物№
    Private _TatemonoMei As String = String.Empty  '建物名
    ''' <summary>
    ''' The ten Toki slots are separate fields, not an array, so code that walks them must name each
    ''' property. An unused slot stays empty.
    ''' </summary>
    Private _Toki01 As String = String.Empty      '時期01
    Private _Toki02 As String = String.Empty      '時期02
    Private _Toki03 As String = String.Empty      '時期03
    Private _Toki04 As String = String.Empty      '時期04
    Private _Toki05 As String = String.Empty      '時期05
    Private _Toki06 As String = String.Empty      '時期06
    Private _Toki07 As String = String.Empty      '時期07
    Private _Toki08 As String = String.Empty      '時期08
    Private _Toki09 As String = String.Empty      '時期09
    Private _Toki10 As String = String.Empty      '時期10
    ''' <summary>
    ''' Memo01 to Memo10 follow the same pattern: ten independent fields, each read and written only
    ''' through its own property.
    ''' </summary>
    Private _Memo01 As String = String.Empty      'Memo01
    Private _Memo02 As String = String.Empty      'Memo02
    Private _Memo03 As String = String.Empty      'Memo03
    Private _Memo04 As String = String.Empty      'Memo04
    Private _Memo05 As String = String.Empty      'Memo05
    Private _Memo06 As String = String.Empty      'Memo06
    Private _Memo07 As String = String.Empty      'Memo07
    Private _Memo08 As String = String.Empty      'Memo08
    Private _Memo09 As String = String.Empty      'Memo09
    Private _Memo10 As String = String.Empty      'Memo10
    ''' <summary>
    ''' Each Syodan entry is spread over three fields that share a numeric suffix, and nothing ties
    ''' them together, so clearing one entry means resetting its Hizuke, Kbn and Naiyo separately. A
    ''' Date initialized to Nothing holds Date.MinValue.
    ''' </summary>
    Private _SyodanHizuke01 As Date = Nothing
    Private _SyodanKbn01 As String = String.Empty
    Private _SyodanNaiyo01 As String = String.Empty
    Private _SyodanHizuke02 As Date = Nothing
    Private _SyodanKbn02 As String = String.Empty
    Private _SyodanNaiyo02 As String = String.Empty
    Private _SyodanHizuke03 As Date = Nothing
    Private _SyodanKbn03 As String = String.Empty
    Private _SyodanNaiyo03 As String = String.Empty
    Private _SyodanHizuke04 As Date = Nothing
    Private _SyodanKbn04 As String = String.Empty
    Private _SyodanNaiyo04 As String = String.Empty
    Private _SyodanHizuke05 As Date = Nothing
    Private _SyodanKbn05 As String = String.Empty
    Private _SyodanNaiyo05 As String = String.Empty
    ''' <summary>
    ''' Because Date is a value type, an unset NyusatsuBi or RakusatuBi reads as Date.MinValue. Code
    ''' that must tell "no date" from a real date has to compare against that value.
    ''' </summary>
    Private _NyusatsuBi As Date = Nothing
    ''' <summary>
    ''' NyusatsuKin and RakusatsuKin are independent amounts; neither is compared with or derived
    ''' from the other here.
    ''' </summary>
    Private _NyusatsuKin As Decimal = 0.0
    Private _RakusatuBi As Date = Nothing
    Private _RakusatsuKin As Decimal = 0.0
    Private _RakusatsuKaisya As String = ""
    ''' <summary>
    ''' TorokuBi, KoshinBi, TorokuUser and KoshinUser are not stamped by this class. They keep their
    ''' initial values until outside code sets them.
    ''' </summary>
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty
    ''' <summary>
    ''' DelFlg starts at 0 here, unlike entityCyubunruiMaster and entityDaibunruiMaster, whose
    ''' DelFlg starts at Integer.MinValue. A fresh instance therefore reads 0 from this property.
    ''' </summary>
    Private _DelFlg As Integer = 0      '削除フラグ

    ''' <summary>
    ''' Every property in this class follows this shape: the getter returns the field, and the
    ''' setter overwrites it with the value as given.
    ''' </summary>
    Public Property AnkenNo() As String
        Get
            Return _AnkenNo
        End Get
        Set(ByVal value As String)
            _AnkenNo = value
        End Set
    End Property

    Public Property Kouzou() As String
        Get
            Return _Kouzou
        End Get
        Set(ByVal value As String)
            _Kouzou = value
        End Set
    End Property

    Public Property Youto() As String
        Get
            Return _Youto
        End Get
        Set(ByVal value As String)
            _Youto = value
        End Set
    End Property

    ''' <summary>
    ''' Negative values are accepted; nothing checks this count against ChikaKaisu or any building
    ''' total.
    ''' </summary>
    Public Property ChijyouKaisu() As Integer
        Get
            Return _ChijyouKaisu
        End Get
        Set(ByVal value As Integer)
            _ChijyouKaisu = value
        End Set
    End Property

    Public Property ChikaKaisu() As Integer
        Get
            Return _ChikaKaisu
        End Get
        Set(ByVal value As Integer)
            _ChikaKaisu = value
        End Set
    End Property

    ''' <summary>
    ''' Stored with full Decimal precision: assigning 12.345 keeps all three decimal places.
    ''' </summary>
    Public Property Takasa() As Decimal
        Get
            Return _Takasa
        End Get
        Set(ByVal value As Decimal)
            _Takasa = value
        End Set
    End Property

    Public Property Muneya() As Integer
        Get
            Return _Muneya
        End Get
        Set(ByVal value As Integer)
            _Muneya = value
        End Set
    End Property

    Public Property Munesu() As Integer
        Get
            Return _Munesu
        End Get
        Set(ByVal value As Integer)
            _Munesu = value
        End Set
    End Property

    Public Property Kosu() As Integer
        Get
            Return _Kosu
        End Get
        Set(ByVal value As Integer)
            _Kosu = value
        End Set
    End Property

    ''' <summary>
    ''' A zero area is allowed and nothing here divides by it, so callers computing ratios from it
    ''' must guard against zero themselves.
    ''' </summary>
    Public Property Shikichi() As Decimal
        Get
            Return _Shikichi
        End Get
        Set(ByVal value As Decimal)
            _Shikichi = value
        End Set
    End Property

    Public Property Kensetsu() As Decimal
        Get
            Return _Kensetsu
        End Get
        Set(ByVal value As Decimal)
            _Kensetsu = value
        End Set
    End Property

    Public Property Nobetoko() As Decimal
        Get
            Return _Nobetoko
        End Get
        Set(ByVal value As Decimal)
            _Nobetoko = value
        End Set
    End Property

    ''' <summary>
    ''' Any Decimal is accepted, including values above 100 or below 0.
    ''' </summary>
    Public Property Kenpei() As Decimal
        Get
            Return _Kenpei
        End Get
        Set(ByVal value As Decimal)
            _Kenpei = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of TsuboTeisyutu: setting one leaves the other unchanged, and no difference
    ''' between them is computed.
    ''' </summary>
    Public Property TsuboGenka() As Decimal
        Get
            Return _TsuboGenka
        End Get
        Set(ByVal value As Decimal)
            _TsuboGenka = value
        End Set
    End Property

    Public Property TsuboTeisyutu() As Decimal
        Get
            Return _TsuboTeisyutu
        End Get
        Set(ByVal value As Decimal)
            _TsuboTeisyutu = value
        End Set
    End Property

    Public Property TatemonoNo() As String
        Get
            Return _TatemonoNo
        End Get
        Set(ByVal value As String)
            _TatemonoNo = value
        End Set
    End Property

    Public Property TatemonoMei() As String
        Get
            Return _TatemonoMei
        End Get
        Set(ByVal value As String)
            _TatemonoMei = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Toki01 touches only _Toki01; the ten Toki properties share no storage.
    ''' </summary>
    Public Property Toki01() As String
        Get
            Return _Toki01
        End Get
        Set(ByVal value As String)
            _Toki01 = value
        End Set
    End Property
    Public Property Toki02() As String
        Get
            Return _Toki02
        End Get
        Set(ByVal value As String)
            _Toki02 = value
        End Set
    End Property
    Public Property Toki03() As String
        Get
            Return _Toki03
        End Get
        Set(ByVal value As String)
            _Toki03 = value
        End Set
    End Property
    Public Property Toki04() As String
        Get
            Return _Toki04
        End Get
        Set(ByVal value As String)
            _Toki04 = value
        End Set
    End Property
    Public Property Toki05() As String
        Get
            Return _Toki05
        End Get
        Set(ByVal value As String)
            _Toki05 = value
        End Set
    End Property
    Public Property Toki06() As String
        Get
            Return _Toki06
        End Get
        Set(ByVal value As String)
            _Toki06 = value
        End Set
    End Property
    Public Property Toki07() As String
        Get
            Return _Toki07
        End Get
        Set(ByVal value As String)
            _Toki07 = value
        End Set
    End Property
    Public Property Toki08() As String
        Get
            Return _Toki08
        End Get
        Set(ByVal value As String)
            _Toki08 = value
        End Set
    End Property
    Public Property Toki09() As String
        Get
            Return _Toki09
        End Get
        Set(ByVal value As String)
            _Toki09 = value
        End Set
    End Property
    Public Property Toki10() As String
        Get
            Return _Toki10
        End Get
        Set(ByVal value As String)
            _Toki10 = value
        End Set
    End Property

    ''' <summary>
    ''' Memo text is kept verbatim; the setter applies no length limit or trimming.
    ''' </summary>
    Public Property Memo01() As String
        Get
            Return _Memo01
        End Get
        Set(ByVal value As String)
            _Memo01 = value
        End Set
    End Property
    Public Property Memo02() As String
        Get
            Return _Memo02
        End Get
        Set(ByVal value As String)
            _Memo02 = value
        End Set
    End Property
    Public Property Memo03() As String
        Get
            Return _Memo03
        End Get
        Set(ByVal value As String)
            _Memo03 = value
        End Set
    End Property
    Public Property Memo04() As String
        Get
            Return _Memo04
        End Get
        Set(ByVal value As String)
            _Memo04 = value
        End Set
    End Property
    Public Property Memo05() As String
        Get
            Return _Memo05
        End Get
        Set(ByVal value As String)
            _Memo05 = value
        End Set
    End Property
    Public Property Memo06() As String
        Get
            Return _Memo06
        End Get
        Set(ByVal value As String)
            _Memo06 = value
        End Set
    End Property
    Public Property Memo07() As String
        Get
            Return _Memo07
        End Get
        Set(ByVal value As String)
            _Memo07 = value
        End Set
    End Property
    Public Property Memo08() As String
        Get
            Return _Memo08
        End Get
        Set(ByVal value As String)
            _Memo08 = value
        End Set
    End Property
    Public Property Memo09() As String
        Get
            Return _Memo09
        End Get
        Set(ByVal value As String)
            _Memo09 = value
        End Set
    End Property
    Public Property Memo10() As String
        Get
            Return _Memo10
        End Get
        Set(ByVal value As String)
            _Memo10 = value
        End Set
    End Property
    ''' <summary>
    ''' The Nyusatsu and Rakusatsu properties come before the Syodan properties, although their
    ''' fields are declared after them. The order has no effect on behavior.
    ''' </summary>
    Public Property NyusatsuBi() As Date
        Get
            Return _NyusatsuBi
        End Get
        Set(ByVal value As Date)
            _NyusatsuBi = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal keeps amounts exact, so 1000000.50 is stored without binary rounding.
    ''' </summary>
    Public Property NyusatsuKin() As Decimal
        Get
            Return _NyusatsuKin
        End Get
        Set(ByVal value As Decimal)
            _NyusatsuKin = value
        End Set
    End Property

    Public Property RakusatuBi() As Date
        Get
            Return _RakusatuBi
        End Get
        Set(ByVal value As Date)
            _RakusatuBi = value
        End Set
    End Property

    Public Property RakusatsuKin() As Decimal
        Get
            Return _RakusatsuKin
        End Get
        Set(ByVal value As Decimal)
            _RakusatsuKin = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as the setter receives it, with no lookup against any other field.
    ''' </summary>
    Public Property RakusatsuKaisya() As String
        Get
            Return _RakusatsuKaisya
        End Get
        Set(ByVal value As String)
            _RakusatsuKaisya = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing here stores Date.MinValue rather than a null, because Date is a value
    ''' type.
    ''' </summary>
    Public Property SyodanHizuke01() As Date
        Get
            Return _SyodanHizuke01
        End Get
        Set(ByVal value As Date)
            _SyodanHizuke01 = value
        End Set
    End Property
    ''' <summary>
    ''' The Kbn value is free text; no list of allowed codes is checked.
    ''' </summary>
    Public Property SyodanKbn01() As String
        Get
            Return _SyodanKbn01
        End Get
        Set(ByVal value As String)
            _SyodanKbn01 = value
        End Set
    End Property
    Public Property SyodanNaiyo01() As String
        Get
            Return _SyodanNaiyo01
        End Get
        Set(ByVal value As String)
            _SyodanNaiyo01 = value
        End Set
    End Property
    Public Property SyodanHizuke02() As Date
        Get
            Return _SyodanHizuke02
        End Get
        Set(ByVal value As Date)
            _SyodanHizuke02 = value
        End Set
    End Property
    Public Property SyodanKbn02() As String
        Get
            Return _SyodanKbn02
        End Get
        Set(ByVal value As String)
            _SyodanKbn02 = value
        End Set
    End Property
    Public Property SyodanNaiyo02() As String
        Get
            Return _SyodanNaiyo02
        End Get
        Set(ByVal value As String)
            _SyodanNaiyo02 = value
        End Set
    End Property
    Public Property SyodanHizuke03() As Date
        Get
            Return _SyodanHizuke03
        End Get
        Set(ByVal value As Date)
            _SyodanHizuke03 = value
        End Set
    End Property
    Public Property SyodanKbn03() As String
        Get
            Return _SyodanKbn03
        End Get
        Set(ByVal value As String)
            _SyodanKbn03 = value
        End Set
    End Property
    Public Property SyodanNaiyo03() As String
        Get
            Return _SyodanNaiyo03
        End Get
        Set(ByVal value As String)
            _SyodanNaiyo03 = value
        End Set
    End Property
    Public Property SyodanHizuke04() As Date
        Get
            Return _SyodanHizuke04
        End Get
        Set(ByVal value As Date)
            _SyodanHizuke04 = value
        End Set
    End Property
    Public Property SyodanKbn04() As String
        Get
            Return _SyodanKbn04
        End Get
        Set(ByVal value As String)
            _SyodanKbn04 = value
        End Set
    End Property
    Public Property SyodanNaiyo04() As String
        Get
            Return _SyodanNaiyo04
        End Get
        Set(ByVal value As String)
            _SyodanNaiyo04 = value
        End Set
    End Property
    Public Property SyodanHizuke05() As Date
        Get
            Return _SyodanHizuke05
        End Get
        Set(ByVal value As Date)
            _SyodanHizuke05 = value
        End Set
    End Property
    Public Property SyodanKbn05() As String
        Get
            Return _SyodanKbn05
        End Get
        Set(ByVal value As String)
            _SyodanKbn05 = value
        End Set
    End Property
    Public Property SyodanNaiyo05() As String
        Get
            Return _SyodanNaiyo05
        End Get
        Set(ByVal value As String)
            _SyodanNaiyo05 = value
        End Set
    End Property
    ''' <summary>
    ''' An instance whose TorokuBi was never set returns Date.MinValue.
    ''' </summary>
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As Date)
            _TorokuBi = value
        End Set
    End Property

    ''' <summary>
    ''' Not advanced automatically when other properties change; it moves only when this setter is
    ''' called.
    ''' </summary>
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal value As Date)
            _KoshinBi = value
        End Set
    End Property

    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal value As String)
            _TorokuUser = value
        End Set
    End Property

    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal value As String)
            _KoshinUser = value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted; the setter does not restrict the flag to particular values.
    ''' </summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal value As Integer)
            _DelFlg = value
        End Set
    End Property

End Class
End Namespace
