' Carries one master record (order values, names, unit price, three labour pairs, formulas,
' external codes, rounding settings, flags and registration and update stamps) as a plain data
' holder. Every public property except SyobunruiNarabi_OLD reads and writes its own private field
' directly, with no validation, conversion or events; that one converts between Integer and
' Decimal. Callers fill an instance field by field and read it back, in any order, and instances
' share no state. Text fields start as empty strings, numbers as zero and dates as Date.MinValue,
' so a fresh instance returns no Nothing unless a caller stores one.
Namespace Entity
Public Class entityHinmokuKikakuMaster
#Region "フィールド"
    Private _UniqueCode As Decimal = 0D 'ユニークコード
    Private _CyuBunruiCode As String = "" '中分類コード
    ''' <summary>
    ''' Order values are held as Decimal, not Integer; SyobunruiNarabi_OLD below keeps a second
    ''' order value but, through its Integer property, only as whole numbers.
    ''' </summary>
    Private _SyobunruiNarabi As Decimal = 0D '項目小分類順
    Private _SyobunruiMeisyo As String = "" '項目小分類名称
    Private _HinmokuKikakuNarabi As Decimal = 0D '品目規格順
    Private _HinmokuMeisyo As String = "" '品目名称
    Private _KikakuMeisyo As String = "" '規格名称
    Private _Tani As String = "" '単位
    Private _KijunTanka As Decimal = 0D '基準単価
    Private _Teika As Decimal = 0D 'テレコ掛（材料）
    ''' <summary>
    ''' Labour division and amount come as three fixed pairs, RomuKubun1/Bukakari1 through
    ''' RomuKubun3/Bukakari3, with no list behind them, so a fourth pair needs a new field and
    ''' property, and unused slots simply stay "" and 0D.
    ''' </summary>
    Private _RomuKubun1 As String = "" '労務費区分1
    Private _Bukakari1 As Decimal = 0D '部掛（労務費）計上額
    Private _RomuKubun2 As String = "" '労務費区分2
    Private _Bukakari2 As Decimal = 0D '部掛（労務費）計上額
    Private _RomuKubun3 As String = "" '労務費区分3
    Private _Bukakari3 As Decimal = 0D '部掛（労務費）計上額
    Private _SekoKubun As String = "" '施工区分
    Private _YobiKei As String = "" '予備・掛け
    ''' <summary>
    ''' Both formula fields are stored as raw text; nothing here parses or checks them, so an
    ''' invalid expression is carried through unchanged to whatever code evaluates it.
    ''' </summary>
    Private _GenkaKeisanshiki As String = "" '原価計算式
    Private _MitsumoriKeisanshiki As String = "" '見積数量
    Private _Biko2 As String = "" '備考2
    ''' <summary>
    ''' External and search codes are kept as strings, so leading zeros and non-digit characters
    ''' stay exactly as assigned; an unset code reads as "", not Nothing.
    ''' </summary>
    Private _KensakuHinmeiCode As String = "" '検索用品名コード
    Private _KensakuKikakuCode As String = "" '検索用規格コード
    Private _ShizaiMasterCode As String = "" '資材マスコード
    Private _KensetsuBukkaCode As String = "" '建設物価コード
    Private _SekisanShiryoCode As String = "" '積算資料コード
    Private _CINetCode As String = "" 'CINetコード
    Private _SyukeiCyubunruiCode As String = "" '集計用中分類コード
    ''' <summary>
    ''' Defaults to 0D, so a record whose length was never filled in reads as zero rather than as
    ''' missing.
    ''' </summary>
    Private _IpponNoNagasa As Decimal = 0D '１本の長さ（ｍ）
    ''' <summary>
    ''' Rounding method and rounding digit are both text here; converting HasuCyoseiKeta into a
    ''' number, and deciding what "" means when it is unset, is left to the caller.
    ''' </summary>
    Private _HasuCyoseiHouhou As String = "" '端数調整方法
    Private _HasuCyoseiKeta As String = "" '端数調整桁
    Private _InsatsuMatomeKubun As String = "" '印刷用集約区分
    Private _ShizaiKubun As String = "" '資材区分
    Private _EarthsenKubun As String = "" 'アースに占める割合（査定率）の区分
    Private _KeisanShiteiKubun As String = "" '設計書金額を計算する時に使う項目の選択
    Private _HinmeiKikakuCode As String = "" '品目・規格コード

    ''' <summary>
    ''' Date fields initialised with Nothing hold Date.MinValue, so an unset registration or update
    ''' date cannot be told apart from an explicitly stored Date.MinValue.
    ''' </summary>
    Private _TorokuBi As Date = Nothing '登録日
    Private _KoshinBi As Date = Nothing '更新日
    Private _TorokuUser As String = "" '登録者
    Private _KoshinUser As String = "" '更新者
    ''' <summary>
    ''' DelFlg, Okiniiri and OkiniiriSyobunrui are plain Integers starting at 0; the class does not
    ''' limit them to 0 or 1.
    ''' </summary>
    Private _DelFlg As Integer = 0 '削除フラグ
    Private _Okiniiri As Integer = 0 'オキニイリ
    Private _OkiniiriSyobunrui As Integer = 0 'オキニイリ小分類
    ''' <summary>
    ''' Decimal field initialised with Nothing, which gives 0D; it is reached only through the
    ''' Integer property at the end of the class.
    ''' </summary>
    Private _SyobunruiNarabi_OLD As Decimal = Nothing '項目小分類順 旧値
#End Region
#Region "プロパティ"
    ''' <summary>
    ''' UniqueCode is a Decimal that the class neither generates nor checks for uniqueness, so a new
    ''' instance reports 0 until a caller sets it.
    ''' </summary>
    Public Property UniqueCode As Decimal
        Get
            Return _UniqueCode
        End Get
        Set(ByVal value As Decimal)
            _UniqueCode = value
        End Set
    End Property
    Public Property CyuBunruiCode As String
        Get
            Return _CyuBunruiCode
        End Get
        Set(ByVal value As String)
            _CyuBunruiCode = value
        End Set
    End Property
    Public Property SyobunruiNarabi As Decimal
        Get
            Return _SyobunruiNarabi
        End Get
        Set(ByVal value As Decimal)
            _SyobunruiNarabi = value
        End Set
    End Property
    Public Property SyobunruiMeisyo As String
        Get
            Return _SyobunruiMeisyo
        End Get
        Set(ByVal value As String)
            _SyobunruiMeisyo = value
        End Set
    End Property
    Public Property HinmokuKikakuNarabi As Decimal
        Get
            Return _HinmokuKikakuNarabi
        End Get
        Set(ByVal value As Decimal)
            _HinmokuKikakuNarabi = value
        End Set
    End Property
    Public Property HinmokuMeisyo As String
        Get
            Return _HinmokuMeisyo
        End Get
        Set(ByVal value As String)
            _HinmokuMeisyo = value
        End Set
    End Property
    Public Property KikakuMeisyo As String
        Get
            Return _KikakuMeisyo
        End Get
        Set(ByVal value As String)
            _KikakuMeisyo = value
        End Set
    End Property
    Public Property Tani As String
        Get
            Return _Tani
        End Get
        Set(ByVal value As String)
            _Tani = value
        End Set
    End Property
    ''' <summary>
    ''' The unit price is Decimal, so a value such as 1234.56 keeps its exact digits without binary
    ''' floating-point rounding.
    ''' </summary>
    Public Property KijunTanka As Decimal
        Get
            Return _KijunTanka
        End Get
        Set(ByVal value As Decimal)
            _KijunTanka = value
        End Set
    End Property
    Public Property Teika As Decimal
        Get
            Return _Teika
        End Get
        Set(ByVal value As Decimal)
            _Teika = value
        End Set
    End Property
    Public Property RomuKubun1 As String
        Get
            Return _RomuKubun1
        End Get
        Set(ByVal value As String)
            _RomuKubun1 = value
        End Set
    End Property
    Public Property Bukakari1 As Decimal
        Get
            Return _Bukakari1
        End Get
        Set(ByVal value As Decimal)
            _Bukakari1 = value
        End Set
    End Property
    Public Property RomuKubun2 As String
        Get
            Return _RomuKubun2
        End Get
        Set(ByVal value As String)
            _RomuKubun2 = value
        End Set
    End Property
    Public Property Bukakari2 As Decimal
        Get
            Return _Bukakari2
        End Get
        Set(ByVal value As Decimal)
            _Bukakari2 = value
        End Set
    End Property
    Public Property RomuKubun3 As String
        Get
            Return _RomuKubun3
        End Get
        Set(ByVal value As String)
            _RomuKubun3 = value
        End Set
    End Property
    Public Property Bukakari3 As Decimal
        Get
            Return _Bukakari3
        End Get
        Set(ByVal value As Decimal)
            _Bukakari3 = value
        End Set
    End Property
    Public Property SekoKubun As String
        Get
            Return _SekoKubun
        End Get
        Set(ByVal value As String)
            _SekoKubun = value
        End Set
    End Property
    Public Property YobiKei As String
        Get
            Return _YobiKei
        End Get
        Set(ByVal value As String)
            _YobiKei = value
        End Set
    End Property
    Public Property GenkaKeisanshiki As String
        Get
            Return _GenkaKeisanshiki
        End Get
        Set(ByVal value As String)
            _GenkaKeisanshiki = value
        End Set
    End Property
    Public Property MitsumoriKeisanshiki As String
        Get
            Return _MitsumoriKeisanshiki
        End Get
        Set(ByVal value As String)
            _MitsumoriKeisanshiki = value
        End Set
    End Property
    Public Property Biko2 As String
        Get
            Return _Biko2
        End Get
        Set(ByVal value As String)
            _Biko2 = value
        End Set
    End Property

    Public Property KensakuHinmeiCode As String
        Get
            Return _KensakuHinmeiCode
        End Get
        Set(ByVal value As String)
            _KensakuHinmeiCode = value
        End Set
    End Property

    Public Property KensakuKikakuCode As String
        Get
            Return _KensakuKikakuCode
        End Get
        Set(ByVal value As String)
            _KensakuKikakuCode = value
        End Set
    End Property

    Public Property ShizaiMasterCode As String
        Get
            Return _ShizaiMasterCode
        End Get
        Set(ByVal value As String)
            _ShizaiMasterCode = value
        End Set
    End Property

    Public Property KensetsuBukkaCode As String
        Get
            Return _KensetsuBukkaCode
        End Get
        Set(ByVal value As String)
            _KensetsuBukkaCode = value
        End Set
    End Property

    Public Property SekisanShiryoCode As String
        Get
            Return _SekisanShiryoCode
        End Get
        Set(ByVal value As String)
            _SekisanShiryoCode = value
        End Set
    End Property

    Public Property CINetCode As String
        Get
            Return _CINetCode
        End Get
        Set(ByVal value As String)
            _CINetCode = value
        End Set
    End Property
    Public Property SyukeiCyubunruiCode As String
        Get
            Return _SyukeiCyubunruiCode
        End Get
        Set(ByVal value As String)
            _SyukeiCyubunruiCode = value
        End Set
    End Property
    Public Property IpponNoNagasa As Decimal
        Get
            Return _IpponNoNagasa
        End Get
        Set(ByVal value As Decimal)
            _IpponNoNagasa = value
        End Set
    End Property
    Public Property HasuCyoseiHouhou As String
        Get
            Return _HasuCyoseiHouhou
        End Get
        Set(ByVal value As String)
            _HasuCyoseiHouhou = value
        End Set
    End Property
    Public Property HasuCyoseiKeta As String
        Get
            Return _HasuCyoseiKeta
        End Get
        Set(ByVal value As String)
            _HasuCyoseiKeta = value
        End Set
    End Property
    Public Property InsatsuMatomeKubun As String
        Get
            Return _InsatsuMatomeKubun
        End Get
        Set(ByVal value As String)
            _InsatsuMatomeKubun = value
        End Set
    End Property
    Public Property ShizaiKubun As String
        Get
            Return _ShizaiKubun
        End Get
        Set(ByVal value As String)
            _ShizaiKubun = value
        End Set
    End Property
    Public Property EarthsenKubun As String
        Get
            Return _EarthsenKubun
        End Get
        Set(ByVal value As String)
            _EarthsenKubun = value
        End Set
    End Property
    Public Property KeisanShiteiKubun As String
        Get
            Return _KeisanShiteiKubun
        End Get
        Set(ByVal value As String)
            _KeisanShiteiKubun = value
        End Set
    End Property

    Public Property HinmeiKikakuCode() As String
        Get
            Return _HinmeiKikakuCode
        End Get
        Set(value As String)
            _HinmeiKikakuCode = value
        End Set
    End Property
    ''' <summary>
    ''' TorokuBi and KoshinBi are independent; the class sets neither date itself and does not check
    ''' that the update date comes after the registration date.
    ''' </summary>
    Public Property TorokuBi As Date
        Get
            Return _TorokuBi
        End Get
        Set(ByVal value As Date)
            _TorokuBi = value
        End Set
    End Property
    Public Property KoshinBi As Date
        Get
            Return _KoshinBi
        End Get
        Set(ByVal value As Date)
            _KoshinBi = value
        End Set
    End Property
    Public Property TorokuUser As String
        Get
            Return _TorokuUser
        End Get
        Set(ByVal value As String)
            _TorokuUser = value
        End Set
    End Property
    Public Property KoshinUser As String
        Get
            Return _KoshinUser
        End Get
        Set(ByVal value As String)
            _KoshinUser = value
        End Set
    End Property
    Public Property DelFlg As Integer
        Get
            Return _DelFlg
        End Get
        Set(ByVal value As Integer)
            _DelFlg = value
        End Set
    End Property
    Public Property Okiniiri As Integer
        Get
            Return _Okiniiri
        End Get
        Set(ByVal value As Integer)
            _Okiniiri = value
        End Set
    End Property

    Public Property OkiniiriSyobunrui As Integer
        Get
            Return _OkiniiriSyobunrui
        End Get
        Set(ByVal value As Integer)
            _OkiniiriSyobunrui = value
        End Set
    End Property

    ''' <summary>
    ''' Integer view over a Decimal field: the setter widens the Integer without loss, and because
    ''' this setter and the initialiser are the only writers, the field holds whole numbers and the
    ''' getter's narrowing returns the same value, e.g. set 7, stored 7D, read 7.
    ''' </summary>
    Public Property SyobunruiNarabi_OLD As Integer
        Get
            Return _SyobunruiNarabi_OLD
        End Get
        Set(ByVal value As Integer)
            _SyobunruiNarabi_OLD = value
        End Set
    End Property
#End Region
End Class
End Namespace
