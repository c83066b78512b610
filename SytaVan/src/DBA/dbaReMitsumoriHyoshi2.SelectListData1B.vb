' Fetches a list of rows that match the long set of criteria passed in, and returns them as a
' DataTable. SelectListData1B hands every criterion unchanged to CreateListDataSQL1B, together
' with a new empty ArrayList and a new ParamController, and gets back the SQL text. The same
' ParamController then turns that ArrayList into an IDataParameter array, and
' Helper.ExecuteDataset runs the SQL with those parameters on a connection that Helper supplies.
' The order is fixed: build the SQL first, then convert the parameters, then run the query, and
' only then inspect the result. The caller gets the first result table, or Nothing when there is
' no DataSet, no first table or no rows. Option Strict Off applies to this whole file and allows
' late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On

Imports MelleRa.DBA
Imports MelleRa

Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

#Region "選択リス取得処理"
    ''' <summary>
    ''' 選択リス取得処理
    ''' </summary>
    Public Function SelectListData1B(ByVal strMitsumori_F As String, _
                                    ByVal strMitsumori_T As String, _
                                    ByVal strMitsumoriKanriNo_F As String, _
                                    ByVal strMitsumoriKanriNo_T As String, _
                                    ByVal strMitsumoriDate_F As String, _
                                    ByVal strMitsumoriDate_T As String, _
                                    ByVal strTantoCode_F As String, _
                                    ByVal strTantoCode_T As String, _
                                    ByVal strTantoName As String, _
                                    ByVal strTantoNameK As String, _
                                    ByVal strMitsumoriSyurui As String, _
                                    ByVal strMitsumoriSyuruiK As String, _
                                    ByVal strRevDate_F As String, _
                                    ByVal strRevDate_T As String, _
                                    ByVal strTokuisakiCode_F As String, _
                                    ByVal strTokuisakiCode_T As String, _
                                    ByVal strTokuisakiName As String, _
                                    ByVal strTokuisakiNameK As String, _
                                    ByVal strTokuisakiMei2 As String, _
                                    ByVal strTokuisakiMei2K As String, _
                                    ByVal strTokuisakiTanto As String, _
                                    ByVal strTokuisakiTantoK As String, _
                                    ByVal strKojiName As String, _
                                    ByVal strKojiNameK As String, _
                                    ByVal strKojiName2 As String, _
                                    ByVal strKojiName2K As String, _
                                    ByVal strSekouBasyo As String, _
                                    ByVal strSekouBasyoK As String, _
                                    ByVal strKouki As String, _
                                    ByVal strKoukiK As String, _
                                    ByVal strKoukiStart_F As String, _
                                    ByVal strKoukiStart_T As String, _
                                    ByVal strKoukiEnd_F As String, _
                                    ByVal strKoukiEnd_T As String, _
                                    ByVal strShiharaiJyoken As String, _
                                    ByVal strShiharaiJyokenK As String, _
                                    ByVal strYukoKigen As String, _
                                    ByVal strYukoKigenK As String, _
                                    ByVal strBiko1 As String, _
                                    ByVal strBiko1K As String, _
                                    ByVal strBiko2 As String, _
                                    ByVal strBiko2K As String, _
                                    ByVal strBiko3 As String, _
                                    ByVal strBiko3K As String, _
                                    ByVal strBiko4 As String, _
                                    ByVal strBiko4K As String, _
                                    ByVal strBiko5 As String, _
                                    ByVal strBiko5K As String, _
                                    ByVal strBikoWork As String, _
                                    ByVal strBikoWorkK As String, _
                                    ByVal strMitsumoriKin_F As String, _
                                    ByVal strMitsumoriKin_T As String, _
                                    ByVal strGenkaKin_F As String, _
                                    ByVal strGenkaKin_T As String, _
                                    ByVal strArariKin_F As String, _
                                    ByVal strArariKin_T As String, _
                                    ByVal strArariRitsu_F As String, _
                                    ByVal strArariRitsu_T As String, _
                                    ByVal strZeiRitsu_F As String, _
                                    ByVal strZeiRitsu_T As String, _
                                    ByVal strSyohiZei_F As String, _
                                    ByVal strSyohiZei_T As String, _
                                    ByVal strNetKingaku_F As String, _
                                    ByVal strNetKingaku_T As String, _
                                    ByVal strNetArariKingaku_F As String, _
                                    ByVal strNetArariKingaku_T As String, _
                                    ByVal strNetArariRitsu_F As String, _
                                    ByVal strNetArariRitsu_T As String, _
                                    ByVal strShiyoTanmatsu As String, _
                                    ByVal strShiyoTanmatsuK As String, _
                                    ByVal strBumonCode_F As String, _
                                    ByVal strBumonCode_T As String, _
                                    ByVal strBumonName As String, _
                                    ByVal strBumonNameK As String, _
                                    ByVal strKojiKubun1_F As String, _
                                    ByVal strKojiKubun1_T As String, _
                                    ByVal strKojiKubun1Name As String, _
                                    ByVal strKojiKubun1NameK As String, _
                                    ByVal strKojiKubun2_F As String, _
                                    ByVal strKojiKubun2_T As String, _
                                    ByVal strKojiKubun2Name As String, _
                                    ByVal strKojiKubun2NameK As String, _
                                    ByVal strKeiyakuKin_F As String, _
                                    ByVal strKeiyakuKin_T As String, _
                                    ByVal strKeiyakuDate_F As String, _
                                    ByVal strKeiyakuDate_T As String, _
                                    ByVal strKouzou As String, _
                                    ByVal strKouzouK As String, _
                                    ByVal strYouto As String, _
                                    ByVal strYoutoK As String, _
                                    ByVal strChijyouKaisu_F As String, _
                                    ByVal strChijyouKaisu_T As String, _
                                    ByVal strChikaKaisu_F As String, _
                                    ByVal strChikaKaisu_T As String, _
                                    ByVal strTakasa_F As String, _
                                    ByVal strTakasa_T As String, _
                                    ByVal strMuneya_F As String, _
                                    ByVal strMuneya_T As String, _
                                    ByVal strMunesu_F As String, _
                                    ByVal strMunesu_T As String, _
                                    ByVal strKosu_F As String, _
                                    ByVal strKosu_T As String, _
                                    ByVal strShikichi_F As String, _
                                    ByVal strShikichi_T As String, _
                                    ByVal strKensetsu_F As String, _
                                    ByVal strKensetsu_T As String, _
                                    ByVal strNobetoko_F As String, _
                                    ByVal strNobetoko_T As String, _
                                    ByVal strKenpei_F As String, _
                                    ByVal strKenpei_T As String, _
                                    ByVal strTsuboGenka_F As String, _
                                    ByVal strTsuboGenka_T As String, _
                                    ByVal strTsuboTeisyutu_F As String, _
                                    ByVal strTsuboTeisyutu_T As String, _
                                    ByVal strNyusatsuDate_F As String, _
                                    ByVal strNyusatsuDate_T As String, _
                                    ByVal strNyusatsuKin_F As String, _
                                    ByVal strNyusatsuKin_T As String, _
                                    ByVal strRakusatsuDate_F As String, _
                                    ByVal strRakusatsuDate_T As String, _
                                    ByVal strRakusatsuKin_F As String, _
                                    ByVal strRakusatsuKin_T As String, _
                                    ByVal strRakusatsuKaisya As String, _
                                    ByVal strRakusatsuKaisyaK As String, _
                                    ByVal strSyodanBi1_F As String, _
                                    ByVal strSyodanBi1_T As String, _
                                    ByVal strSyodanKbn1 As String, _
                                    ByVal strSyodanKbn1K As String, _
                                    ByVal strSyodanNaiyo1 As String, _
                                    ByVal strSyodanNaiyo1K As String, _
                                    ByVal strSyodanBi2_F As String, _
                                    ByVal strSyodanBi2_T As String, _
                                    ByVal strSyodanKbn2 As String, _
                                    ByVal strSyodanKbn2K As String, _
                                    ByVal strSyodanNaiyo2 As String, _
                                    ByVal strSyodanNaiyo2K As String, _
                                    ByVal strSyodanBi3_F As String, _
                                    ByVal strSyodanBi3_T As String, _
                                    ByVal strSyodanKbn3 As String, _
                                    ByVal strSyodanKbn3K As String, _
                                    ByVal strSyodanNaiyo3 As String, _
                                    ByVal strSyodanNaiyo3K As String, _
                                    ByVal strSyodanBi4_F As String, _
                                    ByVal strSyodanBi4_T As String, _
                                    ByVal strSyodanKbn4 As String, _
                                    ByVal strSyodanKbn4K As String, _
                                    ByVal strSyodanNaiyo4 As String, _
                                    ByVal strSyodanNaiyo4K As String, _
                                    ByVal strSyodanBi5_F As String, _
                                    ByVal strSyodanBi5_T As String, _
                                    ByVal strSyodanKbn5 As String, _
                                    ByVal strSyodanKbn5K As String, _
                                    ByVal strSyodanNaiyo5 As String, _
                                    ByVal strSyodanNaiyo5K As String, _
                                    ByVal strToki01 As String, _
                                    ByVal strToki01K As String, _
                                    ByVal strToki02 As String, _
                                    ByVal strToki02K As String, _
                                    ByVal strToki03 As String, _
                                    ByVal strToki03K As String, _
                                    ByVal strToki04 As String, _
                                    ByVal strToki04K As String, _
                                    ByVal strToki05 As String, _
                                    ByVal strToki05K As String, _
                                    ByVal strToki06 As String, _
                                    ByVal strToki06K As String, _
                                    ByVal strToki07 As String, _
                                    ByVal strToki07K As String, _
                                    ByVal strToki08 As String, _
                                    ByVal strToki08K As String, _
                                    ByVal strToki09 As String, _
                                    ByVal strToki09K As String, _
                                    ByVal strToki10 As String, _
                                    ByVal strToki10K As String, _
                                    ByVal strToki201 As String, _
                                    ByVal strToki201K As String, _
                                    ByVal strToki202 As String, _
                                    ByVal strToki202K As String, _
                                    ByVal strToki203 As String, _
                                    ByVal strToki203K As String, _
                                    ByVal strToki204 As String, _
                                    ByVal strToki204K As String, _
                                    ByVal strToki205 As String, _
                                    ByVal strToki205K As String, _
                                    ByVal strToki206 As String, _
                                    ByVal strToki206K As String, _
                                    ByVal strToki207 As String, _
                                    ByVal strToki207K As String, _
                                    ByVal strToki208 As String, _
                                    ByVal strToki208K As String, _
                                    ByVal strToki209 As String, _
                                    ByVal strToki209K As String, _
                                    ByVal strToki210 As String, _
                                    ByVal strToki210K As String, _
                                    ByVal strMemo1 As String, _
                                    ByVal strMemo1K As String, _
                                    ByVal strMemo2 As String, _
                                    ByVal strMemo2K As String, _
                                    ByVal strMemo3 As String, _
                                    ByVal strMemo3K As String, _
                                    ByVal strMemo4 As String, _
                                    ByVal strMemo4K As String, _
                                    ByVal strMemo5 As String, _
                                    ByVal strMemo5K As String, _
                                    ByVal strMemo6 As String, _
                                    ByVal strMemo6K As String, _
                                    ByVal strMemo7 As String, _
                                    ByVal strMemo7K As String, _
                                    ByVal strMemo8 As String, _
                                    ByVal strMemo8K As String, _
                                    ByVal strMemo9 As String, _
                                    ByVal strMemo9K As String, _
                                    ByVal strMemo10 As String, _
                                    ByVal strMemo10K As String, _
                                    ByVal strCyumon As String, _
                                    ByVal strKeiyaku As String, _
                                    ByVal strDekidaka As String, _
                                    ByVal strMaeuke As String, _
                                    ByVal strKojiDataUmu As String, _
                                    ByVal strKojiNo_F As String, _
                                    ByVal strKojiNo_T As String, _
                                    ByVal strKojiDaicyoDate_F As String, _
                                    ByVal strKojiDaicyoDate_T As String, _
                                    ByVal strJyokyoCode_F As String, _
                                    ByVal strJyokyoCode_T As String, _
                                    ByVal strjyokyo As String, _
                                    ByVal strjyokyoK As String, _
                                    ByVal strDaihyoMitsumori As String, _
                                    ByVal strMitsumoriSyoninTantoCD_F As String, _
                                    ByVal strMitsumoriSyoninTantoCD_T As String, _
                                    ByVal strMitsumoriSyoninHizuke_F As String, _
                                    ByVal strMitsumoriSyoninHizuke_T As String, _
                                    ByVal strMitsumoriSyoninSetteiCD_F As String, _
                                    ByVal strMitsumoriSyoninSetteiCD_T As String, _
                                    ByVal strMitsumoriSyoninJotaiCD_F As String, _
                                    ByVal strMitsumoriSyoninJotaiCD_T As String, _
                                    ByVal strJyucyuSyoninTantoCD_F As String, _
                                    ByVal strJyucyuSyoninTantoCD_T As String, _
                                    ByVal strJyucyuSyoninHizuke_F As String, _
                                    ByVal strJyucyuSyoninHizuke_T As String, _
                                    ByVal strJyucyuSyoninSetteiCD_F As String, _
                                    ByVal strJyucyuSyoninSetteiCD_T As String, _
                                    ByVal strJyucyuSyoninJotaiCD_F As String, _
                                    ByVal strJyucyuSyoninJotaiCD_T As String, _
                                    ByVal strSoshinTanmatsuNo As String, _
                                    ByVal strSoshinTanmatsuNoK As String, _
                                    ByVal strSoshinBi_F As String, _
                                    ByVal strSoshinBi_T As String, _
                                    ByVal strSoshinJikan_F As String, _
                                    ByVal strSoshinJikan_T As String, _
                                    ByVal strTatemonoNo_F As String, _
                                    ByVal strTatemonoNo_T As String, _
                                    ByVal strTatemonoMei As String, _
                                    ByVal strTatemonoMeiK As String, _
                                    ByVal strAnkenNo_F As String, _
                                    ByVal strAnkenNo_T As String, _
                                    ByVal strTorokuBi_F As String, _
                                    ByVal strTorokuBi_T As String, _
                                    ByVal strKoshinBi_F As String, _
                                    ByVal strKoshinBi_T As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strTorokuUserK As String, _
                                    ByVal strKoshinUser As String, _
                                    ByVal strKoshinUserK As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strBukkenTorokuBi_F As String, _
                                    ByVal strBukkenTorokuBi_T As String, _
                                    ByVal strBukkenKoshinBi_F As String, _
                                    ByVal strBukkenKoshinBi_T As String, _
                                    ByVal strBukkenTorokuUser As String, _
                                    ByVal strBukkenTorokuUserK As String, _
                                    ByVal strBukkenKoshinUser As String, _
                                    ByVal strBukkenKoshinUserK As String, _
                                    ByVal strMitsumoriKinZeikomi_F As String, _
                                    ByVal strMitsumoriKinZeikomi_T As String, _
                                    ByVal strHinmeiKikakumei As String) As DataTable

        ' Receives the complete statement text from CreateListDataSQL1B, and it is executed
        ' unchanged. Because it is run with CommandType.Text, it must be an executable SQL
        ' statement, not a stored procedure name. Values travel separately in prmParam, so any
        ' parameter placeholders in this text have to correspond to what ConvArrayToParam places
        ' in prmParam.
        Dim strSql As String
        ' Created empty on every call and passed to the builder. ArrayList is a reference type, so
        ' the builder works on this same instance, and whatever it holds afterwards is exactly
        ' what ConvArrayToParam reads. Since each call makes its own list, values from an earlier
        ' search are never carried into this one, even though the name suggests a hashtable.
        Dim htIn As New ArrayList
        ' One ParamController instance serves both steps: it is passed to the builder and then
        ' converts htIn into prmParam. A fresh instance per call means nothing held in it is
        ' shared between separate calls of this method.
        Dim objCon As New ParamController

        ' Declared with upper bound 0, so it starts with one empty slot before any values are
        ' known. ConvArrayToParam fills it from htIn, and the result is what ExecuteDataset
        ' receives as the command's parameters. Without that conversion the array would still hold
        ' a single Nothing element when the query runs.
        Dim prmParam(0) As System.Data.IDataParameter
        ' Holds whatever ExecuteDataset returns. The three checks below treat a missing DataSet, a
        ' missing first table and an empty first table the same way, so only a populated first
        ' table ever leaves this method.
        Dim dst As DataSet

        ' Arguments are passed by position in exactly the same order as this method's own
        ' parameters, followed by htIn and objCon. Nearly all of them are String, and bolDelFlg is
        ' the only Boolean, so swapping two neighbouring arguments would still compile and would
        ' quietly apply a value to the wrong criterion. Adding or removing a criterion therefore
        ' means editing this signature, this call and the builder's signature at the same
        ' position. The returned string is the only SQL this method runs. htIn and objCon are the
        ' only other ways the builder's work reaches the parameters.
        strSql = CreateListDataSQL1B(strMitsumori_F, _
                                    strMitsumori_T, _
                                    strMitsumoriKanriNo_F, _
                                    strMitsumoriKanriNo_T, _
                                    strMitsumoriDate_F, _
                                    strMitsumoriDate_T, _
                                    strTantoCode_F, _
                                    strTantoCode_T, _
                                    strTantoName, _
                                    strTantoNameK, _
                                    strMitsumoriSyurui, _
                                    strMitsumoriSyuruiK, _
                                    strRevDate_F, _
                                    strRevDate_T, _
                                    strTokuisakiCode_F, _
                                    strTokuisakiCode_T, _
                                    strTokuisakiName, _
                                    strTokuisakiNameK, _
                                    strTokuisakiMei2, _
                                    strTokuisakiMei2K, _
                                    strTokuisakiTanto, _
                                    strTokuisakiTantoK, _
                                    strKojiName, _
                                    strKojiNameK, _
                                    strKojiName2, _
                                    strKojiName2K, _
                                    strSekouBasyo, _
                                    strSekouBasyoK, _
                                    strKouki, _
                                    strKoukiK, _
                                    strKoukiStart_F, _
                                    strKoukiStart_T, _
                                    strKoukiEnd_F, _
                                    strKoukiEnd_T, _
                                    strShiharaiJyoken, _
                                    strShiharaiJyokenK, _
                                    strYukoKigen, _
                                    strYukoKigenK, _
                                    strBiko1, _
                                    strBiko1K, _
                                    strBiko2, _
                                    strBiko2K, _
                                    strBiko3, _
                                    strBiko3K, _
                                    strBiko4, _
                                    strBiko4K, _
                                    strBiko5, _
                                    strBiko5K, _
                                    strBikoWork, _
                                    strBikoWorkK, _
                                    strMitsumoriKin_F, _
                                    strMitsumoriKin_T, _
                                    strGenkaKin_F, _
                                    strGenkaKin_T, _
                                    strArariKin_F, _
                                    strArariKin_T, _
                                    strArariRitsu_F, _
                                    strArariRitsu_T, _
                                    strZeiRitsu_F, _
                                    strZeiRitsu_T, _
                                    strSyohiZei_F, _
                                    strSyohiZei_T, _
                                    strNetKingaku_F, _
                                    strNetKingaku_T, _
                                    strNetArariKingaku_F, _
                                    strNetArariKingaku_T, _
                                    strNetArariRitsu_F, _
                                    strNetArariRitsu_T, _
                                    strShiyoTanmatsu, _
                                    strShiyoTanmatsuK, _
                                    strBumonCode_F, _
                                    strBumonCode_T, _
                                    strBumonName, _
                                    strBumonNameK, _
                                    strKojiKubun1_F, _
                                    strKojiKubun1_T, _
                                    strKojiKubun1Name, _
                                    strKojiKubun1NameK, _
                                    strKojiKubun2_F, _
                                    strKojiKubun2_T, _
                                    strKojiKubun2Name, _
                                    strKojiKubun2NameK, _
                                    strKeiyakuKin_F, _
                                    strKeiyakuKin_T, _
                                    strKeiyakuDate_F, _
                                    strKeiyakuDate_T, _
                                    strKouzou, _
                                    strKouzouK, _
                                    strYouto, _
                                    strYoutoK, _
                                    strChijyouKaisu_F, _
                                    strChijyouKaisu_T, _
                                    strChikaKaisu_F, _
                                    strChikaKaisu_T, _
                                    strTakasa_F, _
                                    strTakasa_T, _
                                    strMuneya_F, _
                                    strMuneya_T, _
                                    strMunesu_F, _
                                    strMunesu_T, _
                                    strKosu_F, _
                                    strKosu_T, _
                                    strShikichi_F, _
                                    strShikichi_T, _
                                    strKensetsu_F, _
                                    strKensetsu_T, _
                                    strNobetoko_F, _
                                    strNobetoko_T, _
                                    strKenpei_F, _
                                    strKenpei_T, _
                                    strTsuboGenka_F, _
                                    strTsuboGenka_T, _
                                    strTsuboTeisyutu_F, _
                                    strTsuboTeisyutu_T, _
                                    strNyusatsuDate_F, _
                                    strNyusatsuDate_T, _
                                    strNyusatsuKin_F, _
                                    strNyusatsuKin_T, _
                                    strRakusatsuDate_F, _
                                    strRakusatsuDate_T, _
                                    strRakusatsuKin_F, _
                                    strRakusatsuKin_T, _
                                    strRakusatsuKaisya, _
                                    strRakusatsuKaisyaK, _
                                    strSyodanBi1_F, _
                                    strSyodanBi1_T, _
                                    strSyodanKbn1, _
                                    strSyodanKbn1K, _
                                    strSyodanNaiyo1, _
                                    strSyodanNaiyo1K, _
                                    strSyodanBi2_F, _
                                    strSyodanBi2_T, _
                                    strSyodanKbn2, _
                                    strSyodanKbn2K, _
                                    strSyodanNaiyo2, _
                                    strSyodanNaiyo2K, _
                                    strSyodanBi3_F, _
                                    strSyodanBi3_T, _
                                    strSyodanKbn3, _
                                    strSyodanKbn3K, _
                                    strSyodanNaiyo3, _
                                    strSyodanNaiyo3K, _
                                    strSyodanBi4_F, _
                                    strSyodanBi4_T, _
                                    strSyodanKbn4, _
                                    strSyodanKbn4K, _
                                    strSyodanNaiyo4, _
                                    strSyodanNaiyo4K, _
                                    strSyodanBi5_F, _
                                    strSyodanBi5_T, _
                                    strSyodanKbn5, _
                                    strSyodanKbn5K, _
                                    strSyodanNaiyo5, _
                                    strSyodanNaiyo5K, _
                                    strToki01, _
                                    strToki01K, _
                                    strToki02, _
                                    strToki02K, _
                                    strToki03, _
                                    strToki03K, _
                                    strToki04, _
                                    strToki04K, _
                                    strToki05, _
                                    strToki05K, _
                                    strToki06, _
                                    strToki06K, _
                                    strToki07, _
                                    strToki07K, _
                                    strToki08, _
                                    strToki08K, _
                                    strToki09, _
                                    strToki09K, _
                                    strToki10, _
                                    strToki10K, _
                                    strToki201, _
                                    strToki201K, _
                                    strToki202, _
                                    strToki202K, _
                                    strToki203, _
                                    strToki203K, _
                                    strToki204, _
                                    strToki204K, _
                                    strToki205, _
                                    strToki205K, _
                                    strToki206, _
                                    strToki206K, _
                                    strToki207, _
                                    strToki207K, _
                                    strToki208, _
                                    strToki208K, _
                                    strToki209, _
                                    strToki209K, _
                                    strToki210, _
                                    strToki210K, _
                                    strMemo1, _
                                    strMemo1K, _
                                    strMemo2, _
                                    strMemo2K, _
                                    strMemo3, _
                                    strMemo3K, _
                                    strMemo4, _
                                    strMemo4K, _
                                    strMemo5, _
                                    strMemo5K, _
                                    strMemo6, _
                                    strMemo6K, _
                                    strMemo7, _
                                    strMemo7K, _
                                    strMemo8, _
                                    strMemo8K, _
                                    strMemo9, _
                                    strMemo9K, _
                                    strMemo10, _
                                    strMemo10K, _
                                    strCyumon, _
                                    strKeiyaku, _
                                    strDekidaka, _
                                    strMaeuke, _
                                    strKojiDataUmu, _
                                    strKojiNo_F, _
                                    strKojiNo_T, _
                                    strKojiDaicyoDate_F, _
                                    strKojiDaicyoDate_T, _
                                    strJyokyoCode_F, _
                                    strJyokyoCode_T, _
                                    strjyokyo, _
                                    strjyokyoK, _
                                    strDaihyoMitsumori, _
                                    strMitsumoriSyoninTantoCD_F, _
                                    strMitsumoriSyoninTantoCD_T, _
                                    strMitsumoriSyoninHizuke_F, _
                                    strMitsumoriSyoninHizuke_T, _
                                    strMitsumoriSyoninSetteiCD_F, _
                                    strMitsumoriSyoninSetteiCD_T, _
                                    strMitsumoriSyoninJotaiCD_F, _
                                    strMitsumoriSyoninJotaiCD_T, _
                                    strJyucyuSyoninTantoCD_F, _
                                    strJyucyuSyoninTantoCD_T, _
                                    strJyucyuSyoninHizuke_F, _
                                    strJyucyuSyoninHizuke_T, _
                                    strJyucyuSyoninSetteiCD_F, _
                                    strJyucyuSyoninSetteiCD_T, _
                                    strJyucyuSyoninJotaiCD_F, _
                                    strJyucyuSyoninJotaiCD_T, _
                                    strSoshinTanmatsuNo, _
                                    strSoshinTanmatsuNoK, _
                                    strSoshinBi_F, _
                                    strSoshinBi_T, _
                                    strSoshinJikan_F, _
                                    strSoshinJikan_T, _
                                    strTatemonoNo_F, _
                                    strTatemonoNo_T, _
                                    strTatemonoMei, _
                                    strTatemonoMeiK, _
                                    strAnkenNo_F, _
                                    strAnkenNo_T, _
                                    strTorokuBi_F, _
                                    strTorokuBi_T, _
                                    strKoshinBi_F, _
                                    strKoshinBi_T, _
                                    strTorokuUser, _
                                    strTorokuUserK, _
                                    strKoshinUser, _
                                    strKoshinUserK, _
                                    bolDelFlg, _
                                    strBukkenTorokuBi_F, _
                                    strBukkenTorokuBi_T, _
                                    strBukkenKoshinBi_F, _
                                    strBukkenKoshinBi_T, _
                                    strBukkenTorokuUser, _
                                    strBukkenTorokuUserK, _
                                    strBukkenKoshinUser, _
                                    strBukkenKoshinUserK, _
                                    strMitsumoriKinZeikomi_F, _
                                    strMitsumoriKinZeikomi_T, _
                                    strHinmeiKikakumei, _
                                    htIn, _
                                    objCon)

        '抽出データのｾｯﾄを行う
        objCon.ConvArrayToParam(htIn, prmParam)

        ' The only database access in the method. It runs strSql as plain SQL text with prmParam
        ' as its parameters, on a connection obtained from Helper.GetConnection with two fixed
        ' arguments, and gathers the results into a DataSet. The SQL, the converted parameters and
        ' the connection arguments must all be ready at this point. Changing the connection
        ' arguments changes which database every caller of this method reads from.
        dst = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), System.Data.CommandType.Text, strSql, prmParam)

        ' A missing DataSet ends the call quietly with Nothing instead of raising an error. Every
        ' caller therefore has to test the return value for Nothing before touching Rows or
        ' Columns.
        If IsNothing(dst) Then
            ' This Nothing is the same value returned for every no-data outcome below. From the
            ' return value alone, a caller cannot tell whether the query produced no DataSet, no
            ' first table, or a table with zero rows.
            Return Nothing
        End If
        ' Only the first table in the DataSet is examined. A DataSet whose first table is Nothing
        ' is reported to the caller the same way as a missing DataSet.
        If IsNothing(dst.Tables(0)) Then
            ' Returning here means the row-count check below never reads Rows on a table that is
            ' Nothing, which would otherwise throw a NullReferenceException.
            Return Nothing
        End If
        ' Zero rows count as no result. For example, when the criteria match nothing, the query
        ' yields a table with Rows.Count = 0, and the caller receives Nothing rather than an empty
        ' DataTable with its columns.
        If dst.Tables(0).Rows.Count = 0 Then
            ' Because of this early return, any DataTable that reaches the caller has at least one
            ' row, so callers that receive a non-Nothing result can read Rows(0) without checking
            ' the count first.
            Return Nothing
        End If

        ' Returns the first table itself, with the columns and rows the SQL produced. Any further
        ' tables in dst are not returned. For example, if the statement yields one table with 3
        ' matching rows, this method returns that table, and the caller sees those 3 rows.
        Return dst.Tables(0)

    End Function
#End Region '選択リス取得処理


End Class
End Namespace
