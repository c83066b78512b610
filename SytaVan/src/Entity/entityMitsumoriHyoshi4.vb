' Holds one set of values tied to a MitsumoriNo and a DaiBunruiCD. The set is eight Integer
' fields, three Decimal fields, two Dates and the user and flag fields. Every property reads and
' writes its own backing field directly, with no validation, conversion or link between
' properties, so a value comes back exactly as it was stored. Integer fields start at
' Integer.MinValue rather than 0, Decimal fields at 0 and Date fields at Date.MinValue. An Integer
' that was never assigned can therefore be told apart from a stored 0, but a Decimal cannot.
Namespace Entity
Public Class entityMitsumoriHyoshi4
    Private _MitsumoriNo As String = String.Empty
    Private _DaiBunruiCD As String = String.Empty
    ''' <summary>
    ''' Starting at Integer.MinValue (-2147483648) instead of 0 lets a reader tell "never assigned"
    ''' from a real 0. Any code that writes these values out must test for it, because it is a legal
    ''' Integer and would otherwise pass through as that number.
    ''' </summary>
    Private _GenkaRateGenka As Integer = Integer.MinValue
    Private _UrikakeRateGenka As Integer = Integer.MinValue
    Private _GenkaRateTeika As Integer = Integer.MinValue
    Private _UrikakeRateTeika As Integer = Integer.MinValue
    Private _JikoSuHokyu As Integer = Integer.MinValue
    Private _TeisyutuSuHokyu As Integer = Integer.MinValue
    Private _FukakariRate As Integer = Integer.MinValue
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0D, so an unset ZairyoRate, EtcRate or RiekiRitsu reads
    ''' exactly like an explicit 0.
    ''' </summary>
    Private _ZairyoRate As Decimal = Nothing
    Private _EtcRate As Decimal = Nothing
    Private _RiekiRitsu As Decimal = Nothing
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, so both dates read as that value until a caller sets
    ''' them.
    ''' </summary>
    Private _TorokuBi As Date = Nothing
    Private _KoshinBi As Date = Nothing
    ''' <summary>
    ''' Strings start as String.Empty, but the setters accept Nothing, so a reader cannot assume a
    ''' non-null string once a caller has assigned one.
    ''' </summary>
    Private _TorokuUser As String = String.Empty
    Private _KoshinUser As String = String.Empty
    ''' <summary>
    ''' DelFlg also starts at Integer.MinValue, so a fresh instance carries neither 0 nor any other
    ''' ordinary flag value.
    ''' </summary>
    Private _DelFlg As Integer = Integer.MinValue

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
    '''大分類コード
    ''' </summary>
    Public Property DaiBunruiCD() As String
        Get
            Return Me._DaiBunruiCD
        End Get
        Set(ByVal Value As String)
            Me._DaiBunruiCD = Value
        End Set
    End Property

    ''' <summary>
    '''原価率原価
    ''' </summary>
    Public Property GenkaRateGenka() As Integer
        Get
            Return Me._GenkaRateGenka
        End Get
        Set(ByVal Value As Integer)
            ' No range check: any Integer, including negatives and Integer.MinValue itself, is
            ' stored as given.
            Me._GenkaRateGenka = Value
        End Set
    End Property

    ''' <summary>
    '''掛率儲け分原価
    ''' </summary>
    Public Property UrikakeRateGenka() As Integer
        Get
            Return Me._UrikakeRateGenka
        End Get
        Set(ByVal Value As Integer)
            Me._UrikakeRateGenka = Value
        End Set
    End Property

    ''' <summary>
    '''原価率定価
    ''' </summary>
    Public Property GenkaRateTeika() As Integer
        Get
            Return Me._GenkaRateTeika
        End Get
        Set(ByVal Value As Integer)
            Me._GenkaRateTeika = Value
        End Set
    End Property

    ''' <summary>
    '''掛率儲け分定価
    ''' </summary>
    Public Property UrikakeRateTeika() As Integer
        Get
            Return Me._UrikakeRateTeika
        End Get
        Set(ByVal Value As Integer)
            Me._UrikakeRateTeika = Value
        End Set
    End Property

    ''' <summary>
    '''自己数補給費
    ''' </summary>
    Public Property JikoSuHokyu() As Integer
        Get
            Return Me._JikoSuHokyu
        End Get
        Set(ByVal Value As Integer)
            Me._JikoSuHokyu = Value
        End Set
    End Property

    ''' <summary>
    '''提出数補給費
    ''' </summary>
    Public Property TeisyutuSuHokyu() As Integer
        Get
            Return Me._TeisyutuSuHokyu
        End Get
        Set(ByVal Value As Integer)
            Me._TeisyutuSuHokyu = Value
        End Set
    End Property

    ''' <summary>
    '''不加掛率 Rate
    ''' </summary>
    Public Property FukakariRate() As Integer
        Get
            Return Me._FukakariRate
        End Get
        Set(ByVal Value As Integer)
            Me._FukakariRate = Value
        End Set
    End Property

    ''' <summary>
    '''材料費率
    ''' </summary>
    Public Property ZairyoRate() As Decimal
        Get
            Return Me._ZairyoRate
        End Get
        Set(ByVal Value As Decimal)
            ' The Decimal is stored at full precision and nothing here rounds it, so any rounding
            ' to a fixed number of places has to happen before or after this class.
            Me._ZairyoRate = Value
        End Set
    End Property

    ''' <summary>
    '''その他率
    ''' </summary>
    Public Property EtcRate() As Decimal
        Get
            Return Me._EtcRate
        End Get
        Set(ByVal Value As Decimal)
            Me._EtcRate = Value
        End Set
    End Property

    ''' <summary>
    '''利益率
    ''' </summary>
    Public Property RiekiRitsu() As Decimal
        Get
            Return Me._RiekiRitsu
        End Get
        Set(ByVal Value As Decimal)
            Me._RiekiRitsu = Value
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
            ' The full Date is stored, including its time-of-day part.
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
            ' Any Integer is accepted; nothing limits DelFlg to particular values.
            Me._DelFlg = Value
        End Set
    End Property

End Class
End Namespace
