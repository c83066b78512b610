' Holds one detail line as a mutable record with no behaviour beyond reading and writing private
' fields. The line carries MitsumoriNo, KojiGyo and GyoNo, descriptive text, quantities, and
' Tanka, Kingaku and Genka figures split into Kiki and Sogo parts plus a TenkenKingaku. It then
' has five numbered tiers, each pairing an Integer Kaishi/Syuryo range with Kiki and Sogo Bugakari
' and Tanka values. No property computes anything from another, so every total holds whatever a
' caller last stored. The constructor sets every default, and the record ends with the
' Toroku/Koshin fields, DelFlg and OldIchi.
Namespace Entity
''' <summary>
''' SQLite 点検見積書明細ファイルテーブル用 EntityClass
''' </summary>
Public Class entityTenkenMitsumoriMeisai

    ''' <summary>
    ''' MitsumoriNo is a String, so values compare as text. For example, "10" sorts before "9" if
    ''' callers order by it.
    ''' </summary>
    Private _MitsumoriNo As String
    Private _KojiGyo As Integer
    ''' <summary>
    ''' GyoNo is a Decimal, so it can hold a value such as 1.5, which lies between 1 and 2. The
    ''' Integer GyoNo of entityTenkenKeihikeisanMeisaiFile cannot hold such a value.
    ''' </summary>
    Private _GyoNo As Decimal
    ''' <summary>
    ''' Keisanshiki is raw text that this class neither parses nor evaluates, so no amount changes
    ''' when it is edited.
    ''' </summary>
    Private _Keisanshiki As String
    ''' <summary>
    ''' HinmokuName, KikakuName and TaniName start as empty strings, not Nothing, once the
    ''' constructor has run.
    ''' </summary>
    Private _HinmokuName As String
    Private _KikakuName As String
    ''' <summary>
    ''' KeisanSu and Suryo are separate Decimals; setting one never changes the other.
    ''' </summary>
    Private _KeisanSu As Decimal
    Private _Suryo As Decimal
    Private _TaniName As String
    ''' <summary>
    ''' KikiTanka, SogoTanka, KikiGenka and SogoGenka are four separate Decimals. None is computed
    ''' from another, so changing a Tanka leaves the Genka fields as they were.
    ''' </summary>
    Private _KikiTanka As Decimal
    ''' <summary>
    ''' KikiKingaku is not derived from KikiTanka and Suryo. With KikiTanka 1000 and Suryo 3 set,
    ''' KikiKingaku still reads 0 until a caller stores a value.
    ''' </summary>
    Private _KikiKingaku As Decimal
    Private _SogoTanka As Decimal
    Private _SogoKingaku As Decimal
    ''' <summary>
    ''' TenkenKingaku is likewise independent of KikiKingaku and SogoKingaku; no setter keeps it
    ''' equal to their sum or to any other combination.
    ''' </summary>
    Private _TenkenKingaku As Decimal
    Private _KikiGenka As Decimal
    Private _SogoGenka As Decimal
    ''' <summary>
    ''' GenkaKingaku is stored on its own and is not recomputed from KikiGenka or SogoGenka.
    ''' </summary>
    Private _GenkaKingaku As Decimal

    ''' <summary>
    ''' Each of the five tiers repeats the same six fields. The class does not check that Kaishi is
    ''' at most Syuryo, so Hani1Kaishi 10 with Hani1Syuryo 5 is stored as given.
    ''' </summary>
    Private _Hani1Kaishi As Integer
    Private _Hani1Syuryo As Integer
    ''' <summary>
    ''' A tier's Bugakari and Tanka are independent, so setting a Bugakari does not fill in the
    ''' matching Tanka.
    ''' </summary>
    Private _Kiki1Bugakari As Decimal
    Private _Kiki1Tanka As Decimal
    Private _Sogo1Bugakari As Decimal
    Private _Sogo1Tanka As Decimal
    Private _Hani2Kaishi As Integer
    Private _Hani2Syuryo As Integer
    Private _Kiki2Bugakari As Decimal
    Private _Kiki2Tanka As Decimal
    Private _Sogo2Bugakari As Decimal
    Private _Sogo2Tanka As Decimal
    Private _Hani3Kaishi As Integer
    Private _Hani3Syuryo As Integer
    Private _Kiki3Bugakari As Decimal
    Private _Kiki3Tanka As Decimal
    Private _Sogo3Bugakari As Decimal
    Private _Sogo3Tanka As Decimal
    Private _Hani4Kaishi As Integer
    Private _Hani4Syuryo As Integer
    Private _Kiki4Bugakari As Decimal
    Private _Kiki4Tanka As Decimal
    Private _Sogo4Bugakari As Decimal
    Private _Sogo4Tanka As Decimal
    Private _Hani5Kaishi As Integer
    Private _Hani5Syuryo As Integer
    Private _Kiki5Bugakari As Decimal
    Private _Kiki5Tanka As Decimal
    Private _Sogo5Bugakari As Decimal
    Private _Sogo5Tanka As Decimal

    Private _TorokuBi As Date
    Private _KoshinBi As Date
    Private _TorokuUser As String
    Private _KoshinUser As String
    ''' <summary>
    ''' DelFlg accepts any Integer and starts at 0; the class gives no meaning to any value.
    ''' </summary>
    Private _DelFlg As Integer

    '追加時に使用（チェックが入る処理があるためソート不能になるためその対策）
    Private _OldIchi As Integer

    ''' <summary>
    ''' Sets every field explicitly, because the fields have no initializers. Strings become empty,
    ''' Integer fields 0, Date fields Date.MinValue, and Decimal fields 0 via Nothing. A freshly
    ''' built line therefore reads 0 in every numeric property, the same as a line whose values were
    ''' deliberately zeroed.
    ''' </summary>
    Public Sub New()
        _MitsumoriNo = String.Empty
        _KojiGyo = 0
        _GyoNo = Nothing
        _Keisanshiki = String.Empty
        _HinmokuName = String.Empty
        _KikakuName = String.Empty
        _KeisanSu = Nothing
        _Suryo = Nothing
        _TaniName = String.Empty
        _KikiTanka = Nothing
        _KikiKingaku = Nothing
        _SogoTanka = Nothing
        _SogoKingaku = Nothing
        _TenkenKingaku = Nothing
        _KikiGenka = Nothing
        _SogoGenka = Nothing
        _GenkaKingaku = Nothing

        ' A tier left at its defaults has Kaishi 0, Syuryo 0 and zero prices. These values alone
        ' do not tell an unused tier from one deliberately set to 0.
        _Hani1Kaishi = 0
        _Hani1Syuryo = 0
        _Kiki1Bugakari = Nothing
        _Kiki1Tanka = Nothing
        _Sogo1Bugakari = Nothing
        _Sogo1Tanka = Nothing

        _Hani2Kaishi = 0
        _Hani2Syuryo = 0
        _Kiki2Bugakari = Nothing
        _Kiki2Tanka = Nothing
        _Sogo2Bugakari = Nothing
        _Sogo2Tanka = Nothing

        _Hani3Kaishi = 0
        _Hani3Syuryo = 0
        _Kiki3Bugakari = Nothing
        _Kiki3Tanka = Nothing
        _Sogo3Bugakari = Nothing
        _Sogo3Tanka = Nothing

        _Hani4Kaishi = 0
        _Hani4Syuryo = 0
        _Kiki4Bugakari = Nothing
        _Kiki4Tanka = Nothing
        _Sogo4Bugakari = Nothing
        _Sogo4Tanka = Nothing

        _Hani5Kaishi = 0
        _Hani5Syuryo = 0
        _Kiki5Bugakari = Nothing
        _Kiki5Tanka = Nothing
        _Sogo5Bugakari = Nothing
        _Sogo5Tanka = Nothing

        ' TorokuBi and KoshinBi start at Date.MinValue, so callers checking whether a date was set
        ' must compare against that value.
        _TorokuBi = Nothing
        _KoshinBi = Nothing
        _TorokuUser = String.Empty
        _KoshinUser = String.Empty
        _DelFlg = 0
        ' OldIchi starts at 0 and is not kept in step with GyoNo or KojiGyo. A caller that relies
        ' on it must record it before reordering lines.
        _OldIchi = 0
    End Sub

    Public Property MitsumoriNo() As String
        Get
            Return _MitsumoriNo
        End Get
        Set(ByVal value As String)
            _MitsumoriNo = value
        End Set
    End Property

    ''' <summary>
    ''' KojiGyo is an Integer with no range check, so 0, the default, is also a value a caller could
    ''' store on purpose.
    ''' </summary>
    Public Property KojiGyo() As Integer
        Get
            Return _KojiGyo
        End Get
        Set(ByVal value As Integer)
            _KojiGyo = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored Decimal as is, so a value such as 2.50 keeps its scale when
    ''' read back.
    ''' </summary>
    Public Property GyoNo() As Decimal
        Get
            Return _GyoNo
        End Get
        Set(ByVal value As Decimal)
            _GyoNo = value
        End Set
    End Property

    Public Property Keisanshiki() As String
        Get
            Return _Keisanshiki
        End Get
        Set(ByVal value As String)
            _Keisanshiki = value
        End Set
    End Property

    Public Property HinmokuName() As String
        Get
            Return _HinmokuName
        End Get
        Set(ByVal value As String)
            _HinmokuName = value
        End Set
    End Property

    Public Property KikakuName() As String
        Get
            Return _KikakuName
        End Get
        Set(ByVal value As String)
            _KikakuName = value
        End Set
    End Property

    Public Property KeisanSu() As Decimal
        Get
            Return _KeisanSu
        End Get
        Set(ByVal value As Decimal)
            _KeisanSu = value
        End Set
    End Property

    Public Property Suryo() As Decimal
        Get
            Return _Suryo
        End Get
        Set(ByVal value As Decimal)
            _Suryo = value
        End Set
    End Property

    Public Property TaniName() As String
        Get
            Return _TaniName
        End Get
        Set(ByVal value As String)
            _TaniName = value
        End Set
    End Property

    Public Property KikiTanka() As Decimal
        Get
            Return _KikiTanka
        End Get
        Set(ByVal value As Decimal)
            _KikiTanka = value
        End Set
    End Property

    Public Property KikiKingaku() As Decimal
        Get
            Return _KikiKingaku
        End Get
        Set(ByVal value As Decimal)
            _KikiKingaku = value
        End Set
    End Property

    Public Property SogoTanka() As Decimal
        Get
            Return _SogoTanka
        End Get
        Set(ByVal value As Decimal)
            _SogoTanka = value
        End Set
    End Property

    Public Property SogoKingaku() As Decimal
        Get
            Return _SogoKingaku
        End Get
        Set(ByVal value As Decimal)
            _SogoKingaku = value
        End Set
    End Property

    Public Property TenkenKingaku() As Decimal
        Get
            Return _TenkenKingaku
        End Get
        Set(ByVal value As Decimal)
            _TenkenKingaku = value
        End Set
    End Property

    Public Property KikiGenka() As Decimal
        Get
            Return _KikiGenka
        End Get
        Set(ByVal value As Decimal)
            _KikiGenka = value
        End Set
    End Property

    Public Property SogoGenka() As Decimal
        Get
            Return _SogoGenka
        End Get
        Set(ByVal value As Decimal)
            _SogoGenka = value
        End Set
    End Property

    Public Property GenkaKingaku() As Decimal
        Get
            Return _GenkaKingaku
        End Get
        Set(ByVal value As Decimal)
            _GenkaKingaku = value
        End Set
    End Property

    ''' <summary>
    ''' Hani1Kaishi and Hani1Syuryo are Integers, while the prices in the same tier are Decimals. A
    ''' fractional bound such as 2.5 cannot be stored exactly and must be rounded by the caller.
    ''' </summary>
    Public Property Hani1Kaishi() As Integer
        Get
            Return _Hani1Kaishi
        End Get
        Set(ByVal value As Integer)
            _Hani1Kaishi = value
        End Set
    End Property

    Public Property Hani1Syuryo() As Integer
        Get
            Return _Hani1Syuryo
        End Get
        Set(ByVal value As Integer)
            _Hani1Syuryo = value
        End Set
    End Property

    Public Property Kiki1Bugakari() As Decimal
        Get
            Return _Kiki1Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Kiki1Bugakari = value
        End Set
    End Property

    Public Property Kiki1Tanka() As Decimal
        Get
            Return _Kiki1Tanka
        End Get
        Set(ByVal value As Decimal)
            _Kiki1Tanka = value
        End Set
    End Property

    Public Property Sogo1Bugakari() As Decimal
        Get
            Return _Sogo1Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Sogo1Bugakari = value
        End Set
    End Property

    Public Property Sogo1Tanka() As Decimal
        Get
            Return _Sogo1Tanka
        End Get
        Set(ByVal value As Decimal)
            _Sogo1Tanka = value
        End Set
    End Property

    ''' <summary>
    ''' Tier 2 uses the same layout as tier 1, and nothing requires it to start after tier 1 ends.
    ''' For example, tier 1 ending at 10 and tier 2 starting at 5 is accepted.
    ''' </summary>
    Public Property Hani2Kaishi() As Integer
        Get
            Return _Hani2Kaishi
        End Get
        Set(ByVal value As Integer)
            _Hani2Kaishi = value
        End Set
    End Property

    Public Property Hani2Syuryo() As Integer
        Get
            Return _Hani2Syuryo
        End Get
        Set(ByVal value As Integer)
            _Hani2Syuryo = value
        End Set
    End Property

    Public Property Kiki2Bugakari() As Decimal
        Get
            Return _Kiki2Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Kiki2Bugakari = value
        End Set
    End Property

    Public Property Kiki2Tanka() As Decimal
        Get
            Return _Kiki2Tanka
        End Get
        Set(ByVal value As Decimal)
            _Kiki2Tanka = value
        End Set
    End Property

    Public Property Sogo2Bugakari() As Decimal
        Get
            Return _Sogo2Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Sogo2Bugakari = value
        End Set
    End Property

    Public Property Sogo2Tanka() As Decimal
        Get
            Return _Sogo2Tanka
        End Get
        Set(ByVal value As Decimal)
            _Sogo2Tanka = value
        End Set
    End Property

    Public Property Hani3Kaishi() As Integer
        Get
            Return _Hani3Kaishi
        End Get
        Set(ByVal value As Integer)
            _Hani3Kaishi = value
        End Set
    End Property

    Public Property Hani3Syuryo() As Integer
        Get
            Return _Hani3Syuryo
        End Get
        Set(ByVal value As Integer)
            _Hani3Syuryo = value
        End Set
    End Property

    Public Property Kiki3Bugakari() As Decimal
        Get
            Return _Kiki3Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Kiki3Bugakari = value
        End Set
    End Property

    Public Property Kiki3Tanka() As Decimal
        Get
            Return _Kiki3Tanka
        End Get
        Set(ByVal value As Decimal)
            _Kiki3Tanka = value
        End Set
    End Property

    Public Property Sogo3Bugakari() As Decimal
        Get
            Return _Sogo3Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Sogo3Bugakari = value
        End Set
    End Property

    Public Property Sogo3Tanka() As Decimal
        Get
            Return _Sogo3Tanka
        End Get
        Set(ByVal value As Decimal)
            _Sogo3Tanka = value
        End Set
    End Property

    Public Property Hani4Kaishi() As Integer
        Get
            Return _Hani4Kaishi
        End Get
        Set(ByVal value As Integer)
            _Hani4Kaishi = value
        End Set
    End Property

    Public Property Hani4Syuryo() As Integer
        Get
            Return _Hani4Syuryo
        End Get
        Set(ByVal value As Integer)
            _Hani4Syuryo = value
        End Set
    End Property

    Public Property Kiki4Bugakari() As Decimal
        Get
            Return _Kiki4Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Kiki4Bugakari = value
        End Set
    End Property

    Public Property Kiki4Tanka() As Decimal
        Get
            Return _Kiki4Tanka
        End Get
        Set(ByVal value As Decimal)
            _Kiki4Tanka = value
        End Set
    End Property

    Public Property Sogo4Bugakari() As Decimal
        Get
            Return _Sogo4Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Sogo4Bugakari = value
        End Set
    End Property

    Public Property Sogo4Tanka() As Decimal
        Get
            Return _Sogo4Tanka
        End Get
        Set(ByVal value As Decimal)
            _Sogo4Tanka = value
        End Set
    End Property

    ''' <summary>
    ''' Hani5 is the last tier, and the class keeps no list or count of tiers. Adding a sixth tier
    ''' means new fields, properties and constructor lines.
    ''' </summary>
    Public Property Hani5Kaishi() As Integer
        Get
            Return _Hani5Kaishi
        End Get
        Set(ByVal value As Integer)
            _Hani5Kaishi = value
        End Set
    End Property

    Public Property Hani5Syuryo() As Integer
        Get
            Return _Hani5Syuryo
        End Get
        Set(ByVal value As Integer)
            _Hani5Syuryo = value
        End Set
    End Property

    Public Property Kiki5Bugakari() As Decimal
        Get
            Return _Kiki5Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Kiki5Bugakari = value
        End Set
    End Property

    Public Property Kiki5Tanka() As Decimal
        Get
            Return _Kiki5Tanka
        End Get
        Set(ByVal value As Decimal)
            _Kiki5Tanka = value
        End Set
    End Property

    Public Property Sogo5Bugakari() As Decimal
        Get
            Return _Sogo5Bugakari
        End Get
        Set(ByVal value As Decimal)
            _Sogo5Bugakari = value
        End Set
    End Property

    Public Property Sogo5Tanka() As Decimal
        Get
            Return _Sogo5Tanka
        End Get
        Set(ByVal value As Decimal)
            _Sogo5Tanka = value
        End Set
    End Property

    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As Date)
            _TorokuBi = value
        End Set
    End Property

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

    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal value As Integer)
            _DelFlg = value
        End Set
    End Property

    Public Property OldIchi() As Integer
        Get
            Return _OldIchi
        End Get
        Set(ByVal value As Integer)
            _OldIchi = value
        End Set
    End Property
End Class
End Namespace
