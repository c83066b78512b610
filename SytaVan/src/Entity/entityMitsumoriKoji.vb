' Holds one row belonging to a MitsumoriNo, placed by a Decimal GyoIchi. The row carries a code
' and name, Mitsumori and Genka unit prices and amounts, a Suryo, Arari figures, Net values,
' KeihiCal settings and audit fields. Properties are plain get/set pairs with no calculation. The
' Kingaku, Arari and ArariRitsu values are stored as given, not derived from Tanka and Suryo, so
' callers must keep them consistent. The two KeihiCalRate properties are the only ones whose
' stored type differs from the exposed type.
Namespace Entity
Public Class entityMitsumoriKoji
    Private _MitsumoriNo As String = String.Empty
    ''' <summary>
    ''' GyoIchi is a Decimal, so a position between two rows such as 1.5 can be stored. OldIchi, by
    ''' contrast, is an Integer.
    ''' </summary>
    Private _GyoIchi As Decimal = Nothing
    Private _KojiCode As String = String.Empty
    Private _KojiName As String = String.Empty
    ''' <summary>
    ''' MeisaiCode starts as the string "0" rather than empty, so a fresh instance already has a
    ''' non-empty code.
    ''' </summary>
    Private _MeisaiCode As String = "0"
    ''' <summary>
    ''' Every "Decimal = Nothing" initialiser yields 0D, so unset prices, amounts and quantities
    ''' read as 0.
    ''' </summary>
    Private _MitsumoriTanka As Decimal = Nothing
    Private _MitsumoriKingaku As Decimal = Nothing
    Private _GenkaTanka As Decimal = Nothing
    Private _GenkaKingaku As Decimal = Nothing
    Private _Suryo As Decimal = Nothing
    Private _Tani As String = String.Empty
    Private _KosuKei As Decimal = Nothing
    Private _RecordKubun As String = String.Empty
    Private _OyakoKubun As String = String.Empty
    ''' <summary>
    ''' Integer = Nothing gives 0, so MeisaiGyoSu starts at 0 here, unlike the Integer.MinValue
    ''' defaults of the Hyoshi classes.
    ''' </summary>
    Private _MeisaiGyoSu As Integer = Nothing
    Private _Biko As String = String.Empty
    ''' <summary>
    ''' Arari and ArariRitsu are only stored. With MitsumoriKingaku 1000 and GenkaKingaku 700, Arari
    ''' still reads 0 until a caller sets it to 300.
    ''' </summary>
    Private _Arari As Decimal = Nothing
    Private _ArariRitsu As Decimal = Nothing
    Private _NetMaker As String = String.Empty
    Private _NetKakaku As Decimal = Nothing
    Private _MitsumoriKeihiCal As String = String.Empty
    Private _GenkaKeihiCal As String = String.Empty
    ''' <summary>
    ''' The two rate fields are Strings; CStr(Decimal.Zero) stores the text "0". Their properties
    ''' are typed Decimal, so each read and write goes through VB's implicit String/Decimal
    ''' conversion, which compiles only with Option Strict Off.
    ''' </summary>
    Private _MitsumoriKeihiCalRate As String = CStr(Decimal.Zero)
    Private _GenkaKeihiCalRate As String = CStr(Decimal.Zero)
    ''' <summary>
    ''' KeihiCalKbn and the two KeihiCal strings sit beside the rates without being combined with
    ''' them; nothing here applies a rate to an amount.
    ''' </summary>
    Private _KeihiCalKbn As String = String.Empty
    Private _KosyuNo As String = String.Empty
    Private _PatternName As String = String.Empty
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty
    ''' <summary>
    ''' DelFlg starts at 0, so a fresh row reads as flag 0 rather than the Integer.MinValue used by
    ''' the Hyoshi classes.
    ''' </summary>
    Private _DelFlg As Integer = Nothing
    ''' <summary>
    ''' OldIchi starts at 0, which cannot be told apart from a stored position 0.
    ''' </summary>
    Private _OldIchi As Integer = 0

    ''' <summary>
    '''見積番号
    ''' </summary>
    Public Property MitsumoriNo() As String
        Get
            Return Me._MitsumoriNo
        End Get
        Set(ByVal Value As String)
            Me._MitsumoriNo = Value
        End Set
    End Property

    ''' <summary>
    '''行位置
    ''' </summary>
    Public Property GyoIchi() As Decimal
        Get
            Return Me._GyoIchi
        End Get
        Set(ByVal Value As Decimal)
            ' Any Decimal is stored; nothing here keeps GyoIchi unique or ordered across rows.
            Me._GyoIchi = Value
        End Set
    End Property

    ''' <summary>
    '''工事コード
    ''' </summary>
    Public Property KojiCode() As String
        Get
            Return Me._KojiCode
        End Get
        Set(ByVal Value As String)
            Me._KojiCode = Value
        End Set
    End Property

    ''' <summary>
    '''工事名
    ''' </summary>
    Public Property KojiName() As String
        Get
            Return Me._KojiName
        End Get
        Set(ByVal Value As String)
            Me._KojiName = Value
        End Set
    End Property

    ''' <summary>
    '''明細コード
    ''' </summary>
    Public Property MeisaiCode() As String
        Get
            Return Me._MeisaiCode
        End Get
        Set(ByVal Value As String)
            Me._MeisaiCode = Value
        End Set
    End Property

    ''' <summary>
    '''見積単価
    ''' </summary>
    Public Property MitsumoriTanka() As Decimal
        Get
            Return Me._MitsumoriTanka
        End Get
        Set(ByVal Value As Decimal)
            Me._MitsumoriTanka = Value
        End Set
    End Property

    ''' <summary>
    '''見積金額
    ''' </summary>
    Public Property MitsumoriKingaku() As Decimal
        Get
            Return Me._MitsumoriKingaku
        End Get
        Set(ByVal Value As Decimal)
            ' Setting an amount does not touch Arari, ArariRitsu or the unit price; each stays as
            ' last assigned.
            Me._MitsumoriKingaku = Value
        End Set
    End Property

    ''' <summary>
    '''原価単価
    ''' </summary>
    Public Property GenkaTanka() As Decimal
        Get
            Return Me._GenkaTanka
        End Get
        Set(ByVal Value As Decimal)
            Me._GenkaTanka = Value
        End Set
    End Property

    ''' <summary>
    '''原価金額
    ''' </summary>
    Public Property GenkaKingaku() As Decimal
        Get
            Return Me._GenkaKingaku
        End Get
        Set(ByVal Value As Decimal)
            Me._GenkaKingaku = Value
        End Set
    End Property

    ''' <summary>
    '''数量
    ''' </summary>
    Public Property Suryo() As Decimal
        Get
            Return Me._Suryo
        End Get
        Set(ByVal Value As Decimal)
            ' Changing Suryo leaves MitsumoriKingaku and GenkaKingaku as they were, so an amount
            ' reflects whatever quantity it was computed with.
            Me._Suryo = Value
        End Set
    End Property

    ''' <summary>
    '''単位
    ''' </summary>
    Public Property Tani() As String
        Get
            Return Me._Tani
        End Get
        Set(ByVal Value As String)
            Me._Tani = Value
        End Set
    End Property

    ''' <summary>
    '''工数計
    ''' </summary>
    Public Property KosuKei() As Decimal
        Get
            Return Me._KosuKei
        End Get
        Set(ByVal Value As Decimal)
            Me._KosuKei = Value
        End Set
    End Property

    ''' <summary>
    '''レコード区分
    ''' </summary>
    Public Property RecordKubun() As String
        Get
            Return Me._RecordKubun
        End Get
        Set(ByVal Value As String)
            Me._RecordKubun = Value
        End Set
    End Property

    ''' <summary>
    '''親子区分
    ''' </summary>
    Public Property OyakoKubun() As String
        Get
            Return Me._OyakoKubun
        End Get
        Set(ByVal Value As String)
            Me._OyakoKubun = Value
        End Set
    End Property

    ''' <summary>
    '''明細行数
    ''' </summary>
    Public Property MeisaiGyoSu() As Integer
        Get
            Return Me._MeisaiGyoSu
        End Get
        Set(ByVal Value As Integer)
            Me._MeisaiGyoSu = Value
        End Set
    End Property

    ''' <summary>
    '''備考
    ''' </summary>
    Public Property Biko() As String
        Get
            Return Me._Biko
        End Get
        Set(ByVal Value As String)
            Me._Biko = Value
        End Set
    End Property

    ''' <summary>
    '''粗利額
    ''' </summary>
    Public Property Arari() As Decimal
        Get
            Return Me._Arari
        End Get
        Set(ByVal Value As Decimal)
            Me._Arari = Value
        End Set
    End Property

    ''' <summary>
    '''粗利率
    ''' </summary>
    Public Property ArariRitsu() As Decimal
        Get
            Return Me._ArariRitsu
        End Get
        Set(ByVal Value As Decimal)
            Me._ArariRitsu = Value
        End Set
    End Property

    ''' <summary>
    '''ネットメーカー
    ''' </summary>
    Public Property NetMaker() As String
        Get
            Return Me._NetMaker
        End Get
        Set(ByVal Value As String)
            Me._NetMaker = Value
        End Set
    End Property

    ''' <summary>
    '''ネット価格
    ''' </summary>
    Public Property NetKakaku() As Decimal
        Get
            Return Me._NetKakaku
        End Get
        Set(ByVal Value As Decimal)
            Me._NetKakaku = Value
        End Set
    End Property

  ''' <summary>
  '''見積経費計算
  ''' </summary>
  Public Property MitsumoriKeihiCal() As String
    Get
      Return Me._MitsumoriKeihiCal
    End Get
    Set(ByVal Value As String)
      Me._MitsumoriKeihiCal = Value
    End Set
  End Property

  ''' <summary>
  '''原価経費計算
  ''' </summary>
  Public Property GenkaKeihiCal() As String
    Get
      Return Me._GenkaKeihiCal
    End Get
    Set(ByVal Value As String)
      Me._GenkaKeihiCal = Value
    End Set
  End Property

    ''' <summary>
    '''見積経費計算率
    ''' </summary>
    Public Property MitsumoriKeihiCalRate() As Decimal
        Get
            ' The stored text is converted on every read. The field is written only by its
            ' initialiser and by this property's setter, so it always holds text produced from a
            ' Decimal and converts back without error.
            Return Me._MitsumoriKeihiCalRate
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is turned into its string form on every write: setting 12.5 stores its
            ' text, and a later read returns 12.5.
            Me._MitsumoriKeihiCalRate = Value
        End Set
    End Property

    ''' <summary>
    '''原価経費計算率
    ''' </summary>
    Public Property GenkaKeihiCalRate() As Decimal
        Get
            ' Converted from the stored text on each read, the same way as MitsumoriKeihiCalRate.
            Return Me._GenkaKeihiCalRate
        End Get
        Set(ByVal Value As Decimal)
            Me._GenkaKeihiCalRate = Value
        End Set
    End Property

  ''' <summary>
  '''経費計算区分
  ''' </summary>
  Public Property KeihiCalKbn() As String
    Get
      Return Me._KeihiCalKbn
    End Get
    Set(ByVal Value As String)
      Me._KeihiCalKbn = Value
    End Set
  End Property

  ''' <summary>
  '''工種番号
  ''' </summary>
  Public Property KosyuNo() As String
    Get
      Return Me._KosyuNo
    End Get
    Set(ByVal Value As String)
      Me._KosyuNo = Value
    End Set
  End Property

  ''' <summary>
  '''PatternName
  ''' </summary>
  Public Property PatternName() As String
    Get
      Return Me._PatternName
    End Get
    Set(ByVal Value As String)
      Me._PatternName = Value
    End Set
  End Property
  
  ''' <summary>
  '''登録日
  ''' </summary>
  Public Property TorokuBi() As Date
    Get
      Return Me._TorokuBi
    End Get
    Set(ByVal Value As Date)
      Me._TorokuBi = Value
    End Set
  End Property

  ''' <summary>
  '''更新日
  ''' </summary>
  Public Property KoshinBi() As Date
    Get
      Return Me._KoshinBi
    End Get
    Set(ByVal Value As Date)
      Me._KoshinBi = Value
    End Set
  End Property

  ''' <summary>
  '''登録者
  ''' </summary>
  Public Property TorokuUser() As String
    Get
      Return Me._TorokuUser
    End Get
    Set(ByVal Value As String)
      Me._TorokuUser = Value
    End Set
  End Property

  ''' <summary>
  '''更新者
  ''' </summary>
  Public Property KoshinUser() As String
    Get
      Return Me._KoshinUser
    End Get
    Set(ByVal Value As String)
      Me._KoshinUser = Value
    End Set
  End Property

  ''' <summary>
  '''削除フラグ
  ''' </summary>
  Public Property DelFlg() As Integer
    Get
      Return Me._DelFlg
    End Get
    Set(ByVal Value As Integer)
      ' Any Integer is accepted; nothing here limits DelFlg to particular values.
      Me._DelFlg = Value
    End Set
  End Property

    ''' <summary>
    '''旧行位置
    ''' </summary>
    Public Property OldIchi() As Integer
        Get
            Return Me._OldIchi
        End Get
        Set(ByVal Value As Integer)
            ' OldIchi is stored apart from GyoIchi; changing either one never updates the other.
            Me._OldIchi = Value
        End Set
    End Property
End Class
End Namespace
