Namespace Entity
''' <summary>
''' One row of 見積表紙データ１ (and of Re見積表紙データ１, which has the same columns): the settings
''' of one estimate. The two 履歴コード start at Decimal.MinValue, which Insert writes as NULL.
''' </summary>
Public Class entityMitsumoriHyoshi1

    Public Property MitsumoriNo As String = String.Empty '見積番号
    Public Property PaternName As String = String.Empty 'パターン名称
    Public Property Biko As String = String.Empty '備考
    Public Property InputFlg As String = String.Empty '入力方法フラグ
    Public Property FukugoFlg As String = String.Empty '複合入力フラグ
    Public Property ShizaiCD As String = String.Empty '使用資材マスタCD
    Public Property MeisaiSyosai As Boolean = False '明細詳細表示
    Public Property MeisaiCard As Boolean = False '明細カード表示
    Public Property MeisaiJyoken1 As Boolean = False '明細条件1
    Public Property MeisaiJyoken2 As Boolean = False '明細条件2
    Public Property MeisaiJyoken3 As Boolean = False '明細条件3
    Public Property MeisaiJyoken4 As Boolean = False '明細条件4
    Public Property MeisaiJyoken5 As Boolean = False '明細条件5
    Public Property MeisaiJyoken6 As Boolean = False '明細条件6
    Public Property MeisaiJyoken7 As Boolean = False '明細条件7
    Public Property MeisaiJyoken8 As Boolean = False '明細条件8
    Public Property MeisaiJyoken9 As Boolean = False '明細条件9
    Public Property Bunrui As String = String.Empty '分類
    Public Property JisyaCD As Integer = 0 '自社コード
    Public Property TorokuBi As Date = Nothing '登録日
    Public Property KoshinBi As Date = Nothing '更新日
    Public Property TorokuUser As String = String.Empty '登録ユーザ
    Public Property KoshinUser As String = String.Empty '更新ユーザ
    Public Property DelFlg As Boolean = False '削除フラグ
    Public Property YusenBukkaTanka As String = String.Empty '優先物価単価
    Public Property KensetsuBukkaRirekiCode As Decimal = Decimal.MinValue '建設物価履歴コード
    Public Property SekisanShiryoRirekiCode As Decimal = Decimal.MinValue '積算資料履歴コード
    Public Property KosyuNoJido As Boolean = False '工種番号自動
    Public Property KosyuNoTaisyo1 As Boolean = False '工種番号対象1
    Public Property KosyuNoTaisyo2 As Boolean = False '工種番号対象2
    Public Property KosyuNoTaisyo3 As Boolean = False '工種番号対象3
    Public Property KosyuNoTaisyo4 As Boolean = False '工種番号対象4
    Public Property KosyuNoTaisyo5 As Boolean = False '工種番号対象5
    Public Property KosyuNoTaisyo6 As Boolean = False '工種番号対象6
    Public Property KosyuNoTaisyo7 As Boolean = False '工種番号対象7
    Public Property KosyuNoTaisyo8 As Boolean = False '工種番号対象8
    Public Property KosyuNoTaisyo9 As Boolean = False '工種番号対象9
    Public Property GenkaSuryoHasuuCyoseiKeta As String = String.Empty '原価数量端数調整桁
    Public Property GenkaSuryoHasuuCyoseiHoho As String = String.Empty '原価数量端数調整方法
    Public Property MitsumoriSuryoHasuuCyoseiKeta As String = String.Empty '見積数量端数調整桁
    Public Property MitsumoriSuryoHasuuCyoseiHoho As String = String.Empty '見積数量端数調整方法
    Public Property GenkaHasuuCyoseiKeta As String = String.Empty '原価端数調整桁
    Public Property GenkaHasuuCyoseiHoho As String = String.Empty '原価端数調整方法
    Public Property MitsumoriHasuuCyoseiKeta As String = String.Empty '見積端数調整桁
    Public Property MitsumoriHasuuCyoseiHoho As String = String.Empty '見積端数調整方法
    Public Property GenkaKingakuHasuuCyoseiKeta As String = String.Empty '原価金額端数調整桁
    Public Property GenkaKingakuHasuuCyoseiHoho As String = String.Empty '原価金額端数調整方法
    Public Property MitsumoriKingakuHasuuCyoseiKeta As String = String.Empty '見積金額端数調整桁
    Public Property MitsumoriKingakuHasuuCyoseiHoho As String = String.Empty '見積金額端数調整方法
    Public Property SokatsuHasuuCyoseiKeta As String = String.Empty '総括端数調整桁
    Public Property SokatsuHasuuCyoseiHoho As String = String.Empty '総括端数調整方法
    Public Property SyohiZeiHasuuCyoseiKeta As String = String.Empty '消費税端数調整桁
    Public Property SyohiZeiHasuuCyoseiHoho As String = String.Empty '消費税端数調整方法
    Public Property SuryoSyosutenIkaHyoji As Boolean = False '数量小数点以下表示
    Public Property TankaSyosutenIkaHyoji As Boolean = False '単価小数点以下表示
    Public Property CyubunruiCodeSyokichi As String = String.Empty '中分類コード初期値
    Public Property RoumuKubunSyokichi As String = String.Empty '労務区分初期値
    Public Property KosyuNoPattern As String = String.Empty '工種番号パターン
    Public Property JidosyoriPatternID As String = String.Empty '自動処理パターンID
End Class
End Namespace
