Namespace Entity

    ''' <summary>
    ''' One estimate line as a plain property bag. No setter validates, rounds or recomputes
    ''' anything, so every quantity, price and amount holds exactly what the caller last assigned.
    ''' </summary>
    Public Class entityMitsumoriMeisai


        ''' <summary>
        ''' Fields declared "= Nothing" start at 0 (Decimal, Int32) or Date.MinValue (Date), and
        ''' text fields start at String.Empty. Setters store whatever is passed, Nothing included,
        ''' so only a fresh instance is sure to have non-null strings.
        ''' </summary>
        Private _MitsumoriNo As String = String.Empty  '見積書№
        ''' <summary>
        ''' GyoNo is Decimal here but Int32 in entityMitsumoriShiyoData. Copying across with CInt
        ''' rounds to even: 3.5 becomes 4 and 2.5 becomes 2.
        ''' </summary>
        Private _GyoNo As Decimal = Nothing     '行№
        ''' <summary>
        ''' Int32 = Nothing gives 0. GyoNo is Decimal, so a fractional line number such as 1.5
        ''' cannot be held here unchanged; a value copied from GyoNo has to be converted first.
        ''' </summary>
        Private _KojiGyo As Int32 = Nothing   '工事行№
        ''' <summary>
        ''' MeisaiKubun and OyakoKubun are free text with no list of allowed codes enforced here, so
        ''' any string, String.Empty included, is accepted and kept as given.
        ''' </summary>
        Private _MeisaiKubun As String = String.Empty  '明細区分
        Private _OyakoKubun As String = String.Empty  '親子区分
        ''' <summary>
        ''' Each classification pairs a code with a name held in its own field; setting
        ''' CyubunruiCode does not look up or refresh CyubunruiName, so the two can disagree until
        ''' the caller sets both.
        ''' </summary>
        Private _CyubunruiCode As String = String.Empty   '中分類コード
        Private _CyubunruiName As String = String.Empty   '中分類名
        ''' <summary>
        ''' Same code-and-name pairing as the Cyubunrui fields and stored apart from them; nothing
        ''' here checks that a Daibunrui code and a Cyubunrui code belong together.
        ''' </summary>
        Private _DaibunruiCode As String = String.Empty   '大分類コード
        Private _DaibunruiName As String = String.Empty   '大分類名
        ''' <summary>
        ''' A String flag, so a test such as FukugoTankaKubun = "1" is a string comparison and a
        ''' stored "01" does not match it.
        ''' </summary>
        Private _FukugoTankaKubun As String = String.Empty    '複合単価区分
        ''' <summary>
        ''' Product code, product name, spec code and spec name are four independent strings; no
        ''' name is derived from its code.
        ''' </summary>
        Private _HinmeiCode As String = String.Empty  '品名コード
        Private _HinmokuName As String = String.Empty '品目名
        Private _KikakuCode As String = String.Empty  '規格コード
        Private _KikakuName As String = String.Empty  '規格名
        ''' <summary>
        ''' Display text only; no quantity or price in this class is scaled or converted by it.
        ''' </summary>
        Private _TaniName As String = String.Empty    '単位名
        ''' <summary>
        ''' A Decimal 0 is both the unset default and a real zero count. Nothing here records
        ''' whether a quantity was ever entered.
        ''' </summary>
        Private _HiroiSu As Decimal = Nothing   '拾い数
        ''' <summary>
        ''' Decimal 0 until set, so adding it into a quantity leaves that quantity unchanged, e.g. 0
        ''' + 12.5 = 12.5.
        ''' </summary>
        Private _GenkaSuHokyu As Decimal = Nothing   '原価数量補給  '<--20171120追加
        ''' <summary>
        ''' The rounding digit and the adjustment are held as text and are String.Empty when unset,
        ''' so whatever applies them has to parse them itself.
        ''' </summary>
        Private _GenkaSuHasuKeta As String = String.Empty    '原価数量端数処理桁     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Starts as String.Empty like GenkaSuHasuKeta; Decimal.Parse of String.Empty throws
        ''' FormatException, so a reader has to test for it before converting.
        ''' </summary>
        Private _GenkaSuCyosei As String = String.Empty    '原価数量調整     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Nothing in this class derives GenkaSu from HiroiSu, GenkaSuHokyu or the rounding fields.
        ''' A caller that changes any of them has to set GenkaSu as well, or it keeps its old value.
        ''' </summary>
        Private _GenkaSu As Decimal = Nothing   '原価数量(補給+拾い数×端数処理)100709
        ''' <summary>
        ''' Estimate-side counterpart of GenkaSuHokyu with its own storage, so setting one leaves
        ''' the other at its own value.
        ''' </summary>
        Private _MitsumoriHokyu As Decimal = Nothing   '見積数量補給  '<--20171120追加
        ''' <summary>
        ''' Estimate-quantity rounding digit and adjustment, held as text and not shared with the
        ''' Genka pair, so cost and estimate rounding settings can differ on one line.
        ''' </summary>
        Private _MitsumoriSuHasuKeta As String = String.Empty    '見積数量端数処理桁     ' 2011/08/30 120本運用 追加
        Private _MitsumoriSuCyosei As String = String.Empty    '見積数量調整     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Like GenkaSu, this is stored, not derived: changing MitsumoriHokyu, MitsumoriSuHasuKeta
        ''' or MitsumoriSuCyosei leaves it untouched.
        ''' </summary>
        Private _MitsumoriSu As Decimal = Nothing   '見積数量
        ''' <summary>
        ''' Standard unit price and list price are two separate Decimals; neither is derived from
        ''' the other or from GenkaTanka or MitsumoriTanka.
        ''' </summary>
        Private _KijyunTanka As Decimal = Nothing   '基準単価
        ''' <summary>
        ''' Reads 0 until assigned, so a cost worked as Teika × GenkaKake is 0 while either one is
        ''' unset.
        ''' </summary>
        Private _Teika As Decimal = Nothing    '定価
        ''' <summary>
        ''' An unset rate reads 0, so any product taken with it is 0 as well, e.g. 1000 × 0 = 0.
        ''' </summary>
        Private _GenkaKake As Decimal = Nothing   '原価掛率
        ''' <summary>
        ''' Held as text like the quantity rounding fields and String.Empty when unset.
        ''' </summary>
        Private _GenkaHasuKeta As String = String.Empty    '原価端数処理桁     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Paired with GenkaHasuKeta; both are String.Empty on a new instance, and neither is
        ''' applied to GenkaTanka anywhere in this class.
        ''' </summary>
        Private _GenkaHasuCyosei As String = String.Empty    '原価端数調整     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Stored as given: no rounding from GenkaHasuKeta or GenkaHasuCyosei and no product of
        ''' Teika or KijyunTanka with GenkaKake is applied when it is set.
        ''' </summary>
        Private _GenkaTanka As Decimal = Nothing   '原価単価
        ''' <summary>
        ''' Stored independently of GenkaTanka and GenkaSu. After either changes, the caller has to
        ''' reassign it.
        ''' </summary>
        Private _GenkaKingaku As Decimal = Nothing   '原価金額
        ''' <summary>
        ''' Estimate rate kept apart from GenkaKake; it reads 0 until assigned, so an estimate price
        ''' formed as a product with it comes out 0.
        ''' </summary>
        Private _MitsumoriKake As Decimal = Nothing   '見積掛率
        ''' <summary>
        ''' Estimate-price rounding digit and adjustment as text, separate from the cost-side pair
        ''' GenkaHasuKeta and GenkaHasuCyosei.
        ''' </summary>
        Private _MitsumoriHasuKeta As String = String.Empty    '見積端数処理桁     ' 2011/08/30 120本運用 追加
        Private _MitsumoriHasuCyosei As String = String.Empty    '見積端数調整     ' 2011/08/30 120本運用 追加
        ''' <summary>
        ''' Kept as assigned; changing MitsumoriKake or the estimate rounding fields does not update
        ''' it.
        ''' </summary>
        Private _MitsumoriTanka As Decimal = Nothing   '見積単価
        ''' <summary>
        ''' Stored independently of MitsumoriTanka and MitsumoriSu, the same as GenkaKingaku.
        ''' </summary>
        Private _MitsumoriKingaku As Decimal = Nothing   '見積金額
        ''' <summary>
        ''' Three parallel labour slots, each a code, its name and a Bugakari value. An unused slot
        ''' reads String.Empty and 0.
        ''' </summary>
        Private _RoumuKubun1 As String = String.Empty '作業区分1
        ''' <summary>
        ''' The labour class name is stored apart from RoumuKubun1, so changing the code leaves the
        ''' old name in place until it is set too.
        ''' </summary>
        Private _RoumuKubun1Name As String = String.Empty '作業区分1名
        ''' <summary>
        ''' Decimal 0 until set, so an unused slot adds nothing to a sum over Bugakari1 to
        ''' Bugakari3.
        ''' </summary>
        Private _Bugakari1 As Decimal = Nothing  '歩掛1
        ''' <summary>
        ''' Second slot, the same shape as the first and independent of it; slots are not compacted,
        ''' so slot 2 may be filled while slot 1 stays empty.
        ''' </summary>
        Private _RoumuKubun2 As String = String.Empty '作業区分2
        Private _RoumuKubun2Name As String = String.Empty '作業区分2名
        Private _Bugakari2 As Decimal = Nothing  '歩掛2
        ''' <summary>
        ''' Third and last labour slot; the class holds no more than three.
        ''' </summary>
        Private _RoumuKubun3 As String = String.Empty '作業区分3
        Private _RoumuKubun3Name As String = String.Empty '作業区分3名
        Private _Bugakari3 As Decimal = Nothing  '歩掛3
        ''' <summary>
        ''' Two free-text remark fields, with no length limit applied here.
        ''' </summary>
        Private _Biko1 As String = String.Empty  '備考1
        Private _Biko2 As String = String.Empty  '備考2
        ''' <summary>
        ''' GenkaKeisan and MitsumoriKeisan are strings; nothing in this class reads them to decide
        ''' how GenkaKingaku or MitsumoriKingaku are formed.
        ''' </summary>
        Private _GenkaKeisan As String = String.Empty   '原価計算
        Private _MitsumoriKeisan As String = String.Empty   '見積計算
        ''' <summary>
        ''' Text code stored as given; no grouping of lines is done from it in this class.
        ''' </summary>
        Private _InsatuMatomeKubun As String = String.Empty   '印刷まとめ区分
        ''' <summary>
        ''' Set on its own, with no link here to ShizaiMasterCode or ShizaiMasterMeisyo.
        ''' </summary>
        Private _ShizaiKubun As String = String.Empty    '仕入先区分
        ''' <summary>
        ''' The method code and the method text are separate strings and can disagree until both are
        ''' set.
        ''' </summary>
        Private _SekouHouhouKubun As String = String.Empty   '施行方法区分
        Private _SekouHouhou As String = String.Empty   '施行方法
        ''' <summary>
        ''' Free text for the place, String.Empty on a new instance.
        ''' </summary>
        Private _SekouBasyo As String = String.Empty    '施行場所
        ''' <summary>
        ''' Nine rates with no range check. Each reads 0 until assigned.
        ''' </summary>
        Private _SekouRitsu1 As Decimal = Nothing  '施行率1
        ''' <summary>
        ''' SekouRitsu2 through SekouRitsu9 follow SekouRitsu1: each is a separate Decimal, 0 until
        ''' set, and none is summed or checked against the others here.
        ''' </summary>
        Private _SekouRitsu2 As Decimal = Nothing  '施行率2
        Private _SekouRitsu3 As Decimal = Nothing  '施行率3
        Private _SekouRitsu4 As Decimal = Nothing  '施行率4
        Private _SekouRitsu5 As Decimal = Nothing  '施行率5
        Private _SekouRitsu6 As Decimal = Nothing  '施行率6
        Private _SekouRitsu7 As Decimal = Nothing  '施行率7
        Private _SekouRitsu8 As Decimal = Nothing  '施行率8
        Private _SekouRitsu9 As Decimal = Nothing  '施行率9
        ''' <summary>
        ''' No range check. Reads 0 until assigned.
        ''' </summary>
        Private _ZatsuzaiRitsu As Decimal = Nothing  '雑材料率
        ''' <summary>
        ''' Like ZatsuzaiRitsu, a Decimal with no range check; 0.05 and 5 are both accepted, and
        ''' nothing here fixes which scale is meant.
        ''' </summary>
        Private _SonotaRitsu As Decimal = Nothing '諸雑費率
        ''' <summary>
        ''' A code and its name stored apart; nothing here fills FukugoTankaKeisanName from
        ''' FukugoTankaKeisan.
        ''' </summary>
        Private _FukugoTankaKeisan As String = String.Empty '複合単価計算
        Private _FukugoTankaKeisanName As String = String.Empty '複合単価計算名
        ''' <summary>
        ''' These unit prices are kept apart from GenkaTanka and MitsumoriTanka. Setting one pair
        ''' does not change the other.
        ''' </summary>
        Private _FukugoGenkaTanka As Decimal = Nothing '複合単価原価単価
        ''' <summary>
        ''' Reads 0 until assigned, the same as FukugoGenkaTanka, and is set independently of it.
        ''' </summary>
        Private _FukugoMitsumoriTanka As Decimal = Nothing '複合単価見積単価
        ''' <summary>
        ''' The Syufuku code and name follow the same pattern as the Fukugo pair: each is set on its
        ''' own.
        ''' </summary>
        Private _SyufukuTankaKeisan As String = String.Empty '集計単価計算
        Private _SyufukuTankaKeisanName As String = String.Empty '集計単価計算名
        ''' <summary>
        ''' Independent of the Fukugo prices and of GenkaTanka and MitsumoriTanka.
        ''' </summary>
        Private _SyufukuGenkaTanka As Decimal = Nothing '集計単価原価単価
        ''' <summary>
        ''' Reads 0 until assigned, like SyufukuGenkaTanka.
        ''' </summary>
        Private _SyufukuMitsumoriTanka As Decimal = Nothing '集計単価見積単価
        ''' <summary>
        ''' Name and code are independent strings; the name is not looked up from the code here.
        ''' </summary>
        Private _ShizaiMasterMeisyo As String = String.Empty '仕入先マスタ名称
        Private _ShizaiMasterCode As String = String.Empty '仕入先マスタコード
        ''' <summary>
        ''' No uniqueness is checked: two instances may hold the same value, String.Empty included.
        ''' </summary>
        Private _UniqueCode As String = String.Empty  'ユニークコード
        ''' <summary>
        ''' Position and page are text, so "05" and "5" differ when compared as stored.
        ''' </summary>
        Private _KensetsuBukkaIchi As String = String.Empty  '建設物価欄位置
        ''' <summary>
        ''' The code for the same source as KensetsuBukkaIchi, set separately from it.
        ''' </summary>
        Private _KensetsuBukkaCode As String = String.Empty   '建設物価コード
        ''' <summary>
        ''' Reads 0 until assigned.
        ''' </summary>
        Private _KensetsuBukkaTanka As Decimal = Nothing   '建設物価単価
        ''' <summary>
        ''' A page held as text like KensetsuBukkaIchi, so ordering by it is string ordering and
        ''' "10" sorts before "9".
        ''' </summary>
        Private _KensetsuBukkaPage As String = String.Empty   '建設物価P番
        ''' <summary>
        ''' The SekisanShiryo group mirrors the KensetsuBukka group field for field, with a
        ''' position, code, unit price and page, and has no link to it.
        ''' </summary>
        Private _SekisanShiryoIchi As String = String.Empty   '積算資料欄位置
        Private _SekisanShiryoCode As String = String.Empty   '積算資料コード
        ''' <summary>
        ''' 0 until assigned, like KensetsuBukkaTanka; the two prices are stored apart and neither
        ''' overwrites the other.
        ''' </summary>
        Private _SekisanShiryoTanka As Decimal = Nothing   '積算資料単価
        Private _SekisanShiryoPage As String = String.Empty   '積算資料P番
        ''' <summary>
        ''' Three parallel supplier slots, each a maker, a customer code, a budget price and an
        ''' order code, set independently of one another.
        ''' </summary>
        Private _Maker1 As String = String.Empty  'メーカー名1
        ''' <summary>
        ''' Customer code for slot 1, String.Empty until set.
        ''' </summary>
        Private _JyucyusakiCode1 As String = String.Empty   '受注先コード1
        ''' <summary>
        ''' Budget unit price for slot 1; as a Decimal it reads 0, not Nothing, when the slot is
        ''' unused.
        ''' </summary>
        Private _JikoYosan1 As Decimal = Nothing  '自己予算単価1
        Private _HacyuCode1 As String = String.Empty   '発注先コード1
        ''' <summary>
        ''' Slot 2 has the same four fields as slot 1 and is independent of it.
        ''' </summary>
        Private _Maker2 As String = String.Empty  'メーカー名2
        Private _JyucyusakiCode2 As String = String.Empty   '受注先コード2
        Private _JikoYosan2 As Decimal = Nothing  '自己予算単価2
        Private _HacyuCode2 As String = String.Empty   '発注先コード2
        ''' <summary>
        ''' Slot 3 is the last; the slots are not a list, so code that walks them has to name each
        ''' field.
        ''' </summary>
        Private _Maker3 As String = String.Empty  'メーカー名3
        Private _JyucyusakiCode3 As String = String.Empty   '受注先コード3
        Private _JikoYosan3 As Decimal = Nothing  '自己予算単価3
        Private _HacyuCode3 As String = String.Empty   '発注先コード3
        ''' <summary>
        ''' Plain text. Nothing here ties it to HacyuCode1, HacyuCode2 or HacyuCode3.
        ''' </summary>
        Private _KetsuteiHacyusaki As String = String.Empty    '決定発注先
        ''' <summary>
        ''' Two automatic order prices, 0 until assigned, with no tie to JikoYosan1 through
        ''' JikoYosan3 or to the three supplier slots.
        ''' </summary>
        Private _JidouHacyuTanka1 As Decimal = Nothing '自動発注単価1
        Private _JidouHacyuTanka2 As Decimal = Nothing '自動発注単価2
        ''' <summary>
        ''' A text code, String.Empty on a new instance.
        ''' </summary>
        Private _CINetCode As String = String.Empty  'CI-NETコード
        ''' <summary>
        ''' A String code, unlike TankaHenkoKubun, which is Decimal.
        ''' </summary>
        Private _KeisanShiteiKubun As String = String.Empty    '計算指定区分
        ''' <summary>
        ''' A Decimal, unlike the other Kubun fields, which are strings. Comparing it with a text
        ''' code needs a conversion.
        ''' </summary>
        Private _TankaHenkoKubun As Decimal = Nothing   '単価変更区分
        ''' <summary>
        ''' Piping type and specification are two independent strings.
        ''' </summary>
        Private _HaikanKei As String = String.Empty   '配管形
        Private _HaikanShiyo As String = String.Empty   '仕様
        ''' <summary>
        ''' Held as the string "0" behind a Decimal property, so a new instance reads 0 through
        ''' HaikanSunpo1.
        ''' </summary>
        Private _HaikanSunpo1 As String = CType(0, Decimal)   '寸法1
        ''' <summary>
        ''' Same String-behind-Decimal storage as HaikanSunpo1, starting as "0".
        ''' </summary>
        Private _HaikanSunpo2 As String = CType(0, Decimal)  '寸法2
        Private _HaikanSunpo3 As String = CType(0, Decimal)  '寸法3
        ''' <summary>
        ''' Reads 0 on a new instance. Dividing a Decimal by it then throws DivideByZeroException.
        ''' </summary>
        Private _IpponNagasa As Decimal = Nothing  '1本長さ
        ''' <summary>
        ''' Date.MinValue until assigned.
        ''' </summary>
        Private _TorokuBi As Date = Nothing '登録日
        ''' <summary>
        ''' Date.MinValue until assigned, as with TorokuBi; in VB the test KoshinBi = Nothing is
        ''' True for that value, because Nothing converts to the default Date.
        ''' </summary>
        Private _KoshinBi As Date = Nothing '更新日
        ''' <summary>
        ''' Creation and update user names are plain strings; neither is filled from the current
        ''' user here.
        ''' </summary>
        Private _TorokuUser As String = String.Empty '登録者
        Private _KoshinUser As String = String.Empty '更新者
        ''' <summary>
        ''' Starts at Int32.MinValue rather than 0, so an unset flag differs from a stored 0.
        ''' </summary>
        Private _DelFlg As Int32 = Int32.MinValue '削除フラグ
        ''' <summary>
        ''' Starts at 0, unlike DelFlg.
        ''' </summary>
        Private _OldIchi As Int32 = Nothing '旧行№

        ''' <summary>
        ''' Declared with no access modifier, so the property is Public, as are the others in this
        ''' class; the getter returns the field and the setter overwrites it.
        ''' </summary>
        Property MitsumoriNo() As String
            Get
                Return Me._MitsumoriNo
            End Get
            Set(ByVal value As String)
                ' A String setter stores Nothing as well, after which reading MitsumoriNo.Length
                ' throws NullReferenceException.
                Me._MitsumoriNo = value
            End Set
        End Property

        ''' <summary>
        ''' A Decimal line number, so a value such as 1.5 is kept as given and not rounded to a
        ''' whole number.
        ''' </summary>
        Property GyoNo() As Decimal
            Get
                Return Me._GyoNo
            End Get
            Set(ByVal value As Decimal)
                Me._GyoNo = value
            End Set
        End Property

        Property KojiGyo() As Int32
            Get
                Return Me._KojiGyo
            End Get
            Set(ByVal value As Int32)
                Me._KojiGyo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the code text exactly as stored, with no trimming or case change.
        ''' </summary>
        Property MeisaiKubun() As String
            Get
                Return Me._MeisaiKubun
            End Get
            Set(ByVal value As String)
                Me._MeisaiKubun = value
            End Set
        End Property

        Property OyakoKubun() As String
            Get
                Return Me._OyakoKubun
            End Get
            Set(ByVal value As String)
                Me._OyakoKubun = value
            End Set
        End Property

        ''' <summary>
        ''' Reading the code does not consult CyubunruiName; each property returns only its own
        ''' field.
        ''' </summary>
        Property CyubunruiCode() As String
            Get
                Return Me._CyubunruiCode
            End Get
            Set(ByVal value As String)
                Me._CyubunruiCode = value
            End Set
        End Property

        Property CyubunruiName() As String
            Get
                Return Me._CyubunruiName
            End Get
            Set(ByVal value As String)
                Me._CyubunruiName = value
            End Set
        End Property

        Property DaibunruiCode() As String
            Get
                Return Me._DaibunruiCode
            End Get
            Set(ByVal value As String)
                Me._DaibunruiCode = value
            End Set
        End Property

        Property DaibunruiName() As String
            Get
                Return Me._DaibunruiName
            End Get
            Set(ByVal value As String)
                Me._DaibunruiName = value
            End Set
        End Property

        Property FukugoTankaKubun() As String
            Get
                Return Me._FukugoTankaKubun
            End Get
            Set(ByVal value As String)
                Me._FukugoTankaKubun = value
            End Set
        End Property

        Property HinmeiCode() As String
            Get
                Return Me._HinmeiCode
            End Get
            Set(ByVal value As String)
                Me._HinmeiCode = value
            End Set
        End Property

        Property HinmokuName() As String
            Get
                Return Me._HinmokuName
            End Get
            Set(ByVal value As String)
                Me._HinmokuName = value
            End Set
        End Property

        Property KikakuCode() As String
            Get
                Return Me._KikakuCode
            End Get
            Set(ByVal value As String)
                Me._KikakuCode = value
            End Set
        End Property

        Property KikakuName() As String
            Get
                Return Me._KikakuName
            End Get
            Set(ByVal value As String)
                Me._KikakuName = value
            End Set
        End Property

        Property TaniName() As String
            Get
                Return Me._TaniName
            End Get
            Set(ByVal value As String)
                Me._TaniName = value
            End Set
        End Property

        ''' <summary>
        ''' Setting HiroiSu does not touch GenkaSu or MitsumoriSu: with HiroiSu 10 and GenkaSu 8,
        ''' assigning HiroiSu = 20 still leaves GenkaSu at 8.
        ''' </summary>
        Property HiroiSu() As Decimal
            Get
                Return Me._HiroiSu
            End Get
            Set(ByVal value As Decimal)
                Me._HiroiSu = value
            End Set
        End Property


        Property GenkaSuHokyu() As Decimal
            Get
                '<--20171120追加 START-->>
                Return Me._GenkaSuHokyu
            End Get
            Set(ByVal value As Decimal)
                Me._GenkaSuHokyu = value
                '<--20171120追加 END<<--
            End Set
        End Property

        ' 2011/08/30 120本運用 追加 START　-------------------------------------------------->>>>
        Property GenkaSuHasuKeta() As String
            Get
                ' Returns the text as stored, String.Empty on a new instance, with no parsing.
                Return Me._GenkaSuHasuKeta
            End Get
            Set(ByVal value As String)
                Me._GenkaSuHasuKeta = value
            End Set
        End Property
        Property GenkaSuCyosei() As String
            Get
                Return Me._GenkaSuCyosei
            End Get
            Set(ByVal value As String)
                Me._GenkaSuCyosei = value
            End Set
        End Property
        ' 2011/08/30 120本運用 追加 E N D　--------------------------------------------------<<<<

        Property GenkaSu() As Decimal
            Get
                ' Returns the last assigned GenkaSu, which may be out of step with HiroiSu and
                ' GenkaSuHokyu.
                Return Me._GenkaSu
            End Get
            Set(ByVal value As Decimal)
                ' Overwrites the cost quantity only; GenkaKingaku keeps its old value until it is
                ' set as well.
                Me._GenkaSu = value
            End Set
        End Property


        Property MitsumoriHokyu() As Decimal
            Get
                '<--20171120追加 START-->>
                Return Me._MitsumoriHokyu
            End Get
            Set(ByVal value As Decimal)
                ' Stores the estimate supplement alone; GenkaSuHokyu and MitsumoriSu keep their
                ' values.
                Me._MitsumoriHokyu = value
                '<--20171120追加 END<<--
            End Set
        End Property


        ' 2011/08/30 120本運用 追加 START　-------------------------------------------------->>>>
        Property MitsumoriSuHasuKeta() As String
            Get
                Return Me._MitsumoriSuHasuKeta
            End Get
            Set(ByVal value As String)
                Me._MitsumoriSuHasuKeta = value
            End Set
        End Property
        Property MitsumoriSuCyosei() As String
            Get
                Return Me._MitsumoriSuCyosei
            End Get
            Set(ByVal value As String)
                Me._MitsumoriSuCyosei = value
            End Set
        End Property
        ' 2011/08/30 120本運用 追加 E N D　--------------------------------------------------<<<<

        Property MitsumoriSu() As Decimal
            Get
                ' Returned as stored and independent of GenkaSu, so the cost and estimate
                ' quantities of one line can differ.
                Return Me._MitsumoriSu
            End Get
            Set(ByVal value As Decimal)
                ' Changing the quantity does not update MitsumoriKingaku: with MitsumoriTanka 500
                ' and MitsumoriKingaku 5000, setting MitsumoriSu to 20 leaves MitsumoriKingaku at
                ' 5000 until it is reassigned.
                Me._MitsumoriSu = value
            End Set
        End Property

        Property KijyunTanka() As Decimal
            Get
                Return Me._KijyunTanka
            End Get
            Set(ByVal value As Decimal)
                Me._KijyunTanka = value
            End Set
        End Property

        Property Teika() As Decimal
            Get
                Return Me._Teika
            End Get
            Set(ByVal value As Decimal)
                Me._Teika = value
            End Set
        End Property

        ''' <summary>
        ''' The rate is returned as stored; whether 0.8 or 80 is meant is not fixed here, so a
        ''' reader has to use the scale the writer used.
        ''' </summary>
        Property GenkaKake() As Decimal
            Get
                Return Me._GenkaKake
            End Get
            Set(ByVal value As Decimal)
                Me._GenkaKake = value
            End Set
        End Property

        ' 2011/08/30 120本運用 追加 START　-------------------------------------------------->>>>
        Property GenkaHasuKeta() As String
            Get
                Return Me._GenkaHasuKeta
            End Get
            Set(ByVal value As String)
                Me._GenkaHasuKeta = value
            End Set
        End Property
        Property GenkaHasuCyosei() As String
            Get
                Return Me._GenkaHasuCyosei
            End Get
            Set(ByVal value As String)
                Me._GenkaHasuCyosei = value
            End Set
        End Property
        ' 2011/08/30 120本運用 追加 E N D　--------------------------------------------------<<<<

        Property GenkaTanka() As Decimal
            Get
                Return Me._GenkaTanka
            End Get
            Set(ByVal value As Decimal)
                ' Assigning GenkaTanka leaves FukugoGenkaTanka and SyufukuGenkaTanka untouched.
                Me._GenkaTanka = value
            End Set
        End Property

        Property GenkaKingaku() As Decimal
            Get
                ' Read back as assigned, not recomputed: GenkaTanka 1200 × GenkaSu 3 gives 3600
                ' here only if a caller stored 3600.
                Return Me._GenkaKingaku
            End Get
            Set(ByVal value As Decimal)
                Me._GenkaKingaku = value
            End Set
        End Property

        Property MitsumoriKake() As Decimal
            Get
                Return Me._MitsumoriKake
            End Get
            Set(ByVal value As Decimal)
                Me._MitsumoriKake = value
            End Set
        End Property

        ' 2011/08/30 120本運用 追加 START　-------------------------------------------------->>>>
        Property MitsumoriHasuKeta() As String
            Get
                Return Me._MitsumoriHasuKeta
            End Get
            Set(ByVal value As String)
                Me._MitsumoriHasuKeta = value
            End Set
        End Property
        Property MitsumoriHasuCyosei() As String
            Get
                Return Me._MitsumoriHasuCyosei
            End Get
            Set(ByVal value As String)
                Me._MitsumoriHasuCyosei = value
            End Set
        End Property
        ' 2011/08/30 120本運用 追加 E N D　--------------------------------------------------<<<<

        Property MitsumoriTanka() As Decimal
            Get
                Return Me._MitsumoriTanka
            End Get
            Set(ByVal value As Decimal)
                ' Independent of FukugoMitsumoriTanka and SyufukuMitsumoriTanka; setting one price
                ' does not copy it to the others.
                Me._MitsumoriTanka = value
            End Set
        End Property

        Property MitsumoriKingaku() As Decimal
            Get
                ' Read back as stored, not as MitsumoriTanka × MitsumoriSu.
                Return Me._MitsumoriKingaku
            End Get
            Set(ByVal value As Decimal)
                Me._MitsumoriKingaku = value
            End Set
        End Property

        Property RoumuKubun1() As String
            Get
                Return Me._RoumuKubun1
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun1 = value
            End Set
        End Property

        Property RoumuKubun1Name() As String
            Get
                Return Me._RoumuKubun1Name
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun1Name = value
            End Set
        End Property

        ''' <summary>
        ''' As a Decimal it keeps fractional values such as 0.25 exactly, with no binary rounding.
        ''' </summary>
        Property Bugakari1() As Decimal
            Get
                Return Me._Bugakari1
            End Get
            Set(ByVal value As Decimal)
                Me._Bugakari1 = value
            End Set
        End Property

        Property RoumuKubun2() As String
            Get
                Return Me._RoumuKubun2
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun2 = value
            End Set
        End Property

        Property RoumuKubun2Name() As String
            Get
                Return Me._RoumuKubun2Name
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun2Name = value
            End Set
        End Property

        Property Bugakari2() As Decimal
            Get
                Return Me._Bugakari2
            End Get
            Set(ByVal value As Decimal)
                Me._Bugakari2 = value
            End Set
        End Property

        Property RoumuKubun3() As String
            Get
                Return Me._RoumuKubun3
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun3 = value
            End Set
        End Property

        Property RoumuKubun3Name() As String
            Get
                Return Me._RoumuKubun3Name
            End Get
            Set(ByVal value As String)
                Me._RoumuKubun3Name = value
            End Set
        End Property

        Property Bugakari3() As Decimal
            Get
                Return Me._Bugakari3
            End Get
            Set(ByVal value As Decimal)
                Me._Bugakari3 = value
            End Set
        End Property

        ''' <summary>
        ''' Free text returned as stored, possibly Nothing if a caller assigned it.
        ''' </summary>
        Property Biko1() As String
            Get
                Return Me._Biko1
            End Get
            Set(ByVal value As String)
                Me._Biko1 = value
            End Set
        End Property

        Property Biko2() As String
            Get
                Return Me._Biko2
            End Get
            Set(ByVal value As String)
                Me._Biko2 = value
            End Set
        End Property

        Property GenkaKeisan() As String
            Get
                Return Me._GenkaKeisan
            End Get
            Set(ByVal value As String)
                Me._GenkaKeisan = value
            End Set
        End Property

        Property MitsumoriKeisan() As String
            Get
                Return Me._MitsumoriKeisan
            End Get
            Set(ByVal value As String)
                Me._MitsumoriKeisan = value
            End Set
        End Property

        Property InsatuMatomeKubun() As String
            Get
                Return Me._InsatuMatomeKubun
            End Get
            Set(ByVal value As String)
                Me._InsatuMatomeKubun = value
            End Set
        End Property

        Property ShizaiKubun() As String
            Get
                Return Me._ShizaiKubun
            End Get
            Set(ByVal value As String)
                Me._ShizaiKubun = value
            End Set
        End Property

        Property SekouHouhouKubun() As String
            Get
                Return Me._SekouHouhouKubun
            End Get
            Set(ByVal value As String)
                Me._SekouHouhouKubun = value
            End Set
        End Property

        Property SekouHouhou() As String
            Get
                Return Me._SekouHouhou
            End Get
            Set(ByVal value As String)
                Me._SekouHouhou = value
            End Set
        End Property

        Property SekouBasyo() As String
            Get
                Return Me._SekouBasyo
            End Get
            Set(ByVal value As String)
                Me._SekouBasyo = value
            End Set
        End Property

        Property SekouRitsu1() As Decimal
            Get
                Return Me._SekouRitsu1
            End Get
            Set(ByVal value As Decimal)
                ' Any Decimal is stored, negative values and values above 1 included.
                Me._SekouRitsu1 = value
            End Set
        End Property

        Property SekouRitsu2() As Decimal
            Get
                Return Me._SekouRitsu2
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu2 = value
            End Set
        End Property

        Property SekouRitsu3() As Decimal
            Get
                Return Me._SekouRitsu3
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu3 = value
            End Set
        End Property

        Property SekouRitsu4() As Decimal
            Get
                Return Me._SekouRitsu4
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu4 = value
            End Set
        End Property

        Property SekouRitsu5() As Decimal
            Get
                Return Me._SekouRitsu5
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu5 = value
            End Set
        End Property

        Property SekouRitsu6() As Decimal
            Get
                Return Me._SekouRitsu6
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu6 = value
            End Set
        End Property

        Property SekouRitsu7() As Decimal
            Get
                Return Me._SekouRitsu7
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu7 = value
            End Set
        End Property

        Property SekouRitsu8() As Decimal
            Get
                Return Me._SekouRitsu8
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu8 = value
            End Set
        End Property

        Property SekouRitsu9() As Decimal
            Get
                Return Me._SekouRitsu9
            End Get
            Set(ByVal value As Decimal)
                Me._SekouRitsu9 = value
            End Set
        End Property

        ''' <summary>
        ''' Returned as stored; nothing here applies it to GenkaKingaku or MitsumoriKingaku.
        ''' </summary>
        Property ZatsuzaiRitsu() As Decimal
            Get
                Return Me._ZatsuzaiRitsu
            End Get
            Set(ByVal value As Decimal)
                Me._ZatsuzaiRitsu = value
            End Set
        End Property

        Property SonotaRitsu() As Decimal
            Get
                Return Me._SonotaRitsu
            End Get
            Set(ByVal value As Decimal)
                Me._SonotaRitsu = value
            End Set
        End Property

        Property FukugoTankaKeisan() As String
            Get
                Return Me._FukugoTankaKeisan
            End Get
            Set(ByVal value As String)
                Me._FukugoTankaKeisan = value
            End Set
        End Property

        Property FukugoTankaKeisanName() As String
            Get
                Return Me._FukugoTankaKeisanName
            End Get
            Set(ByVal value As String)
                Me._FukugoTankaKeisanName = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored composite cost price; it is not fed back into GenkaTanka.
        ''' </summary>
        Property FukugoGenkaTanka() As Decimal
            Get
                Return Me._FukugoGenkaTanka
            End Get
            Set(ByVal value As Decimal)
                Me._FukugoGenkaTanka = value
            End Set
        End Property

        Property FukugoMitsumoriTanka() As Decimal
            Get
                Return Me._FukugoMitsumoriTanka
            End Get
            Set(ByVal value As Decimal)
                Me._FukugoMitsumoriTanka = value
            End Set
        End Property

        Property SyufukuTankaKeisan() As String
            Get
                Return Me._SyufukuTankaKeisan
            End Get
            Set(ByVal value As String)
                Me._SyufukuTankaKeisan = value
            End Set
        End Property

        Property SyufukuTankaKeisanName() As String
            Get
                Return Me._SyufukuTankaKeisanName
            End Get
            Set(ByVal value As String)
                Me._SyufukuTankaKeisanName = value
            End Set
        End Property

        Property SyufukuGenkaTanka() As Decimal
            Get
                Return Me._SyufukuGenkaTanka
            End Get
            Set(ByVal value As Decimal)
                Me._SyufukuGenkaTanka = value
            End Set
        End Property

        Property SyufukuMitsumoriTanka() As Decimal
            Get
                Return Me._SyufukuMitsumoriTanka
            End Get
            Set(ByVal value As Decimal)
                Me._SyufukuMitsumoriTanka = value
            End Set
        End Property

        Property ShizaiMasterMeisyo() As String
            Get
                Return Me._ShizaiMasterMeisyo
            End Get
            Set(ByVal value As String)
                Me._ShizaiMasterMeisyo = value
            End Set
        End Property

        Property ShizaiMasterCode() As String
            Get
                Return Me._ShizaiMasterCode
            End Get
            Set(ByVal value As String)
                Me._ShizaiMasterCode = value
            End Set
        End Property

        ''' <summary>
        ''' Returns whatever was last assigned, even a value shared with another instance.
        ''' </summary>
        Property UniqueCode() As String
            Get
                Return Me._UniqueCode
            End Get
            Set(ByVal value As String)
                Me._UniqueCode = value
            End Set
        End Property

        Property KensetsuBukkaIchi() As String
            Get
                Return Me._KensetsuBukkaIchi
            End Get
            Set(ByVal value As String)
                Me._KensetsuBukkaIchi = value
            End Set
        End Property

        Property KensetsuBukkaCode() As String
            Get
                Return Me._KensetsuBukkaCode
            End Get
            Set(ByVal value As String)
                Me._KensetsuBukkaCode = value
            End Set
        End Property

        Property KensetsuBukkaTanka() As Decimal
            Get
                Return Me._KensetsuBukkaTanka
            End Get
            Set(ByVal value As Decimal)
                Me._KensetsuBukkaTanka = value
            End Set
        End Property

        Property KensetsuBukkaPage() As String
            Get
                Return Me._KensetsuBukkaPage
            End Get
            Set(ByVal value As String)
                Me._KensetsuBukkaPage = value
            End Set
        End Property

        Property SekisanShiryoIchi() As String
            Get
                Return Me._SekisanShiryoIchi
            End Get
            Set(ByVal value As String)
                Me._SekisanShiryoIchi = value
            End Set
        End Property

        Property SekisanShiryoCode() As String
            Get
                Return Me._SekisanShiryoCode
            End Get
            Set(ByVal value As String)
                Me._SekisanShiryoCode = value
            End Set
        End Property

        Property SekisanShiryoTanka() As Decimal
            Get
                Return Me._SekisanShiryoTanka
            End Get
            Set(ByVal value As Decimal)
                Me._SekisanShiryoTanka = value
            End Set
        End Property

        Property SekisanShiryoPage() As String
            Get
                Return Me._SekisanShiryoPage
            End Get
            Set(ByVal value As String)
                Me._SekisanShiryoPage = value
            End Set
        End Property

        ''' <summary>
        ''' The maker name of slot 1, returned with no link to JyucyusakiCode1 or HacyuCode1.
        ''' </summary>
        Property Maker1() As String
            Get
                Return Me._Maker1
            End Get
            Set(ByVal value As String)
                Me._Maker1 = value
            End Set
        End Property

        Property JyucyusakiCode1() As String
            Get
                Return Me._JyucyusakiCode1
            End Get
            Set(ByVal value As String)
                Me._JyucyusakiCode1 = value
            End Set
        End Property

        Property JikoYosan1() As Decimal
            Get
                Return Me._JikoYosan1
            End Get
            Set(ByVal value As Decimal)
                Me._JikoYosan1 = value
            End Set
        End Property

        Property HacyuCode1() As String
            Get
                Return Me._HacyuCode1
            End Get
            Set(ByVal value As String)
                Me._HacyuCode1 = value
            End Set
        End Property

        Property Maker2() As String
            Get
                Return Me._Maker2
            End Get
            Set(ByVal value As String)
                Me._Maker2 = value
            End Set
        End Property

        Property JyucyusakiCode2() As String
            Get
                Return Me._JyucyusakiCode2
            End Get
            Set(ByVal value As String)
                Me._JyucyusakiCode2 = value
            End Set
        End Property

        Property JikoYosan2() As Decimal
            Get
                Return Me._JikoYosan2
            End Get
            Set(ByVal value As Decimal)
                Me._JikoYosan2 = value
            End Set
        End Property

        Property HacyuCode2() As String
            Get
                Return Me._HacyuCode2
            End Get
            Set(ByVal value As String)
                Me._HacyuCode2 = value
            End Set
        End Property

        Property Maker3() As String
            Get
                Return Me._Maker3
            End Get
            Set(ByVal value As String)
                Me._Maker3 = value
            End Set
        End Property

        Property JyucyusakiCode3() As String
            Get
                Return Me._JyucyusakiCode3
            End Get
            Set(ByVal value As String)
                Me._JyucyusakiCode3 = value
            End Set
        End Property

        Property JikoYosan3() As Decimal
            Get
                Return Me._JikoYosan3
            End Get
            Set(ByVal value As Decimal)
                Me._JikoYosan3 = value
            End Set
        End Property

        Property HacyuCode3() As String
            Get
                Return Me._HacyuCode3
            End Get
            Set(ByVal value As String)
                Me._HacyuCode3 = value
            End Set
        End Property

        ''' <summary>
        ''' Returns plain text; it need not equal any of HacyuCode1, HacyuCode2 or HacyuCode3.
        ''' </summary>
        Property KetsuteiHacyusaki() As String
            Get
                Return Me._KetsuteiHacyusaki
            End Get
            Set(ByVal value As String)
                Me._KetsuteiHacyusaki = value
            End Set
        End Property

        Property JidouHacyuTanka1() As Decimal
            Get
                Return Me._JidouHacyuTanka1
            End Get
            Set(ByVal value As Decimal)
                Me._JidouHacyuTanka1 = value
            End Set
        End Property

        Property JidouHacyuTanka2() As Decimal
            Get
                Return Me._JidouHacyuTanka2
            End Get
            Set(ByVal value As Decimal)
                Me._JidouHacyuTanka2 = value
            End Set
        End Property

        Property CINetCode() As String
            Get
                Return Me._CINetCode
            End Get
            Set(ByVal value As String)
                Me._CINetCode = value
            End Set
        End Property

        Property KeisanShiteiKubun() As String
            Get
                Return Me._KeisanShiteiKubun
            End Get
            Set(ByVal value As String)
                Me._KeisanShiteiKubun = value
            End Set
        End Property

        Property TankaHenkoKubun() As Decimal
            Get
                Return Me._TankaHenkoKubun
            End Get
            Set(ByVal value As Decimal)
                Me._TankaHenkoKubun = value
            End Set
        End Property

        Property HaikanKei() As String
            Get
                Return Me._HaikanKei
            End Get
            Set(ByVal value As String)
                Me._HaikanKei = value
            End Set
        End Property

        Property HaikanShiyo() As String
            Get
                Return Me._HaikanShiyo
            End Get
            Set(ByVal value As String)
                Me._HaikanShiyo = value
            End Set
        End Property

        ''' <summary>
        ''' Get and set pass through the String field. The conversion follows the current culture,
        ''' so the value survives the round trip as long as the culture stays the same between the
        ''' set and the get.
        ''' </summary>
        Property HaikanSunpo1() As Decimal
            Get
                ' Each read converts the stored text back to Decimal; the field is written only by
                ' this setter and its initializer, so it always holds text made from a Decimal.
                Return Me._HaikanSunpo1
            End Get
            Set(ByVal value As Decimal)
                ' The Decimal is turned into text here; under a culture whose decimal separator is
                ' a comma, 1.5 is stored as "1,5".
                Me._HaikanSunpo1 = value
            End Set
        End Property

        Property HaikanSunpo2() As Decimal
            Get
                ' Same text round trip as HaikanSunpo1, applied to the second dimension.
                Return Me._HaikanSunpo2
            End Get
            Set(ByVal value As Decimal)
                Me._HaikanSunpo2 = value
            End Set
        End Property

        Property HaikanSunpo3() As Decimal
            Get
                Return Me._HaikanSunpo3
            End Get
            Set(ByVal value As Decimal)
                Me._HaikanSunpo3 = value
            End Set
        End Property

        Property IpponNagasa() As Decimal
            Get
                Return Me._IpponNagasa
            End Get
            Set(ByVal value As Decimal)
                Me._IpponNagasa = value
            End Set
        End Property

        Property TorokuBi() As Date
            Get
                ' Returns Date.MinValue until set, so comparing with Date.MinValue, or with
                ' Nothing in VB, tells an unset date apart.
                Return Me._TorokuBi
            End Get
            Set(ByVal value As Date)
                Me._TorokuBi = value
            End Set
        End Property

        Property KoshinBi() As Date
            Get
                Return Me._KoshinBi
            End Get
            Set(ByVal value As Date)
                Me._KoshinBi = value
            End Set
        End Property

        Property TorokuUser() As String
            Get
                Return Me._TorokuUser
            End Get
            Set(ByVal value As String)
                Me._TorokuUser = value
            End Set
        End Property

        Property KoshinUser() As String
            Get
                Return Me._KoshinUser
            End Get
            Set(ByVal value As String)
                Me._KoshinUser = value
            End Set
        End Property

        Property DelFlg() As Int32
            Get
                ' Returns Int32.MinValue on a fresh instance, so DelFlg = 0 is False and DelFlg <>
                ' 1 is True until the flag is set.
                Return Me._DelFlg
            End Get
            Set(ByVal value As Int32)
                ' Any Int32 is accepted; nothing limits the flag to two values.
                Me._DelFlg = value
            End Set
        End Property

        Property OldIchi() As Int32
            Get
                ' Reads 0 when unset, so an unset old position and a stored 0 cannot be told
                ' apart.
                Return Me._OldIchi
            End Get
            Set(ByVal value As Int32)
                Me._OldIchi = value
            End Set
        End Property
    End Class

End Namespace
