' Wraps the data-access class dbaReMitsumoriHyoshi2 as a business rule for records shaped as
' entityMitsumoriHyoshi2 or returned as DataTable. The read methods create a dba and call its
' matching query with the caller's filter values in the same order. They hand back a separate
' DataTable copied from the result, and one of them also retypes the columns. Each write method
' opens its own SQL Server connection through Helper.GetConnection, begins a ReadCommitted
' transaction and passes it to every dba call, then commits. On any exception it rolls back, logs
' through EvmeFen.Logging.Error and rethrows. No state carries between calls, so the methods can
' be called in any order; within RegistData all inserts run before any update.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' Declares no fields of its own. Each public method builds a fresh dba inside a Using block and,
''' for writes, a fresh connection and transaction, so nothing from one call carries into the next.
''' Callers only need to construct an instance before calling any method.
''' </summary>
Public Class brReMitsumoriHyoshi2
    Inherits MelleRa.BR.BaseBusinessRule

#Region " Configurator "

    ''' <summary>
    ''' Overrides the base-class hook with an empty body, so nothing is configured at this level;
    ''' none of the methods below read a setting that this hook would load.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

#End Region

#Region " ユーザーメソッド "

    ''' <summary>
    '''     データを検索します。
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable
        ' The Using block disposes the dba on every exit path, including the early Return Nothing
        ' and any exception thrown by the query, so the caller never has to release it.
        Using dba = New dbaReMitsumoriHyoshi2
            ' The optional number defaults to an empty string and is passed on exactly as given;
            ' how an empty value narrows or widens the search is decided by the dba query, not
            ' here.
            Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
            ' A Nothing result from the dba comes back to the caller as Nothing rather than as an
            ' empty table, so callers must test for Nothing as well as for zero rows. A query that
            ' ran but matched nothing still reaches the copy below and returns an empty table with
            ' the full set of columns.
            If IsNothing(dt) Then
                ' Returning from inside the Using block still disposes the dba before control
                ' reaches the caller.
                Return Nothing
            End If
            '--------------------------------------------------
            ' 返却するテーブルオブジェクトを生成
            '--------------------------------------------------
            Dim dtReturn As DataTable = dt.Clone

            '--------------------------------------------------
            ' データを反映したテーブルでデータセットを作成
            '--------------------------------------------------
            For Each row As DataRow In dt.Rows
                '行データの追加
                dtReturn.ImportRow(row)
            Next row

            ' dtReturn was built by Clone, which copies only the columns and constraints, then
            ' filled by ImportRow, which copies each row's values and keeps its row state. The
            ' caller gets a table detached from the one the dba produced. For example, a result of
            ' 3 rows gives a new table of 3 rows with the same columns, and editing it does not
            ' touch the source table.
            Return dtReturn
        End Using
    End Function

    ''' <summary>
    '''     データを検索します。 '新規作成 20130627
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData1(ByVal strMitsumori_F As String,
                                    ByVal strMitsumori_T As String,
                                    ByVal strMitsumoriKanriNo_F As String,
                                    ByVal strMitsumoriKanriNo_T As String,
                                    ByVal strMitsumoriDate_F As String,
                                    ByVal strMitsumoriDate_T As String,
                                    ByVal strTantoCode_F As String,
                                    ByVal strTantoCode_T As String,
                                    ByVal strTantoName As String,
                                    ByVal strTantoNameK As String,
                                    ByVal strMitsumoriSyurui As String,
                                    ByVal strMitsumoriSyuruiK As String,
                                    ByVal strRevDate_F As String,
                                    ByVal strRevDate_T As String,
                                    ByVal strTokuisakiCode_F As String,
                                    ByVal strTokuisakiCode_T As String,
                                    ByVal strTokuisakiName As String,
                                    ByVal strTokuisakiNameK As String,
                                    ByVal strTokuisakiMei2 As String,
                                    ByVal strTokuisakiMei2K As String,
                                    ByVal strTokuisakiTanto As String,
                                    ByVal strTokuisakiTantoK As String,
                                    ByVal strKojiName As String,
                                    ByVal strKojiNameK As String,
                                    ByVal strKojiName2 As String,
                                    ByVal strKojiName2K As String,
                                    ByVal strSekouBasyo As String,
                                    ByVal strSekouBasyoK As String,
                                    ByVal strKouki As String,
                                    ByVal strKoukiK As String,
                                    ByVal strKoukiStart_F As String,
                                    ByVal strKoukiStart_T As String,
                                    ByVal strKoukiEnd_F As String,
                                    ByVal strKoukiEnd_T As String,
                                    ByVal strShiharaiJyoken As String,
                                    ByVal strShiharaiJyokenK As String,
                                    ByVal strYukoKigen As String,
                                    ByVal strYukoKigenK As String,
                                    ByVal strBiko1 As String,
                                    ByVal strBiko1K As String,
                                    ByVal strBiko2 As String,
                                    ByVal strBiko2K As String,
                                    ByVal strBiko3 As String,
                                    ByVal strBiko3K As String,
                                    ByVal strBiko4 As String,
                                    ByVal strBiko4K As String,
                                    ByVal strBiko5 As String,
                                    ByVal strBiko5K As String,
                                    ByVal strBikoWork As String,
                                    ByVal strBikoWorkK As String,
                                    ByVal strMitsumoriKin_F As String,
                                    ByVal strMitsumoriKin_T As String,
                                    ByVal strGenkaKin_F As String,
                                    ByVal strGenkaKin_T As String,
                                    ByVal strArariKin_F As String,
                                    ByVal strArariKin_T As String,
                                    ByVal strArariRitsu_F As String,
                                    ByVal strArariRitsu_T As String,
                                    ByVal strZeiRitsu_F As String,
                                    ByVal strZeiRitsu_T As String,
                                    ByVal strSyohiZei_F As String,
                                    ByVal strSyohiZei_T As String,
                                    ByVal strNetKingaku_F As String,
                                    ByVal strNetKingaku_T As String,
                                    ByVal strNetArariKingaku_F As String,
                                    ByVal strNetArariKingaku_T As String,
                                    ByVal strNetArariRitsu_F As String,
                                    ByVal strNetArariRitsu_T As String,
                                    ByVal strShiyoTanmatsu As String,
                                    ByVal strShiyoTanmatsuK As String,
                                    ByVal strBumonCode_F As String,
                                    ByVal strBumonCode_T As String,
                                    ByVal strBumonName As String,
                                    ByVal strBumonNameK As String,
                                    ByVal strKojiKubun1_F As String,
                                    ByVal strKojiKubun1_T As String,
                                    ByVal strKojiKubun1Name As String,
                                    ByVal strKojiKubun1NameK As String,
                                    ByVal strKojiKubun2_F As String,
                                    ByVal strKojiKubun2_T As String,
                                    ByVal strKojiKubun2Name As String,
                                    ByVal strKojiKubun2NameK As String,
                                    ByVal strKeiyakuKin_F As String,
                                    ByVal strKeiyakuKin_T As String,
                                    ByVal strKeiyakuDate_F As String,
                                    ByVal strKeiyakuDate_T As String,
                                    ByVal strKouzou As String,
                                    ByVal strKouzouK As String,
                                    ByVal strYouto As String,
                                    ByVal strYoutoK As String,
                                    ByVal strChijyouKaisu_F As String,
                                    ByVal strChijyouKaisu_T As String,
                                    ByVal strChikaKaisu_F As String,
                                    ByVal strChikaKaisu_T As String,
                                    ByVal strTakasa_F As String,
                                    ByVal strTakasa_T As String,
                                    ByVal strMuneya_F As String,
                                    ByVal strMuneya_T As String,
                                    ByVal strMunesu_F As String,
                                    ByVal strMunesu_T As String,
                                    ByVal strKosu_F As String,
                                    ByVal strKosu_T As String,
                                    ByVal strShikichi_F As String,
                                    ByVal strShikichi_T As String,
                                    ByVal strKensetsu_F As String,
                                    ByVal strKensetsu_T As String,
                                    ByVal strNobetoko_F As String,
                                    ByVal strNobetoko_T As String,
                                    ByVal strKenpei_F As String,
                                    ByVal strKenpei_T As String,
                                    ByVal strTsuboGenka_F As String,
                                    ByVal strTsuboGenka_T As String,
                                    ByVal strTsuboTeisyutu_F As String,
                                    ByVal strTsuboTeisyutu_T As String,
                                    ByVal strNyusatsuDate_F As String,
                                    ByVal strNyusatsuDate_T As String,
                                    ByVal strNyusatsuKin_F As String,
                                    ByVal strNyusatsuKin_T As String,
                                    ByVal strRakusatsuDate_F As String,
                                    ByVal strRakusatsuDate_T As String,
                                    ByVal strRakusatsuKin_F As String,
                                    ByVal strRakusatsuKin_T As String,
                                    ByVal strRakusatsuKaisya As String,
                                    ByVal strRakusatsuKaisyaK As String,
                                    ByVal strToki01 As String,
                                    ByVal strToki01K As String,
                                    ByVal strToki02 As String,
                                    ByVal strToki02K As String,
                                    ByVal strToki03 As String,
                                    ByVal strToki03K As String,
                                    ByVal strToki04 As String,
                                    ByVal strToki04K As String,
                                    ByVal strToki05 As String,
                                    ByVal strToki05K As String,
                                    ByVal strToki06 As String,
                                    ByVal strToki06K As String,
                                    ByVal strToki07 As String,
                                    ByVal strToki07K As String,
                                    ByVal strToki08 As String,
                                    ByVal strToki08K As String,
                                    ByVal strToki09 As String,
                                    ByVal strToki09K As String,
                                    ByVal strToki10 As String,
                                    ByVal strToki10K As String,
                                    ByVal strToki201 As String,
                                    ByVal strToki201K As String,
                                    ByVal strToki202 As String,
                                    ByVal strToki202K As String,
                                    ByVal strToki203 As String,
                                    ByVal strToki203K As String,
                                    ByVal strToki204 As String,
                                    ByVal strToki204K As String,
                                    ByVal strToki205 As String,
                                    ByVal strToki205K As String,
                                    ByVal strToki206 As String,
                                    ByVal strToki206K As String,
                                    ByVal strToki207 As String,
                                    ByVal strToki207K As String,
                                    ByVal strToki208 As String,
                                    ByVal strToki208K As String,
                                    ByVal strToki209 As String,
                                    ByVal strToki209K As String,
                                    ByVal strToki210 As String,
                                    ByVal strToki210K As String,
                                    ByVal strMemo1 As String,
                                    ByVal strMemo1K As String,
                                    ByVal strMemo2 As String,
                                    ByVal strMemo2K As String,
                                    ByVal strMemo3 As String,
                                    ByVal strMemo3K As String,
                                    ByVal strMemo4 As String,
                                    ByVal strMemo4K As String,
                                    ByVal strMemo5 As String,
                                    ByVal strMemo5K As String,
                                    ByVal strMemo6 As String,
                                    ByVal strMemo6K As String,
                                    ByVal strMemo7 As String,
                                    ByVal strMemo7K As String,
                                    ByVal strMemo8 As String,
                                    ByVal strMemo8K As String,
                                    ByVal strMemo9 As String,
                                    ByVal strMemo9K As String,
                                    ByVal strMemo10 As String,
                                    ByVal strMemo10K As String,
                                    ByVal strMitsumoriShiyo01 As String,
                                    ByVal strMitsumoriShiyo01K As String,
                                    ByVal strMitsumoriShiyo02 As String,
                                    ByVal strMitsumoriShiyo02K As String,
                                    ByVal strMitsumoriShiyo03 As String,
                                    ByVal strMitsumoriShiyo03K As String,
                                    ByVal strMitsumoriShiyo04 As String,
                                    ByVal strMitsumoriShiyo04K As String,
                                    ByVal strMitsumoriShiyo05 As String,
                                    ByVal strMitsumoriShiyo05K As String,
                                    ByVal strMitsumoriShiyo06 As String,
                                    ByVal strMitsumoriShiyo06K As String,
                                    ByVal strMitsumoriShiyo07 As String,
                                    ByVal strMitsumoriShiyo07K As String,
                                    ByVal strMitsumoriShiyo08 As String,
                                    ByVal strMitsumoriShiyo08K As String,
                                    ByVal strMitsumoriShiyo09 As String,
                                    ByVal strMitsumoriShiyo09K As String,
                                    ByVal strMitsumoriShiyo10 As String,
                                    ByVal strMitsumoriShiyo10K As String,
                                    ByVal strCyumon As String,
                                    ByVal strKeiyaku As String,
                                    ByVal strDekidaka As String,
                                    ByVal strMaeuke As String,
                                    ByVal strKojiDataUmu As String,
                                    ByVal strKojiNo_F As String,
                                    ByVal strKojiNo_T As String,
                                    ByVal strKojiDaicyoDate_F As String,
                                    ByVal strKojiDaicyoDate_T As String,
                                    ByVal strJyokyoCode_F As String,
                                    ByVal strJyokyoCode_T As String,
                                    ByVal strjyokyo As String,
                                    ByVal strjyokyoK As String,
                                    ByVal strDaihyoMitsumori As String,
                                    ByVal strMitsumoriSyoninTantoCD_F As String,
                                    ByVal strMitsumoriSyoninTantoCD_T As String,
                                    ByVal strMitsumoriSyoninHizuke_F As String,
                                    ByVal strMitsumoriSyoninHizuke_T As String,
                                    ByVal strMitsumoriSyoninSetteiCD_F As String,
                                    ByVal strMitsumoriSyoninSetteiCD_T As String,
                                    ByVal strMitsumoriSyoninJotaiCD_F As String,
                                    ByVal strMitsumoriSyoninJotaiCD_T As String,
                                    ByVal strJyucyuSyoninTantoCD_F As String,
                                    ByVal strJyucyuSyoninTantoCD_T As String,
                                    ByVal strJyucyuSyoninHizuke_F As String,
                                    ByVal strJyucyuSyoninHizuke_T As String,
                                    ByVal strJyucyuSyoninSetteiCD_F As String,
                                    ByVal strJyucyuSyoninSetteiCD_T As String,
                                    ByVal strJyucyuSyoninJotaiCD_F As String,
                                    ByVal strJyucyuSyoninJotaiCD_T As String,
                                    ByVal strSoshinTanmatsuNo As String,
                                    ByVal strSoshinTanmatsuNoK As String,
                                    ByVal strSoshinBi_F As String,
                                    ByVal strSoshinBi_T As String,
                                    ByVal strSoshinJikan_F As String,
                                    ByVal strSoshinJikan_T As String,
                                    ByVal strTatemonoNo_F As String,
                                    ByVal strTatemonoNo_T As String,
                                    ByVal strTatemonoMei As String,
                                    ByVal strTatemonoMeiK As String,
                                    ByVal strTorokuBi_F As String,
                                    ByVal strTorokuBi_T As String,
                                    ByVal strKoshinBi_F As String,
                                    ByVal strKoshinBi_T As String,
                                    ByVal strTorokuUser As String,
                                    ByVal strTorokuUserK As String,
                                    ByVal strKoshinUser As String,
                                    ByVal strKoshinUserK As String,
                                    ByVal bolDelFlg As Boolean,
                                    ByVal strBukkenTorokuBi_F As String,
                                    ByVal strBukkenTorokuBi_T As String,
                                    ByVal strBukkenKoshinBi_F As String,
                                    ByVal strBukkenKoshinBi_T As String,
                                    ByVal strBukkenTorokuUser As String,
                                    ByVal strBukkenTorokuUserK As String,
                                    ByVal strBukkenKoshinUser As String,
                                    ByVal strBukkenKoshinUserK As String,
                                    ByVal strMitsumoriKinZeikomi_F As String,
                                    ByVal strMitsumoriKinZeikomi_T As String,
                                    ByVal strHinmeiKikakumei As String
                                    ) As DataTable
        ' The parameters come in two shapes: a name ending in _F and one ending in _T form a pair
        ' for the same field, and a plain name is followed by a twin ending in K. bolDelFlg is the
        ' only parameter that is not a String. All values go to the dba unchanged, so any handling
        ' of empty strings lives in the dba query.
        Using dba = New dbaReMitsumoriHyoshi2
            ' Every argument is positional and nearly all are String, so the compiler cannot catch
            ' two values swapped. Adding, removing or reordering a parameter here must be mirrored
            ' exactly in the dba SelectListData1 signature, or a filter value would silently land
            ' on the wrong field.
            Dim dt As DataTable = dba.SelectListData1(strMitsumori_F,
                                                      strMitsumori_T,
                                                      strMitsumoriKanriNo_F,
                                                      strMitsumoriKanriNo_T,
                                                      strMitsumoriDate_F,
                                                      strMitsumoriDate_T,
                                                      strTantoCode_F,
                                                      strTantoCode_T,
                                                      strTantoName,
                                                      strTantoNameK,
                                                      strMitsumoriSyurui,
                                                      strMitsumoriSyuruiK,
                                                      strRevDate_F,
                                                      strRevDate_T,
                                                      strTokuisakiCode_F,
                                                      strTokuisakiCode_T,
                                                      strTokuisakiName,
                                                      strTokuisakiNameK,
                                                      strTokuisakiMei2,
                                                      strTokuisakiMei2K,
                                                      strTokuisakiTanto,
                                                      strTokuisakiTantoK,
                                                      strKojiName,
                                                      strKojiNameK,
                                                      strKojiName2,
                                                      strKojiName2K,
                                                      strSekouBasyo,
                                                      strSekouBasyoK,
                                                      strKouki,
                                                      strKoukiK,
                                                      strKoukiStart_F,
                                                      strKoukiStart_T,
                                                      strKoukiEnd_F,
                                                      strKoukiEnd_T,
                                                      strShiharaiJyoken,
                                                      strShiharaiJyokenK,
                                                      strYukoKigen,
                                                      strYukoKigenK,
                                                      strBiko1,
                                                      strBiko1K,
                                                      strBiko2,
                                                      strBiko2K,
                                                      strBiko3,
                                                      strBiko3K,
                                                      strBiko4,
                                                      strBiko4K,
                                                      strBiko5,
                                                      strBiko5K,
                                                      strBikoWork,
                                                      strBikoWorkK,
                                                      strMitsumoriKin_F,
                                                      strMitsumoriKin_T,
                                                      strGenkaKin_F,
                                                      strGenkaKin_T,
                                                      strArariKin_F,
                                                      strArariKin_T,
                                                      strArariRitsu_F,
                                                      strArariRitsu_T,
                                                      strZeiRitsu_F,
                                                      strZeiRitsu_T,
                                                      strSyohiZei_F,
                                                      strSyohiZei_T,
                                                      strNetKingaku_F,
                                                      strNetKingaku_T,
                                                      strNetArariKingaku_F,
                                                      strNetArariKingaku_T,
                                                      strNetArariRitsu_F,
                                                      strNetArariRitsu_T,
                                                      strShiyoTanmatsu,
                                                      strShiyoTanmatsuK,
                                                      strBumonCode_F,
                                                      strBumonCode_T,
                                                      strBumonName,
                                                      strBumonNameK,
                                                      strKojiKubun1_F,
                                                      strKojiKubun1_T,
                                                      strKojiKubun1Name,
                                                      strKojiKubun1NameK,
                                                      strKojiKubun2_F,
                                                      strKojiKubun2_T,
                                                      strKojiKubun2Name,
                                                      strKojiKubun2NameK,
                                                      strKeiyakuKin_F,
                                                      strKeiyakuKin_T,
                                                      strKeiyakuDate_F,
                                                      strKeiyakuDate_T,
                                                      strKouzou,
                                                      strKouzouK,
                                                      strYouto,
                                                      strYoutoK,
                                                      strChijyouKaisu_F,
                                                      strChijyouKaisu_T,
                                                      strChikaKaisu_F,
                                                      strChikaKaisu_T,
                                                      strTakasa_F,
                                                      strTakasa_T,
                                                      strMuneya_F,
                                                      strMuneya_T,
                                                      strMunesu_F,
                                                      strMunesu_T,
                                                      strKosu_F,
                                                      strKosu_T,
                                                      strShikichi_F,
                                                      strShikichi_T,
                                                      strKensetsu_F,
                                                      strKensetsu_T,
                                                      strNobetoko_F,
                                                      strNobetoko_T,
                                                      strKenpei_F,
                                                      strKenpei_T,
                                                      strTsuboGenka_F,
                                                      strTsuboGenka_T,
                                                      strTsuboTeisyutu_F,
                                                      strTsuboTeisyutu_T,
                                                      strNyusatsuDate_F,
                                                      strNyusatsuDate_T,
                                                      strNyusatsuKin_F,
                                                      strNyusatsuKin_T,
                                                      strRakusatsuDate_F,
                                                      strRakusatsuDate_T,
                                                      strRakusatsuKin_F,
                                                      strRakusatsuKin_T,
                                                      strRakusatsuKaisya,
                                                      strRakusatsuKaisyaK,
                                                      strToki01,
                                                      strToki01K,
                                                      strToki02,
                                                      strToki02K,
                                                      strToki03,
                                                      strToki03K,
                                                      strToki04,
                                                      strToki04K,
                                                      strToki05,
                                                      strToki05K,
                                                      strToki06,
                                                      strToki06K,
                                                      strToki07,
                                                      strToki07K,
                                                      strToki08,
                                                      strToki08K,
                                                      strToki09,
                                                      strToki09K,
                                                      strToki10,
                                                      strToki10K,
                                                      strToki201,
                                                      strToki201K,
                                                      strToki202,
                                                      strToki202K,
                                                      strToki203,
                                                      strToki203K,
                                                      strToki204,
                                                      strToki204K,
                                                      strToki205,
                                                      strToki205K,
                                                      strToki206,
                                                      strToki206K,
                                                      strToki207,
                                                      strToki207K,
                                                      strToki208,
                                                      strToki208K,
                                                      strToki209,
                                                      strToki209K,
                                                      strToki210,
                                                      strToki210K,
                                                      strMemo1,
                                                      strMemo1K,
                                                      strMemo2,
                                                      strMemo2K,
                                                      strMemo3,
                                                      strMemo3K,
                                                      strMemo4,
                                                      strMemo4K,
                                                      strMemo5,
                                                      strMemo5K,
                                                      strMemo6,
                                                      strMemo6K,
                                                      strMemo7,
                                                      strMemo7K,
                                                      strMemo8,
                                                      strMemo8K,
                                                      strMemo9,
                                                      strMemo9K,
                                                      strMemo10,
                                                      strMemo10K,
                                                      strMitsumoriShiyo01,
                                                      strMitsumoriShiyo01K,
                                                      strMitsumoriShiyo02,
                                                      strMitsumoriShiyo02K,
                                                      strMitsumoriShiyo03,
                                                      strMitsumoriShiyo03K,
                                                      strMitsumoriShiyo04,
                                                      strMitsumoriShiyo04K,
                                                      strMitsumoriShiyo05,
                                                      strMitsumoriShiyo05K,
                                                      strMitsumoriShiyo06,
                                                      strMitsumoriShiyo06K,
                                                      strMitsumoriShiyo07,
                                                      strMitsumoriShiyo07K,
                                                      strMitsumoriShiyo08,
                                                      strMitsumoriShiyo08K,
                                                      strMitsumoriShiyo09,
                                                      strMitsumoriShiyo09K,
                                                      strMitsumoriShiyo10,
                                                      strMitsumoriShiyo10K,
                                                      strCyumon,
                                                      strKeiyaku,
                                                      strDekidaka,
                                                      strMaeuke,
                                                      strKojiDataUmu,
                                                      strKojiNo_F,
                                                      strKojiNo_T,
                                                      strKojiDaicyoDate_F,
                                                      strKojiDaicyoDate_T,
                                                      strJyokyoCode_F,
                                                      strJyokyoCode_T,
                                                      strjyokyo,
                                                      strjyokyoK,
                                                      strDaihyoMitsumori,
                                                      strMitsumoriSyoninTantoCD_F,
                                                      strMitsumoriSyoninTantoCD_T,
                                                      strMitsumoriSyoninHizuke_F,
                                                      strMitsumoriSyoninHizuke_T,
                                                      strMitsumoriSyoninSetteiCD_F,
                                                      strMitsumoriSyoninSetteiCD_T,
                                                      strMitsumoriSyoninJotaiCD_F,
                                                      strMitsumoriSyoninJotaiCD_T,
                                                      strJyucyuSyoninTantoCD_F,
                                                      strJyucyuSyoninTantoCD_T,
                                                      strJyucyuSyoninHizuke_F,
                                                      strJyucyuSyoninHizuke_T,
                                                      strJyucyuSyoninSetteiCD_F,
                                                      strJyucyuSyoninSetteiCD_T,
                                                      strJyucyuSyoninJotaiCD_F,
                                                      strJyucyuSyoninJotaiCD_T,
                                                      strSoshinTanmatsuNo,
                                                      strSoshinTanmatsuNoK,
                                                      strSoshinBi_F,
                                                      strSoshinBi_T,
                                                      strSoshinJikan_F,
                                                      strSoshinJikan_T,
                                                      strTatemonoNo_F,
                                                      strTatemonoNo_T,
                                                      strTatemonoMei,
                                                      strTatemonoMeiK,
                                                      strTorokuBi_F,
                                                      strTorokuBi_T,
                                                      strKoshinBi_F,
                                                      strKoshinBi_T,
                                                      strTorokuUser,
                                                      strTorokuUserK,
                                                      strKoshinUser,
                                                      strKoshinUserK,
                                                      bolDelFlg,
                                                      strBukkenTorokuBi_F,
                                                      strBukkenTorokuBi_T,
                                                      strBukkenKoshinBi_F,
                                                      strBukkenKoshinBi_T,
                                                      strBukkenTorokuUser,
                                                      strBukkenTorokuUserK,
                                                      strBukkenKoshinUser,
                                                      strBukkenKoshinUserK,
                                                      strMitsumoriKinZeikomi_F,
                                                      strMitsumoriKinZeikomi_T,
                                                      strHinmeiKikakumei
                                                      )
            ' As in SelectListData, a Nothing table is returned as Nothing; only a real table,
            ' even an empty one, goes on to the retyping and copy steps.
            If IsNothing(dt) Then
                Return Nothing
            End If
            '--------------------------------------------------
            ' 返却するテーブルオブジェクトを生成
            '--------------------------------------------------
            Dim dtReturn As DataTable = dt.Clone

            '--------------------------------------------------
            ' 型指定 
            '--------------------------------------------------
            dtReturn.Columns(0).DataType = GetType(System.String)
            ' Column types are set on the clone while it still holds no rows, which is required
            ' because a DataColumn's DataType can only change before the table holds data. So this
            ' whole block must stay between the Clone and the ImportRow loop. Columns are
            ' addressed by position, so the dba query must return at least 135 columns in this
            ' order: fewer makes one of these lookups throw, and any column past index 134 keeps
            ' its cloned type.
            dtReturn.Columns(1).DataType = GetType(System.String)
            dtReturn.Columns(2).DataType = GetType(System.String)
            dtReturn.Columns(3).DataType = GetType(System.String)
            dtReturn.Columns(4).DataType = GetType(System.String)
            dtReturn.Columns(5).DataType = GetType(System.String)
            dtReturn.Columns(6).DataType = GetType(System.String)
            dtReturn.Columns(7).DataType = GetType(System.String)
            dtReturn.Columns(8).DataType = GetType(System.String)
            dtReturn.Columns(9).DataType = GetType(System.String)
            dtReturn.Columns(10).DataType = GetType(System.String)
            dtReturn.Columns(11).DataType = GetType(System.String)
            dtReturn.Columns(12).DataType = GetType(System.String)
            dtReturn.Columns(13).DataType = GetType(System.String)
            ' Indexes 0 through 24 form one run of 25 String columns. Inserting or removing a
            ' column before this point in the dba query shifts every later index and gives these
            ' types to the wrong fields.
            dtReturn.Columns(14).DataType = GetType(System.String)
            dtReturn.Columns(15).DataType = GetType(System.String)
            dtReturn.Columns(16).DataType = GetType(System.String)
            dtReturn.Columns(17).DataType = GetType(System.String)
            dtReturn.Columns(18).DataType = GetType(System.String)
            dtReturn.Columns(19).DataType = GetType(System.String)
            dtReturn.Columns(20).DataType = GetType(System.String)
            dtReturn.Columns(21).DataType = GetType(System.String)
            dtReturn.Columns(22).DataType = GetType(System.String)
            dtReturn.Columns(23).DataType = GetType(System.String)
            dtReturn.Columns(24).DataType = GetType(System.String)
            ' Indexes 25 through 33 form a run of nine Decimal columns, the first run that is not
            ' String. Callers read these cells as Decimal, or DBNull where the cloned column
            ' allows nulls.
            dtReturn.Columns(25).DataType = GetType(System.Decimal)
            dtReturn.Columns(26).DataType = GetType(System.Decimal)
            dtReturn.Columns(27).DataType = GetType(System.Decimal)
            dtReturn.Columns(28).DataType = GetType(System.Decimal)
            dtReturn.Columns(29).DataType = GetType(System.Decimal)
            dtReturn.Columns(30).DataType = GetType(System.Decimal)
            dtReturn.Columns(31).DataType = GetType(System.Decimal)
            dtReturn.Columns(32).DataType = GetType(System.Decimal)
            dtReturn.Columns(33).DataType = GetType(System.Decimal)
            ' From index 34 the columns are String again up to 40; the stretch to 44 is broken
            ' only by the Decimal at index 41.
            dtReturn.Columns(34).DataType = GetType(System.String)
            dtReturn.Columns(35).DataType = GetType(System.String)
            dtReturn.Columns(36).DataType = GetType(System.String)
            dtReturn.Columns(37).DataType = GetType(System.String)
            dtReturn.Columns(38).DataType = GetType(System.String)
            dtReturn.Columns(39).DataType = GetType(System.String)
            dtReturn.Columns(40).DataType = GetType(System.String)
            ' A lone Decimal between String runs. Because types are bound to positions, a query
            ' change that moves this field by one place would give Decimal to a text column next
            ' to it.
            dtReturn.Columns(41).DataType = GetType(System.Decimal)
            dtReturn.Columns(42).DataType = GetType(System.String)
            dtReturn.Columns(43).DataType = GetType(System.String)
            dtReturn.Columns(44).DataType = GetType(System.String)
            ' Indexes 45 through 56 are twelve Int32 columns, the longest integer run in the
            ' table. Callers can unbox these cells directly as Integer.
            dtReturn.Columns(45).DataType = GetType(System.Int32)
            dtReturn.Columns(46).DataType = GetType(System.Int32)
            dtReturn.Columns(47).DataType = GetType(System.Int32)
            dtReturn.Columns(48).DataType = GetType(System.Int32)
            dtReturn.Columns(49).DataType = GetType(System.Int32)
            dtReturn.Columns(50).DataType = GetType(System.Int32)
            dtReturn.Columns(51).DataType = GetType(System.Int32)
            dtReturn.Columns(52).DataType = GetType(System.Int32)
            dtReturn.Columns(53).DataType = GetType(System.Int32)
            dtReturn.Columns(54).DataType = GetType(System.Int32)
            dtReturn.Columns(55).DataType = GetType(System.Int32)
            dtReturn.Columns(56).DataType = GetType(System.Int32)
            ' Indexes 57 to 60 alternate String, Decimal, String, Decimal. A one-column shift
            ' anywhere before here would swap text and numeric types across all four.
            dtReturn.Columns(57).DataType = GetType(System.String)
            dtReturn.Columns(58).DataType = GetType(System.Decimal)
            dtReturn.Columns(59).DataType = GetType(System.String)
            dtReturn.Columns(60).DataType = GetType(System.Decimal)
            dtReturn.Columns(61).DataType = GetType(System.String)
            dtReturn.Columns(62).DataType = GetType(System.String)
            dtReturn.Columns(63).DataType = GetType(System.String)
            dtReturn.Columns(64).DataType = GetType(System.String)
            ' Indexes 61 through 101 are a run of 41 String columns, the largest block in the
            ' table, so most of the later query columns end up as text.
            dtReturn.Columns(65).DataType = GetType(System.String)
            dtReturn.Columns(66).DataType = GetType(System.String)
            dtReturn.Columns(67).DataType = GetType(System.String)
            dtReturn.Columns(68).DataType = GetType(System.String)
            dtReturn.Columns(69).DataType = GetType(System.String)
            dtReturn.Columns(70).DataType = GetType(System.String)
            dtReturn.Columns(71).DataType = GetType(System.String)
            dtReturn.Columns(72).DataType = GetType(System.String)
            dtReturn.Columns(73).DataType = GetType(System.String)
            dtReturn.Columns(74).DataType = GetType(System.String)
            dtReturn.Columns(75).DataType = GetType(System.String)
            dtReturn.Columns(76).DataType = GetType(System.String)
            dtReturn.Columns(77).DataType = GetType(System.String)
            dtReturn.Columns(78).DataType = GetType(System.String)
            dtReturn.Columns(79).DataType = GetType(System.String)
            dtReturn.Columns(80).DataType = GetType(System.String)
            dtReturn.Columns(81).DataType = GetType(System.String)
            dtReturn.Columns(82).DataType = GetType(System.String)
            dtReturn.Columns(83).DataType = GetType(System.String)
            dtReturn.Columns(84).DataType = GetType(System.String)
            dtReturn.Columns(85).DataType = GetType(System.String)
            dtReturn.Columns(86).DataType = GetType(System.String)
            dtReturn.Columns(87).DataType = GetType(System.String)
            dtReturn.Columns(88).DataType = GetType(System.String)
            dtReturn.Columns(89).DataType = GetType(System.String)
            dtReturn.Columns(90).DataType = GetType(System.String)
            dtReturn.Columns(91).DataType = GetType(System.String)
            dtReturn.Columns(92).DataType = GetType(System.String)
            dtReturn.Columns(93).DataType = GetType(System.String)
            dtReturn.Columns(94).DataType = GetType(System.String)
            dtReturn.Columns(95).DataType = GetType(System.String)
            dtReturn.Columns(96).DataType = GetType(System.String)
            dtReturn.Columns(97).DataType = GetType(System.String)
            dtReturn.Columns(98).DataType = GetType(System.String)
            dtReturn.Columns(99).DataType = GetType(System.String)
            dtReturn.Columns(100).DataType = GetType(System.String)
            dtReturn.Columns(101).DataType = GetType(System.String)
            ' Indexes 102 through 105 are four Boolean columns; each cell reads as True, False or
            ' DBNull.
            dtReturn.Columns(102).DataType = GetType(System.Boolean)
            dtReturn.Columns(103).DataType = GetType(System.Boolean)
            dtReturn.Columns(104).DataType = GetType(System.Boolean)
            dtReturn.Columns(105).DataType = GetType(System.Boolean)
            dtReturn.Columns(106).DataType = GetType(System.String)
            dtReturn.Columns(107).DataType = GetType(System.String)
            dtReturn.Columns(108).DataType = GetType(System.String)
            dtReturn.Columns(109).DataType = GetType(System.String)
            dtReturn.Columns(110).DataType = GetType(System.String)
            ' Index 111 is a single Boolean between the String runs at 106 to 110 and 112 to 128.
            dtReturn.Columns(111).DataType = GetType(System.Boolean)
            dtReturn.Columns(112).DataType = GetType(System.String)
            dtReturn.Columns(113).DataType = GetType(System.String)
            dtReturn.Columns(114).DataType = GetType(System.String)
            dtReturn.Columns(115).DataType = GetType(System.String)
            dtReturn.Columns(116).DataType = GetType(System.String)
            dtReturn.Columns(117).DataType = GetType(System.String)
            dtReturn.Columns(118).DataType = GetType(System.String)
            dtReturn.Columns(119).DataType = GetType(System.String)
            dtReturn.Columns(120).DataType = GetType(System.String)
            dtReturn.Columns(121).DataType = GetType(System.String)
            dtReturn.Columns(122).DataType = GetType(System.String)
            dtReturn.Columns(123).DataType = GetType(System.String)
            dtReturn.Columns(124).DataType = GetType(System.String)
            dtReturn.Columns(125).DataType = GetType(System.String)
            dtReturn.Columns(126).DataType = GetType(System.String)
            dtReturn.Columns(127).DataType = GetType(System.String)
            dtReturn.Columns(128).DataType = GetType(System.String)
            ' Index 129 is the only Int32 column after the run at 45 to 56.
            dtReturn.Columns(129).DataType = GetType(System.Int32)
            dtReturn.Columns(130).DataType = GetType(System.String)
            dtReturn.Columns(131).DataType = GetType(System.String)
            dtReturn.Columns(132).DataType = GetType(System.String)
            dtReturn.Columns(133).DataType = GetType(System.String)
            ' Index 134 is the last column retyped and the only Decimal after index 60. Every
            ' column at a higher index keeps whatever type the dba result gave it.
            dtReturn.Columns(134).DataType = GetType(System.Decimal)

            '--------------------------------------------------
            ' データを反映したテーブルでデータセットを作成
            '--------------------------------------------------
            For Each row As DataRow In dt.Rows
                '行データの追加
                dtReturn.ImportRow(row)
            Next row

            ' Rows are imported only after all 135 types are set, so each value is held under the
            ' type chosen above. As in SelectListData, the table is detached from dt and each row
            ' keeps its row state.
            Return dtReturn
        End Using
    End Function


    ''' <summary>
    '''     データを検索します。
    ''' </summary>
    ''' <returns>entityMitsumori</returns>
    ''' <remarks></remarks>
    Public Function SelectDataEntity(strMitsumoriNo As String) As entityMitsumoriHyoshi2
        ' Starts as Nothing only so the variable is assigned on every path. The dba call
        ' overwrites it, and if that call throws, the exception leaves the method and this value
        ' is never returned.
        Dim entity As entityMitsumoriHyoshi2 = Nothing
        ' A dba that serves just this one lookup and is disposed at End Using.
        Using dba = New dbaReMitsumoriHyoshi2
            ' Whatever the dba returns, Nothing included, is handed back as is; unlike the
            ' DataTable searches, no copy is made here.
            entity = dba.SelectDataEntity(strMitsumoriNo)

        End Using
        ' The return comes after End Using, so the dba is already disposed by the time the caller
        ' receives the entity.
        Return entity
    End Function

    ''' <summary>
    ''' データを登録します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData(regArray As ArrayList, updArray As ArrayList) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' tran stays Nothing until BeginTransaction succeeds. The Catch and Finally blocks use
        ' that to tell whether there is a transaction to roll back or dispose.
        Dim tran As IDbTransaction = Nothing

        ' The Try also covers getting and opening the connection, so a failure there is logged and
        ' rethrown too. tran is still Nothing at that point, so no rollback is attempted.
        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            ' The connection comes from Helper.GetConnection with the same four arguments that
            ' every write method in this class uses, so all writes go through the same connection
            ' settings. It must be open before a transaction can begin.
            con.Open()
            ' Every dba call below runs in this one ReadCommitted transaction, so all of their
            ' changes become visible to other sessions together at Commit, or none do after
            ' Rollback.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' The dba is created after the transaction exists and gets it on every call. It is
            ' disposed at End Using, before Commit runs.
            Using dba As New dbaReMitsumoriHyoshi2
                '--------------------------------------------------
                ' 登録処理
                '--------------------------------------------------
                For Each mirm As entityMitsumoriHyoshi2 In regArray
                    ' The loop variable is typed, so each ArrayList element is cast to
                    ' entityMitsumoriHyoshi2; an element of another type throws
                    ' InvalidCastException and rolls back the inserts done so far. An empty list
                    ' inserts nothing. If regArray itself is Nothing, For Each throws, which also
                    ' ends in rollback.
                    dba.Insert(tran, mirm)
                Next
                '--------------------------------------------------
                ' 更新処理
                '--------------------------------------------------
                For Each miru As entityMitsumoriHyoshi2 In updArray
                    ' Updates start only after every insert has run, and they share the
                    ' transaction, so an update sees rows inserted earlier in the same call. For
                    ' example, two entities in regArray and three in updArray give five dba calls;
                    ' if the third update throws, both inserts and the first two updates are
                    ' undone.
                    dba.Update(tran, miru)
                Next

            End Using

            ' Reached only if every insert and update, and the disposal of the dba, finished
            ' without an exception.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Rollback runs only when a transaction was begun. If Rollback itself throws, that
                ' new exception leaves the Catch block before the logging and rethrow below.
                tran.Rollback()
            End If
            ' Logs the exception before it propagates, so the failure is recorded even when a
            ' caller catches and ignores it.
            EvmeFen.Logging.Error(ex)
            ' Throw with no operand rethrows the same exception object with its stack trace, so
            ' callers see the original dba or connection error rather than a wrapper.
            Throw
        Finally
            ' Finally runs after success and failure alike. It releases the transaction before the
            ' connection that owns it.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            ' con is still Nothing if Helper.GetConnection itself threw, so the check keeps
            ' Finally from raising a second error over the first.
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try


        ' Reached only when the Try completed. Every failure leaves through Throw, so the method
        ' either returns True or throws and never returns False.
        Return True
    End Function

    ''' <summary>
    ''' データを登録します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData2(updArray As ArrayList) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Follows the same connection, transaction and error pattern as RegistData, but with a
        ' single pass that sends each entity to dba.Update2 and no insert pass.
        Dim tran As IDbTransaction = Nothing

        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' All Update2 calls share this transaction, so the list is applied as a whole or not
            ' at all.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriHyoshi2

                '--------------------------------------------------
                ' 更新処理
                '--------------------------------------------------
                For Each miru As entityMitsumoriHyoshi2 In updArray
                    ' Each element is cast to entityMitsumoriHyoshi2 and handed to Update2 in list
                    ' order; which columns change is decided inside the dba. An empty list still
                    ' opens the connection and commits a transaction with no work.
                    dba.Update2(tran, miru)
                Next

            End Using

            ' Commit runs once, after the whole list, so the database never keeps only the first
            ' part of a batch.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Undoes every Update2 already applied in this call before the exception is logged
                ' and rethrown.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The caller receives the original exception, so a failed batch must be handled by the
            ' caller; no partial result is returned.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                ' The connection is released whether the batch committed or rolled back.
                con.Dispose()
            End If
        End Try


        ' As in RegistData, this method returns True or throws; False never comes back.
        Return True
    End Function

    ''' <summary>
    ''' 追加諸経費の見積書日付を更新します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData3(updArray As ArrayList) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same pattern as RegistData2; the only difference is that each entity goes to
        ' dba.Update3.
        Dim tran As IDbTransaction = Nothing

        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' One transaction spans every Update3 call in the list.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriHyoshi2

                '--------------------------------------------------
                ' 更新処理
                '--------------------------------------------------
                For Each miru As entityMitsumoriHyoshi2 In updArray
                    ' Each entity is passed whole to Update3, which alone chooses what it writes.
                    ' A wrong element type throws InvalidCastException and rolls back the earlier
                    ' elements.
                    dba.Update3(tran, miru)
                Next

            End Using

            ' Commits only after every element of updArray has been applied.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Undoes all Update3 calls made so far in this batch.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' Rethrows the original exception after logging, as in the other write methods.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try


        ' Returns True only on success; failures always surface as exceptions.
        Return True
    End Function

    ''' <summary>
    ''' 標準工事項目の見積書日付を更新します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RegistData4(updArray As ArrayList) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same pattern as RegistData2; the only difference is that each entity goes to
        ' dba.Update4.
        Dim tran As IDbTransaction = Nothing

        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' One transaction spans every Update4 call in the list.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriHyoshi2

                '--------------------------------------------------
                ' 更新処理
                '--------------------------------------------------
                For Each miru As entityMitsumoriHyoshi2 In updArray
                    ' Each entity is passed whole to Update4; an empty list does nothing but
                    ' commit an empty transaction.
                    dba.Update4(tran, miru)
                Next

            End Using

            ' Commit runs once, after the last Update4.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Undoes every Update4 applied before the failure.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The original exception reaches the caller after it is logged.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try


        ' True on success; failure always arrives as an exception instead of a False result.
        Return True
    End Function

    '2013-09-12 Add
    ''' <summary>
    ''' データ削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData0() As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same connection and transaction handling as the other write methods, wrapped around a
        ' single dba call that takes no data from the caller.
        Dim tran As IDbTransaction = Nothing

        Try

            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' The one Delete0 call still runs inside a transaction, so whatever statements it
            ' issues commit or roll back together.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriHyoshi2

                ' Delete0 gets only the transaction, so what it removes is decided entirely inside
                ' the dba; the caller has no argument with which to narrow it.
                dba.Delete0(tran)

            End Using

            ' Commits whatever Delete0 did, once the dba has been disposed without error.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Restores every row Delete0 touched if the call or the dba disposal threw.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The exception is logged once here and then passed on unchanged.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try


        ' True on success; any failure surfaces as an exception.
        Return True
    End Function

    ''' <summary>
    ''' データ削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same pattern as RegistData2, looping over DeleteArray and sending each entity to
        ' dba.Delete.
        Dim tran As IDbTransaction = Nothing

        Try

            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' All deletes in the list share this transaction, so they are kept together or
            ' restored together.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As New dbaReMitsumoriHyoshi2
                '--------------------------------------------------
                ' データ削除
                '--------------------------------------------------
                For Each Data As entityMitsumoriHyoshi2 In DeleteArray
                    ' Each element is cast to entityMitsumoriHyoshi2 and deleted in list order. If
                    ' the fourth of five fails, the first three deletes are rolled back and the
                    ' fifth never runs. An empty list commits without deleting anything, and a
                    ' DeleteArray of Nothing throws before any delete.
                    dba.Delete(tran, Data)
                Next
            End Using

            ' Commit runs only after every element has been deleted.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Rolls back every delete already issued in this call.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The caller sees the original exception after it is logged.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                ' The connection is released on both the success and failure paths.
                con.Dispose()
            End If
        End Try


        ' True on success; failure never returns False.
        Return True
    End Function
    '2013-09-12 Add

    ''' <summary>
    ''' データを登録します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same connection and transaction handling as the other write methods, around one
        ' dba.CopyData call.
        Dim tran As IDbTransaction = Nothing

        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' The copy, however many statements the dba issues for it, runs inside this single
            ' transaction.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' The dba gets the arguments in the order strSMitsumoriNo, strDMitsumoriNo,
            ' strMachine. All three are String, so swapping the first two would still compile, but
            ' the copy would then go in the opposite direction.
            Using dba As New dbaReMitsumoriHyoshi2
                '--------------------------------------------------
                ' コピー処理
                '--------------------------------------------------
                dba.CopyData(tran, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using

            ' Commits the whole copy at once, so a half-finished copy is never left behind.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Undoes any rows the copy had already written.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' Rethrows the original exception after logging it.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try


        ' True on success; a failed copy always ends in an exception.
        Return True
    End Function

    ''' <summary>
    '''     データを検索します。 '新規作成 20130806
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData1B(ByVal strMitsumori_F As String,
                                    ByVal strMitsumori_T As String,
                                    ByVal strMitsumoriKanriNo_F As String,
                                    ByVal strMitsumoriKanriNo_T As String,
                                    ByVal strMitsumoriDate_F As String,
                                    ByVal strMitsumoriDate_T As String,
                                    ByVal strTantoCode_F As String,
                                    ByVal strTantoCode_T As String,
                                    ByVal strTantoName As String,
                                    ByVal strTantoNameK As String,
                                    ByVal strMitsumoriSyurui As String,
                                    ByVal strMitsumoriSyuruiK As String,
                                    ByVal strRevDate_F As String,
                                    ByVal strRevDate_T As String,
                                    ByVal strTokuisakiCode_F As String,
                                    ByVal strTokuisakiCode_T As String,
                                    ByVal strTokuisakiName As String,
                                    ByVal strTokuisakiNameK As String,
                                    ByVal strTokuisakiMei2 As String,
                                    ByVal strTokuisakiMei2K As String,
                                    ByVal strTokuisakiTanto As String,
                                    ByVal strTokuisakiTantoK As String,
                                    ByVal strKojiName As String,
                                    ByVal strKojiNameK As String,
                                    ByVal strKojiName2 As String,
                                    ByVal strKojiName2K As String,
                                    ByVal strSekouBasyo As String,
                                    ByVal strSekouBasyoK As String,
                                    ByVal strKouki As String,
                                    ByVal strKoukiK As String,
                                    ByVal strKoukiStart_F As String,
                                    ByVal strKoukiStart_T As String,
                                    ByVal strKoukiEnd_F As String,
                                    ByVal strKoukiEnd_T As String,
                                    ByVal strShiharaiJyoken As String,
                                    ByVal strShiharaiJyokenK As String,
                                    ByVal strYukoKigen As String,
                                    ByVal strYukoKigenK As String,
                                    ByVal strBiko1 As String,
                                    ByVal strBiko1K As String,
                                    ByVal strBiko2 As String,
                                    ByVal strBiko2K As String,
                                    ByVal strBiko3 As String,
                                    ByVal strBiko3K As String,
                                    ByVal strBiko4 As String,
                                    ByVal strBiko4K As String,
                                    ByVal strBiko5 As String,
                                    ByVal strBiko5K As String,
                                    ByVal strBikoWork As String,
                                    ByVal strBikoWorkK As String,
                                    ByVal strMitsumoriKin_F As String,
                                    ByVal strMitsumoriKin_T As String,
                                    ByVal strGenkaKin_F As String,
                                    ByVal strGenkaKin_T As String,
                                    ByVal strArariKin_F As String,
                                    ByVal strArariKin_T As String,
                                    ByVal strArariRitsu_F As String,
                                    ByVal strArariRitsu_T As String,
                                    ByVal strZeiRitsu_F As String,
                                    ByVal strZeiRitsu_T As String,
                                    ByVal strSyohiZei_F As String,
                                    ByVal strSyohiZei_T As String,
                                    ByVal strNetKingaku_F As String,
                                    ByVal strNetKingaku_T As String,
                                    ByVal strNetArariKingaku_F As String,
                                    ByVal strNetArariKingaku_T As String,
                                    ByVal strNetArariRitsu_F As String,
                                    ByVal strNetArariRitsu_T As String,
                                    ByVal strShiyoTanmatsu As String,
                                    ByVal strShiyoTanmatsuK As String,
                                    ByVal strBumonCode_F As String,
                                    ByVal strBumonCode_T As String,
                                    ByVal strBumonName As String,
                                    ByVal strBumonNameK As String,
                                    ByVal strKojiKubun1_F As String,
                                    ByVal strKojiKubun1_T As String,
                                    ByVal strKojiKubun1Name As String,
                                    ByVal strKojiKubun1NameK As String,
                                    ByVal strKojiKubun2_F As String,
                                    ByVal strKojiKubun2_T As String,
                                    ByVal strKojiKubun2Name As String,
                                    ByVal strKojiKubun2NameK As String,
                                    ByVal strKeiyakuKin_F As String,
                                    ByVal strKeiyakuKin_T As String,
                                    ByVal strKeiyakuDate_F As String,
                                    ByVal strKeiyakuDate_T As String,
                                    ByVal strKouzou As String,
                                    ByVal strKouzouK As String,
                                    ByVal strYouto As String,
                                    ByVal strYoutoK As String,
                                    ByVal strChijyouKaisu_F As String,
                                    ByVal strChijyouKaisu_T As String,
                                    ByVal strChikaKaisu_F As String,
                                    ByVal strChikaKaisu_T As String,
                                    ByVal strTakasa_F As String,
                                    ByVal strTakasa_T As String,
                                    ByVal strMuneya_F As String,
                                    ByVal strMuneya_T As String,
                                    ByVal strMunesu_F As String,
                                    ByVal strMunesu_T As String,
                                    ByVal strKosu_F As String,
                                    ByVal strKosu_T As String,
                                    ByVal strShikichi_F As String,
                                    ByVal strShikichi_T As String,
                                    ByVal strKensetsu_F As String,
                                    ByVal strKensetsu_T As String,
                                    ByVal strNobetoko_F As String,
                                    ByVal strNobetoko_T As String,
                                    ByVal strKenpei_F As String,
                                    ByVal strKenpei_T As String,
                                    ByVal strTsuboGenka_F As String,
                                    ByVal strTsuboGenka_T As String,
                                    ByVal strTsuboTeisyutu_F As String,
                                    ByVal strTsuboTeisyutu_T As String,
                                    ByVal strNyusatsuDate_F As String,
                                    ByVal strNyusatsuDate_T As String,
                                    ByVal strNyusatsuKin_F As String,
                                    ByVal strNyusatsuKin_T As String,
                                    ByVal strRakusatsuDate_F As String,
                                    ByVal strRakusatsuDate_T As String,
                                    ByVal strRakusatsuKin_F As String,
                                    ByVal strRakusatsuKin_T As String,
                                    ByVal strRakusatsuKaisya As String,
                                    ByVal strRakusatsuKaisyaK As String,
                                    ByVal strSyodanBi1_F As String,
                                    ByVal strSyodanBi1_T As String,
                                    ByVal strSyodanKbn1 As String,
                                    ByVal strSyodanKbn1K As String,
                                    ByVal strSyodanNaiyo1 As String,
                                    ByVal strSyodanNaiyo1K As String,
                                    ByVal strSyodanBi2_F As String,
                                    ByVal strSyodanBi2_T As String,
                                    ByVal strSyodanKbn2 As String,
                                    ByVal strSyodanKbn2K As String,
                                    ByVal strSyodanNaiyo2 As String,
                                    ByVal strSyodanNaiyo2K As String,
                                    ByVal strSyodanBi3_F As String,
                                    ByVal strSyodanBi3_T As String,
                                    ByVal strSyodanKbn3 As String,
                                    ByVal strSyodanKbn3K As String,
                                    ByVal strSyodanNaiyo3 As String,
                                    ByVal strSyodanNaiyo3K As String,
                                    ByVal strSyodanBi4_F As String,
                                    ByVal strSyodanBi4_T As String,
                                    ByVal strSyodanKbn4 As String,
                                    ByVal strSyodanKbn4K As String,
                                    ByVal strSyodanNaiyo4 As String,
                                    ByVal strSyodanNaiyo4K As String,
                                    ByVal strSyodanBi5_F As String,
                                    ByVal strSyodanBi5_T As String,
                                    ByVal strSyodanKbn5 As String,
                                    ByVal strSyodanKbn5K As String,
                                    ByVal strSyodanNaiyo5 As String,
                                    ByVal strSyodanNaiyo5K As String,
                                    ByVal strToki01 As String,
                                    ByVal strToki01K As String,
                                    ByVal strToki02 As String,
                                    ByVal strToki02K As String,
                                    ByVal strToki03 As String,
                                    ByVal strToki03K As String,
                                    ByVal strToki04 As String,
                                    ByVal strToki04K As String,
                                    ByVal strToki05 As String,
                                    ByVal strToki05K As String,
                                    ByVal strToki06 As String,
                                    ByVal strToki06K As String,
                                    ByVal strToki07 As String,
                                    ByVal strToki07K As String,
                                    ByVal strToki08 As String,
                                    ByVal strToki08K As String,
                                    ByVal strToki09 As String,
                                    ByVal strToki09K As String,
                                    ByVal strToki10 As String,
                                    ByVal strToki10K As String,
                                    ByVal strToki201 As String,
                                    ByVal strToki201K As String,
                                    ByVal strToki202 As String,
                                    ByVal strToki202K As String,
                                    ByVal strToki203 As String,
                                    ByVal strToki203K As String,
                                    ByVal strToki204 As String,
                                    ByVal strToki204K As String,
                                    ByVal strToki205 As String,
                                    ByVal strToki205K As String,
                                    ByVal strToki206 As String,
                                    ByVal strToki206K As String,
                                    ByVal strToki207 As String,
                                    ByVal strToki207K As String,
                                    ByVal strToki208 As String,
                                    ByVal strToki208K As String,
                                    ByVal strToki209 As String,
                                    ByVal strToki209K As String,
                                    ByVal strToki210 As String,
                                    ByVal strToki210K As String,
                                    ByVal strMemo1 As String,
                                    ByVal strMemo1K As String,
                                    ByVal strMemo2 As String,
                                    ByVal strMemo2K As String,
                                    ByVal strMemo3 As String,
                                    ByVal strMemo3K As String,
                                    ByVal strMemo4 As String,
                                    ByVal strMemo4K As String,
                                    ByVal strMemo5 As String,
                                    ByVal strMemo5K As String,
                                    ByVal strMemo6 As String,
                                    ByVal strMemo6K As String,
                                    ByVal strMemo7 As String,
                                    ByVal strMemo7K As String,
                                    ByVal strMemo8 As String,
                                    ByVal strMemo8K As String,
                                    ByVal strMemo9 As String,
                                    ByVal strMemo9K As String,
                                    ByVal strMemo10 As String,
                                    ByVal strMemo10K As String,
                                    ByVal strCyumon As String,
                                    ByVal strKeiyaku As String,
                                    ByVal strDekidaka As String,
                                    ByVal strMaeuke As String,
                                    ByVal strKojiDataUmu As String,
                                    ByVal strKojiNo_F As String,
                                    ByVal strKojiNo_T As String,
                                    ByVal strKojiDaicyoDate_F As String,
                                    ByVal strKojiDaicyoDate_T As String,
                                    ByVal strJyokyoCode_F As String,
                                    ByVal strJyokyoCode_T As String,
                                    ByVal strjyokyo As String,
                                    ByVal strjyokyoK As String,
                                    ByVal strDaihyoMitsumori As String,
                                    ByVal strMitsumoriSyoninTantoCD_F As String,
                                    ByVal strMitsumoriSyoninTantoCD_T As String,
                                    ByVal strMitsumoriSyoninHizuke_F As String,
                                    ByVal strMitsumoriSyoninHizuke_T As String,
                                    ByVal strMitsumoriSyoninSetteiCD_F As String,
                                    ByVal strMitsumoriSyoninSetteiCD_T As String,
                                    ByVal strMitsumoriSyoninJotaiCD_F As String,
                                    ByVal strMitsumoriSyoninJotaiCD_T As String,
                                    ByVal strJyucyuSyoninTantoCD_F As String,
                                    ByVal strJyucyuSyoninTantoCD_T As String,
                                    ByVal strJyucyuSyoninHizuke_F As String,
                                    ByVal strJyucyuSyoninHizuke_T As String,
                                    ByVal strJyucyuSyoninSetteiCD_F As String,
                                    ByVal strJyucyuSyoninSetteiCD_T As String,
                                    ByVal strJyucyuSyoninJotaiCD_F As String,
                                    ByVal strJyucyuSyoninJotaiCD_T As String,
                                    ByVal strSoshinTanmatsuNo As String,
                                    ByVal strSoshinTanmatsuNoK As String,
                                    ByVal strSoshinBi_F As String,
                                    ByVal strSoshinBi_T As String,
                                    ByVal strSoshinJikan_F As String,
                                    ByVal strSoshinJikan_T As String,
                                    ByVal strTatemonoNo_F As String,
                                    ByVal strTatemonoNo_T As String,
                                    ByVal strTatemonoMei As String,
                                    ByVal strTatemonoMeiK As String,
                                    ByVal strAnkenNo_F As String,
                                    ByVal strAnkenNo_T As String,
                                    ByVal strTorokuBi_F As String,
                                    ByVal strTorokuBi_T As String,
                                    ByVal strKoshinBi_F As String,
                                    ByVal strKoshinBi_T As String,
                                    ByVal strTorokuUser As String,
                                    ByVal strTorokuUserK As String,
                                    ByVal strKoshinUser As String,
                                    ByVal strKoshinUserK As String,
                                    ByVal bolDelFlg As Boolean,
                                    ByVal strBukkenTorokuBi_F As String,
                                    ByVal strBukkenTorokuBi_T As String,
                                    ByVal strBukkenKoshinBi_F As String,
                                    ByVal strBukkenKoshinBi_T As String,
                                    ByVal strBukkenTorokuUser As String,
                                    ByVal strBukkenTorokuUserK As String,
                                    ByVal strBukkenKoshinUser As String,
                                    ByVal strBukkenKoshinUserK As String,
                                    ByVal strMitsumoriKinZeikomi_F As String,
                                    ByVal strMitsumoriKinZeikomi_T As String,
                                    ByVal strHinmeiKikakumei As String
                                    ) As DataTable
        ' Differs from SelectListData1's parameter list: it adds five Syodan groups (each a date
        ' pair, a Kbn with its K twin and a Naiyo with its K twin) and an AnkenNo pair, and it has
        ' no MitsumoriShiyo01 to 10 group. The two searches therefore cannot share a call site.
        Using dba = New dbaReMitsumoriHyoshi2
            ' All arguments are positional, as in SelectListData1, so this call must follow the
            ' dba SelectListData1B signature exactly; a swapped pair of String values would
            ' compile and filter the wrong field.
            Dim dt As DataTable = dba.SelectListData1B(strMitsumori_F,
                                                       strMitsumori_T,
                                                       strMitsumoriKanriNo_F,
                                                       strMitsumoriKanriNo_T,
                                                       strMitsumoriDate_F,
                                                       strMitsumoriDate_T,
                                                       strTantoCode_F,
                                                       strTantoCode_T,
                                                       strTantoName,
                                                       strTantoNameK,
                                                       strMitsumoriSyurui,
                                                       strMitsumoriSyuruiK,
                                                       strRevDate_F,
                                                       strRevDate_T,
                                                       strTokuisakiCode_F,
                                                       strTokuisakiCode_T,
                                                       strTokuisakiName,
                                                       strTokuisakiNameK,
                                                       strTokuisakiMei2,
                                                       strTokuisakiMei2K,
                                                       strTokuisakiTanto,
                                                       strTokuisakiTantoK,
                                                       strKojiName,
                                                       strKojiNameK,
                                                       strKojiName2,
                                                       strKojiName2K,
                                                       strSekouBasyo,
                                                       strSekouBasyoK,
                                                       strKouki,
                                                       strKoukiK,
                                                       strKoukiStart_F,
                                                       strKoukiStart_T,
                                                       strKoukiEnd_F,
                                                       strKoukiEnd_T,
                                                       strShiharaiJyoken,
                                                       strShiharaiJyokenK,
                                                       strYukoKigen,
                                                       strYukoKigenK,
                                                       strBiko1,
                                                       strBiko1K,
                                                       strBiko2,
                                                       strBiko2K,
                                                       strBiko3,
                                                       strBiko3K,
                                                       strBiko4,
                                                       strBiko4K,
                                                       strBiko5,
                                                       strBiko5K,
                                                       strBikoWork,
                                                       strBikoWorkK,
                                                       strMitsumoriKin_F,
                                                       strMitsumoriKin_T,
                                                       strGenkaKin_F,
                                                       strGenkaKin_T,
                                                       strArariKin_F,
                                                       strArariKin_T,
                                                       strArariRitsu_F,
                                                       strArariRitsu_T,
                                                       strZeiRitsu_F,
                                                       strZeiRitsu_T,
                                                       strSyohiZei_F,
                                                       strSyohiZei_T,
                                                       strNetKingaku_F,
                                                       strNetKingaku_T,
                                                       strNetArariKingaku_F,
                                                       strNetArariKingaku_T,
                                                       strNetArariRitsu_F,
                                                       strNetArariRitsu_T,
                                                       strShiyoTanmatsu,
                                                       strShiyoTanmatsuK,
                                                       strBumonCode_F,
                                                       strBumonCode_T,
                                                       strBumonName,
                                                       strBumonNameK,
                                                       strKojiKubun1_F,
                                                       strKojiKubun1_T,
                                                       strKojiKubun1Name,
                                                       strKojiKubun1NameK,
                                                       strKojiKubun2_F,
                                                       strKojiKubun2_T,
                                                       strKojiKubun2Name,
                                                       strKojiKubun2NameK,
                                                       strKeiyakuKin_F,
                                                       strKeiyakuKin_T,
                                                       strKeiyakuDate_F,
                                                       strKeiyakuDate_T,
                                                       strKouzou,
                                                       strKouzouK,
                                                       strYouto,
                                                       strYoutoK,
                                                       strChijyouKaisu_F,
                                                       strChijyouKaisu_T,
                                                       strChikaKaisu_F,
                                                       strChikaKaisu_T,
                                                       strTakasa_F,
                                                       strTakasa_T,
                                                       strMuneya_F,
                                                       strMuneya_T,
                                                       strMunesu_F,
                                                       strMunesu_T,
                                                       strKosu_F,
                                                       strKosu_T,
                                                       strShikichi_F,
                                                       strShikichi_T,
                                                       strKensetsu_F,
                                                       strKensetsu_T,
                                                       strNobetoko_F,
                                                       strNobetoko_T,
                                                       strKenpei_F,
                                                       strKenpei_T,
                                                       strTsuboGenka_F,
                                                       strTsuboGenka_T,
                                                       strTsuboTeisyutu_F,
                                                       strTsuboTeisyutu_T,
                                                       strNyusatsuDate_F,
                                                       strNyusatsuDate_T,
                                                       strNyusatsuKin_F,
                                                       strNyusatsuKin_T,
                                                       strRakusatsuDate_F,
                                                       strRakusatsuDate_T,
                                                       strRakusatsuKin_F,
                                                       strRakusatsuKin_T,
                                                       strRakusatsuKaisya,
                                                       strRakusatsuKaisyaK,
                                                       strSyodanBi1_F,
                                                       strSyodanBi1_T,
                                                       strSyodanKbn1,
                                                       strSyodanKbn1K,
                                                       strSyodanNaiyo1,
                                                       strSyodanNaiyo1K,
                                                       strSyodanBi2_F,
                                                       strSyodanBi2_T,
                                                       strSyodanKbn2,
                                                       strSyodanKbn2K,
                                                       strSyodanNaiyo2,
                                                       strSyodanNaiyo2K,
                                                       strSyodanBi3_F,
                                                       strSyodanBi3_T,
                                                       strSyodanKbn3,
                                                       strSyodanKbn3K,
                                                       strSyodanNaiyo3,
                                                       strSyodanNaiyo3K,
                                                       strSyodanBi4_F,
                                                       strSyodanBi4_T,
                                                       strSyodanKbn4,
                                                       strSyodanKbn4K,
                                                       strSyodanNaiyo4,
                                                       strSyodanNaiyo4K,
                                                       strSyodanBi5_F,
                                                       strSyodanBi5_T,
                                                       strSyodanKbn5,
                                                       strSyodanKbn5K,
                                                       strSyodanNaiyo5,
                                                       strSyodanNaiyo5K,
                                                       strToki01,
                                                       strToki01K,
                                                       strToki02,
                                                       strToki02K,
                                                       strToki03,
                                                       strToki03K,
                                                       strToki04,
                                                       strToki04K,
                                                       strToki05,
                                                       strToki05K,
                                                       strToki06,
                                                       strToki06K,
                                                       strToki07,
                                                       strToki07K,
                                                       strToki08,
                                                       strToki08K,
                                                       strToki09,
                                                       strToki09K,
                                                       strToki10,
                                                       strToki10K,
                                                       strToki201,
                                                       strToki201K,
                                                       strToki202,
                                                       strToki202K,
                                                       strToki203,
                                                       strToki203K,
                                                       strToki204,
                                                       strToki204K,
                                                       strToki205,
                                                       strToki205K,
                                                       strToki206,
                                                       strToki206K,
                                                       strToki207,
                                                       strToki207K,
                                                       strToki208,
                                                       strToki208K,
                                                       strToki209,
                                                       strToki209K,
                                                       strToki210,
                                                       strToki210K,
                                                       strMemo1,
                                                       strMemo1K,
                                                       strMemo2,
                                                       strMemo2K,
                                                       strMemo3,
                                                       strMemo3K,
                                                       strMemo4,
                                                       strMemo4K,
                                                       strMemo5,
                                                       strMemo5K,
                                                       strMemo6,
                                                       strMemo6K,
                                                       strMemo7,
                                                       strMemo7K,
                                                       strMemo8,
                                                       strMemo8K,
                                                       strMemo9,
                                                       strMemo9K,
                                                       strMemo10,
                                                       strMemo10K,
                                                       strCyumon,
                                                       strKeiyaku,
                                                       strDekidaka,
                                                       strMaeuke,
                                                       strKojiDataUmu,
                                                       strKojiNo_F,
                                                       strKojiNo_T,
                                                       strKojiDaicyoDate_F,
                                                       strKojiDaicyoDate_T,
                                                       strJyokyoCode_F,
                                                       strJyokyoCode_T,
                                                       strjyokyo,
                                                       strjyokyoK,
                                                       strDaihyoMitsumori,
                                                       strMitsumoriSyoninTantoCD_F,
                                                       strMitsumoriSyoninTantoCD_T,
                                                       strMitsumoriSyoninHizuke_F,
                                                       strMitsumoriSyoninHizuke_T,
                                                       strMitsumoriSyoninSetteiCD_F,
                                                       strMitsumoriSyoninSetteiCD_T,
                                                       strMitsumoriSyoninJotaiCD_F,
                                                       strMitsumoriSyoninJotaiCD_T,
                                                       strJyucyuSyoninTantoCD_F,
                                                       strJyucyuSyoninTantoCD_T,
                                                       strJyucyuSyoninHizuke_F,
                                                       strJyucyuSyoninHizuke_T,
                                                       strJyucyuSyoninSetteiCD_F,
                                                       strJyucyuSyoninSetteiCD_T,
                                                       strJyucyuSyoninJotaiCD_F,
                                                       strJyucyuSyoninJotaiCD_T,
                                                       strSoshinTanmatsuNo,
                                                       strSoshinTanmatsuNoK,
                                                       strSoshinBi_F,
                                                       strSoshinBi_T,
                                                       strSoshinJikan_F,
                                                       strSoshinJikan_T,
                                                       strTatemonoNo_F,
                                                       strTatemonoNo_T,
                                                       strTatemonoMei,
                                                       strTatemonoMeiK,
                                                       strAnkenNo_F,
                                                       strAnkenNo_T,
                                                       strTorokuBi_F,
                                                       strTorokuBi_T,
                                                       strKoshinBi_F,
                                                       strKoshinBi_T,
                                                       strTorokuUser,
                                                       strTorokuUserK,
                                                       strKoshinUser,
                                                       strKoshinUserK,
                                                       bolDelFlg,
                                                       strBukkenTorokuBi_F,
                                                       strBukkenTorokuBi_T,
                                                       strBukkenKoshinBi_F,
                                                       strBukkenKoshinBi_T,
                                                       strBukkenTorokuUser,
                                                       strBukkenTorokuUserK,
                                                       strBukkenKoshinUser,
                                                       strBukkenKoshinUserK,
                                                       strMitsumoriKinZeikomi_F,
                                                       strMitsumoriKinZeikomi_T,
                                                       strHinmeiKikakumei
                                                       )
            ' A Nothing result is passed back as Nothing; an empty table still goes on to the
            ' copy.
            If IsNothing(dt) Then
                ' Returning here inside the Using block still disposes the dba.
                Return Nothing
            End If
            '--------------------------------------------------
            ' 返却するテーブルオブジェクトを生成
            '--------------------------------------------------
            Dim dtReturn As DataTable = dt.Copy()

            ' dtReturn came from Copy, which duplicates the columns and every row in one step
            ' without retyping anything. Column types are whatever the dba query produced, unlike
            ' SelectListData1, which forces the types of its first 135 columns.
            Return dtReturn
        End Using
    End Function

    ''' <summary>
    ''' 更新用テーブルへ登録した元データに削除フラグを立てます。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateReExc() As Boolean
        '--------------------------------------------------
        ' 宣言
        '--------------------------------------------------
        Dim con As IDbConnection = Nothing
        ' Same connection and transaction handling as the other write methods, around one
        ' dba.UpdateReExc call.
        Dim tran As IDbTransaction = Nothing

        Try
            '--------------------------------------------------
            ' データベース接続取得~コミット
            '--------------------------------------------------
            con = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            con.Open()
            ' The UpdateReExc call runs inside this transaction, so all the rows it changes are
            ' kept together or restored together.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ' UpdateReExc gets only the transaction, so which rows it changes is decided entirely
            ' inside the dba.
            Using dba As New dbaReMitsumoriHyoshi2
                '--------------------------------------------------
                ' 登録処理
                '--------------------------------------------------
                dba.UpdateReExc(tran)
            End Using

            ' Commits once the dba has finished and been disposed without error.
            tran.Commit()
        Catch ex As Exception
            'ロールバック
            If Not IsNothing(tran) Then
                ' Restores every row UpdateReExc changed before the failure.
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            ' The original exception reaches the caller after it is logged.
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                ' The connection is released whether the update committed or rolled back.
                con.Dispose()
            End If
        End Try


        ' True on success; failure always comes back as an exception.
        Return True
    End Function

#End Region
End Class
End Namespace
