' Holds a flat set of options for one TanmatsuNo. Most of them are Boolean on/off switches, with a
' few strings and two Integers. The switches cover page numbering, Gokeigyo settings for both the
' Uchiwake and Meisaisyo groups, Kuuhaku columns, Douitsu merging, bracket text and four
' ShisonLevel ranges. Every property is a plain get/set over its own field, with no validation and
' no interplay, so the class never makes related settings agree. Unlike the two Hyoshi classes,
' fields default to "", 0 and False rather than sentinels. A fresh instance therefore cannot show
' an unset option apart from one deliberately cleared.
Namespace Entity
Public Class entityMitsumoriInsatsuHyojunMaster
    ''' <summary>
    ''' The "" initialisers are the same value as String.Empty; every string field in this class
    ''' starts empty.
    ''' </summary>
    Private _TanmatsuNo As String = ""
    Private _InsatsuFlg As String = ""
    ''' <summary>
    ''' Busu starts at 0, and nothing here rejects 0 or negative numbers, so code relying on a
    ''' positive value must check it itself.
    ''' </summary>
    Private _Busu As Integer = 0
    Private _HizukeSettei As String = ""
    Private _TeisyutsusakiKeisyo As String = ""
    ''' <summary>
    ''' JisyameiInji and JisyaCode are separate fields: JisyaCode keeps whatever value it has
    ''' whether the switch is True or False.
    ''' </summary>
    Private _JisyameiInji As Boolean = False
    Private _JisyaCode As Integer = 0
    Private _SyohizeiFuka As Boolean = False
    ''' <summary>
    ''' PageNo and the three PageNo* switches are independent Booleans, so any combination,
    ''' including all four True, can be stored.
    ''' </summary>
    Private _PageNo As Boolean = False
    Private _PageNoHyoshiRenban As Boolean = False
    Private _PageNoUchiwakeRenban As Boolean = False
    Private _PageNoKosyuMai As Boolean = False
    Private _SuryoInji As Boolean = False
    Private _KingakuInji As Boolean = False
    Private _UchiwakeGokeigyoInji As Boolean = False
    ''' <summary>
    ''' The name and InjiIchi strings are kept even while UchiwakeGokeigyoInji is False; turning the
    ''' switch off does not clear them.
    ''' </summary>
    Private _UchiwakeGokeigyoMeisyo As String = ""
    Private _UchiwakeGokeigyoInjiIchi As String = ""
    Private _UchiwakeKaisoKakko As Boolean = False
    ''' <summary>
    ''' Each of the four ShisonLevel groups is a Start string, an End string and a PageChange
    ''' switch. Because Start and End are strings, any ordering of them is text ordering, where "10"
    ''' sorts before "9". No check that Start is not after End, or that the four ranges do not
    ''' overlap, exists here.
    ''' </summary>
    Private _ShisonLevel1Start As String = ""
    Private _ShisonLevel1End As String = ""
    Private _ShisonLevel1PageChange As Boolean = False
    Private _ShisonLevel2Start As String = ""
    Private _ShisonLevel2End As String = ""
    Private _ShisonLevel2PageChange As Boolean = False
    Private _ShisonLevel3Start As String = ""
    Private _ShisonLevel3End As String = ""
    Private _ShisonLevel3PageChange As Boolean = False
    Private _ShisonLevel4Start As String = ""
    Private _ShisonLevel4End As String = ""
    Private _ShisonLevel4PageChange As Boolean = False
    ''' <summary>
    ''' The Meisaisyo Gokeigyo group is one switch, two strings and four more switches, all stored
    ''' independently of one another.
    ''' </summary>
    Private _MeisaisyoGokeigyoInji As Boolean = False
    Private _MeisaisyoGokeigyoMeisyo As String = ""
    Private _MeisaisyoGokeigyoInjiIchi As String = ""
    Private _MeisaisyoGokeigyoNo As Boolean = False
    Private _MeisaisyoGokeigyoKei As Boolean = False
    Private _MeisaisyoGokeigyoSpace As Boolean = False
    Private _MeisaisyoGokeigyoSuryoNashi As Boolean = False
    ''' <summary>
    ''' The three Kuuhaku switches are separate, so all three can be True at once.
    ''' </summary>
    Private _MeisaisyoSuryoKuuhaku As Boolean = False
    Private _MeisaisyoTankaKuuhaku As Boolean = False
    Private _MeisaisyoKingakuKuuhaku As Boolean = False
    ''' <summary>
    ''' None of the six Douitsu switches excludes another; several can be True together, and
    ''' resolving such combinations is left to the code that reads them.
    ''' </summary>
    Private _MeisaisyoDouitsuSyohinMatome As Boolean = False
    Private _MeisaisyoDouitsuKikakuMatome As Boolean = False
    Private _MeisaisyoDouitsuBunruiMatome As Boolean = False
    Private _MeisaisyoDouitsuSyohinmei As Boolean = False
    Private _MeisaisyoDouitsuSyohinOkikae As Boolean = False
    Private _MeisaisyoDouitsuSyohinSpace As Boolean = False
    Private _InsatsuMeisyo As String = ""
    Private _KoukiYusen As Boolean = False
    Private _MeisaisyoKatabanInsatsu As Boolean = False
    Private _MeisaisyoTeikaInsatsu As Boolean = False
    ''' <summary>
    ''' UchiwakeSuryo1TankaInji and MeisaiSuryo1TankaInji are separate fields; setting one never
    ''' changes the other.
    ''' </summary>
    Private _UchiwakeSuryo1TankaInji As Boolean = False
    Private _MeisaiSuryo1TankaInji As Boolean = False
    Private _MeisaisyoKoKingakuInjiNashi As Boolean = False
    Private _MeisaisyoKoKakko As Boolean = False
    ''' <summary>
    ''' The two bracket strings start empty, so a reader that uses them while MeisaisyoKoKakko is
    ''' True gets empty text unless a caller has filled them.
    ''' </summary>
    Private _MeisaisyoKoKaishiKakkoInji As String = ""
    Private _MeisaisyoKoSyuryoKakkoInji As String = ""
    ''' <summary>
    ''' TaniKuhakujiSuryo1Injinashi and its Uchiwake counterpart are independent, like the other
    ''' paired switches.
    ''' </summary>
    Private _TaniKuhakujiSuryo1Injinashi As Boolean = False
    Private _UchiwakeTaniKuhakujiSuryo1Injinashi As Boolean = False
    Private _UchiwakeGyoNoInji As Boolean = False
    Private _UchiwakeNetKingakuInji As Boolean = False
    Private _PageBreakLogo As Boolean = False

    ''' <summary>
    ''' Properties here carry no XML comments. Each getter returns its field and each setter
    ''' overwrites it unchecked, so properties can be assigned in any order.
    ''' </summary>
    Public Property TanmatsuNo() As String
        Get
            Return Me._TanmatsuNo
        End Get
        Set(ByVal value As String)
            Me._TanmatsuNo = value
        End Set
    End Property

    Public Property InsatsuFlg() As String
        Get
            Return Me._InsatsuFlg
        End Get
        Set(ByVal value As String)
            Me._InsatsuFlg = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer, including 0 and negatives.
    ''' </summary>
    Public Property Busu() As Integer
        Get
            Return Me._Busu
        End Get
        Set(ByVal value As Integer)
            Me._Busu = value
        End Set
    End Property

    ''' <summary>
    ''' HizukeSettei is free text; no format is imposed on it here.
    ''' </summary>
    Public Property HizukeSettei() As String
        Get
            Return Me._HizukeSettei
        End Get
        Set(ByVal value As String)
            Me._HizukeSettei = value
        End Set
    End Property

    Public Property TeisyutsusakiKeisyo() As String
        Get
            Return Me._TeisyutsusakiKeisyo
        End Get
        Set(ByVal value As String)
            Me._TeisyutsusakiKeisyo = value
        End Set
    End Property

    Public Property JisyameiInji() As Boolean
        Get
            Return Me._JisyameiInji
        End Get
        Set(ByVal value As Boolean)
            Me._JisyameiInji = value
        End Set
    End Property

    ''' <summary>
    ''' Because JisyaCode is an Integer, a code written with leading zeros cannot be kept as text:
    ''' "007" would be stored and read back as 7.
    ''' </summary>
    Public Property JisyaCode() As Integer
        Get
            Return Me._JisyaCode
        End Get
        Set(ByVal value As Integer)
            Me._JisyaCode = value
        End Set
    End Property

    Public Property SyohizeiFuka() As Boolean
        Get
            Return Me._SyohizeiFuka
        End Get
        Set(ByVal value As Boolean)
            Me._SyohizeiFuka = value
        End Set
    End Property

    ''' <summary>
    ''' Setting PageNo to False leaves the three PageNo* switches as they were; nothing here
    ''' cascades.
    ''' </summary>
    Public Property PageNo() As Boolean
        Get
            Return Me._PageNo
        End Get
        Set(ByVal value As Boolean)
            Me._PageNo = value
        End Set
    End Property

    Public Property PageNoHyoshiRenban() As Boolean
        Get
            Return Me._PageNoHyoshiRenban
        End Get
        Set(ByVal value As Boolean)
            Me._PageNoHyoshiRenban = value
        End Set
    End Property

    Public Property PageNoUchiwakeRenban() As Boolean
        Get
            Return Me._PageNoUchiwakeRenban
        End Get
        Set(ByVal value As Boolean)
            Me._PageNoUchiwakeRenban = value
        End Set
    End Property

    Public Property PageNoKosyuMai() As Boolean
        Get
            Return Me._PageNoKosyuMai
        End Get
        Set(ByVal value As Boolean)
            Me._PageNoKosyuMai = value
        End Set
    End Property

    Public Property SuryoInji() As Boolean
        Get
            Return Me._SuryoInji
        End Get
        Set(ByVal value As Boolean)
            Me._SuryoInji = value
        End Set
    End Property

    Public Property KingakuInji() As Boolean
        Get
            Return Me._KingakuInji
        End Get
        Set(ByVal value As Boolean)
            Me._KingakuInji = value
        End Set
    End Property

    Public Property UchiwakeGokeigyoInji() As Boolean
        Get
            Return Me._UchiwakeGokeigyoInji
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeGokeigyoInji = value
        End Set
    End Property

    Public Property UchiwakeGokeigyoMeisyo() As String
        Get
            Return Me._UchiwakeGokeigyoMeisyo
        End Get
        Set(ByVal value As String)
            Me._UchiwakeGokeigyoMeisyo = value
        End Set
    End Property

    Public Property UchiwakeGokeigyoInjiIchi() As String
        Get
            Return Me._UchiwakeGokeigyoInjiIchi
        End Get
        Set(ByVal value As String)
            Me._UchiwakeGokeigyoInjiIchi = value
        End Set
    End Property

    Public Property UchiwakeKaisoKakko() As Boolean
        Get
            Return Me._UchiwakeKaisoKakko
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeKaisoKakko = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also accepts Nothing, which replaces the "" default; the same holds for every
    ''' String property in this class.
    ''' </summary>
    Public Property ShisonLevel1Start() As String
        Get
            Return Me._ShisonLevel1Start
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel1Start = value
        End Set
    End Property

    Public Property ShisonLevel1End() As String
        Get
            Return Me._ShisonLevel1End
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel1End = value
        End Set
    End Property

    ''' <summary>
    ''' Stored whatever the Start and End strings contain, including when both are empty.
    ''' </summary>
    Public Property ShisonLevel1PageChange() As Boolean
        Get
            Return Me._ShisonLevel1PageChange
        End Get
        Set(ByVal value As Boolean)
            Me._ShisonLevel1PageChange = value
        End Set
    End Property

    Public Property ShisonLevel2Start() As String
        Get
            Return Me._ShisonLevel2Start
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel2Start = value
        End Set
    End Property

    Public Property ShisonLevel2End() As String
        Get
            Return Me._ShisonLevel2End
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel2End = value
        End Set
    End Property

    Public Property ShisonLevel2PageChange() As Boolean
        Get
            Return Me._ShisonLevel2PageChange
        End Get
        Set(ByVal value As Boolean)
            Me._ShisonLevel2PageChange = value
        End Set
    End Property

    Public Property ShisonLevel3Start() As String
        Get
            Return Me._ShisonLevel3Start
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel3Start = value
        End Set
    End Property

    Public Property ShisonLevel3End() As String
        Get
            Return Me._ShisonLevel3End
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel3End = value
        End Set
    End Property

    Public Property ShisonLevel3PageChange() As Boolean
        Get
            Return Me._ShisonLevel3PageChange
        End Get
        Set(ByVal value As Boolean)
            Me._ShisonLevel3PageChange = value
        End Set
    End Property

    Public Property ShisonLevel4Start() As String
        Get
            Return Me._ShisonLevel4Start
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel4Start = value
        End Set
    End Property

    Public Property ShisonLevel4End() As String
        Get
            Return Me._ShisonLevel4End
        End Get
        Set(ByVal value As String)
            Me._ShisonLevel4End = value
        End Set
    End Property

    Public Property ShisonLevel4PageChange() As Boolean
        Get
            Return Me._ShisonLevel4PageChange
        End Get
        Set(ByVal value As Boolean)
            Me._ShisonLevel4PageChange = value
        End Set
    End Property

    ''' <summary>
    ''' Turning this switch off leaves the related Meisaisyo Gokeigyo strings and switches
    ''' untouched.
    ''' </summary>
    Public Property MeisaisyoGokeigyoInji() As Boolean
        Get
            Return Me._MeisaisyoGokeigyoInji
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoGokeigyoInji = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoMeisyo() As String
        Get
            Return Me._MeisaisyoGokeigyoMeisyo
        End Get
        Set(ByVal value As String)
            Me._MeisaisyoGokeigyoMeisyo = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoInjiIchi() As String
        Get
            Return Me._MeisaisyoGokeigyoInjiIchi
        End Get
        Set(ByVal value As String)
            Me._MeisaisyoGokeigyoInjiIchi = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoNo() As Boolean
        Get
            Return Me._MeisaisyoGokeigyoNo
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoGokeigyoNo = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoKei() As Boolean
        Get
            Return Me._MeisaisyoGokeigyoKei
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoGokeigyoKei = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoSpace() As Boolean
        Get
            Return Me._MeisaisyoGokeigyoSpace
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoGokeigyoSpace = value
        End Set
    End Property

    Public Property MeisaisyoGokeigyoSuryoNashi() As Boolean
        Get
            Return Me._MeisaisyoGokeigyoSuryoNashi
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoGokeigyoSuryoNashi = value
        End Set
    End Property

    Public Property MeisaisyoSuryoKuuhaku() As Boolean
        Get
            Return Me._MeisaisyoSuryoKuuhaku
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoSuryoKuuhaku = value
        End Set
    End Property

    Public Property MeisaisyoTankaKuuhaku() As Boolean
        Get
            Return Me._MeisaisyoTankaKuuhaku
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoTankaKuuhaku = value
        End Set
    End Property

    Public Property MeisaisyoKingakuKuuhaku() As Boolean
        Get
            Return Me._MeisaisyoKingakuKuuhaku
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoKingakuKuuhaku = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the other Douitsu switches; no value set here changes any of them.
    ''' </summary>
    Public Property MeisaisyoDouitsuSyohinMatome() As Boolean
        Get
            Return Me._MeisaisyoDouitsuSyohinMatome
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuSyohinMatome = value
        End Set
    End Property

    Public Property MeisaisyoDouitsuKikakuMatome() As Boolean
        Get
            Return Me._MeisaisyoDouitsuKikakuMatome
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuKikakuMatome = value
        End Set
    End Property

    Public Property MeisaisyoDouitsuBunruiMatome() As Boolean
        Get
            Return Me._MeisaisyoDouitsuBunruiMatome
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuBunruiMatome = value
        End Set
    End Property

    Public Property MeisaisyoDouitsuSyohinmei() As Boolean
        Get
            Return Me._MeisaisyoDouitsuSyohinmei
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuSyohinmei = value
        End Set
    End Property

    Public Property MeisaisyoDouitsuSyohinOkikae() As Boolean
        Get
            Return Me._MeisaisyoDouitsuSyohinOkikae
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuSyohinOkikae = value
        End Set
    End Property

    Public Property MeisaisyoDouitsuSyohinSpace() As Boolean
        Get
            Return Me._MeisaisyoDouitsuSyohinSpace
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoDouitsuSyohinSpace = value
        End Set
    End Property

    ''' <summary>
    ''' InsatsuMeisyo is free text with no length limit applied here.
    ''' </summary>
    Public Property InsatsuMeisyo() As String
        Get
            Return Me._InsatsuMeisyo
        End Get
        Set(ByVal value As String)
            Me._InsatsuMeisyo = value
        End Set
    End Property

    ''' <summary>
    ''' KoukiYusen is a plain Boolean with no link to any other field in this class.
    ''' </summary>
    Public Property KoukiYusen() As Boolean
        Get
            Return Me._KoukiYusen
        End Get
        Set(ByVal value As Boolean)
            Me._KoukiYusen = value
        End Set
    End Property

    Public Property MeisaisyoKatabanInsatsu() As Boolean
        Get
            Return Me._MeisaisyoKatabanInsatsu
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoKatabanInsatsu = value
        End Set
    End Property

    Public Property MeisaisyoTeikaInsatsu() As Boolean
        Get
            Return Me._MeisaisyoTeikaInsatsu
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoTeikaInsatsu = value
        End Set
    End Property

    Public Property UchiwakeSuryo1TankaInji() As Boolean
        Get
            Return Me._UchiwakeSuryo1TankaInji
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeSuryo1TankaInji = value
        End Set
    End Property

    Public Property MeisaiSuryo1TankaInji() As Boolean
        Get
            Return Me._MeisaiSuryo1TankaInji
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaiSuryo1TankaInji = value
        End Set
    End Property

    Public Property MeisaisyoKoKingakuInjiNashi() As Boolean
        Get
            Return Me._MeisaisyoKoKingakuInjiNashi
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoKoKingakuInjiNashi = value
        End Set
    End Property

    Public Property MeisaisyoKoKakko() As Boolean
        Get
            Return Me._MeisaisyoKoKakko
        End Get
        Set(ByVal value As Boolean)
            Me._MeisaisyoKoKakko = value
        End Set
    End Property

    ''' <summary>
    ''' The bracket strings are not limited to one character; any text, or Nothing, is stored as
    ''' given.
    ''' </summary>
    Public Property MeisaisyoKoKaishiKakkoInji() As String
        Get
            Return Me._MeisaisyoKoKaishiKakkoInji
        End Get
        Set(ByVal value As String)
            Me._MeisaisyoKoKaishiKakkoInji = value
        End Set
    End Property

    Public Property MeisaisyoKoSyuryoKakkoInji() As String
        Get
            Return Me._MeisaisyoKoSyuryoKakkoInji
        End Get
        Set(ByVal value As String)
            Me._MeisaisyoKoSyuryoKakkoInji = value
        End Set
    End Property

    Public Property TaniKuhakujiSuryo1Injinashi() As Boolean
        Get
            Return Me._TaniKuhakujiSuryo1Injinashi
        End Get
        Set(ByVal value As Boolean)
            Me._TaniKuhakujiSuryo1Injinashi = value
        End Set
    End Property

    Public Property UchiwakeTaniKuhakujiSuryo1Injinashi() As Boolean
        Get
            Return Me._UchiwakeTaniKuhakujiSuryo1Injinashi
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeTaniKuhakujiSuryo1Injinashi = value
        End Set
    End Property

    Public Property UchiwakeGyoNoInji() As Boolean
        Get
            Return Me._UchiwakeGyoNoInji
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeGyoNoInji = value
        End Set
    End Property

    Public Property UchiwakeNetKingakuInji() As Boolean
        Get
            Return Me._UchiwakeNetKingakuInji
        End Get
        Set(ByVal value As Boolean)
            Me._UchiwakeNetKingakuInji = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the switches; like the rest it defaults to False and is stored without checks.
    ''' </summary>
    Public Property PageBreakLogo() As Boolean
        Get
            Return Me._PageBreakLogo
        End Get
        Set(ByVal value As Boolean)
            Me._PageBreakLogo = value
        End Set
    End Property
End Class
End Namespace
