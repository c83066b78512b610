' Holds one named pattern record as a plain data object: identifying values (ID, position, name,
' note, category), a set of Boolean switches, rounding digit and method pairs kept as text, one
' text switch, five spare text slots and registration and update stamps. Every property reads and
' writes its own field directly with no checks, so callers may set them in any order and the
' object keeps whatever it is given.
Namespace Entity
Public Class entityJidousyoriKanri
#Region "フィールド"
    ''' <summary>
    ''' ID and Ichi are separate Integers, both 0 on a new instance; the class does not tie one to
    ''' the other or keep either unique.
    ''' </summary>
    Private _ID As Integer = 0              'ID
    Private _Ichi As Integer = 0            '位置
    ''' <summary>
    ''' Pattern name, note and category are plain strings starting as ""; nothing enforces a
    ''' non-empty or unique name.
    ''' </summary>
    Private _PatternMei As String = ""      'パターン名称
    Private _Biko As String = ""            '備考
    Private _Bunrui As String = ""          '分類

    ''' <summary>
    ''' Boolean fields initialised with Nothing start as False, so every switch in this group is off
    ''' on a new instance, exactly as an explicit False would be.
    ''' </summary>
    Private _ShiteikomokuJidohasse As Boolean = Nothing             '指定項目自動発生
    Private _ShizaiNarabikae As Boolean = Nothing                   '資材並べ替え
    Private _DoitsuShizaisyukei As Boolean = Nothing                '同一資材集計
    Private _KeisangyoSaikeisan As Boolean = Nothing                '計算業再計算の実施
    Private _SyokeigyoHassei As Boolean = Nothing                   '集計業の発生
    Private _SyokeigyoMarume As Boolean = Nothing                   '集計業の丸め処理
    Private _Zentaikeimarume As Boolean = Nothing                   '全体計丸め
    Private _KeisangyoKomokuZero As Boolean = Nothing               '計算業の項目ゼロ算出
    Private _MeisaiNyuryokugamen As Boolean = Nothing               '明細入力画面での単価・金額・数量・契約額の丸め処理
    ''' <summary>
    ''' Digit and method for rounding are separate strings in pairs, MitsumoriHasuketa with
    ''' MitsumoriHasuhoho and GenkaHasuketa with GenkaHasuhoho; nothing checks that both halves of a
    ''' pair are set together, and an unset half reads as "".
    ''' </summary>
    Private _MitsumoriHasuketa As String = ""                       '見積単価のハスケタ
    Private _MitsumoriHasuhoho As String = ""                       '見積単価のハスホウホウ
    Private _GenkaHasuketa As String = ""                           '原価単価のハスケタ
    Private _GenkaHasuhoho As String = ""                           '原価単価のハスホウホウ
    ''' <summary>
    ''' A single Boolean with no digit or method field of its own, unlike the two text pairs above.
    ''' </summary>
    Private _GenkakingakunoMarume As Boolean = Nothing              '原価金額の丸め
    ''' <summary>
    ''' Held as text while the surrounding switches are Boolean, so it can carry more than two
    ''' states; an unset value reads as "".
    ''' </summary>
    Private _ZaikoFukugoKirikae As String = ""                      '材料複合切り替え
    Private _ShiteikomokuSakujo As Boolean = Nothing                '指定項目の削除
    Private _KeiSakujo As Boolean = Nothing                         '計の削除
    ''' <summary>
    ''' Five spare text slots with no behaviour attached in this class; each starts as "" and is
    ''' exposed like any other property.
    ''' </summary>
    Private _Yobi01 As String = ""                                 '予備1
    Private _Yobi02 As String = ""                                 '予備2
    Private _Yobi03 As String = ""                                 '予備3
    Private _Yobi04 As String = ""                                 '予備4
    Private _Yobi05 As String = ""                                 '予備5

    ''' <summary>
    ''' Both dates initialised with Nothing hold Date.MinValue until set.
    ''' </summary>
    Private _TorokuBi As Date = Nothing 'TorokuBi
    Private _KoshinBi As Date = Nothing 'KoshinBi
    Private _TorokuUser As String = ""  'TorokuUser
    Private _KoshinUser As String = ""  'KoshinUser
#End Region

#Region "プロパティ"
    Public Property ID As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property
    Public Property Ichi As Integer
        Get
            Return _Ichi
        End Get
        Set(ByVal value As Integer)
            _Ichi = value
        End Set
    End Property
    Public Property PatternMei As String
        Get
            Return _PatternMei
        End Get
        Set(ByVal value As String)
            _PatternMei = value
        End Set
    End Property
    Public Property Biko As String
        Get
            Return _Biko
        End Get
        Set(ByVal value As String)
            _Biko = value
        End Set
    End Property
    Public Property Bunrui As String
        Get
            Return _Bunrui
        End Get
        Set(ByVal value As String)
            _Bunrui = value
        End Set
    End Property

    Public Property ShiteikomokuJidohasse As Boolean
        Get
            Return _ShiteikomokuJidohasse
        End Get
        Set(ByVal value As Boolean)
            _ShiteikomokuJidohasse = value
        End Set
    End Property

    Public Property ShizaiNarabikae As Boolean
        Get
            Return _ShizaiNarabikae
        End Get
        Set(ByVal value As Boolean)
            _ShizaiNarabikae = value
        End Set
    End Property

    Public Property DoitsuShizaisyukei As Boolean
        Get
            Return _DoitsuShizaisyukei
        End Get
        Set(ByVal value As Boolean)
            _DoitsuShizaisyukei = value
        End Set
    End Property

    Public Property KeisangyoSaikeisan As Boolean
        Get
            Return _KeisangyoSaikeisan
        End Get
        Set(ByVal value As Boolean)
            _KeisangyoSaikeisan = value
        End Set
    End Property

    Public Property SyokeigyoHassei As Boolean
        Get
            Return _SyokeigyoHassei
        End Get
        Set(ByVal value As Boolean)
            _SyokeigyoHassei = value
        End Set
    End Property
    Public Property SyokeigyoMarume As Boolean
        Get
            Return _SyokeigyoMarume
        End Get
        Set(ByVal value As Boolean)
            _SyokeigyoMarume = value
        End Set
    End Property
    Public Property Zentaikeimarume As Boolean
        Get
            Return _Zentaikeimarume
        End Get
        Set(ByVal value As Boolean)
            _Zentaikeimarume = value
        End Set
    End Property
    Public Property KeisangyoKomokuZero As Boolean
        Get
            Return _KeisangyoKomokuZero
        End Get
        Set(ByVal value As Boolean)
            _KeisangyoKomokuZero = value
        End Set
    End Property
    Public Property MeisaiNyuryokugamen As Boolean
        Get
            Return _MeisaiNyuryokugamen
        End Get
        Set(ByVal value As Boolean)
            _MeisaiNyuryokugamen = value
        End Set
    End Property
    ''' <summary>
    ''' The rounding digit is exposed as String, so a caller reading MitsumoriHasuketa or
    ''' GenkaHasuketa has to convert it and decide what "" means.
    ''' </summary>
    Public Property MitsumoriHasuketa As String
        Get
            Return _MitsumoriHasuketa
        End Get
        Set(ByVal value As String)
            _MitsumoriHasuketa = value
        End Set
    End Property
    Public Property MitsumoriHasuhoho As String
        Get
            Return _MitsumoriHasuhoho
        End Get
        Set(ByVal value As String)
            _MitsumoriHasuhoho = value
        End Set
    End Property
    Public Property GenkaHasuketa As String
        Get
            Return _GenkaHasuketa
        End Get
        Set(ByVal value As String)
            _GenkaHasuketa = value
        End Set
    End Property
    Public Property GenkaHasuhoho As String
        Get
            Return _GenkaHasuhoho
        End Get
        Set(ByVal value As String)
            _GenkaHasuhoho = value
        End Set
    End Property
    Public Property GenkakingakunoMarume As Boolean
        Get
            Return _GenkakingakunoMarume
        End Get
        Set(ByVal value As Boolean)
            _GenkakingakunoMarume = value
        End Set
    End Property
    Public Property ZaikoFukugoKirikae As String
        Get
            Return _ZaikoFukugoKirikae
        End Get
        Set(ByVal value As String)
            _ZaikoFukugoKirikae = value
        End Set
    End Property
    Public Property ShiteikomokuSakujo As Boolean
        Get
            Return _ShiteikomokuSakujo
        End Get
        Set(ByVal value As Boolean)
            _ShiteikomokuSakujo = value
        End Set
    End Property
    ''' <summary>
    ''' ShiteikomokuSakujo and KeiSakujo are both False by default and stored independently, so
    ''' setting one never changes the other.
    ''' </summary>
    Public Property KeiSakujo As Boolean
        Get
            Return _KeiSakujo
        End Get
        Set(ByVal value As Boolean)
            _KeiSakujo = value
        End Set
    End Property

    ''' <summary>
    ''' The audit properties only store values; nothing here fills TorokuUser, KoshinUser or the
    ''' dates automatically when other properties change.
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

    ''' <summary>
    ''' Yobi01 to Yobi05 start as "", but their setters accept Nothing as well, so after a caller
    ''' stores Nothing later reads return Nothing rather than "".
    ''' </summary>
    Public Property Yobi01() As String
        Get
            Return _Yobi01
        End Get
        Set(ByVal value As String)
            _Yobi01 = value
        End Set
    End Property

    Public Property Yobi02() As String
        Get
            Return _Yobi02
        End Get
        Set(ByVal value As String)
            _Yobi02 = value
        End Set
    End Property

    Public Property Yobi03() As String
        Get
            Return _Yobi03
        End Get
        Set(ByVal value As String)
            _Yobi03 = value
        End Set
    End Property

    Public Property Yobi04() As String
        Get
            Return _Yobi04
        End Get
        Set(ByVal value As String)
            _Yobi04 = value
        End Set
    End Property

    Public Property Yobi05() As String
        Get
            Return _Yobi05
        End Get
        Set(ByVal value As String)
            _Yobi05 = value
        End Set
    End Property

#End Region
End Class
End Namespace
