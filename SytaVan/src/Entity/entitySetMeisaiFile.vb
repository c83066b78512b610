' Holds one detail record as plain mutable state. Each private field starts at a fixed default and
' is exposed through a Public property that returns the field on Get and stores the given value on
' Set. No member validates, computes or cross-checks anything. Related values therefore stay
' consistent only if callers set them together: the Code and Name pairs, the three numbered
' RoumuKubun and Maker slots, and the quantity, unit price and amount sets. Calls can come in any
' order, and a new instance reads as empty strings, zero numbers and default dates until its
' properties are assigned.
Namespace Entity
Public Class entitySetMeisaiFile
    ''' <summary>
    ''' Integer and defaulting to 0, so an instance never assigned here cannot be told apart from
    ''' one explicitly set to 0.
    ''' </summary>
    Private _MeisaiTsunagiKbn As Integer = 0
    ''' <summary>
    ''' GyoNo is stored only as given. No other field follows it, and OldIchi is not updated when it
    ''' changes.
    ''' </summary>
    Private _GyoNo As Integer = 0
    ''' <summary>
    ''' String fields default to "", so their getters return that until a caller assigns something
    ''' else. A Nothing passed to a setter is stored as is, and later readers then see Nothing.
    ''' </summary>
    Private _MeisaiKubun As String = ""
    Private _OyakoKubun As String = ""
    Private _CyubunruiCode As String = ""
    Private _CyubunruiName As String = ""
    Private _DaibunruiCode As String = ""
    Private _DaibunruiName As String = ""
    Private _FukugoTankaKubun As String = ""
    Private _HinmeiCode As String = ""
    Private _HinmokuName As String = ""
    Private _KikakuCode As String = ""
    Private _KikakuName As String = ""
    Private _TaniName As String = ""
    ''' <summary>
    ''' Decimal fields default to 0 and keep exact base-10 digits, so sums of these values gain no
    ''' binary rounding error.
    ''' </summary>
    Private _HiroiSu As Decimal = 0
    ''' <summary>
    ''' GenkaSuHokyu, GenkaSuHasuKeta, GenkaSuCyosei and GenkaSu are four independent fields.
    ''' Nothing in the class recomputes GenkaSu when the other three change, and the HasuKeta and
    ''' Cyosei values are text, so any numeric use of them needs a conversion by the reader.
    ''' </summary>
    Private _GenkaSuHokyu As Decimal = 0
    Private _GenkaSuHasuKeta As String = ""
    Private _GenkaSuCyosei As String = ""
    Private _GenkaSu As Decimal = 0
    ''' <summary>
    ''' The Mitsumori quantity set has the same shape as the GenkaSu set above and is just as
    ''' independent. Changing MitsumoriHokyu leaves MitsumoriSu as it was last set.
    ''' </summary>
    Private _MitsumoriHokyu As Decimal = 0
    Private _MitsumoriSuHasuKeta As String = ""
    Private _MitsumoriSuCyosei As String = ""
    Private _MitsumoriSu As Decimal = 0
    ''' <summary>
    ''' KijyunTanka and Teika are separate Decimals. Neither is copied into GenkaTanka or
    ''' MitsumoriTanka by this class.
    ''' </summary>
    Private _KijyunTanka As Decimal = 0
    Private _Teika As Decimal = 0
    ''' <summary>
    ''' GenkaKake, GenkaHasuKeta, GenkaHasuCyosei, GenkaTanka and GenkaKingaku are stored side by
    ''' side with no link. GenkaKingaku keeps its last assigned value even if GenkaTanka or GenkaSu
    ''' changes afterwards.
    ''' </summary>
    Private _GenkaKake As Decimal = 0
    Private _GenkaHasuKeta As String = ""
    Private _GenkaHasuCyosei As String = ""
    Private _GenkaTanka As Decimal = 0
    Private _GenkaKingaku As Decimal = 0
    ''' <summary>
    ''' The Mitsumori price set has the same layout as the Genka set and the same rule:
    ''' MitsumoriKingaku is never derived from MitsumoriTanka or MitsumoriSu here.
    ''' </summary>
    Private _MitsumoriKake As Decimal = 0
    Private _MitsumoriHasuKeta As String = ""
    Private _MitsumoriHasuCyosei As String = ""
    Private _MitsumoriTanka As Decimal = 0
    Private _MitsumoriKingaku As Decimal = 0
    ''' <summary>
    ''' Three parallel slots share one layout: a RoumuKubun code, its Name text and a Bugakari
    ''' Decimal. Slot n is reachable only through members ending in n, so code that loops over the
    ''' slots has to name each one.
    ''' </summary>
    Private _RoumuKubun1 As String = ""
    Private _RoumuKubun1Name As String = ""
    Private _Bugakari1 As Decimal = 0
    Private _RoumuKubun2 As String = ""
    Private _RoumuKubun2Name As String = ""
    Private _Bugakari2 As Decimal = 0
    Private _RoumuKubun3 As String = ""
    Private _RoumuKubun3Name As String = ""
    Private _Bugakari3 As Decimal = 0
    ''' <summary>
    ''' Biko1 and Biko2 are free text with no length limit applied by this class.
    ''' </summary>
    Private _Biko1 As String = ""
    Private _Biko2 As String = ""
    ''' <summary>
    ''' GenkaKeisan and MitsumoriKeisan are held as String, not as numbers, so comparing or summing
    ''' them needs a conversion by the caller.
    ''' </summary>
    Private _GenkaKeisan As String = ""
    Private _MitsumoriKeisan As String = ""
    Private _InsatuMatomeKubun As String = ""
    Private _ShizaiKubun As String = ""
    Private _SekouHouhouKubun As String = ""
    Private _SekouHouhou As String = ""
    Private _SekouBasyo As String = ""
    ''' <summary>
    ''' SekouRitsu1 to SekouRitsu9 default to 0 and are neither summed nor range-checked. Negative
    ''' or very large values are stored exactly as given.
    ''' </summary>
    Private _SekouRitsu1 As Decimal = 0
    Private _SekouRitsu2 As Decimal = 0
    Private _SekouRitsu3 As Decimal = 0
    Private _SekouRitsu4 As Decimal = 0
    Private _SekouRitsu5 As Decimal = 0
    Private _SekouRitsu6 As Decimal = 0
    Private _SekouRitsu7 As Decimal = 0
    Private _SekouRitsu8 As Decimal = 0
    Private _SekouRitsu9 As Decimal = 0
    ''' <summary>
    ''' ZatsuzaiRitsu and SonotaRitsu sit beside the nine SekouRitsu values but are not tied to them
    ''' by any code here.
    ''' </summary>
    Private _ZatsuzaiRitsu As Decimal = 0
    Private _SonotaRitsu As Decimal = 0
    ''' <summary>
    ''' FukugoTankaKeisan and its Name form a Code and Name pair. FukugoGenkaTanka and
    ''' FukugoMitsumoriTanka are separate Decimals that this class never fills from the pair.
    ''' </summary>
    Private _FukugoTankaKeisan As String = ""
    Private _FukugoTankaKeisanName As String = ""
    Private _FukugoGenkaTanka As Decimal = 0
    Private _FukugoMitsumoriTanka As Decimal = 0
    ''' <summary>
    ''' The Syufuku group mirrors the Fukugo group field for field, with the same independence
    ''' between its four values.
    ''' </summary>
    Private _SyufukuTankaKeisan As String = ""
    Private _SyufukuTankaKeisanName As String = ""
    Private _SyufukuGenkaTanka As Decimal = 0
    Private _SyufukuMitsumoriTanka As Decimal = 0
    ''' <summary>
    ''' These three fields are initialised with String.Empty rather than the literal used by the
    ''' other string fields.
    ''' </summary>
    Private _ShizaiMasterMeisyo As String = String.Empty
    Private _ShizaiMasterCode As String = String.Empty
    ''' <summary>
    ''' UniqueCode is a plain String. This class does not enforce uniqueness, so duplicates across
    ''' instances are stored without complaint.
    ''' </summary>
    Private _UniqueCode As String = String.Empty
    ''' <summary>
    ''' The KensetsuBukka and SekisanShiryo groups each hold an Ichi text, a Code, a Decimal Tanka
    ''' and a Page kept as text. The Tanka values are not copied into any other price field here.
    ''' </summary>
    Private _KensetsuBukkaIchi As String = ""
    Private _KensetsuBukkaCode As String = ""
    Private _KensetsuBukkaTanka As Decimal = 0
    Private _KensetsuBukkaPage As String = ""
    Private _SekisanShiryoIchi As String = ""
    Private _SekisanShiryoCode As String = ""
    Private _SekisanShiryoTanka As Decimal = 0
    Private _SekisanShiryoPage As String = ""
    ''' <summary>
    ''' Three Maker slots each hold a Maker text, a JyucyusakiCode, a JikoYosan Decimal and a
    ''' HacyuCode. As with the RoumuKubun slots, each slot is reached only through its numbered
    ''' members.
    ''' </summary>
    Private _Maker1 As String = ""
    Private _JyucyusakiCode1 As String = ""
    Private _JikoYosan1 As Decimal = 0
    Private _HacyuCode1 As String = ""
    Private _Maker2 As String = ""
    Private _JyucyusakiCode2 As String = ""
    Private _JikoYosan2 As Decimal = 0
    Private _HacyuCode2 As String = ""
    Private _Maker3 As String = ""
    Private _JyucyusakiCode3 As String = ""
    Private _JikoYosan3 As Decimal = 0
    Private _HacyuCode3 As String = ""
    ''' <summary>
    ''' KetsuteiHacyusaki is independent text. Nothing checks that it matches any of the three
    ''' HacyuCode or JyucyusakiCode slots.
    ''' </summary>
    Private _KetsuteiHacyusaki As String = ""
    ''' <summary>
    ''' JidouHacyuTanka1 and JidouHacyuTanka2 are plain Decimals, separate from the JikoYosan values
    ''' of the Maker slots.
    ''' </summary>
    Private _JidouHacyuTanka1 As Decimal = 0
    Private _JidouHacyuTanka2 As Decimal = 0
    Private _CINetCode As String = ""
    Private _KeisanShiteiKubun As String = ""
    ''' <summary>
    ''' TankaHenkoKubun is held as Decimal while the other Kubun fields are String, so callers
    ''' compare it as a number, not as text.
    ''' </summary>
    Private _TankaHenkoKubun As Decimal = 0
    ''' <summary>
    ''' HaikanKei and HaikanShiyo are text fields. They stay separate from the three HaikanSunpo
    ''' values below.
    ''' </summary>
    Private _HaikanKei As String = ""
    Private _HaikanShiyo As String = ""
    ''' <summary>
    ''' Each HaikanSunpo field is declared String and initialised from the Integer 0, which implicit
    ''' conversion stores as the text "0". Its property is typed Decimal, so every Get converts this
    ''' text to Decimal and every Set turns the Decimal back into text. The file therefore compiles
    ''' only with Option Strict Off.
    ''' </summary>
    Private _HaikanSunpo1 As String = 0
    Private _HaikanSunpo2 As String = 0
    Private _HaikanSunpo3 As String = 0
    ''' <summary>
    ''' IpponNagasa is a Decimal stored as given, with no unit conversion or bound.
    ''' </summary>
    Private _IpponNagasa As Decimal = 0
    ''' <summary>
    ''' Nothing for the Date value type yields its default value, the same as Date.MinValue. A check
    ''' for an unset date must compare against that value, because a Date field can never hold a
    ''' null reference.
    ''' </summary>
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    ''' <summary>
    ''' TorokuUser and KoshinUser are free text. They are not filled in automatically when TorokuBi
    ''' or KoshinBi are set.
    ''' </summary>
    Private _TorokuUser As String = ""
    Private _KoshinUser As String = ""
    ''' <summary>
    ''' DelFlg defaults to 0 here, while entitySetMeisaiKanri and entityShizaiMasterMeisyoFile
    ''' default theirs to Integer.MinValue. Code that tests for an unset flag must use the default
    ''' of the class it is reading.
    ''' </summary>
    Private _DelFlg As Integer = 0
    ''' <summary>
    ''' OldIchi is set only through its own property. It keeps its value when GyoNo changes.
    ''' </summary>
    Private _OldIchi As Integer = 0
    ''' <summary>
    ''' The getter and setter pass the value straight through. The same holds for the properties
    ''' below, so none raises change notifications or rejects input; the HaikanSunpo ones add only a
    ''' type conversion.
    ''' </summary>
    Public Property MeisaiTsunagiKbn As Integer
        Get
            Return _MeisaiTsunagiKbn
        End Get
        Set(value As Integer)
            _MeisaiTsunagiKbn = value
        End Set
    End Property
    Public Property GyoNo As Integer
        Get
            Return _GyoNo
        End Get
        Set(value As Integer)
            _GyoNo = value
        End Set
    End Property
    Public Property MeisaiKubun As String
        Get
            Return _MeisaiKubun
        End Get
        Set(value As String)
            _MeisaiKubun = value
        End Set
    End Property
    Public Property OyakoKubun As String
        Get
            Return _OyakoKubun
        End Get
        Set(value As String)
            _OyakoKubun = value
        End Set
    End Property
    Public Property CyubunruiCode As String
        Get
            Return _CyubunruiCode
        End Get
        Set(value As String)
            _CyubunruiCode = value
        End Set
    End Property
    Public Property CyubunruiName As String
        Get
            Return _CyubunruiName
        End Get
        Set(value As String)
            _CyubunruiName = value
        End Set
    End Property
    Public Property DaibunruiCode As String
        Get
            Return _DaibunruiCode
        End Get
        Set(value As String)
            _DaibunruiCode = value
        End Set
    End Property
    Public Property DaibunruiName As String
        Get
            Return _DaibunruiName
        End Get
        Set(value As String)
            _DaibunruiName = value
        End Set
    End Property
    Public Property FukugoTankaKubun As String
        Get
            Return _FukugoTankaKubun
        End Get
        Set(value As String)
            _FukugoTankaKubun = value
        End Set
    End Property
    Public Property HinmeiCode As String
        Get
            Return _HinmeiCode
        End Get
        Set(value As String)
            _HinmeiCode = value
        End Set
    End Property
    Public Property HinmokuName As String
        Get
            Return _HinmokuName
        End Get
        Set(value As String)
            _HinmokuName = value
        End Set
    End Property
    Public Property KikakuCode As String
        Get
            Return _KikakuCode
        End Get
        Set(value As String)
            _KikakuCode = value
        End Set
    End Property
    Public Property KikakuName As String
        Get
            Return _KikakuName
        End Get
        Set(value As String)
            _KikakuName = value
        End Set
    End Property
    Public Property TaniName As String
        Get
            Return _TaniName
        End Get
        Set(value As String)
            _TaniName = value
        End Set
    End Property
    ''' <summary>
    ''' HiroiSu is not copied into GenkaSu or MitsumoriSu by this class. Each quantity moves only
    ''' through its own setter.
    ''' </summary>
    Public Property HiroiSu As Decimal
        Get
            Return _HiroiSu
        End Get
        Set(value As Decimal)
            _HiroiSu = value
        End Set
    End Property
    Public Property GenkaSuHokyu As Decimal
        Get
            Return _GenkaSuHokyu
        End Get
        Set(value As Decimal)
            _GenkaSuHokyu = value
        End Set
    End Property
    Public Property GenkaSuHasuKeta As String
        Get
            Return _GenkaSuHasuKeta
        End Get
        Set(value As String)
            _GenkaSuHasuKeta = value
        End Set
    End Property
    Public Property GenkaSuCyosei As String
        Get
            Return _GenkaSuCyosei
        End Get
        Set(value As String)
            _GenkaSuCyosei = value
        End Set
    End Property
    ''' <summary>
    ''' Setting GenkaSu affects no other value. For example, with GenkaTanka 100 and GenkaKingaku
    ''' 500 already set, assigning GenkaSu 10 still leaves GenkaKingaku reading 500.
    ''' </summary>
    Public Property GenkaSu As Decimal
        Get
            Return _GenkaSu
        End Get
        Set(value As Decimal)
            _GenkaSu = value
        End Set
    End Property
    Public Property MitsumoriHokyu As Decimal
        Get
            Return _MitsumoriHokyu
        End Get
        Set(value As Decimal)
            _MitsumoriHokyu = value
        End Set
    End Property
    Public Property MitsumoriSuHasuKeta As String
        Get
            Return _MitsumoriSuHasuKeta
        End Get
        Set(value As String)
            _MitsumoriSuHasuKeta = value
        End Set
    End Property
    Public Property MitsumoriSuCyosei As String
        Get
            Return _MitsumoriSuCyosei
        End Get
        Set(value As String)
            _MitsumoriSuCyosei = value
        End Set
    End Property
    Public Property MitsumoriSu As Decimal
        Get
            Return _MitsumoriSu
        End Get
        Set(value As Decimal)
            _MitsumoriSu = value
        End Set
    End Property
    Public Property KijyunTanka As Decimal
        Get
            Return _KijyunTanka
        End Get
        Set(value As Decimal)
            _KijyunTanka = value
        End Set
    End Property
    Public Property Teika As Decimal
        Get
            Return _Teika
        End Get
        Set(value As Decimal)
            _Teika = value
        End Set
    End Property
    Public Property GenkaKake As Decimal
        Get
            Return _GenkaKake
        End Get
        Set(value As Decimal)
            _GenkaKake = value
        End Set
    End Property
    Public Property GenkaHasuKeta As String
        Get
            Return _GenkaHasuKeta
        End Get
        Set(value As String)
            _GenkaHasuKeta = value
        End Set
    End Property
    Public Property GenkaHasuCyosei As String
        Get
            Return _GenkaHasuCyosei
        End Get
        Set(value As String)
            _GenkaHasuCyosei = value
        End Set
    End Property
    Public Property GenkaTanka As Decimal
        Get
            Return _GenkaTanka
        End Get
        Set(value As Decimal)
            _GenkaTanka = value
        End Set
    End Property
    ''' <summary>
    ''' GenkaKingaku returns whatever was last assigned, whether or not it equals GenkaTanka times
    ''' GenkaSu.
    ''' </summary>
    Public Property GenkaKingaku As Decimal
        Get
            Return _GenkaKingaku
        End Get
        Set(value As Decimal)
            _GenkaKingaku = value
        End Set
    End Property
    Public Property MitsumoriKake As Decimal
        Get
            Return _MitsumoriKake
        End Get
        Set(value As Decimal)
            _MitsumoriKake = value
        End Set
    End Property
    Public Property MitsumoriHasuKeta As String
        Get
            Return _MitsumoriHasuKeta
        End Get
        Set(value As String)
            _MitsumoriHasuKeta = value
        End Set
    End Property
    Public Property MitsumoriHasuCyosei As String
        Get
            Return _MitsumoriHasuCyosei
        End Get
        Set(value As String)
            _MitsumoriHasuCyosei = value
        End Set
    End Property
    Public Property MitsumoriTanka As Decimal
        Get
            Return _MitsumoriTanka
        End Get
        Set(value As Decimal)
            _MitsumoriTanka = value
        End Set
    End Property
    ''' <summary>
    ''' MitsumoriKingaku follows the same rule as GenkaKingaku: it is never recalculated from
    ''' MitsumoriTanka and MitsumoriSu.
    ''' </summary>
    Public Property MitsumoriKingaku As Decimal
        Get
            Return _MitsumoriKingaku
        End Get
        Set(value As Decimal)
            _MitsumoriKingaku = value
        End Set
    End Property
    Public Property RoumuKubun1 As String
        Get
            Return _RoumuKubun1
        End Get
        Set(value As String)
            _RoumuKubun1 = value
        End Set
    End Property
    ''' <summary>
    ''' The Name text is not looked up from RoumuKubun1, so a code change leaves the old Name in
    ''' place until the caller sets it too.
    ''' </summary>
    Public Property RoumuKubun1Name As String
        Get
            Return _RoumuKubun1Name
        End Get
        Set(value As String)
            _RoumuKubun1Name = value
        End Set
    End Property
    Public Property Bugakari1 As Decimal
        Get
            Return _Bugakari1
        End Get
        Set(value As Decimal)
            _Bugakari1 = value
        End Set
    End Property
    Public Property RoumuKubun2 As String
        Get
            Return _RoumuKubun2
        End Get
        Set(value As String)
            _RoumuKubun2 = value
        End Set
    End Property
    Public Property RoumuKubun2Name As String
        Get
            Return _RoumuKubun2Name
        End Get
        Set(value As String)
            _RoumuKubun2Name = value
        End Set
    End Property
    Public Property Bugakari2 As Decimal
        Get
            Return _Bugakari2
        End Get
        Set(value As Decimal)
            _Bugakari2 = value
        End Set
    End Property
    Public Property RoumuKubun3 As String
        Get
            Return _RoumuKubun3
        End Get
        Set(value As String)
            _RoumuKubun3 = value
        End Set
    End Property
    Public Property RoumuKubun3Name As String
        Get
            Return _RoumuKubun3Name
        End Get
        Set(value As String)
            _RoumuKubun3Name = value
        End Set
    End Property
    Public Property Bugakari3 As Decimal
        Get
            Return _Bugakari3
        End Get
        Set(value As Decimal)
            _Bugakari3 = value
        End Set
    End Property
    Public Property Biko1 As String
        Get
            Return _Biko1
        End Get
        Set(value As String)
            _Biko1 = value
        End Set
    End Property
    Public Property Biko2 As String
        Get
            Return _Biko2
        End Get
        Set(value As String)
            _Biko2 = value
        End Set
    End Property
    Public Property GenkaKeisan As String
        Get
            Return _GenkaKeisan
        End Get
        Set(value As String)
            _GenkaKeisan = value
        End Set
    End Property
    Public Property MitsumoriKeisan As String
        Get
            Return _MitsumoriKeisan
        End Get
        Set(value As String)
            _MitsumoriKeisan = value
        End Set
    End Property
    Public Property InsatuMatomeKubun As String
        Get
            Return _InsatuMatomeKubun
        End Get
        Set(value As String)
            _InsatuMatomeKubun = value
        End Set
    End Property
    Public Property ShizaiKubun As String
        Get
            Return _ShizaiKubun
        End Get
        Set(value As String)
            _ShizaiKubun = value
        End Set
    End Property
    Public Property SekouHouhouKubun As String
        Get
            Return _SekouHouhouKubun
        End Get
        Set(value As String)
            _SekouHouhouKubun = value
        End Set
    End Property
    Public Property SekouHouhou As String
        Get
            Return _SekouHouhou
        End Get
        Set(value As String)
            _SekouHouhou = value
        End Set
    End Property
    Public Property SekouBasyo As String
        Get
            Return _SekouBasyo
        End Get
        Set(value As String)
            _SekouBasyo = value
        End Set
    End Property
    ''' <summary>
    ''' Each SekouRitsu property reads and writes only its own field. Setting one leaves the other
    ''' eight and ZatsuzaiRitsu and SonotaRitsu untouched.
    ''' </summary>
    Public Property SekouRitsu1 As Decimal
        Get
            Return _SekouRitsu1
        End Get
        Set(value As Decimal)
            _SekouRitsu1 = value
        End Set
    End Property
    Public Property SekouRitsu2 As Decimal
        Get
            Return _SekouRitsu2
        End Get
        Set(value As Decimal)
            _SekouRitsu2 = value
        End Set
    End Property
    Public Property SekouRitsu3 As Decimal
        Get
            Return _SekouRitsu3
        End Get
        Set(value As Decimal)
            _SekouRitsu3 = value
        End Set
    End Property
    Public Property SekouRitsu4 As Decimal
        Get
            Return _SekouRitsu4
        End Get
        Set(value As Decimal)
            _SekouRitsu4 = value
        End Set
    End Property
    Public Property SekouRitsu5 As Decimal
        Get
            Return _SekouRitsu5
        End Get
        Set(value As Decimal)
            _SekouRitsu5 = value
        End Set
    End Property
    Public Property SekouRitsu6 As Decimal
        Get
            Return _SekouRitsu6
        End Get
        Set(value As Decimal)
            _SekouRitsu6 = value
        End Set
    End Property
    Public Property SekouRitsu7 As Decimal
        Get
            Return _SekouRitsu7
        End Get
        Set(value As Decimal)
            _SekouRitsu7 = value
        End Set
    End Property
    Public Property SekouRitsu8 As Decimal
        Get
            Return _SekouRitsu8
        End Get
        Set(value As Decimal)
            _SekouRitsu8 = value
        End Set
    End Property
    Public Property SekouRitsu9 As Decimal
        Get
            Return _SekouRitsu9
        End Get
        Set(value As Decimal)
            _SekouRitsu9 = value
        End Set
    End Property
    Public Property ZatsuzaiRitsu As Decimal
        Get
            Return _ZatsuzaiRitsu
        End Get
        Set(value As Decimal)
            _ZatsuzaiRitsu = value
        End Set
    End Property
    Public Property SonotaRitsu As Decimal
        Get
            Return _SonotaRitsu
        End Get
        Set(value As Decimal)
            _SonotaRitsu = value
        End Set
    End Property
    ''' <summary>
    ''' FukugoTankaKeisan and FukugoTankaKeisanName are independent, so a changed code keeps the
    ''' previous Name until that is set as well.
    ''' </summary>
    Public Property FukugoTankaKeisan As String
        Get
            Return _FukugoTankaKeisan
        End Get
        Set(value As String)
            _FukugoTankaKeisan = value
        End Set
    End Property
    Public Property FukugoTankaKeisanName As String
        Get
            Return _FukugoTankaKeisanName
        End Get
        Set(value As String)
            _FukugoTankaKeisanName = value
        End Set
    End Property
    Public Property FukugoGenkaTanka As Decimal
        Get
            Return _FukugoGenkaTanka
        End Get
        Set(value As Decimal)
            _FukugoGenkaTanka = value
        End Set
    End Property
    Public Property FukugoMitsumoriTanka As Decimal
        Get
            Return _FukugoMitsumoriTanka
        End Get
        Set(value As Decimal)
            _FukugoMitsumoriTanka = value
        End Set
    End Property
    Public Property SyufukuTankaKeisan As String
        Get
            Return _SyufukuTankaKeisan
        End Get
        Set(value As String)
            _SyufukuTankaKeisan = value
        End Set
    End Property
    Public Property SyufukuTankaKeisanName As String
        Get
            Return _SyufukuTankaKeisanName
        End Get
        Set(value As String)
            _SyufukuTankaKeisanName = value
        End Set
    End Property
    Public Property SyufukuGenkaTanka As Decimal
        Get
            Return _SyufukuGenkaTanka
        End Get
        Set(value As Decimal)
            _SyufukuGenkaTanka = value
        End Set
    End Property
    Public Property SyufukuMitsumoriTanka As Decimal
        Get
            Return _SyufukuMitsumoriTanka
        End Get
        Set(value As Decimal)
            _SyufukuMitsumoriTanka = value
        End Set
    End Property
    Public Property ShizaiMasterMeisyo As String
        Get
            Return _ShizaiMasterMeisyo
        End Get
        Set(value As String)
            _ShizaiMasterMeisyo = value
        End Set
    End Property
    Public Property ShizaiMasterCode As String
        Get
            Return _ShizaiMasterCode
        End Get
        Set(value As String)
            _ShizaiMasterCode = value
        End Set
    End Property
    ''' <summary>
    ''' UniqueCode accepts any text, including "" or a value already used by another instance.
    ''' </summary>
    Public Property UniqueCode As String
        Get
            Return _UniqueCode
        End Get
        Set(value As String)
            _UniqueCode = value
        End Set
    End Property
    Public Property KensetsuBukkaIchi As String
        Get
            Return _KensetsuBukkaIchi
        End Get
        Set(value As String)
            _KensetsuBukkaIchi = value
        End Set
    End Property
    Public Property KensetsuBukkaCode As String
        Get
            Return _KensetsuBukkaCode
        End Get
        Set(value As String)
            _KensetsuBukkaCode = value
        End Set
    End Property
    Public Property KensetsuBukkaTanka As Decimal
        Get
            Return _KensetsuBukkaTanka
        End Get
        Set(value As Decimal)
            _KensetsuBukkaTanka = value
        End Set
    End Property
    Public Property KensetsuBukkaPage As String
        Get
            Return _KensetsuBukkaPage
        End Get
        Set(value As String)
            _KensetsuBukkaPage = value
        End Set
    End Property
    Public Property SekisanShiryoIchi As String
        Get
            Return _SekisanShiryoIchi
        End Get
        Set(value As String)
            _SekisanShiryoIchi = value
        End Set
    End Property
    Public Property SekisanShiryoCode As String
        Get
            Return _SekisanShiryoCode
        End Get
        Set(value As String)
            _SekisanShiryoCode = value
        End Set
    End Property
    Public Property SekisanShiryoTanka As Decimal
        Get
            Return _SekisanShiryoTanka
        End Get
        Set(value As Decimal)
            _SekisanShiryoTanka = value
        End Set
    End Property
    Public Property SekisanShiryoPage As String
        Get
            Return _SekisanShiryoPage
        End Get
        Set(value As String)
            _SekisanShiryoPage = value
        End Set
    End Property
    Public Property Maker1 As String
        Get
            Return _Maker1
        End Get
        Set(value As String)
            _Maker1 = value
        End Set
    End Property
    Public Property JyucyusakiCode1 As String
        Get
            Return _JyucyusakiCode1
        End Get
        Set(value As String)
            _JyucyusakiCode1 = value
        End Set
    End Property
    Public Property JikoYosan1 As Decimal
        Get
            Return _JikoYosan1
        End Get
        Set(value As Decimal)
            _JikoYosan1 = value
        End Set
    End Property
    Public Property HacyuCode1 As String
        Get
            Return _HacyuCode1
        End Get
        Set(value As String)
            _HacyuCode1 = value
        End Set
    End Property
    Public Property Maker2 As String
        Get
            Return _Maker2
        End Get
        Set(value As String)
            _Maker2 = value
        End Set
    End Property
    Public Property JyucyusakiCode2 As String
        Get
            Return _JyucyusakiCode2
        End Get
        Set(value As String)
            _JyucyusakiCode2 = value
        End Set
    End Property
    Public Property JikoYosan2 As Decimal
        Get
            Return _JikoYosan2
        End Get
        Set(value As Decimal)
            _JikoYosan2 = value
        End Set
    End Property
    Public Property HacyuCode2 As String
        Get
            Return _HacyuCode2
        End Get
        Set(value As String)
            _HacyuCode2 = value
        End Set
    End Property
    Public Property Maker3 As String
        Get
            Return _Maker3
        End Get
        Set(value As String)
            _Maker3 = value
        End Set
    End Property
    Public Property JyucyusakiCode3 As String
        Get
            Return _JyucyusakiCode3
        End Get
        Set(value As String)
            _JyucyusakiCode3 = value
        End Set
    End Property
    Public Property JikoYosan3 As Decimal
        Get
            Return _JikoYosan3
        End Get
        Set(value As Decimal)
            _JikoYosan3 = value
        End Set
    End Property
    Public Property HacyuCode3 As String
        Get
            Return _HacyuCode3
        End Get
        Set(value As String)
            _HacyuCode3 = value
        End Set
    End Property
    ''' <summary>
    ''' KetsuteiHacyusaki is stored as given, with no check against the Maker slots.
    ''' </summary>
    Public Property KetsuteiHacyusaki As String
        Get
            Return _KetsuteiHacyusaki
        End Get
        Set(value As String)
            _KetsuteiHacyusaki = value
        End Set
    End Property
    Public Property JidouHacyuTanka1 As Decimal
        Get
            Return _JidouHacyuTanka1
        End Get
        Set(value As Decimal)
            _JidouHacyuTanka1 = value
        End Set
    End Property
    Public Property JidouHacyuTanka2 As Decimal
        Get
            Return _JidouHacyuTanka2
        End Get
        Set(value As Decimal)
            _JidouHacyuTanka2 = value
        End Set
    End Property
    Public Property CINetCode As String
        Get
            Return _CINetCode
        End Get
        Set(value As String)
            _CINetCode = value
        End Set
    End Property
    Public Property KeisanShiteiKubun As String
        Get
            Return _KeisanShiteiKubun
        End Get
        Set(value As String)
            _KeisanShiteiKubun = value
        End Set
    End Property
    Public Property TankaHenkoKubun As Decimal
        Get
            Return _TankaHenkoKubun
        End Get
        Set(value As Decimal)
            _TankaHenkoKubun = value
        End Set
    End Property
    Public Property HaikanKei As String
        Get
            Return _HaikanKei
        End Get
        Set(value As String)
            _HaikanKei = value
        End Set
    End Property
    Public Property HaikanShiyo As String
        Get
            Return _HaikanShiyo
        End Get
        Set(value As String)
            _HaikanShiyo = value
        End Set
    End Property
    ''' <summary>
    ''' Decimal view of a String field. Get converts the stored text, so "3.5" reads as 3.5. Set
    ''' stores the text form of the value, so assigning 3.5 leaves "3.5" in the field under a
    ''' culture that uses a dot separator.
    ''' </summary>
    Public Property HaikanSunpo1 As Decimal
        Get
            ' The implicit String to Decimal conversion runs on every read. It succeeds here
            ' because the field only ever holds text written by this setter or the initial "0".
            Return _HaikanSunpo1
        End Get
        Set(value As Decimal)
            ' The implicit Decimal to String conversion here is what the getter later parses back.
            _HaikanSunpo1 = value
        End Set
    End Property
    Public Property HaikanSunpo2 As Decimal
        Get
            Return _HaikanSunpo2
        End Get
        Set(value As Decimal)
            _HaikanSunpo2 = value
        End Set
    End Property
    Public Property HaikanSunpo3 As Decimal
        Get
            Return _HaikanSunpo3
        End Get
        Set(value As Decimal)
            _HaikanSunpo3 = value
        End Set
    End Property
    Public Property IpponNagasa As Decimal
        Get
            Return _IpponNagasa
        End Get
        Set(value As Decimal)
            _IpponNagasa = value
        End Set
    End Property
#Region "共通項目"
    ''' <summary>
    ''' TorokuBi reads as the Date default until assigned, because its field starts as Nothing.
    ''' </summary>
    Public Property TorokuBi As Date
        Get
            Return _TorokuBi
        End Get
        Set(value As Date)
            _TorokuBi = value
        End Set
    End Property
    Public Property KoshinBi As Date
        Get
            Return _KoshinBi
        End Get
        Set(value As Date)
            _KoshinBi = value
        End Set
    End Property
    Public Property TorokuUser As String
        Get
            Return _TorokuUser
        End Get
        Set(value As String)
            _TorokuUser = value
        End Set
    End Property
    Public Property KoshinUser As String
        Get
            Return _KoshinUser
        End Get
        Set(value As String)
            _KoshinUser = value
        End Set
    End Property
    ''' <summary>
    ''' DelFlg is a plain Integer with no fixed set of values checked here. Its default of 0 differs
    ''' from the Integer.MinValue defaults in the other two entity classes that have one.
    ''' </summary>
    Public Property DelFlg As Integer
        Get
            Return _DelFlg
        End Get
        Set(value As Integer)
            _DelFlg = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' OldIchi lies outside the common-items region and is independent of GyoNo.
    ''' </summary>
    Public Property OldIchi As Integer
        Get
            Return _OldIchi
        End Get
        Set(value As Integer)
            _OldIchi = value
        End Set
    End Property
End Class
End Namespace
