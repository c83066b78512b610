Namespace Entity
''' <summary>
''' Plain holder for one detail row. Every setter stores what it is given with no range, sign or
''' Nothing check, so any rule on these values must be enforced by the callers. Text fields start
''' non-Nothing but hold Nothing once a caller assigns it, and every Decimal field starts at 0.
''' </summary>
Public Class entityJidousyoriMeisaiFile

    ''' <summary>
    ''' MeisaiTsunagiKbn and GyoNo default to 0, so a row that never had them set looks the same
    ''' here as one explicitly set to 0.
    ''' </summary>
    Private _MeisaiTsunagiKbn As Integer = 0
    ''' <summary>
    ''' GyoNo is a plain Integer with no uniqueness or ordering check, so two rows may hold the same
    ''' number, or a negative one. Any sort or lookup by row number depends on the caller keeping
    ''' the values distinct.
    ''' </summary>
    Private _GyoNo As Integer = 0
    ''' <summary>
    ''' MeisaiKubun and OyakoKubun are free text and are not checked against any fixed set of codes,
    ''' so an unexpected string is stored and returned unchanged.
    ''' </summary>
    Private _MeisaiKubun As String = ""
    Private _OyakoKubun As String = ""
    ''' <summary>
    ''' Each Code field here sits beside a Name field (Cyubunrui, Daibunrui, Kikaku), and the two
    ''' are not kept in step. Changing a code leaves the old name in place until the caller also
    ''' sets the name.
    ''' </summary>
    Private _CyubunruiCode As String = ""
    Private _CyubunruiName As String = ""
    Private _DaibunruiCode As String = ""
    Private _DaibunruiName As String = ""
    Private _FukugoTankaKubun As String = ""
    ''' <summary>
    ''' HinmeiCode and HinmokuName are stored independently, with no lookup tying the name to the
    ''' code.
    ''' </summary>
    Private _HinmeiCode As String = ""
    Private _HinmokuName As String = ""
    Private _KikakuCode As String = ""
    Private _KikakuName As String = ""
    ''' <summary>
    ''' TaniName is only text. Changing it does not rescale HiroiSu, GenkaSu or MitsumoriSu.
    ''' </summary>
    Private _TaniName As String = ""
    ''' <summary>
    ''' The Genka and Mitsumori quantity sets have the same shape: Hokyu, HasuKeta, Cyosei and Su.
    ''' HasuKeta and Cyosei are text while the quantities beside them are Decimal, so any arithmetic
    ''' that uses them needs an explicit conversion from text.
    ''' </summary>
    Private _HiroiSu As Decimal = 0
    ''' <summary>
    ''' HiroiSu, GenkaSu and MitsumoriSu are separate values. Setting HiroiSu does not recompute
    ''' either of the other two, and neither Hokyu value is applied to anything here.
    ''' </summary>
    Private _GenkaSuHokyu As Decimal = 0
    ''' <summary>
    ''' Any text a caller assigns is kept as is, including spaces or non-digits. A bad value is only
    ''' caught later, when other code converts it.
    ''' </summary>
    Private _GenkaSuHasuKeta As String = ""
    Private _GenkaSuCyosei As String = ""
    ''' <summary>
    ''' Decimal keeps the scale it is given, so setting GenkaSu to 2.50 reads back as 2.50, not 2.5.
    ''' This shows when the value is formatted for output.
    ''' </summary>
    Private _GenkaSu As Decimal = 0
    ''' <summary>
    ''' The name is MitsumoriHokyu, without the Su that GenkaSuHokyu has, while MitsumoriSuHasuKeta
    ''' does include Su. Code that builds property names by pattern, for example through reflection,
    ''' must use these exact spellings.
    ''' </summary>
    Private _MitsumoriHokyu As Decimal = 0
    Private _MitsumoriSuHasuKeta As String = ""
    Private _MitsumoriSuCyosei As String = ""
    Private _MitsumoriSu As Decimal = 0
    ''' <summary>
    ''' KijyunTanka, Teika and the two Kake values are stored as given. Nothing here derives
    ''' GenkaTanka, GenkaKingaku, MitsumoriTanka or MitsumoriKingaku from them, so those amounts
    ''' keep their last assigned value when an input changes.
    ''' </summary>
    Private _KijyunTanka As Decimal = 0
    ''' <summary>
    ''' Teika and KijyunTanka both default to 0, so a value of 0 cannot be told apart from a price
    ''' that was never set.
    ''' </summary>
    Private _Teika As Decimal = 0
    ''' <summary>
    ''' GenkaKake and MitsumoriKake are plain Decimals with no fixed scale. The code that uses them
    ''' decides how they apply to a price.
    ''' </summary>
    Private _GenkaKake As Decimal = 0
    ''' <summary>
    ''' This pair is separate from GenkaSuHasuKeta and GenkaSuCyosei. Setting one pair never changes
    ''' the other, so the quantity pair and the price pair must each be set on their own.
    ''' </summary>
    Private _GenkaHasuKeta As String = ""
    Private _GenkaHasuCyosei As String = ""
    Private _GenkaTanka As Decimal = 0
    ''' <summary>
    ''' GenkaKingaku is not checked against GenkaTanka times GenkaSu. For example, with GenkaTanka
    ''' 100 and GenkaSu 3, the field still holds whatever amount the caller last set, not 300.
    ''' </summary>
    Private _GenkaKingaku As Decimal = 0
    Private _MitsumoriKake As Decimal = 0
    ''' <summary>
    ''' The Mitsumori price group mirrors the Genka group above (Kake, HasuKeta, HasuCyosei, Tanka,
    ''' Kingaku). Nothing copies values from one group to the other.
    ''' </summary>
    Private _MitsumoriHasuKeta As String = ""
    Private _MitsumoriHasuCyosei As String = ""
    Private _MitsumoriTanka As Decimal = 0
    ''' <summary>
    ''' MitsumoriKingaku is not checked against MitsumoriTanka times MitsumoriSu either. Each amount
    ''' is only what was last assigned.
    ''' </summary>
    Private _MitsumoriKingaku As Decimal = 0
    ''' <summary>
    ''' The three labour slots are separate fields, not a collection. Code that walks them must name
    ''' RoumuKubun1 to 3, RoumuKubun1Name to 3Name and Bugakari1 to 3 one by one. A fourth slot
    ''' needs new fields and properties.
    ''' </summary>
    Private _RoumuKubun1 As String = ""
    ''' <summary>
    ''' Each RoumuKubunNName is stored apart from its RoumuKubunN code, so a code with an empty or
    ''' stale name is accepted.
    ''' </summary>
    Private _RoumuKubun1Name As String = ""
    ''' <summary>
    ''' Bugakari1 to Bugakari3 are unbounded and may be negative. Any total across the three slots
    ''' must be worked out by the caller.
    ''' </summary>
    Private _Bugakari1 As Decimal = 0
    Private _RoumuKubun2 As String = ""
    Private _RoumuKubun2Name As String = ""
    Private _Bugakari2 As Decimal = 0
    Private _RoumuKubun3 As String = ""
    Private _RoumuKubun3Name As String = ""
    Private _Bugakari3 As Decimal = 0
    ''' <summary>
    ''' Biko1 and Biko2 are free text with no length limit applied here.
    ''' </summary>
    Private _Biko1 As String = ""
    Private _Biko2 As String = ""
    ''' <summary>
    ''' GenkaKeisan and MitsumoriKeisan are text, even though the price fields beside them are
    ''' Decimal.
    ''' </summary>
    Private _GenkaKeisan As String = ""
    Private _MitsumoriKeisan As String = ""
    Private _InsatuMatomeKubun As String = ""
    Private _ShizaiKubun As String = ""
    ''' <summary>
    ''' SekouHouhouKubun and SekouHouhou are independent text fields, and nothing here derives one
    ''' from the other.
    ''' </summary>
    Private _SekouHouhouKubun As String = ""
    Private _SekouHouhou As String = ""
    Private _SekouBasyo As String = ""
    ''' <summary>
    ''' SekouRitsu1 to SekouRitsu9, ZatsuzaiRitsu and SonotaRitsu are unbounded Decimals that
    ''' default to 0. No check keeps them in a range or makes them add up to any total.
    ''' </summary>
    Private _SekouRitsu1 As Decimal = 0
    Private _SekouRitsu2 As Decimal = 0
    Private _SekouRitsu3 As Decimal = 0
    Private _SekouRitsu4 As Decimal = 0
    Private _SekouRitsu5 As Decimal = 0
    Private _SekouRitsu6 As Decimal = 0
    Private _SekouRitsu7 As Decimal = 0
    Private _SekouRitsu8 As Decimal = 0
    ''' <summary>
    ''' SekouRitsu1 to SekouRitsu9 are nine separate fields, not an array. A loop over them has to
    ''' name each property, and a tenth rate needs a new field and property.
    ''' </summary>
    Private _SekouRitsu9 As Decimal = 0
    Private _ZatsuzaiRitsu As Decimal = 0
    Private _SonotaRitsu As Decimal = 0
    ''' <summary>
    ''' FukugoTankaKubun, declared earlier, is not linked to FukugoTankaKeisan or to the Fukugo
    ''' Tanka values. Changing one leaves the others as they were.
    ''' </summary>
    Private _FukugoTankaKeisan As String = ""
    Private _FukugoTankaKeisanName As String = ""
    ''' <summary>
    ''' The Fukugo and Syufuku groups each pair a Keisan text with its Name and two Decimal Tanka
    ''' values. Nothing here ties the Name to the Keisan value, so callers must set both.
    ''' </summary>
    Private _FukugoGenkaTanka As Decimal = 0
    Private _FukugoMitsumoriTanka As Decimal = 0
    ''' <summary>
    ''' The Syufuku group has the same shape as the Fukugo group above, but the two groups share no
    ''' storage. Setting a Fukugo value never changes a Syufuku value.
    ''' </summary>
    Private _SyufukuTankaKeisan As String = ""
    Private _SyufukuTankaKeisanName As String = ""
    Private _SyufukuGenkaTanka As Decimal = 0
    Private _SyufukuMitsumoriTanka As Decimal = 0
    ''' <summary>
    ''' ShizaiMasterMeisyo and ShizaiMasterCode are not tied to ShizaiKubun. All three must be set
    ''' together when a material changes.
    ''' </summary>
    Private _ShizaiMasterMeisyo As String = String.Empty
    Private _ShizaiMasterCode As String = String.Empty
    ''' <summary>
    ''' UniqueCode is neither generated nor checked here. The caller supplies it, and two instances
    ''' can hold the same value.
    ''' </summary>
    Private _UniqueCode As String = String.Empty
    ''' <summary>
    ''' The KensetsuBukka and SekisanShiryo groups have the same shape: Ichi, Code, Tanka and Page.
    ''' Only Tanka is numeric, so Ichi and Page stay text even when they hold digits.
    ''' </summary>
    Private _KensetsuBukkaIchi As String = ""
    Private _KensetsuBukkaCode As String = ""
    ''' <summary>
    ''' KensetsuBukkaTanka defaults to 0, so 0 cannot be told apart from a price that was never
    ''' looked up.
    ''' </summary>
    Private _KensetsuBukkaTanka As Decimal = 0
    Private _KensetsuBukkaPage As String = ""
    Private _SekisanShiryoIchi As String = ""
    ''' <summary>
    ''' SekisanShiryoCode and KensetsuBukkaCode are separate. Setting one reference group does not
    ''' clear or fill the other.
    ''' </summary>
    Private _SekisanShiryoCode As String = ""
    Private _SekisanShiryoTanka As Decimal = 0
    Private _SekisanShiryoPage As String = ""
    ''' <summary>
    ''' Supplier slots 1 to 3 each hold Maker, JyucyusakiCode, JikoYosan and HacyuCode.
    ''' KetsuteiHacyusaki is a separate text field, and nothing here links it to one of the slots.
    ''' </summary>
    Private _Maker1 As String = ""
    Private _JyucyusakiCode1 As String = ""
    ''' <summary>
    ''' In each supplier slot only JikoYosan is Decimal. Maker, JyucyusakiCode and HacyuCode are
    ''' text.
    ''' </summary>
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
    Private _KetsuteiHacyusaki As String = ""
    ''' <summary>
    ''' There are two JidouHacyuTanka fields but three supplier slots, so code must not assume a
    ''' JidouHacyuTanka exists for every slot number, such as slot 3.
    ''' </summary>
    Private _JidouHacyuTanka1 As Decimal = 0
    Private _JidouHacyuTanka2 As Decimal = 0
    ''' <summary>
    ''' CINetCode is stored as given, and no format check is made.
    ''' </summary>
    Private _CINetCode As String = ""
    ''' <summary>
    ''' KeisanShiteiKubun is text, while TankaHenkoKubun below is Decimal. Code that treats all
    ''' Kubun fields the same way must handle the two types differently.
    ''' </summary>
    Private _KeisanShiteiKubun As String = ""
    ''' <summary>
    ''' TankaHenkoKubun is a Decimal, unlike the other Kubun fields, which are text. Compare it as a
    ''' number, not as text.
    ''' </summary>
    Private _TankaHenkoKubun As Decimal = 0
    ''' <summary>
    ''' HaikanKei and HaikanShiyo are real text fields. The three HaikanSunpo values below only look
    ''' like text in storage and are exposed as Decimal.
    ''' </summary>
    Private _HaikanKei As String = ""
    Private _HaikanShiyo As String = ""
    ''' <summary>
    ''' These three fields are String, but their properties take and return Decimal. The initialiser
    ''' 0 becomes the text "0". Each get converts the text to Decimal and each set converts the
    ''' Decimal back to text, so the field must only ever hold numeric text.
    ''' </summary>
    Private _HaikanSunpo1 As String = 0
    ''' <summary>
    ''' HaikanSunpo2 follows the same text-backed rules as HaikanSunpo1.
    ''' </summary>
    Private _HaikanSunpo2 As String = 0
    Private _HaikanSunpo3 As String = 0
    ''' <summary>
    ''' IpponNagasa is a real Decimal field, unlike the three HaikanSunpo fields above, so no text
    ''' conversion takes place on get or set.
    ''' </summary>
    Private _IpponNagasa As Decimal = 0
    ''' <summary>
    ''' Hassei, HinmokuKurigi, MarumecyoseiIchi and JousyokeiIchi are text initialised with the
    ''' number 0. They therefore start as "0", not empty, and a test for an unset value must allow
    ''' for "0".
    ''' </summary>
    Private _Hassei As String = 0
    ''' <summary>
    ''' HinmokuKurigi, MarumecyoseiIchi and JousyokeiIchi take String values through their
    ''' properties. Once a caller assigns a value, the initial "0" is gone, even if the new text is
    ''' empty.
    ''' </summary>
    Private _HinmokuKurigi As String = 0
    Private _MarumecyoseiIchi As String = 0
    Private _JousyokeiIchi As String = 0
    ''' <summary>
    ''' Nothing assigned to a DateTime gives DateTime.MinValue, so an unset TorokuBi or KoshinBi
    ''' reads as that value. Test with = Nothing or against DateTime.MinValue; Is Nothing cannot be
    ''' used on a DateTime.
    ''' </summary>
    Private _TorokuBi As DateTime = Nothing
    ''' <summary>
    ''' Neither date is updated automatically when another property changes. The caller must set
    ''' KoshinBi itself on each update.
    ''' </summary>
    Private _KoshinBi As DateTime = Nothing
    ''' <summary>
    ''' TorokuUser and KoshinUser are free text. Setting KoshinUser does not touch KoshinBi, and
    ''' setting KoshinBi does not touch KoshinUser.
    ''' </summary>
    Private _TorokuUser As String = ""
    Private _KoshinUser As String = ""
    ''' <summary>
    ''' DelFlg starts at 0 here, while entityJisyameiKanri starts its DelFlg at Integer.MinValue.
    ''' Code shared by both classes must not assume the same unset value.
    ''' </summary>
    Private _DelFlg As Integer = 0
    ''' <summary>
    ''' OldIchi and GyoNo are independent Integers, and nothing here keeps them in step when a row
    ''' moves.
    ''' </summary>
    Private _OldIchi As Integer = 0
    ''' <summary>
    ''' Each property from here on reads and writes only its own backing field. Setting one never
    ''' changes another, and no change notification is raised, so bound views must refresh
    ''' themselves.
    ''' </summary>
    Public Property MeisaiTsunagiKbn() As Integer
        Get
            Return _MeisaiTsunagiKbn
        End Get
        Set(ByVal Value As Integer)
            _MeisaiTsunagiKbn = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter accepts any Integer, including 0 and negatives, and does not renumber other rows.
    ''' </summary>
    Public Property GyoNo() As Integer
        Get
            Return _GyoNo
        End Get
        Set(ByVal value As Integer)
            _GyoNo = value
        End Set
    End Property


    ''' <summary>
    ''' Text properties accept any string and return exactly what was stored, with no trimming or
    ''' case change. A comparison such as "A " against "A" therefore fails.
    ''' </summary>
    Public Property MeisaiKubun() As String
        Get
            Return _MeisaiKubun
        End Get
        Set(ByVal Value As String)
            _MeisaiKubun = Value
        End Set
    End Property
    Public Property OyakoKubun() As String
        Get
            Return _OyakoKubun
        End Get
        Set(ByVal Value As String)
            _OyakoKubun = Value
        End Set
    End Property
    Public Property CyubunruiCode() As String
        Get
            Return _CyubunruiCode
        End Get
        Set(ByVal Value As String)
            _CyubunruiCode = Value
        End Set
    End Property
    Public Property CyubunruiName() As String
        Get
            Return _CyubunruiName
        End Get
        Set(ByVal Value As String)
            _CyubunruiName = Value
        End Set
    End Property
    Public Property DaibunruiCode() As String
        Get
            Return _DaibunruiCode
        End Get
        Set(ByVal Value As String)
            _DaibunruiCode = Value
        End Set
    End Property
    Public Property DaibunruiName() As String
        Get
            Return _DaibunruiName
        End Get
        Set(ByVal Value As String)
            _DaibunruiName = Value
        End Set
    End Property
    Public Property FukugoTankaKubun() As String
        Get
            Return _FukugoTankaKubun
        End Get
        Set(ByVal Value As String)
            _FukugoTankaKubun = Value
        End Set
    End Property
    Public Property HinmeiCode() As String
        Get
            Return _HinmeiCode
        End Get
        Set(ByVal Value As String)
            _HinmeiCode = Value
        End Set
    End Property
    Public Property HinmokuName() As String
        Get
            Return _HinmokuName
        End Get
        Set(ByVal Value As String)
            _HinmokuName = Value
        End Set
    End Property
    Public Property KikakuCode() As String
        Get
            Return _KikakuCode
        End Get
        Set(ByVal Value As String)
            _KikakuCode = Value
        End Set
    End Property
    Public Property KikakuName() As String
        Get
            Return _KikakuName
        End Get
        Set(ByVal Value As String)
            _KikakuName = Value
        End Set
    End Property
    Public Property TaniName() As String
        Get
            Return _TaniName
        End Get
        Set(ByVal Value As String)
            _TaniName = Value
        End Set
    End Property
    ''' <summary>
    ''' Passing Nothing to a Decimal property stores 0, because Nothing converts to the type's
    ''' default value. Such a call looks the same as setting 0.
    ''' </summary>
    Public Property HiroiSu() As Decimal
        Get
            Return _HiroiSu
        End Get
        Set(ByVal Value As Decimal)
            _HiroiSu = Value
        End Set
    End Property
    Public Property GenkaSuHokyu() As Decimal
        Get
            Return _GenkaSuHokyu
        End Get
        Set(ByVal Value As Decimal)
            _GenkaSuHokyu = Value
        End Set
    End Property
    Public Property GenkaSuHasuKeta() As String
        Get
            Return _GenkaSuHasuKeta
        End Get
        Set(ByVal Value As String)
            _GenkaSuHasuKeta = Value
        End Set
    End Property
    Public Property GenkaSuCyosei() As String
        Get
            Return _GenkaSuCyosei
        End Get
        Set(ByVal Value As String)
            _GenkaSuCyosei = Value
        End Set
    End Property
    ''' <summary>
    ''' GenkaSu can be set without GenkaSuHokyu or GenkaSuCyosei ever being read, so the stored
    ''' quantity need not reflect them.
    ''' </summary>
    Public Property GenkaSu() As Decimal
        Get
            Return _GenkaSu
        End Get
        Set(ByVal Value As Decimal)
            _GenkaSu = Value
        End Set
    End Property
    Public Property MitsumoriHokyu() As Decimal
        Get
            Return _MitsumoriHokyu
        End Get
        Set(ByVal Value As Decimal)
            _MitsumoriHokyu = Value
        End Set
    End Property
    Public Property MitsumoriSuHasuKeta() As String
        Get
            Return _MitsumoriSuHasuKeta
        End Get
        Set(ByVal Value As String)
            _MitsumoriSuHasuKeta = Value
        End Set
    End Property
    Public Property MitsumoriSuCyosei() As String
        Get
            Return _MitsumoriSuCyosei
        End Get
        Set(ByVal Value As String)
            _MitsumoriSuCyosei = Value
        End Set
    End Property
    Public Property MitsumoriSu() As Decimal
        Get
            Return _MitsumoriSu
        End Get
        Set(ByVal Value As Decimal)
            _MitsumoriSu = Value
        End Set
    End Property
    Public Property KijyunTanka() As Decimal
        Get
            Return _KijyunTanka
        End Get
        Set(ByVal Value As Decimal)
            _KijyunTanka = Value
        End Set
    End Property
    Public Property Teika() As Decimal
        Get
            Return _Teika
        End Get
        Set(ByVal Value As Decimal)
            _Teika = Value
        End Set
    End Property
    ''' <summary>
    ''' The Kake values are returned exactly as stored. A rate of 0 yields 0 from any multiplication
    ''' done by a caller.
    ''' </summary>
    Public Property GenkaKake() As Decimal
        Get
            Return _GenkaKake
        End Get
        Set(ByVal Value As Decimal)
            _GenkaKake = Value
        End Set
    End Property
    Public Property GenkaHasuKeta() As String
        Get
            Return _GenkaHasuKeta
        End Get
        Set(ByVal Value As String)
            _GenkaHasuKeta = Value
        End Set
    End Property
    Public Property GenkaHasuCyosei() As String
        Get
            Return _GenkaHasuCyosei
        End Get
        Set(ByVal Value As String)
            _GenkaHasuCyosei = Value
        End Set
    End Property
    ''' <summary>
    ''' GenkaTanka is returned as last set. Changing KijyunTanka, Teika or GenkaKake does not
    ''' refresh it.
    ''' </summary>
    Public Property GenkaTanka() As Decimal
        Get
            Return _GenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _GenkaTanka = Value
        End Set
    End Property
    Public Property GenkaKingaku() As Decimal
        Get
            Return _GenkaKingaku
        End Get
        Set(ByVal Value As Decimal)
            _GenkaKingaku = Value
        End Set
    End Property
    Public Property MitsumoriKake() As Decimal
        Get
            Return _MitsumoriKake
        End Get
        Set(ByVal Value As Decimal)
            _MitsumoriKake = Value
        End Set
    End Property
    Public Property MitsumoriHasuKeta() As String
        Get
            Return _MitsumoriHasuKeta
        End Get
        Set(ByVal Value As String)
            _MitsumoriHasuKeta = Value
        End Set
    End Property
    Public Property MitsumoriHasuCyosei() As String
        Get
            Return _MitsumoriHasuCyosei
        End Get
        Set(ByVal Value As String)
            _MitsumoriHasuCyosei = Value
        End Set
    End Property
    Public Property MitsumoriTanka() As Decimal
        Get
            Return _MitsumoriTanka
        End Get
        Set(ByVal Value As Decimal)
            _MitsumoriTanka = Value
        End Set
    End Property
    Public Property MitsumoriKingaku() As Decimal
        Get
            Return _MitsumoriKingaku
        End Get
        Set(ByVal Value As Decimal)
            _MitsumoriKingaku = Value
        End Set
    End Property
    ''' <summary>
    ''' The three labour slots have identical property shapes. Code copying a row must copy every
    ''' slot's Kubun, Name and Bugakari, or the slots end up mismatched.
    ''' </summary>
    Public Property RoumuKubun1() As String
        Get
            Return _RoumuKubun1
        End Get
        Set(ByVal Value As String)
            _RoumuKubun1 = Value
        End Set
    End Property
    Public Property RoumuKubun1Name() As String
        Get
            Return _RoumuKubun1Name
        End Get
        Set(ByVal Value As String)
            _RoumuKubun1Name = Value
        End Set
    End Property
    Public Property Bugakari1() As Decimal
        Get
            Return _Bugakari1
        End Get
        Set(ByVal Value As Decimal)
            _Bugakari1 = Value
        End Set
    End Property
    Public Property RoumuKubun2() As String
        Get
            Return _RoumuKubun2
        End Get
        Set(ByVal Value As String)
            _RoumuKubun2 = Value
        End Set
    End Property
    Public Property RoumuKubun2Name() As String
        Get
            Return _RoumuKubun2Name
        End Get
        Set(ByVal Value As String)
            _RoumuKubun2Name = Value
        End Set
    End Property
    Public Property Bugakari2() As Decimal
        Get
            Return _Bugakari2
        End Get
        Set(ByVal Value As Decimal)
            _Bugakari2 = Value
        End Set
    End Property
    Public Property RoumuKubun3() As String
        Get
            Return _RoumuKubun3
        End Get
        Set(ByVal Value As String)
            _RoumuKubun3 = Value
        End Set
    End Property
    Public Property RoumuKubun3Name() As String
        Get
            Return _RoumuKubun3Name
        End Get
        Set(ByVal Value As String)
            _RoumuKubun3Name = Value
        End Set
    End Property
    Public Property Bugakari3() As Decimal
        Get
            Return _Bugakari3
        End Get
        Set(ByVal Value As Decimal)
            _Bugakari3 = Value
        End Set
    End Property
    Public Property Biko1() As String
        Get
            Return _Biko1
        End Get
        Set(ByVal Value As String)
            _Biko1 = Value
        End Set
    End Property
    Public Property Biko2() As String
        Get
            Return _Biko2
        End Get
        Set(ByVal Value As String)
            _Biko2 = Value
        End Set
    End Property
    Public Property GenkaKeisan() As String
        Get
            Return _GenkaKeisan
        End Get
        Set(ByVal Value As String)
            _GenkaKeisan = Value
        End Set
    End Property
    Public Property MitsumoriKeisan() As String
        Get
            Return _MitsumoriKeisan
        End Get
        Set(ByVal Value As String)
            _MitsumoriKeisan = Value
        End Set
    End Property
    Public Property InsatuMatomeKubun() As String
        Get
            Return _InsatuMatomeKubun
        End Get
        Set(ByVal Value As String)
            _InsatuMatomeKubun = Value
        End Set
    End Property
    Public Property ShizaiKubun() As String
        Get
            Return _ShizaiKubun
        End Get
        Set(ByVal Value As String)
            _ShizaiKubun = Value
        End Set
    End Property
    Public Property SekouHouhouKubun() As String
        Get
            Return _SekouHouhouKubun
        End Get
        Set(ByVal Value As String)
            _SekouHouhouKubun = Value
        End Set
    End Property
    Public Property SekouHouhou() As String
        Get
            Return _SekouHouhou
        End Get
        Set(ByVal Value As String)
            _SekouHouhou = Value
        End Set
    End Property
    Public Property SekouBasyo() As String
        Get
            Return _SekouBasyo
        End Get
        Set(ByVal Value As String)
            _SekouBasyo = Value
        End Set
    End Property
    ''' <summary>
    ''' Each SekouRitsu property stores the value unchanged, so 150 or -5 is kept as given.
    ''' </summary>
    Public Property SekouRitsu1() As Decimal
        Get
            Return _SekouRitsu1
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu1 = Value
        End Set
    End Property
    Public Property SekouRitsu2() As Decimal
        Get
            Return _SekouRitsu2
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu2 = Value
        End Set
    End Property
    Public Property SekouRitsu3() As Decimal
        Get
            Return _SekouRitsu3
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu3 = Value
        End Set
    End Property
    Public Property SekouRitsu4() As Decimal
        Get
            Return _SekouRitsu4
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu4 = Value
        End Set
    End Property
    Public Property SekouRitsu5() As Decimal
        Get
            Return _SekouRitsu5
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu5 = Value
        End Set
    End Property
    Public Property SekouRitsu6() As Decimal
        Get
            Return _SekouRitsu6
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu6 = Value
        End Set
    End Property
    Public Property SekouRitsu7() As Decimal
        Get
            Return _SekouRitsu7
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu7 = Value
        End Set
    End Property
    Public Property SekouRitsu8() As Decimal
        Get
            Return _SekouRitsu8
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu8 = Value
        End Set
    End Property
    Public Property SekouRitsu9() As Decimal
        Get
            Return _SekouRitsu9
        End Get
        Set(ByVal Value As Decimal)
            _SekouRitsu9 = Value
        End Set
    End Property
    Public Property ZatsuzaiRitsu() As Decimal
        Get
            Return _ZatsuzaiRitsu
        End Get
        Set(ByVal Value As Decimal)
            _ZatsuzaiRitsu = Value
        End Set
    End Property
    Public Property SonotaRitsu() As Decimal
        Get
            Return _SonotaRitsu
        End Get
        Set(ByVal Value As Decimal)
            _SonotaRitsu = Value
        End Set
    End Property
    Public Property FukugoTankaKeisan() As String
        Get
            Return _FukugoTankaKeisan
        End Get
        Set(ByVal Value As String)
            _FukugoTankaKeisan = Value
        End Set
    End Property
    Public Property FukugoTankaKeisanName() As String
        Get
            Return _FukugoTankaKeisanName
        End Get
        Set(ByVal Value As String)
            _FukugoTankaKeisanName = Value
        End Set
    End Property
    Public Property FukugoGenkaTanka() As Decimal
        Get
            Return _FukugoGenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _FukugoGenkaTanka = Value
        End Set
    End Property
    Public Property FukugoMitsumoriTanka() As Decimal
        Get
            Return _FukugoMitsumoriTanka
        End Get
        Set(ByVal Value As Decimal)
            _FukugoMitsumoriTanka = Value
        End Set
    End Property
    ''' <summary>
    ''' SyufukuTankaKeisan and SyufukuTankaKeisanName are set separately, so a caller that updates
    ''' only the code leaves the old name behind.
    ''' </summary>
    Public Property SyufukuTankaKeisan() As String
        Get
            Return _SyufukuTankaKeisan
        End Get
        Set(ByVal Value As String)
            _SyufukuTankaKeisan = Value
        End Set
    End Property
    Public Property SyufukuTankaKeisanName() As String
        Get
            Return _SyufukuTankaKeisanName
        End Get
        Set(ByVal Value As String)
            _SyufukuTankaKeisanName = Value
        End Set
    End Property
    Public Property SyufukuGenkaTanka() As Decimal
        Get
            Return _SyufukuGenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _SyufukuGenkaTanka = Value
        End Set
    End Property
    Public Property SyufukuMitsumoriTanka() As Decimal
        Get
            Return _SyufukuMitsumoriTanka
        End Get
        Set(ByVal Value As Decimal)
            _SyufukuMitsumoriTanka = Value
        End Set
    End Property
    Public Property ShizaiMasterMeisyo() As String
        Get
            Return _ShizaiMasterMeisyo
        End Get
        Set(ByVal value As String)
            _ShizaiMasterMeisyo = value
        End Set
    End Property
    Public Property ShizaiMasterCode() As String
        Get
            Return _ShizaiMasterCode
        End Get
        Set(ByVal value As String)
            _ShizaiMasterCode = value
        End Set
    End Property
    ''' <summary>
    ''' UniqueCode is not used by any other member of this class, so changing it alters no other
    ''' value.
    ''' </summary>
    Public Property UniqueCode() As String
        Get
            Return _UniqueCode
        End Get
        Set(ByVal value As String)
            _UniqueCode = value
        End Set
    End Property
    Public Property KensetsuBukkaIchi() As String
        Get
            Return _KensetsuBukkaIchi
        End Get
        Set(ByVal Value As String)
            _KensetsuBukkaIchi = Value
        End Set
    End Property
    Public Property KensetsuBukkaCode() As String
        Get
            Return _KensetsuBukkaCode
        End Get
        Set(ByVal Value As String)
            _KensetsuBukkaCode = Value
        End Set
    End Property
    Public Property KensetsuBukkaTanka() As Decimal
        Get
            Return _KensetsuBukkaTanka
        End Get
        Set(ByVal Value As Decimal)
            _KensetsuBukkaTanka = Value
        End Set
    End Property
    Public Property KensetsuBukkaPage() As String
        Get
            Return _KensetsuBukkaPage
        End Get
        Set(ByVal Value As String)
            _KensetsuBukkaPage = Value
        End Set
    End Property
    Public Property SekisanShiryoIchi() As String
        Get
            Return _SekisanShiryoIchi
        End Get
        Set(ByVal Value As String)
            _SekisanShiryoIchi = Value
        End Set
    End Property
    Public Property SekisanShiryoCode() As String
        Get
            Return _SekisanShiryoCode
        End Get
        Set(ByVal Value As String)
            _SekisanShiryoCode = Value
        End Set
    End Property
    Public Property SekisanShiryoTanka() As Decimal
        Get
            Return _SekisanShiryoTanka
        End Get
        Set(ByVal Value As Decimal)
            _SekisanShiryoTanka = Value
        End Set
    End Property
    Public Property SekisanShiryoPage() As String
        Get
            Return _SekisanShiryoPage
        End Get
        Set(ByVal Value As String)
            _SekisanShiryoPage = Value
        End Set
    End Property
    ''' <summary>
    ''' Maker1 and the other slot-1 properties can be filled while slots 2 and 3 stay at their
    ''' defaults. Empty slots read back as their initial values.
    ''' </summary>
    Public Property Maker1() As String
        Get
            Return _Maker1
        End Get
        Set(ByVal Value As String)
            _Maker1 = Value
        End Set
    End Property
    Public Property JyucyusakiCode1() As String
        Get
            Return _JyucyusakiCode1
        End Get
        Set(ByVal Value As String)
            _JyucyusakiCode1 = Value
        End Set
    End Property
    Public Property JikoYosan1() As Decimal
        Get
            Return _JikoYosan1
        End Get
        Set(ByVal Value As Decimal)
            _JikoYosan1 = Value
        End Set
    End Property
    Public Property HacyuCode1() As String
        Get
            Return _HacyuCode1
        End Get
        Set(ByVal Value As String)
            _HacyuCode1 = Value
        End Set
    End Property
    Public Property Maker2() As String
        Get
            Return _Maker2
        End Get
        Set(ByVal Value As String)
            _Maker2 = Value
        End Set
    End Property
    Public Property JyucyusakiCode2() As String
        Get
            Return _JyucyusakiCode2
        End Get
        Set(ByVal Value As String)
            _JyucyusakiCode2 = Value
        End Set
    End Property
    Public Property JikoYosan2() As Decimal
        Get
            Return _JikoYosan2
        End Get
        Set(ByVal Value As Decimal)
            _JikoYosan2 = Value
        End Set
    End Property
    Public Property HacyuCode2() As String
        Get
            Return _HacyuCode2
        End Get
        Set(ByVal Value As String)
            _HacyuCode2 = Value
        End Set
    End Property
    Public Property Maker3() As String
        Get
            Return _Maker3
        End Get
        Set(ByVal Value As String)
            _Maker3 = Value
        End Set
    End Property
    Public Property JyucyusakiCode3() As String
        Get
            Return _JyucyusakiCode3
        End Get
        Set(ByVal Value As String)
            _JyucyusakiCode3 = Value
        End Set
    End Property
    Public Property JikoYosan3() As Decimal
        Get
            Return _JikoYosan3
        End Get
        Set(ByVal Value As Decimal)
            _JikoYosan3 = Value
        End Set
    End Property
    Public Property HacyuCode3() As String
        Get
            Return _HacyuCode3
        End Get
        Set(ByVal Value As String)
            _HacyuCode3 = Value
        End Set
    End Property
    ''' <summary>
    ''' KetsuteiHacyusaki is stored without checking that it matches any JyucyusakiCode or HacyuCode
    ''' in the three slots.
    ''' </summary>
    Public Property KetsuteiHacyusaki() As String
        Get
            Return _KetsuteiHacyusaki
        End Get
        Set(ByVal Value As String)
            _KetsuteiHacyusaki = Value
        End Set
    End Property
    Public Property JidouHacyuTanka1() As Decimal
        Get
            Return _JidouHacyuTanka1
        End Get
        Set(ByVal Value As Decimal)
            _JidouHacyuTanka1 = Value
        End Set
    End Property
    Public Property JidouHacyuTanka2() As Decimal
        Get
            Return _JidouHacyuTanka2
        End Get
        Set(ByVal Value As Decimal)
            _JidouHacyuTanka2 = Value
        End Set
    End Property
    Public Property CINetCode() As String
        Get
            Return _CINetCode
        End Get
        Set(ByVal Value As String)
            _CINetCode = Value
        End Set
    End Property
    Public Property KeisanShiteiKubun() As String
        Get
            Return _KeisanShiteiKubun
        End Get
        Set(ByVal Value As String)
            _KeisanShiteiKubun = Value
        End Set
    End Property
    ''' <summary>
    ''' TankaHenkoKubun is a Decimal, so a value like 1.0 equals 1 in a numeric comparison even
    ''' though the two print differently.
    ''' </summary>
    Public Property TankaHenkoKubun() As Decimal
        Get
            Return _TankaHenkoKubun
        End Get
        Set(ByVal Value As Decimal)
            _TankaHenkoKubun = Value
        End Set
    End Property
    Public Property HaikanKei() As String
        Get
            Return _HaikanKei
        End Get
        Set(ByVal Value As String)
            _HaikanKei = Value
        End Set
    End Property
    Public Property HaikanShiyo() As String
        Get
            Return _HaikanShiyo
        End Get
        Set(ByVal Value As String)
            _HaikanShiyo = Value
        End Set
    End Property
    ''' <summary>
    ''' The get converts the stored text to Decimal and throws InvalidCastException if the field
    ''' holds text that is not a number. The same applies to HaikanSunpo2 and HaikanSunpo3.
    ''' </summary>
    Public Property HaikanSunpo1() As Decimal
        Get
            ' This line converts the stored text to Decimal implicitly, which compiles only with
            ' Option Strict off. For example, a field holding "12.5" returns 12.5D.
            Return _HaikanSunpo1
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is turned into text on assignment. Setting 12.50 stores "12.50", and the
            ' next get returns 12.50 because the scale survives the round trip. Both conversions
            ' follow the current culture, so a culture change between a set and a get can make the
            ' get fail.
            _HaikanSunpo1 = Value
        End Set
    End Property
    Public Property HaikanSunpo2() As Decimal
        Get
            Return _HaikanSunpo2
        End Get
        Set(ByVal Value As Decimal)
            ' HaikanSunpo2 converts between Decimal and text in the same way as HaikanSunpo1.
            _HaikanSunpo2 = Value
        End Set
    End Property
    Public Property HaikanSunpo3() As Decimal
        Get
            Return _HaikanSunpo3
        End Get
        Set(ByVal Value As Decimal)
            ' HaikanSunpo3 behaves like the other two: assigning Nothing stores "0", and reading
            ' it back gives 0.
            _HaikanSunpo3 = Value
        End Set
    End Property
    Public Property IpponNagasa() As Decimal
        Get
            Return _IpponNagasa
        End Get
        Set(ByVal Value As Decimal)
            ' IpponNagasa is stored as a Decimal directly, so it never throws on get, unlike the
            ' HaikanSunpo properties.
            _IpponNagasa = Value
        End Set
    End Property
    Public Property Hassei() As String
        Get
            Return _Hassei
        End Get
        Set(ByVal Value As String)
            ' Any text is accepted here. Setting an empty string replaces the initial "0", so a
            ' later check for "0" no longer matches.
            _Hassei = Value
        End Set
    End Property
    Public Property HinmokuKurigi() As String
        Get
            Return _HinmokuKurigi
        End Get
        Set(ByVal Value As String)
            ' HinmokuKurigi is stored and returned as text, even though its field started from the
            ' number 0. Numeric use requires an explicit conversion.
            _HinmokuKurigi = Value
        End Set
    End Property
    Public Property MarumecyoseiIchi() As String
        Get
            Return _MarumecyoseiIchi
        End Get
        Set(ByVal Value As String)
            ' MarumecyoseiIchi and JousyokeiIchi are text positions, so comparing them as strings
            ' orders "10" before "9".
            _MarumecyoseiIchi = Value
        End Set
    End Property
    Public Property JousyokeiIchi() As String
        Get
            Return _JousyokeiIchi
        End Get
        Set(ByVal Value As String)
            _JousyokeiIchi = Value
        End Set
    End Property
    Public Property TorokuBi() As DateTime
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As DateTime)
            ' The DateTime is stored as given, including its Kind, and is not converted to local
            ' time or UTC.
            _TorokuBi = Value
        End Set
    End Property
    Public Property KoshinBi() As DateTime
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As DateTime)
            ' KoshinBi is not compared with TorokuBi, so an update date earlier than the
            ' registration date is accepted.
            _KoshinBi = Value
        End Set
    End Property
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            _TorokuUser = Value
        End Set
    End Property
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property
    Public Property DelFlg() As Integer
        Get
            ' DelFlg accepts any Integer. Nothing limits it to two states, so a test such as
            ' DelFlg = 1 ignores every other nonzero value.
            Return _DelFlg
        End Get
        Set(ByVal Value As Integer)
            _DelFlg = Value
        End Set
    End Property
    Public Property OldIchi() As Integer
        Get
            ' An OldIchi that was never set reads 0, the same as the GyoNo default, so a 0 here
            ' alone does not show whether the row moved.
            Return _OldIchi
        End Get
        Set(ByVal Value As Integer)
            _OldIchi = Value
        End Set
    End Property
End Class
End Namespace
