' Carries one estimate's header values as a plain data holder: each public property reads and
' writes exactly one private field, with no validation, conversion, rounding or change
' notification, so values come back exactly as they were set. Nothing in the class derives one
' field from another, so totals, tax, margins and rates stay whatever the caller last assigned.
' Instances share no state and no call order is required. Strings start as String.Empty, numbers
' as 0 and flags as False. Every Date starts as Date.MinValue, because assigning Nothing to a Date
' yields that same value.
Namespace Entity
''' --------------------------------------------------------------------------------
''' <summary>   
''' TRN_Mitsumori	 の Entity クラス
''' </summary>
''' --------------------------------------------------------------------------------
Public Class entityMitsumoriHyoshi2
#Region " 内部変数宣言 "
    ''' <summary>見積No</summary>
    Private _MitsumoriNo As String = String.Empty
    ''' <summary>見積管理No</summary>
    Private _MitsumoriKanriNo As String = String.Empty
    ''' <summary>見積日付</summary>
    Private _MitsumoriDate As Date = Nothing
    ''' <summary>担当者コード</summary>
    Private _TantoCode As String = String.Empty
    ''' <summary>担当者名</summary>
    Private _TantoName As String = String.Empty
    ''' <summary>見積種類</summary>
    Private _MitsumoriSyurui As String = String.Empty
    ''' <summary>Rev日付</summary>
    Private _RevDate As Date = Nothing
    ''' <summary>得意先コード</summary>
    Private _TokuisakiCode As String = String.Empty
    ''' <summary>得意先名</summary>
    Private _TokuisakiName As String = String.Empty
    ''' <summary>得意先名2</summary>
    Private _TokuisakiMei2 As String = String.Empty
    ''' <summary>得意先担当</summary>
    Private _TokuisakiTanto As String = String.Empty
    ''' <summary>工事名</summary>
    Private _KojiName As String = String.Empty
    ''' <summary>工事名2</summary>
    Private _KojiName2 As String = String.Empty
    ''' <summary>施工場所</summary>
    Private _SekouBasyo As String = String.Empty
    ''' <summary>工期</summary>
    Private _Kouki As String = String.Empty
    ''' <summary>工期開始日</summary>
    Private _KoukiStart As Date = Nothing
    ''' <summary>工期終了日</summary>
    Private _KoukiEnd As Date = Nothing
    ''' <summary>支払条件</summary>
    Private _ShiharaiJyoken As String = String.Empty
    ''' <summary>有効期限</summary>
    Private _YukoKigen As String = String.Empty
    ''' <summary>備考1</summary>
    Private _Biko1 As String = String.Empty
    ''' <summary>備考2</summary>
    Private _Biko2 As String = String.Empty
    ''' <summary>備考3</summary>
    Private _Biko3 As String = String.Empty
    ''' <summary>備考4</summary>
    Private _Biko4 As String = String.Empty
    ''' <summary>備考5</summary>
    Private _Biko5 As String = String.Empty
    ''' <summary>備考用ワーク</summary>
    Private _BikoWork As String = String.Empty
    ''' <summary>見積金額</summary>
    Private _MitsumoriKin As Decimal = 0
    ''' <summary>見積金額(税込み)</summary>
    Private _MitsumoriKinZeikomi As Decimal = 0
    ''' <summary>原価金額</summary>
    Private _GenkaKin As Decimal = 0
    ''' <summary>粗利金額</summary>
    Private _ArariKin As Decimal = 0
    ''' <summary>粗利率</summary>
    Private _ArariRitsu As Decimal = 0
    ''' <summary>消費税率</summary>
    Private _ZeiRitsu As Decimal = 0
    ''' <summary>消費税額</summary>
    Private _SyohiZei As Decimal = 0
    ''' <summary>ネット金額</summary>
    Private _NetKingaku As Decimal = 0
    ''' <summary>ネット粗利金額</summary>
    Private _NetArariKingaku As Decimal = 0
    ''' <summary>ネット粗利率</summary>
    Private _NetArariRitsu As Decimal = 0
    ''' <summary>使用端末</summary>
    Private _ShiyoTanmatsu As String = String.Empty
    ''' <summary>部門コード</summary>
    Private _BumonCode As String = String.Empty
    ''' <summary>部門名</summary>
    Private _BumonName As String = String.Empty
    ''' <summary>工事区分１</summary>
    Private _KojiKubun1 As String = String.Empty
    ''' <summary>工事区分１名</summary>
    Private _KojiKubun1Name As String = String.Empty
    ''' <summary>工事区分２</summary>
    Private _KojiKubun2 As String = String.Empty
    ''' <summary>工事区分２名</summary>
    Private _KojiKubun2Name As String = String.Empty
    ''' <summary>契約金額</summary>
    Private _KeiyakuKin As Decimal = 0
    ''' <summary>契約日付</summary>
    Private _KeiyakuDate As Date = Nothing
    ''' <summary>構造</summary>
    Private _Kouzou As String = String.Empty
    ''' <summary>用途</summary>
    Private _Youto As String = String.Empty
    ''' <summary>地上階数</summary>
    Private _ChijyouKaisu As Integer = 0
    ''' <summary>地下階数</summary>
    Private _ChikaKaisu As Integer = 0
    ''' <summary>高さ</summary>
    Private _Takasa As Decimal = 0
    ''' <summary>棟数</summary>
    Private _Muneya As Integer = 0
    ''' <summary>戸数</summary>
    Private _Munesu As Integer = 0
    ''' <summary>階数</summary>
    Private _Kosu As Integer = 0
    ''' <summary>敷地面積</summary>
    Private _Shikichi As Decimal = 0
    ''' <summary>延建築面積</summary>
    Private _Kensetsu As Decimal = 0
    ''' <summary>延床面積</summary>
    Private _Nobetoko As Decimal = 0
    ''' <summary>建坪</summary>
    Private _Kenpei As Decimal = 0
    ''' <summary>坪単価</summary>
    Private _TsuboGenka As Decimal = 0
    ''' <summary>坪提出</summary>
    Private _TsuboTeisyutu As Decimal = 0
    ''' <summary>入札日付</summary>
    Private _NyusatsuDate As Date = Nothing
    ''' <summary>入札金額</summary>
    Private _NyusatsuKin As Decimal = 0
    ''' <summary>落札日付</summary>
    Private _RakusatsuDate As Date = Nothing
    ''' <summary>落札金額</summary>
    Private _RakusatsuKin As Decimal = 0
    ''' <summary>落札会社</summary>
    Private _RakusatsuKaisya As String = String.Empty
    ''' <summary>特記01</summary>
    Private _Toki01 As String = String.Empty
    ''' <summary>特記02</summary>
    Private _Toki02 As String = String.Empty
    ''' <summary>特記03</summary>
    Private _Toki03 As String = String.Empty
    ''' <summary>特記04</summary>
    Private _Toki04 As String = String.Empty
    ''' <summary>特記05</summary>
    Private _Toki05 As String = String.Empty
    ''' <summary>特記06</summary>
    Private _Toki06 As String = String.Empty
    ''' <summary>特記07</summary>
    Private _Toki07 As String = String.Empty
    ''' <summary>特記08</summary>
    Private _Toki08 As String = String.Empty
    ''' <summary>特記09</summary>
    Private _Toki09 As String = String.Empty
    ''' <summary>特記10</summary>
    Private _Toki10 As String = String.Empty
    ''' <summary>特記201</summary>
    Private _Toki201 As String = String.Empty
    ''' <summary>特記202</summary>
    Private _Toki202 As String = String.Empty
    ''' <summary>特記203</summary>
    Private _Toki203 As String = String.Empty
    ''' <summary>特記204</summary>
    Private _Toki204 As String = String.Empty
    ''' <summary>特記205</summary>
    Private _Toki205 As String = String.Empty
    ''' <summary>特記206</summary>
    Private _Toki206 As String = String.Empty
    ''' <summary>特記207</summary>
    Private _Toki207 As String = String.Empty
    ''' <summary>特記208</summary>
    Private _Toki208 As String = String.Empty
    ''' <summary>特記209</summary>
    Private _Toki209 As String = String.Empty
    ''' <summary>特記210</summary>
    Private _Toki210 As String = String.Empty
    ''' <summary>見出し1</summary>
    Private _Memo1 As String = String.Empty
    ''' <summary>見出し2</summary>
    Private _Memo2 As String = String.Empty
    ''' <summary>見出し3</summary>
    Private _Memo3 As String = String.Empty
    ''' <summary>見出し4</summary>
    Private _Memo4 As String = String.Empty
    ''' <summary>見出し5</summary>
    Private _Memo5 As String = String.Empty
    ''' <summary>見出し6</summary>
    Private _Memo6 As String = String.Empty
    ''' <summary>見出し7</summary>
    Private _Memo7 As String = String.Empty
    ''' <summary>見出し8</summary>
    Private _Memo8 As String = String.Empty
    ''' <summary>見出し9</summary>
    Private _Memo9 As String = String.Empty
    ''' <summary>見出し10</summary>
    Private _Memo10 As String = String.Empty
    ''' <summary>適用1</summary>
    Private _MitsumoriShiyo01 As String = String.Empty
    ''' <summary>適用2</summary>
    Private _MitsumoriShiyo02 As String = String.Empty
    ''' <summary>適用3</summary>
    Private _MitsumoriShiyo03 As String = String.Empty
    ''' <summary>適用4</summary>
    Private _MitsumoriShiyo04 As String = String.Empty
    ''' <summary>適用5</summary>
    Private _MitsumoriShiyo05 As String = String.Empty
    ''' <summary>適用6</summary>
    Private _MitsumoriShiyo06 As String = String.Empty
    ''' <summary>適用7</summary>
    Private _MitsumoriShiyo07 As String = String.Empty
    ''' <summary>適用8</summary>
    Private _MitsumoriShiyo08 As String = String.Empty
    ''' <summary>適用9</summary>
    Private _MitsumoriShiyo09 As String = String.Empty
    ''' <summary>適用10</summary>
    Private _MitsumoriShiyo10 As String = String.Empty
    ''' <summary>Check0</summary>
    Private _Check0 As Boolean = False
    ''' <summary>Check1</summary>
    Private _Check1 As Boolean = False
    ''' <summary>Check2</summary>
    Private _Check2 As Boolean = False
    ''' <summary>Check3</summary>
    Private _Check3 As Boolean = False
    ''' <summary>工事台帳データあり(0:なし 1:あり)</summary>
    Private _KojiDataUmu As Integer = 0

    ''' <summary>工事No</summary>
    Private _KojiNo As String = String.Empty
    ''' <summary>工事登録日付</summary>
    Private _KojiDaicyoDate As Date = Nothing
    ''' <summary>状況コード</summary>
    Private _JyokyoCode As String = String.Empty
    ''' <summary>状況</summary>
    Private _jyokyo As String = String.Empty
    ''' <summary>大表見積対象フラグ</summary>
    Private _DaihyoMitsumori As Boolean = False

    ''' <summary>見積承認担当者コード</summary>
    Private _MitsumoriSyoninTantoCD As String = String.Empty
    ''' <summary>見積承認日付</summary>
    Private _MitsumoriSyoninHizuke As Date = Nothing
    ''' <summary>見積承認設定コード</summary>
    Private _MitsumoriSyoninSetteiCD As String = String.Empty
    ''' <summary>見積承認状態コード</summary>
    Private _MitsumoriSyoninJotaiCD As String = String.Empty
    ''' <summary>受注承認担当者コード</summary>
    Private _JyucyuSyoninTantoCD As String = String.Empty
    ''' <summary>受注承認日付</summary>
    Private _JyucyuSyoninHizuke As Date = Nothing
    ''' <summary>受注承認設定コード</summary>
    Private _JyucyuSyoninSetteiCD As String = String.Empty
    ''' <summary>受注承認状態コード</summary>
    Private _JyucyuSyoninJotaiCD As String = String.Empty
    ''' <summary>送信端末No</summary>
    Private _SoshinTanmatsuNo As String = String.Empty
    ''' <summary>送信日</summary>
    Private _SoshinBi As Date = Date.MinValue
    ''' <summary>送信時刻</summary>
    Private _SoshinJikan As Date = Date.MinValue
    ''' <summary>建物No</summary>
    Private _TatemonoNo As String = String.Empty
    ''' <summary>建物名</summary>
    Private _TatemonoMei As String = String.Empty
    ''' <summary>案件No</summary>
    Private _AnkenNo As String = String.Empty
    ''' <summary>登録日</summary>
    Private _TorokuBi As Date = Date.MinValue
    ''' <summary>更新日</summary>
    Private _KoshinBi As Date = Date.MinValue
    ''' <summary>登録者</summary>
    Private _TorokuUser As String = String.Empty
    ''' <summary>更新者</summary>
    Private _KoshinUser As String = String.Empty
    ''' <summary>削除フラグ</summary>
    Private _DelFlg As Integer = 0
    ''' <summary>物件登録日</summary>
    Private _BukkenTorokuBi As Date = Date.MinValue
    ''' <summary>物件更新日</summary>
    Private _BukkenKoshinBi As Date = Date.MinValue
    ''' <summary>物件登録者</summary>
    Private _BukkenTorokuUser As String = String.Empty
    ''' <summary>物件更新者</summary>
    Private _BukkenKoshinUser As String = String.Empty
    ''' <summary>得意先コード２</summary>
    Private _TokuisakiCode2 As String = String.Empty

#End Region

#Region " プロパティー宣言 "
    ''' <summary>見積No</summary>
    Public Property MitsumoriNo() As String
        Get
            ' Returns the stored value untouched. If a caller assigned Nothing, Nothing comes back
            ' rather than the String.Empty default, so code that calls string members such as Trim
            ' on the result must guard for it.
            Return _MitsumoriNo
        End Get
        Set(ByVal Value As String)
            ' No check on format, length or uniqueness is made. The class is a reference type, so
            ' every holder of the same instance sees this new value at once.
            _MitsumoriNo = Value
        End Set
    End Property
    ''' <summary>見積管理No</summary>
    Public Property MitsumoriKanriNo() As String
        Get
            ' Kept independently of MitsumoriNo, so setting one never changes the other; callers
            ' that rely on both identifying the same estimate must assign them together.
            Return _MitsumoriKanriNo
        End Get
        Set(ByVal Value As String)
            _MitsumoriKanriNo = Value
        End Set
    End Property
    ''' <summary>見積日付</summary>
    Public Property MitsumoriDate() As Date
        Get
            ' The field was initialised with Nothing, so an instance never given a date returns
            ' Date.MinValue here. In Visual Basic, comparing with Date.MinValue or with Nothing
            ' gives the same result.
            Return _MitsumoriDate
        End Get
        Set(ByVal Value As Date)
            ' Any Date is accepted, including Date.MinValue, so assigning that value makes the
            ' date indistinguishable from one never set.
            _MitsumoriDate = Value
        End Set
    End Property
    ''' <summary>担当者コード</summary>
    Public Property TantoCode() As String
        Get
            Return _TantoCode
        End Get
        Set(ByVal Value As String)
            ' The code and the name in TantoName are separate fields. Assigning a new code leaves
            ' the old name in place until TantoName is set too.
            _TantoCode = Value
        End Set
    End Property
    ''' <summary>担当者名</summary>
    Public Property TantoName() As String
        Get
            Return _TantoName
        End Get
        Set(ByVal Value As String)
            ' The name is stored as given; no lookup from TantoCode fills it.
            _TantoName = Value
        End Set
    End Property
    ''' <summary>見積種類</summary>
    Public Property MitsumoriSyurui() As String
        Get
            ' The estimate type is a free string. The getter applies no mapping from code to
            ' label.
            Return _MitsumoriSyurui
        End Get
        Set(ByVal Value As String)
            _MitsumoriSyurui = Value
        End Set
    End Property
    ''' <summary>Rev日付</summary>
    Public Property RevDate() As Date
        Get
            ' Returns Date.MinValue when unset. No relation to MitsumoriDate is enforced, so a
            ' revision date earlier than the estimate date is stored as given.
            Return _RevDate
        End Get
        Set(ByVal Value As Date)
            _RevDate = Value
        End Set
    End Property
    ''' <summary>得意先コード</summary>
    Public Property TokuisakiCode() As String
        Get
            Return _TokuisakiCode
        End Get
        Set(ByVal Value As String)
            ' Independent of TokuisakiName, TokuisakiMei2 and TokuisakiCode2; changing the code
            ' here updates none of them.
            _TokuisakiCode = Value
        End Set
    End Property
    ''' <summary>得意先名</summary>
    Public Property TokuisakiName() As String
        Get
            Return _TokuisakiName
        End Get
        Set(ByVal Value As String)
            _TokuisakiName = Value
        End Set
    End Property
    ''' <summary>得意先名2</summary>
    Public Property TokuisakiMei2() As String
        Get
            ' The second customer name is not combined with TokuisakiName. A caller printing both
            ' must join them itself.
            Return _TokuisakiMei2
        End Get
        Set(ByVal Value As String)
            _TokuisakiMei2 = Value
        End Set
    End Property
    ''' <summary>得意先担当</summary>
    Public Property TokuisakiTanto() As String
        Get
            Return _TokuisakiTanto
        End Get
        Set(ByVal Value As String)
            ' The customer contact is a free string with no link to TantoCode, which holds this
            ' side's own staff.
            _TokuisakiTanto = Value
        End Set
    End Property
    ''' <summary>工事名</summary>
    Public Property KojiName() As String
        Get
            Return _KojiName
        End Get
        Set(ByVal Value As String)
            ' Stored separately from KojiName2 with no joining, so the full name only exists when
            ' a caller concatenates the two.
            _KojiName = Value
        End Set
    End Property
    ''' <summary>工事名2</summary>
    Public Property KojiName2() As String
        Get
            Return _KojiName2
        End Get
        Set(ByVal Value As String)
            _KojiName2 = Value
        End Set
    End Property
    ''' <summary>施工場所</summary>
    Public Property SekouBasyo() As String
        Get
            ' The site location is plain text with no length limit applied here.
            Return _SekouBasyo
        End Get
        Set(ByVal Value As String)
            _SekouBasyo = Value
        End Set
    End Property
    ''' <summary>工期</summary>
    Public Property Kouki() As String
        Get
            ' Kouki is free text with no link to KoukiStart or KoukiEnd, so changing either date
            ' leaves this text as it was.
            Return _Kouki
        End Get
        Set(ByVal Value As String)
            _Kouki = Value
        End Set
    End Property
    ''' <summary>工期開始日</summary>
    Public Property KoukiStart() As Date
        Get
            Return _KoukiStart
        End Get
        Set(ByVal Value As Date)
            ' The start date is stored without comparison to KoukiEnd.
            _KoukiStart = Value
        End Set
    End Property
    ''' <summary>工期終了日</summary>
    Public Property KoukiEnd() As Date
        Get
            Return _KoukiEnd
        End Get
        Set(ByVal Value As Date)
            ' Nothing checks that the end falls on or after KoukiStart, so an earlier end is kept
            ' as assigned. Both dates default to Date.MinValue, and each must be tested for that
            ' value on its own.
            _KoukiEnd = Value
        End Set
    End Property
    ''' <summary>支払条件</summary>
    Public Property ShiharaiJyoken() As String
        Get
            Return _ShiharaiJyoken
        End Get
        Set(ByVal Value As String)
            ' Payment terms are held as text, so no day counts or amounts are parsed from them.
            _ShiharaiJyoken = Value
        End Set
    End Property
    ''' <summary>有効期限</summary>
    Public Property YukoKigen() As String
        Get
            ' The validity period is a String, not a Date, so no parsing or date arithmetic
            ' happens and any text is returned as stored.
            Return _YukoKigen
        End Get
        Set(ByVal Value As String)
            _YukoKigen = Value
        End Set
    End Property
    ''' <summary>備考1</summary>
    Public Property Biko1() As String
        Get
            ' Biko1 through Biko5 are five unrelated fields, not a collection, so code that loops
            ' over remarks has to name each property.
            Return _Biko1
        End Get
        Set(ByVal Value As String)
            _Biko1 = Value
        End Set
    End Property
    ''' <summary>備考2</summary>
    Public Property Biko2() As String
        Get
            Return _Biko2
        End Get
        Set(ByVal Value As String)
            _Biko2 = Value
        End Set
    End Property
    ''' <summary>備考3</summary>
    Public Property Biko3() As String
        Get
            Return _Biko3
        End Get
        Set(ByVal Value As String)
            _Biko3 = Value
        End Set
    End Property
    ''' <summary>備考4</summary>
    Public Property Biko4() As String
        Get
            Return _Biko4
        End Get
        Set(ByVal Value As String)
            _Biko4 = Value
        End Set
    End Property
    ''' <summary>備考5</summary>
    Public Property Biko5() As String
        Get
            Return _Biko5
        End Get
        Set(ByVal Value As String)
            _Biko5 = Value
        End Set
    End Property
    ''' <summary>備考用ワーク</summary>
    Public Property BikoWork() As String
        Get
            Return _BikoWork
        End Get
        Set(ByVal Value As String)
            ' BikoWork has no tie to Biko1 through Biko5. Writing it changes none of them, and
            ' they do not feed it.
            _BikoWork = Value
        End Set
    End Property
    ''' <summary>見積金額</summary>
    Public Property MitsumoriKin() As Decimal
        Get
            Return _MitsumoriKin
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is stored as passed, scale included, so 1000.50 and 1000.5 each keep
            ' their own digits; no rounding to currency units is done.
            _MitsumoriKin = Value
        End Set
    End Property
    ''' <summary>見積金額(税込み)</summary>
    Public Property MitsumoriKinZeikomi() As Decimal
        Get
            Return _MitsumoriKinZeikomi
        End Get
        Set(ByVal Value As Decimal)
            ' This is not computed from MitsumoriKin and ZeiRitsu. For example, with MitsumoriKin
            ' 1000 and SyohiZei 100, it stays 0 until the caller assigns 1100 itself.
            _MitsumoriKinZeikomi = Value
        End Set
    End Property
    ''' <summary>原価金額</summary>
    Public Property GenkaKin() As Decimal
        Get
            Return _GenkaKin
        End Get
        Set(ByVal Value As Decimal)
            ' Cost is stored independently; assigning it does not refresh ArariKin or ArariRitsu.
            _GenkaKin = Value
        End Set
    End Property
    ''' <summary>粗利金額</summary>
    Public Property ArariKin() As Decimal
        Get
            Return _ArariKin
        End Get
        Set(ByVal Value As Decimal)
            ' The gross margin is not derived here. With MitsumoriKin 1000 and GenkaKin 700,
            ' ArariKin remains 0 until the caller assigns 300, so any new cost or price must be
            ' followed by a fresh assignment.
            _ArariKin = Value
        End Set
    End Property
    ''' <summary>粗利率</summary>
    Public Property ArariRitsu() As Decimal
        Get
            Return _ArariRitsu
        End Get
        Set(ByVal Value As Decimal)
            ' The rate is stored as given, with no division performed and no scale fixed by this
            ' class, so readers receive whatever unit the caller used.
            _ArariRitsu = Value
        End Set
    End Property
    ''' <summary>消費税率</summary>
    Public Property ZeiRitsu() As Decimal
        Get
            Return _ZeiRitsu
        End Get
        Set(ByVal Value As Decimal)
            ' Changing the tax rate does not recalculate SyohiZei or MitsumoriKinZeikomi; the
            ' caller must keep all three consistent.
            _ZeiRitsu = Value
        End Set
    End Property
    ''' <summary>消費税額</summary>
    Public Property SyohiZei() As Decimal
        Get
            Return _SyohiZei
        End Get
        Set(ByVal Value As Decimal)
            ' The tax amount is taken as assigned, with no rounding applied.
            _SyohiZei = Value
        End Set
    End Property
    ''' <summary>使用端末</summary>
    Public Property ShiyoTanmatsu() As String
        Get
            Return _ShiyoTanmatsu
        End Get
        Set(ByVal Value As String)
            ' The terminal value is a free string and is not related to SoshinTanmatsuNo.
            _ShiyoTanmatsu = Value
        End Set
    End Property
    ''' <summary>部門コード</summary>
    Public Property BumonCode() As String
        Get
            Return _BumonCode
        End Get
        Set(ByVal Value As String)
            ' Department code and BumonName are separate; setting the code does not look up or
            ' clear the name.
            _BumonCode = Value
        End Set
    End Property
    ''' <summary>部門名</summary>
    Public Property BumonName() As String
        Get
            Return _BumonName
        End Get
        Set(ByVal Value As String)
            ' The department name stays as last assigned even if BumonCode later changes.
            _BumonName = Value
        End Set
    End Property
    ''' <summary>工事区分１</summary>
    Public Property KojiKubun1() As String
        Get
            Return _KojiKubun1
        End Get
        Set(ByVal Value As String)
            ' KojiKubun1 with KojiKubun1Name, and KojiKubun2 with KojiKubun2Name, are independent
            ' pairs; no setter performs a lookup between code and name.
            _KojiKubun1 = Value
        End Set
    End Property
    ''' <summary>工事区分１名</summary>
    Public Property KojiKubun1Name() As String
        Get
            Return _KojiKubun1Name
        End Get
        Set(ByVal Value As String)
            _KojiKubun1Name = Value
        End Set
    End Property
    ''' <summary>工事区分２</summary>
    Public Property KojiKubun2() As String
        Get
            Return _KojiKubun2
        End Get
        Set(ByVal Value As String)
            ' The second category is not checked against KojiKubun1, so equal values in both are
            ' kept.
            _KojiKubun2 = Value
        End Set
    End Property
    ''' <summary>工事区分２名</summary>
    Public Property KojiKubun2Name() As String
        Get
            Return _KojiKubun2Name
        End Get
        Set(ByVal Value As String)
            _KojiKubun2Name = Value
        End Set
    End Property
    ''' <summary>契約金額</summary>
    Public Property KeiyakuKin() As Decimal
        Get
            Return _KeiyakuKin
        End Get
        Set(ByVal Value As Decimal)
            ' The contract amount is independent of MitsumoriKin; nothing copies or compares them.
            _KeiyakuKin = Value
        End Set
    End Property
    ''' <summary>契約日付</summary>
    Public Property KeiyakuDate() As Date
        Get
            Return _KeiyakuDate
        End Get
        Set(ByVal Value As Date)
            ' Defaults to Date.MinValue and changes only through this setter, so that value marks
            ' a contract date never assigned.
            _KeiyakuDate = Value
        End Set
    End Property
    ''' <summary>構造</summary>
    Public Property Kouzou() As String
        Get
            Return _Kouzou
        End Get
        Set(ByVal Value As String)
            ' Structure and Youto are free strings with no list of allowed values.
            _Kouzou = Value
        End Set
    End Property
    ''' <summary>用途</summary>
    Public Property Youto() As String
        Get
            Return _Youto
        End Get
        Set(ByVal Value As String)
            _Youto = Value
        End Set
    End Property
    ''' <summary>地上階数</summary>
    Public Property ChijyouKaisu() As Integer
        Get
            Return _ChijyouKaisu
        End Get
        Set(ByVal Value As Integer)
            ' Integer counts accept any value, negatives included, because no range check is made
            ' here or in the other count properties.
            _ChijyouKaisu = Value
        End Set
    End Property
    ''' <summary>地下階数</summary>
    Public Property ChikaKaisu() As Integer
        Get
            Return _ChikaKaisu
        End Get
        Set(ByVal Value As Integer)
            ' Stored separately from ChijyouKaisu and Kosu; no total floor count is derived from
            ' them.
            _ChikaKaisu = Value
        End Set
    End Property
    ''' <summary>高さ</summary>
    Public Property Takasa() As Decimal
        Get
            Return _Takasa
        End Get
        Set(ByVal Value As Decimal)
            ' Height is a Decimal stored without unit conversion or rounding.
            _Takasa = Value
        End Set
    End Property
    ''' <summary>棟数</summary>
    Public Property Muneya() As Integer
        Get
            Return _Muneya
        End Get
        Set(ByVal Value As Integer)
            _Muneya = Value
        End Set
    End Property
    ''' <summary>戸数</summary>
    Public Property Munesu() As Integer
        Get
            Return _Munesu
        End Get
        Set(ByVal Value As Integer)
            ' Munesu and Muneya are separate integers; neither is derived from the other.
            _Munesu = Value
        End Set
    End Property
    ''' <summary>階数</summary>
    Public Property Kosu() As Integer
        Get
            Return _Kosu
        End Get
        Set(ByVal Value As Integer)
            _Kosu = Value
        End Set
    End Property
    ''' <summary>敷地面積</summary>
    Public Property Shikichi() As Decimal
        Get
            Return _Shikichi
        End Get
        Set(ByVal Value As Decimal)
            ' Area values such as this one, Kensetsu, Nobetoko and Kenpei are stored
            ' independently, and none is recomputed from another.
            _Shikichi = Value
        End Set
    End Property
    ''' <summary>延建築面積</summary>
    Public Property Kensetsu() As Decimal
        Get
            Return _Kensetsu
        End Get
        Set(ByVal Value As Decimal)
            _Kensetsu = Value
        End Set
    End Property
    ''' <summary>延床面積</summary>
    Public Property Nobetoko() As Decimal
        Get
            Return _Nobetoko
        End Get
        Set(ByVal Value As Decimal)
            _Nobetoko = Value
        End Set
    End Property
    ''' <summary>建坪</summary>
    Public Property Kenpei() As Decimal
        Get
            Return _Kenpei
        End Get
        Set(ByVal Value As Decimal)
            _Kenpei = Value
        End Set
    End Property
    ''' <summary>坪単価</summary>
    Public Property TsuboGenka() As Decimal
        Get
            ' The per-tsubo value is not derived by dividing an amount by Kenpei or any other
            ' area, so it stays as assigned when areas change.
            Return _TsuboGenka
        End Get
        Set(ByVal Value As Decimal)
            _TsuboGenka = Value
        End Set
    End Property
    ''' <summary>坪提出</summary>
    Public Property TsuboTeisyutu() As Decimal
        Get
            Return _TsuboTeisyutu
        End Get
        Set(ByVal Value As Decimal)
            ' TsuboTeisyutu is likewise not computed from MitsumoriKin or any area.
            _TsuboTeisyutu = Value
        End Set
    End Property
    ''' <summary>入札日付</summary>
    Public Property NyusatsuDate() As Date
        Get
            Return _NyusatsuDate
        End Get
        Set(ByVal Value As Date)
            ' Bid and award fields are independent. Setting NyusatsuDate does not affect
            ' RakusatsuDate, and both default to Date.MinValue.
            _NyusatsuDate = Value
        End Set
    End Property
    ''' <summary>入札金額</summary>
    Public Property NyusatsuKin() As Decimal
        Get
            Return _NyusatsuKin
        End Get
        Set(ByVal Value As Decimal)
            _NyusatsuKin = Value
        End Set
    End Property
    ''' <summary>落札日付</summary>
    Public Property RakusatsuDate() As Date
        Get
            Return _RakusatsuDate
        End Get
        Set(ByVal Value As Date)
            _RakusatsuDate = Value
        End Set
    End Property
    ''' <summary>落札金額</summary>
    Public Property RakusatsuKin() As Decimal
        Get
            Return _RakusatsuKin
        End Get
        Set(ByVal Value As Decimal)
            ' The award amount is not compared with NyusatsuKin or KeiyakuKin.
            _RakusatsuKin = Value
        End Set
    End Property
    ''' <summary>落札会社</summary>
    Public Property RakusatsuKaisya() As String
        Get
            Return _RakusatsuKaisya
        End Get
        Set(ByVal Value As String)
            ' The winning company is stored as text; no code lookup is involved.
            _RakusatsuKaisya = Value
        End Set
    End Property
    ''' <summary>特記01</summary>
    Public Property Toki01() As String
        Get
            ' Toki01 to Toki10 and Toki201 to Toki210 are twenty separate string fields with no
            ' index access, so a loop over them has to reference each property by name.
            Return _Toki01
        End Get
        Set(ByVal Value As String)
            _Toki01 = Value
        End Set
    End Property
    ''' <summary>特記02</summary>
    Public Property Toki02() As String
        Get
            Return _Toki02
        End Get
        Set(ByVal Value As String)
            _Toki02 = Value
        End Set
    End Property
    ''' <summary>特記03</summary>
    Public Property Toki03() As String
        Get
            Return _Toki03
        End Get
        Set(ByVal Value As String)
            _Toki03 = Value
        End Set
    End Property
    ''' <summary>特記04</summary>
    Public Property Toki04() As String
        Get
            Return _Toki04
        End Get
        Set(ByVal Value As String)
            _Toki04 = Value
        End Set
    End Property
    ''' <summary>特記05</summary>
    Public Property Toki05() As String
        Get
            Return _Toki05
        End Get
        Set(ByVal Value As String)
            _Toki05 = Value
        End Set
    End Property
    ''' <summary>特記06</summary>
    Public Property Toki06() As String
        Get
            Return _Toki06
        End Get
        Set(ByVal Value As String)
            _Toki06 = Value
        End Set
    End Property
    ''' <summary>特記07</summary>
    Public Property Toki07() As String
        Get
            Return _Toki07
        End Get
        Set(ByVal Value As String)
            _Toki07 = Value
        End Set
    End Property
    ''' <summary>特記08</summary>
    Public Property Toki08() As String
        Get
            Return _Toki08
        End Get
        Set(ByVal Value As String)
            _Toki08 = Value
        End Set
    End Property
    ''' <summary>特記09</summary>
    Public Property Toki09() As String
        Get
            Return _Toki09
        End Get
        Set(ByVal Value As String)
            _Toki09 = Value
        End Set
    End Property
    ''' <summary>特記10</summary>
    Public Property Toki10() As String
        Get
            Return _Toki10
        End Get
        Set(ByVal Value As String)
            _Toki10 = Value
        End Set
    End Property
    ''' <summary>特記201</summary>
    Public Property Toki201() As String
        Get
            Return _Toki201
        End Get
        Set(ByVal Value As String)
            ' The second series starts at Toki201, not Toki11, so code that builds property names
            ' from a counter must switch prefixes after the tenth entry.
            _Toki201 = Value
        End Set
    End Property
    ''' <summary>特記202</summary>
    Public Property Toki202() As String
        Get
            Return _Toki202
        End Get
        Set(ByVal Value As String)
            _Toki202 = Value
        End Set
    End Property
    ''' <summary>特記203</summary>
    Public Property Toki203() As String
        Get
            Return _Toki203
        End Get
        Set(ByVal Value As String)
            _Toki203 = Value
        End Set
    End Property
    ''' <summary>特記204</summary>
    Public Property Toki204() As String
        Get
            Return _Toki204
        End Get
        Set(ByVal Value As String)
            _Toki204 = Value
        End Set
    End Property
    ''' <summary>特記205</summary>
    Public Property Toki205() As String
        Get
            Return _Toki205
        End Get
        Set(ByVal Value As String)
            _Toki205 = Value
        End Set
    End Property
    ''' <summary>特記206</summary>
    Public Property Toki206() As String
        Get
            Return _Toki206
        End Get
        Set(ByVal Value As String)
            _Toki206 = Value
        End Set
    End Property
    ''' <summary>特記207</summary>
    Public Property Toki207() As String
        Get
            Return _Toki207
        End Get
        Set(ByVal Value As String)
            _Toki207 = Value
        End Set
    End Property
    ''' <summary>特記208</summary>
    Public Property Toki208() As String
        Get
            Return _Toki208
        End Get
        Set(ByVal Value As String)
            _Toki208 = Value
        End Set
    End Property
    ''' <summary>特記209</summary>
    Public Property Toki209() As String
        Get
            Return _Toki209
        End Get
        Set(ByVal Value As String)
            _Toki209 = Value
        End Set
    End Property
    ''' <summary>特記210</summary>
    Public Property Toki210() As String
        Get
            Return _Toki210
        End Get
        Set(ByVal Value As String)
            _Toki210 = Value
        End Set
    End Property
    ''' <summary>見出し1</summary>
    Public Property Memo1() As String
        Get
            ' Memo1 to Memo10 are not zero-padded, unlike Toki01 and MitsumoriShiyo01, so
            ' name-building code needs a different format for this series.
            Return _Memo1
        End Get
        Set(ByVal Value As String)
            _Memo1 = Value
        End Set
    End Property
    ''' <summary>見出し2</summary>
    Public Property Memo2() As String
        Get
            Return _Memo2
        End Get
        Set(ByVal Value As String)
            _Memo2 = Value
        End Set
    End Property
    ''' <summary>見出し3</summary>
    Public Property Memo3() As String
        Get
            Return _Memo3
        End Get
        Set(ByVal Value As String)
            _Memo3 = Value
        End Set
    End Property
    ''' <summary>見出し4</summary>
    Public Property Memo4() As String
        Get
            Return _Memo4
        End Get
        Set(ByVal Value As String)
            _Memo4 = Value
        End Set
    End Property
    ''' <summary>見出し5</summary>
    Public Property Memo5() As String
        Get
            Return _Memo5
        End Get
        Set(ByVal Value As String)
            _Memo5 = Value
        End Set
    End Property
    ''' <summary>見出し6</summary>
    Public Property Memo6() As String
        Get
            Return _Memo6
        End Get
        Set(ByVal Value As String)
            _Memo6 = Value
        End Set
    End Property
    ''' <summary>見出し7</summary>
    Public Property Memo7() As String
        Get
            Return _Memo7
        End Get
        Set(ByVal Value As String)
            _Memo7 = Value
        End Set
    End Property
    ''' <summary>見出し8</summary>
    Public Property Memo8() As String
        Get
            Return _Memo8
        End Get
        Set(ByVal Value As String)
            _Memo8 = Value
        End Set
    End Property
    ''' <summary>見出し9</summary>
    Public Property Memo9() As String
        Get
            Return _Memo9
        End Get
        Set(ByVal Value As String)
            _Memo9 = Value
        End Set
    End Property
    ''' <summary>見出し10</summary>
    Public Property Memo10() As String
        Get
            Return _Memo10
        End Get
        Set(ByVal Value As String)
            ' The Memo series ends here at ten entries; there is no eleventh field.
            _Memo10 = Value
        End Set
    End Property
    ''' <summary>適用1</summary>
    Public Property MitsumoriShiyo01() As String
        Get
            Return _MitsumoriShiyo01
        End Get
        Set(ByVal Value As String)
            ' MitsumoriShiyo01 to MitsumoriShiyo10 use two-digit numbering, matching the Toki
            ' series but not Memo.
            _MitsumoriShiyo01 = Value
        End Set
    End Property
    ''' <summary>適用2</summary>
    Public Property MitsumoriShiyo02() As String
        Get
            Return _MitsumoriShiyo02
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo02 = Value
        End Set
    End Property
    ''' <summary>適用3</summary>
    Public Property MitsumoriShiyo03() As String
        Get
            Return _MitsumoriShiyo03
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo03 = Value
        End Set
    End Property
    ''' <summary>適用4</summary>
    Public Property MitsumoriShiyo04() As String
        Get
            Return _MitsumoriShiyo04
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo04 = Value
        End Set
    End Property
    ''' <summary>適用5</summary>
    Public Property MitsumoriShiyo05() As String
        Get
            Return _MitsumoriShiyo05
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo05 = Value
        End Set
    End Property
    ''' <summary>適用6</summary>
    Public Property MitsumoriShiyo06() As String
        Get
            Return _MitsumoriShiyo06
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo06 = Value
        End Set
    End Property
    ''' <summary>適用7</summary>
    Public Property MitsumoriShiyo07() As String
        Get
            Return _MitsumoriShiyo07
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo07 = Value
        End Set
    End Property
    ''' <summary>適用8</summary>
    Public Property MitsumoriShiyo08() As String
        Get
            Return _MitsumoriShiyo08
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo08 = Value
        End Set
    End Property
    ''' <summary>適用9</summary>
    Public Property MitsumoriShiyo09() As String
        Get
            Return _MitsumoriShiyo09
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo09 = Value
        End Set
    End Property
    ''' <summary>適用10</summary>
    Public Property MitsumoriShiyo10() As String
        Get
            Return _MitsumoriShiyo10
        End Get
        Set(ByVal Value As String)
            _MitsumoriShiyo10 = Value
        End Set
    End Property
    ''' <summary>Check0</summary>
    Public Property Check0() As Boolean
        Get
            ' The four Check properties are plain Booleans defaulting to False, and nothing in the
            ' class ties them to any other field.
            Return _Check0
        End Get
        Set(ByVal Value As Boolean)
            _Check0 = Value
        End Set
    End Property
    ''' <summary>Check1</summary>
    Public Property Check1() As Boolean
        Get
            Return _Check1
        End Get
        Set(ByVal Value As Boolean)
            _Check1 = Value
        End Set
    End Property
    ''' <summary>Check2</summary>
    Public Property Check2() As Boolean
        Get
            Return _Check2
        End Get
        Set(ByVal Value As Boolean)
            _Check2 = Value
        End Set
    End Property
    ''' <summary>Check3</summary>
    Public Property Check3() As Boolean
        Get
            Return _Check3
        End Get
        Set(ByVal Value As Boolean)
            _Check3 = Value
        End Set
    End Property
    ''' <summary>工事台帳データ有り</summary>
    Public Property KojiDataUmu() As Integer
        Get
            Return _KojiDataUmu
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is stored. Although the field's note describes 0 and 1, a value such as
            ' 2 is kept as given, so a reader testing for 1 and one testing for non-zero will
            ' disagree about it.
            _KojiDataUmu = Value
        End Set
    End Property

    ''' <summary>工事No</summary>
    Public Property KojiNo() As String
        Get
            Return _KojiNo
        End Get
        Set(ByVal Value As String)
            ' KojiNo is not linked to KojiDataUmu, so a number can be assigned while KojiDataUmu
            ' is still 0.
            _KojiNo = Value
        End Set
    End Property
    ''' <summary>工事登録日付</summary>
    Public Property KojiDaicyoDate() As Date
        Get
            Return _KojiDaicyoDate
        End Get
        Set(ByVal Value As Date)
            ' Defaults to Date.MinValue and is stored without reference to KojiNo.
            _KojiDaicyoDate = Value
        End Set
    End Property
    ''' <summary>状況コード</summary>
    Public Property JyokyoCode() As String
        Get
            Return _JyokyoCode
        End Get
        Set(ByVal Value As String)
            ' The status code and the Jyokyo text are separate, so changing the code leaves the
            ' text untouched.
            _JyokyoCode = Value
        End Set
    End Property
    ''' <summary>状況</summary>
    Public Property Jyokyo() As String
        Get
            ' Backed by _jyokyo. Visual Basic identifiers ignore case, so this is the only field
            ' of that name the class can declare.
            Return _jyokyo
        End Get
        Set(ByVal Value As String)
            _jyokyo = Value
        End Set
    End Property
    ''' <summary>大表見積対象フラグ</summary>
    Public Property DaihyoMitsumori() As Boolean
        Get
            Return _DaihyoMitsumori
        End Get
        Set(ByVal Value As Boolean)
            ' A Boolean flag defaulting to False; no other property sets it.
            _DaihyoMitsumori = Value
        End Set
    End Property

    ''' <summary>見積承認担当者コード</summary>
    Public Property MitsumoriSyoninTantoCD() As String
        Get
            Return _MitsumoriSyoninTantoCD
        End Get
        Set(ByVal Value As String)
            ' The approver code is stored without checking it against TantoCode.
            _MitsumoriSyoninTantoCD = Value
        End Set
    End Property
    ''' <summary>見積承認日付</summary>
    Public Property MitsumoriSyoninHizuke() As Date
        Get
            Return _MitsumoriSyoninHizuke
        End Get
        Set(ByVal Value As Date)
            ' The estimate approval date defaults to Date.MinValue and is not checked against
            ' MitsumoriDate.
            _MitsumoriSyoninHizuke = Value
        End Set
    End Property
    ''' <summary>見積承認設定コード</summary>
    Public Property MitsumorisyoninSetteiCD() As String
        Get
            ' The property is spelled MitsumorisyoninSetteiCD with a lower-case s. Visual Basic
            ' callers can write either case, but case-sensitive name matching, such as
            ' Type.GetProperty without IgnoreCase, finds only this spelling.
            Return _MitsumoriSyoninSetteiCD
        End Get
        Set(ByVal Value As String)
            _MitsumoriSyoninSetteiCD = Value
        End Set
    End Property
    ''' <summary>見積承認状態コード</summary>
    Public Property MitsumoriSyoninJotaiCD() As String
        Get
            Return _MitsumoriSyoninJotaiCD
        End Get
        Set(ByVal Value As String)
            ' State and setting codes are stored as strings with no check against known values.
            _MitsumoriSyoninJotaiCD = Value
        End Set
    End Property
    ''' <summary>受注承認担当者コード</summary>
    Public Property JyucyuSyoninTantoCD() As String
        Get
            Return _JyucyuSyoninTantoCD
        End Get
        Set(ByVal Value As String)
            ' The order-approval fields mirror the estimate-approval ones but are fully separate,
            ' so setting one group never changes the other.
            _JyucyuSyoninTantoCD = Value
        End Set
    End Property
    ''' <summary>受注承認日付</summary>
    Public Property JyucyuSyoninHizuke() As Date
        Get
            Return _JyucyuSyoninHizuke
        End Get
        Set(ByVal Value As Date)
            _JyucyuSyoninHizuke = Value
        End Set
    End Property
    ''' <summary>受注承認設定コード</summary>
    Public Property JyucyuSyoninSetteiCD() As String
        Get
            Return _JyucyuSyoninSetteiCD
        End Get
        Set(ByVal Value As String)
            _JyucyuSyoninSetteiCD = Value
        End Set
    End Property
    ''' <summary>受注承認状態コード</summary>
    Public Property JyucyuSyoninJotaiCD() As String
        Get
            Return _JyucyuSyoninJotaiCD
        End Get
        Set(ByVal Value As String)
            ' The order-approval state is not advanced when JyucyuSyoninHizuke is set; the caller
            ' must assign both.
            _JyucyuSyoninJotaiCD = Value
        End Set
    End Property
    ''' <summary>送信端末No</summary>
    Public Property SoshinTanmatsuNo() As String
        Get
            Return _SoshinTanmatsuNo
        End Get
        Set(ByVal Value As String)
            _SoshinTanmatsuNo = Value
        End Set
    End Property
    ''' <summary>送信日</summary>
    Public Property SoshinBi() As Date
        Get
            Return _SoshinBi
        End Get
        Set(ByVal Value As Date)
            ' SoshinBi and SoshinJikan are both full Date values, and neither setter strips the
            ' time or date part.
            _SoshinBi = Value
        End Set
    End Property
    ''' <summary>送信時刻</summary>
    Public Property SoshinJikan() As Date
        Get
            Return _SoshinJikan
        End Get
        Set(ByVal Value As Date)
            ' SoshinJikan keeps whatever date portion the caller passes, so comparing only times
            ' requires reading the TimeOfDay of the result.
            _SoshinJikan = Value
        End Set
    End Property
    ''' <summary>建物No</summary>
    Public Property TatemonoNo() As String
        Get
            Return _TatemonoNo
        End Get
        Set(ByVal Value As String)
            ' TatemonoNo and TatemonoMei are independent, so one can change without the other.
            _TatemonoNo = Value
        End Set
    End Property
    ''' <summary>建物名</summary>
    Public Property TatemonoMei() As String
        Get
            Return _TatemonoMei
        End Get
        Set(ByVal Value As String)
            _TatemonoMei = Value
        End Set
    End Property
    ''' <summary>案件No</summary>
    Public Property AnkenNo() As String
        Get
            Return _AnkenNo
        End Get
        Set(ByVal Value As String)
            ' AnkenNo is a free string; no check links it to MitsumoriNo or KojiNo.
            _AnkenNo = Value
        End Set
    End Property

    ''' <summary>ネット金額</summary>
    Public Property NetKingaku() As Decimal
        Get
            Return _NetKingaku
        End Get
        Set(ByVal Value As Decimal)
            ' Net figures are not derived from MitsumoriKin, GenkaKin or each other. With
            ' NetKingaku 900 and GenkaKin 700, NetArariKingaku stays 0 until 200 is assigned.
            _NetKingaku = Value
        End Set
    End Property
    ''' <summary>ネット粗利金額</summary>
    Public Property NetArariKingaku() As Decimal
        Get
            Return _NetArariKingaku
        End Get
        Set(ByVal Value As Decimal)
            _NetArariKingaku = Value
        End Set
    End Property
    ''' <summary>ネット粗利率</summary>
    Public Property NetArariRitsu() As Decimal
        Get
            Return _NetArariRitsu
        End Get
        Set(ByVal Value As Decimal)
            ' The net rate is stored as assigned; no division by NetKingaku takes place, so a
            ' NetKingaku of 0 causes no error here.
            _NetArariRitsu = Value
        End Set
    End Property
    ''' <summary>登録日</summary>
    Public Property TorokuBi() As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal Value As Date)
            ' Audit dates start at Date.MinValue explicitly, the same value the
            ' Nothing-initialised dates above hold, so one comparison detects an unset value in
            ' every Date property.
            _TorokuBi = Value
        End Set
    End Property
    ''' <summary>更新日</summary>
    Public Property KoshinBi() As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal Value As Date)
            _KoshinBi = Value
        End Set
    End Property
    ''' <summary>登録者</summary>
    Public Property TorokuUser() As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal Value As String)
            ' No user or timestamp is filled in automatically. The caller must set TorokuUser
            ' together with TorokuBi, and KoshinUser together with KoshinBi.
            _TorokuUser = Value
        End Set
    End Property
    ''' <summary>更新者</summary>
    Public Property KoshinUser() As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal Value As String)
            _KoshinUser = Value
        End Set
    End Property
    ''' <summary>削除フラグ</summary>
    Public Property DelFlg() As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted and the default is 0. No member filters or hides an instance
            ' by this value.
            _DelFlg = Value
        End Set
    End Property
    ''' <summary>物件登録日</summary>
    Public Property BukkenTorokuBi() As Date
        Get
            Return _BukkenTorokuBi
        End Get
        Set(ByVal Value As Date)
            ' The Bukken audit fields are separate from TorokuBi, KoshinBi, TorokuUser and
            ' KoshinUser, so updating one set leaves the other unchanged.
            _BukkenTorokuBi = Value
        End Set
    End Property
    ''' <summary>物件更新日</summary>
    Public Property BukkenKoshinBi() As Date
        Get
            Return _BukkenKoshinBi
        End Get
        Set(ByVal Value As Date)
            _BukkenKoshinBi = Value
        End Set
    End Property
    ''' <summary>物件登録者</summary>
    Public Property BukkenTorokuUser() As String
        Get
            Return _BukkenTorokuUser
        End Get
        Set(ByVal Value As String)
            ' Stored as given; it is not copied from TorokuUser.
            _BukkenTorokuUser = Value
        End Set
    End Property
    ''' <summary>物件更新者</summary>
    Public Property BukkenKoshinUser() As String
        Get
            Return _BukkenKoshinUser
        End Get
        Set(ByVal Value As String)
            _BukkenKoshinUser = Value
        End Set
    End Property
    ''' <summary>得意先コード２</summary>
    Public Property TokuisakiCode2() As String
        Get
            Return _TokuisakiCode2
        End Get
        Set(ByVal Value As String)
            ' TokuisakiCode2 is independent of TokuisakiCode, and neither falls back to the other
            ' when empty.
            _TokuisakiCode2 = Value
        End Set
    End Property
#End Region

End Class
End Namespace
