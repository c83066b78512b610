' Writes lines of the 見積明細データ table, each addressed by 見積番号, 工事行位置 and a decimal 行番号. Every delete
' goes through ExecuteDelete, which appends a fixed AND clause to a quote-number filter. Update2,
' Update3, Update5, Update6 and Insert2 each come in pairs: the overload without a transaction
' opens its own connection, begins a ReadCommitted transaction, calls the overload that takes one,
' then commits or rolls back; that inner overload binds parameters and runs SQL text from a
' matching private builder. The renumbering methods shift a range of 行番号, move one line, truncate
' fractions, or renumber a position 1..n, and Insert2 copies one position's lines under new keys.
' Methods that receive a transaction leave commit and rollback to their caller.
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
Partial Public Class dbaMitsumoriMeisai
    Inherits DataAccessBase

#Region " DELETE / Delete "
    ''' <summary>Removes every line of the quote.</summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer
        ' Only the quote number narrows the statement, so every line of the quote goes regardless
        ' of 工事行位置, 行番号 or delete flag; the two zeros are bound but this statement never reads
        ' them, and the result is 0 when the quote has no lines.
        Return ExecuteDelete(tran, "", entity.MitsumoriNo, 0, 0D)
    End Function

    ''' <summary>Removes the lines of the quote whose delete flag is set.</summary>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer
        ' The fixed filter keeps lines with any other 削除フラグ value; 工事行位置 and 行番号 play no part, so
        ' marked lines of every position in the quote are removed together.
        Return ExecuteDelete(tran, "AND 削除フラグ = 1 ", entity.MitsumoriNo, 0, 0D)
    End Function

    ''' <summary>Removes every line of one 工事行位置 of the quote.</summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer
        ' Of the bound values only @Gyoichi, taken from entity.KojiGyo, is read; 行番号 plays no
        ' part, so every line of that position goes and lines of other positions stay.
        Return ExecuteDelete(tran, "AND 工事行位置 = @Gyoichi ", entity.MitsumoriNo, entity.KojiGyo, 0D)
    End Function

    ''' <summary>
    ''' Removes the single line matched by quote number, entity.GyoNo and entity.KojiGyo; when no
    ''' line has that 行番号 in that position nothing is removed and the result is 0.
    ''' </summary>
    Public Function Delete3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer
        Return ExecuteDelete(tran, "AND 行番号 = @GyoNo AND 工事行位置 = @Gyoichi ", entity.MitsumoriNo, entity.KojiGyo, entity.GyoNo)
    End Function

    ''' <summary>Removes the given line and every later line of the same 工事行位置.</summary>
    Public Function Delete4(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal intKojiGyoIchi As Integer, ByVal decGyoNo As Decimal) As Integer
        Return ExecuteDelete(tran, "AND 行番号 >= @GyoNo AND 工事行位置 = @Gyoichi ", strMitsumoriNo, intKojiGyoIchi, decGyoNo)
    End Function

    ''' <summary>Deletes the lines of 見積明細データ of the quote that also meet strAnd.</summary>
    Private Function ExecuteDelete(ByVal tran As IDbTransaction, ByVal strAnd As String, ByVal strMitsumoriNo As String, _
                                   ByVal objGyoichi As Object, ByVal objGyoNo As Object) As Integer
        ' All three parameters are created on every call whatever strAnd holds; strAnd alone
        ' decides which of @Gyoichi and @GyoNo the statement reads, so a new filter must use these
        ' names or add its own parameter here.
        Dim params(2) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@Gyoichi", objGyoichi)
        params(2) = Helper.CreateHasSettedParameter("@GyoNo", objGyoNo)
        ' strAnd is appended straight after the quote-number test, so it must start with AND and a
        ' space; the four callers pass fixed text only, and the result is the affected row count
        ' from Helper.ExecuteNonQuery.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, _
                "DELETE FROM 見積明細データ WHERE 見積番号 = @MitsumoriNo " & strAnd, params)
    End Function
#End Region

#Region " UPDATE / Update " 
    ''' <summary>
    ''' 更新処理: the whole line from the entity, found by its old line number (entity.OldIchi).
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer
        ' Passes the caller's transaction and entity on unchanged and returns Update7's count, so
        ' commit and rollback stay with the caller.
        Return Update7(tran, entity)
    End Function

    ''' <summary>
    ''' UPDATE文作成
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL() As String
        ' Builds the full-row UPDATE: every column except 見積番号 and 工事行位置 is overwritten from a
        ' named parameter, so whoever runs this text must bind every @ name used below.
        Dim strSQL As StringBuilder = New StringBuilder()

        With strSQL
            ' Each fragment ends in CrLf so the text reads one clause per line; the padding spaces
            ' inside the strings do not change the SQL.
            .Append("UPDATE 見積明細データ        " & ControlChars.CrLf)
            ' The SET items follow the same column order as the SELECT list in CreateInsertSQL2,
            ' which makes the two easy to compare when a column is added.
            .Append("SET " & ControlChars.CrLf)
            '20131024 流用見積障害対応 START
            .Append(" 行番号   = @GyoNo, " & ControlChars.CrLf)
            '20131024 流用見積障害対応 END
            .Append(" 明細区分   = @MeisaiKubun, " & ControlChars.CrLf)
            '20130225計算式不具合障害対応 START
            .Append(" 親子区分   = @OyakoKubun, " & ControlChars.CrLf)
            '20130225計算式不具合障害対応 END
            .Append(" 中分類コード   = @CyubunruiCode, " & ControlChars.CrLf)
            .Append(" 中分類名称   = @CyubunruiName, " & ControlChars.CrLf)
            .Append(" 大分類コード   = @DaibunruiCode, " & ControlChars.CrLf)
            .Append(" 大分類名称   = @DaibunruiName, " & ControlChars.CrLf)
            .Append(" 複合単価区分   = @FukugoTankaKubun, " & ControlChars.CrLf)
            .Append(" 品名コード   = @HinmeiCode, " & ControlChars.CrLf)
            .Append(" 品目名称   = @HinmokuName, " & ControlChars.CrLf)
            .Append(" 規格コード   = @KikakuCode, " & ControlChars.CrLf)
            .Append(" 規格名称   = @KikakuName, " & ControlChars.CrLf)
            .Append(" 単位名称   = @TaniName, " & ControlChars.CrLf)
            .Append(" 拾出数量   = @HiroiSu, " & ControlChars.CrLf)
            .Append(" 原価数量補給率   = @GenkaSuHokyu, " & ControlChars.CrLf)
            .Append(" 原価数量端数調整桁   = @GenkaSuHasuKeta, " & ControlChars.CrLf)
            .Append(" 原価数量端数調整方法   = @GenkaSuCyosei, " & ControlChars.CrLf)
            .Append(" 原価数量   = @GenkaSu, " & ControlChars.CrLf)
            .Append(" 見積数量補給率   = @MitsumoriHokyu, " & ControlChars.CrLf)
            .Append(" 見積数量端数調整桁   = @MitsumoriSuHasuKeta, " & ControlChars.CrLf)
            .Append(" 見積数量端数調整方法   = @MitsumoriSuCyosei, " & ControlChars.CrLf)
            .Append(" 見積数量   = @MitsumoriSu, " & ControlChars.CrLf)
            .Append(" 基準単価   = @KijyunTanka, " & ControlChars.CrLf)
            .Append(" 定価   = @Teika, " & ControlChars.CrLf)
            .Append(" 原価掛率   = @GenkaKake, " & ControlChars.CrLf)
            .Append(" 原価端数調整桁   = @GenkaHasuKeta, " & ControlChars.CrLf)
            .Append(" 原価端数調整方法   = @GenkaHasuCyosei, " & ControlChars.CrLf)
            .Append(" 原価単価   = @GenkaTanka, " & ControlChars.CrLf)
            .Append(" 原価金額   = @GenkaKingaku, " & ControlChars.CrLf)
            .Append(" 見積掛率   = @MitsumoriKake, " & ControlChars.CrLf)
            .Append(" 見積端数調整桁   = @MitsumoriHasuKeta, " & ControlChars.CrLf)
            .Append(" 見積端数調整方法   = @MitsumoriHasuCyosei, " & ControlChars.CrLf)
            .Append(" 見積単価   = @MitsumoriTanka, " & ControlChars.CrLf)
            .Append(" 見積金額   = @MitsumoriKingaku, " & ControlChars.CrLf)
            .Append(" 労務区分1   = @RoumuKubun1, " & ControlChars.CrLf)
            .Append(" 労務区分名称1   = @RoumuKubun1Name, " & ControlChars.CrLf)
            .Append(" 歩掛1   = @Bugakari1, " & ControlChars.CrLf)
            .Append(" 労務区分2   = @RoumuKubun2, " & ControlChars.CrLf)
            .Append(" 労務区分名称2   = @RoumuKubun2Name, " & ControlChars.CrLf)
            .Append(" 歩掛2   = @Bugakari2, " & ControlChars.CrLf)
            .Append(" 労務区分3   = @RoumuKubun3, " & ControlChars.CrLf)
            .Append(" 労務区分名称3   = @RoumuKubun3Name, " & ControlChars.CrLf)
            .Append(" 歩掛3   = @Bugakari3, " & ControlChars.CrLf)
            .Append(" 備考1   = @Biko1, " & ControlChars.CrLf)
            .Append(" 備考2   = @Biko2, " & ControlChars.CrLf)
            .Append(" 原価計算式   = @GenkaKeisan, " & ControlChars.CrLf)
            .Append(" 見積計算式   = @MitsumoriKeisan, " & ControlChars.CrLf)
            .Append(" 印刷まとめ区分   = @InsatuMatomeKubun, " & ControlChars.CrLf)
            .Append(" 資材区分   = @ShizaiKubun, " & ControlChars.CrLf)
            .Append(" 施工方法区分   = @SekouHouhouKubun, " & ControlChars.CrLf)
            .Append(" 施工方法   = @SekouHouhou, " & ControlChars.CrLf)
            .Append(" 施工場所   = @SekouBasyo, " & ControlChars.CrLf)
            .Append(" 施工率1   = @SekouRitsu1, " & ControlChars.CrLf)
            .Append(" 施工率2   = @SekouRitsu2, " & ControlChars.CrLf)
            .Append(" 施工率3   = @SekouRitsu3, " & ControlChars.CrLf)
            .Append(" 施工率4   = @SekouRitsu4, " & ControlChars.CrLf)
            .Append(" 施工率5   = @SekouRitsu5, " & ControlChars.CrLf)
            .Append(" 施工率6   = @SekouRitsu6, " & ControlChars.CrLf)
            .Append(" 施工率7   = @SekouRitsu7, " & ControlChars.CrLf)
            .Append(" 施工率8   = @SekouRitsu8, " & ControlChars.CrLf)
            .Append(" 施工率9   = @SekouRitsu9, " & ControlChars.CrLf)
            .Append(" 雑材率   = @ZatsuzaiRitsu, " & ControlChars.CrLf)
            .Append(" その他率   = @SonotaRitsu, " & ControlChars.CrLf)
            .Append(" 複合単価計算式   = @FukugoTankaKeisan, " & ControlChars.CrLf)
            .Append(" 複合単価計算式名称   = @FukugoTankaKeisanName, " & ControlChars.CrLf)
            .Append(" 複合原価単価   = @FukugoGenkaTanka, " & ControlChars.CrLf)
            .Append(" 複合見積単価   = @FukugoMitsumoriTanka, " & ControlChars.CrLf)
            .Append(" 主副単価計算式   = @SyufukuTankaKeisan, " & ControlChars.CrLf)
            .Append(" 主副単価計算式名称   = @SyufukuTankaKeisanName, " & ControlChars.CrLf)
            .Append(" 主副原価単価   = @SyufukuGenkaTanka, " & ControlChars.CrLf)
            .Append(" 主副見積単価   = @SyufukuMitsumoriTanka, " & ControlChars.CrLf)
            .Append(" 資材マスタ名称    = @ShizaiMasterMeisyo, " & ControlChars.CrLf)
            .Append(" 資材マスタコード  = @ShizaiMasterCode, " & ControlChars.CrLf)
            ' ユニークコード is overwritten like any other column; the WHERE clause does not use it to
            ' find the line.
            .Append(" ユニークコード    = @UniqueCode, " & ControlChars.CrLf)

            ' The 建設物価 and 積算資料 columns form two parallel groups of four (設定位置, コード, 単価, ページ),
            ' each written as a whole.
            .Append(" 建設物価単価設定位置   = @KensetsuBukkaIchi, " & ControlChars.CrLf)
            .Append(" 建設物価コード   = @KensetsuBukkaCode, " & ControlChars.CrLf)
            .Append(" 建設物価単価   = @KensetsuBukkaTanka, " & ControlChars.CrLf)
            .Append(" 建設物価ページ   = @KensetsuBukkaPage, " & ControlChars.CrLf)
            .Append(" 積算資料単価設定位置   = @SekisanShiryoIchi, " & ControlChars.CrLf)
            .Append(" 積算資料コード   = @SekisanShiryoCode, " & ControlChars.CrLf)
            .Append(" 積算資料単価   = @SekisanShiryoTanka, " & ControlChars.CrLf)
            .Append(" 積算資料ページ   = @SekisanShiryoPage, " & ControlChars.CrLf)

            ' The メーカー, 受発注コード, 実行予算 and 発注コード columns repeat for slots 1 to 3 with full-width
            ' digits in the column names but ASCII digits in the parameter names, so the two must
            ' be matched by hand.
            .Append(" メーカー１   = @Maker1, " & ControlChars.CrLf)
            .Append(" 受発注コード１   = @JyucyusakiCode1, " & ControlChars.CrLf)
            .Append(" 実行予算１   = @JikoYosan1, " & ControlChars.CrLf)
            .Append(" 発注コード１   = @HacyuCode1, " & ControlChars.CrLf)
            .Append(" メーカー２   = @Maker2, " & ControlChars.CrLf)
            .Append(" 受発注コード２   = @JyucyusakiCode2, " & ControlChars.CrLf)
            .Append(" 実行予算２   = @JikoYosan2, " & ControlChars.CrLf)
            .Append(" 発注コード２   = @HacyuCode2, " & ControlChars.CrLf)
            .Append(" メーカー３   = @Maker3, " & ControlChars.CrLf)
            .Append(" 受発注コード３   = @JyucyusakiCode3, " & ControlChars.CrLf)
            .Append(" 実行予算３   = @JikoYosan3, " & ControlChars.CrLf)
            .Append(" 発注コード３   = @HacyuCode3, " & ControlChars.CrLf)
            .Append(" 決定発注先   = @KetsuteiHacyusaki, " & ControlChars.CrLf)
            .Append(" 自動発生単価１   = @JidouHacyuTanka1, " & ControlChars.CrLf)
            .Append(" 自動発生単価２   = @JidouHacyuTanka2, " & ControlChars.CrLf)
            .Append(" CINETコード   = @CINetCode, " & ControlChars.CrLf)

            .Append(" 計算指定区分   = @KeisanShiteiKubun, " & ControlChars.CrLf)
            '2013/12/20 障害No1126 add start --------------------------------------------------------------------
            .Append(" 単価変更区分   = @TankaHenkoKubun, " & ControlChars.CrLf)
            '2013/12/20 障害No1126 add end ----------------------------------------------------------------------

            .Append(" 配管呼び径   = @HaikanKei, " & ControlChars.CrLf)
            .Append(" 配管仕様   = @HaikanShiyo, " & ControlChars.CrLf)
            .Append(" 配管寸法1   = @HaikanSunpo1, " & ControlChars.CrLf)
            .Append(" 配管寸法2   = @HaikanSunpo2, " & ControlChars.CrLf)
            .Append(" 配管寸法3   = @HaikanSunpo3, " & ControlChars.CrLf)
            .Append(" 一本の長さ   = @IpponNagasa, " & ControlChars.CrLf)

            ' 登録日 and 登録ユーザ are overwritten as well, so the caller must pass the original
            ' registration values to keep them unchanged.
            .Append(" 登録日   = @TorokuBi, " & ControlChars.CrLf)
            .Append(" 更新日   = @KoshinBi, " & ControlChars.CrLf)
            .Append(" 登録ユーザ   = @TorokuUser, " & ControlChars.CrLf)
            .Append(" 更新ユーザ   = @KoshinUser, " & ControlChars.CrLf)

            ' 削除フラグ is the last SET item and so carries no trailing comma; a column added after it
            ' must add one here.
            .Append(" 削除フラグ   = @DelFlg " & ControlChars.CrLf)

            .Append("WHERE " & ControlChars.CrLf)
            .Append("	見積番号            = @MitsumoriNo      " & ControlChars.CrLf)
            .Append("AND  " & ControlChars.CrLf)
            ' The line is found by @OldIchi, not @GyoNo, so one statement can rewrite and renumber
            ' a line: OldIchi 3 with GyoNo 5 moves the line at 3 to 5 within the same quote and
            ' 工事行位置.
            .Append("	行番号              = @OldIchi          " & ControlChars.CrLf)
            .Append("AND  " & ControlChars.CrLf)
            .Append("	工事行位置          = @KojiGyo          " & ControlChars.CrLf)
        End With

        ' Only the SQL text is returned; parameter values are bound by the caller.
        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' 更新
    ''' </summary>
    ''' <param name="entity">検索キー Entity</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/05/19 新規作成
    ''' </history>
    Public Function Update2(ByVal entity As entityMitsumoriMeisai) As Integer
        ' Stays 0 only when the update succeeds with no matching lines, because any failure
        ' rethrows before the return.
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        ' Starts as Nothing so the Catch and Finally blocks can tell whether a transaction was
        ' ever begun.
        Dim tran As IDbTransaction = Nothing

        Try
            ' If Open throws, tran is still Nothing, so no rollback is tried and only the
            ' connection is disposed.
            con.Open()
            'UPDATE SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'UPDATE SQL発行
            cnt = Update2(tran, entity)
            ' Commit runs only after the inner update returned; an exception from either leads to
            ' the rollback below.
            tran.Commit()
        Catch ex As Exception
            ' Rollback is attempted only when BeginTransaction succeeded.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' Throw without an argument rethrows the same exception with its stack trace, so
            ' callers see the database error instead of a count.
            Throw
        Finally
            ' Disposal runs on success and failure alike, transaction first and connection after.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        ' Affected row count reported by the transaction overload.
        Return cnt
    End Function

    ''' <summary>
    ''' 更新
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">検索キー Entity</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/05/19 新規作成
    ''' </history>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

        'パラメータ設定
        Dim params(4) As IDataParameter
        ' Only five values are bound because the statement touches just the delete flag and the
        ' update stamp; @MitsumoriNo and @KojiGyo select the lines.
        params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("KojiGyo", entity.KojiGyo)
        params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Date.MinValue is treated as no date and sent as DBNull, so 更新日 is written as NULL rather
        ' than as 0001-01-01.
        If entity.KoshinBi = Date.MinValue Then
            params(3) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(3) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(4) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        '更新処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)

    End Function
    ''' <summary>
    ''' UPDATE文作成
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL2() As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            .Append("UPDATE 見積明細データ           " & ControlChars.CrLf)

            .Append("SET " & ControlChars.CrLf)
            .Append("	削除フラグ    = @DelFlg,        " & ControlChars.CrLf)
            .Append("	更新日        = @KoshinBi,      " & ControlChars.CrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & ControlChars.CrLf)

            ' The WHERE has no 行番号 term, so every line in the quote's 工事行位置 gets the same flag and
            ' stamp; the result is 0 when that position has no lines.
            .Append("WHERE " & ControlChars.CrLf)
            .Append("	見積番号     = @MitsumoriNo                   " & ControlChars.CrLf)
            .Append("AND " & ControlChars.CrLf)
            .Append("	工事行位置   = @KojiGyo                 " & ControlChars.CrLf)
        End With
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 更新(行番号を+intAddValue)
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>見積書を元に更新します</remarks>
    ''' <history>
    ''' 2014/04/08 新規作成
    ''' </history>
    ''' <history>
    ''' 2014/04/28 行番号範囲チェック追加
    ''' </history>
    Public Function Update3(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, strGyoNoE As String) As Integer
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        ' Same open, ReadCommitted transaction and commit-or-rollback pattern as Update2; the
        ' shift value and range strings go through unchanged.
        Try
            con.Open()
            'UPDATE SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'UPDATE SQL発行
            cnt = Update3(tran, strMitsumoriNo, strKojiGyo, intAddValue, strGyoNoS, strGyoNoE)
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return cnt
    End Function
    ''' <summary>
    ''' 更新(行番号を+intAddValue)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/04/08 新規作成
    ''' </history>
    Public Function Update3(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String, ByVal intAddValue As Integer, ByVal strGyoNoS As String, strGyoNoE As String) As Integer

        'パラメータ設定
        Dim params(4) As IDataParameter
        ' All five parameters are bound even when a range bound is empty; CreateUpdateSQL3 then
        ' simply leaves that parameter out of the SQL text.
        params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)
        params(2) = Helper.CreateHasSettedParameter("AddValue", intAddValue)
        ' The bounds travel as strings and are compared with the numeric 行番号 by the database, so
        ' when not empty they must hold text the database can read as a number.
        params(3) = Helper.CreateHasSettedParameter("GyoNoS", strGyoNoS)
        params(4) = Helper.CreateHasSettedParameter("GyoNoE", strGyoNoE)

        '更新処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(strGyoNoS, strGyoNoE), params)

    End Function
    ''' <summary>
    ''' 更新用SQL取得(行番号を+intAddValue)
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL3(ByVal strGyoNoS As String, strGyoNoE As String) As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            .Append("UPDATE 見積明細データ           " & ControlChars.CrLf)
            .Append("SET     " & ControlChars.CrLf)
            .Append("	行番号    = 行番号 + @AddValue  " & ControlChars.CrLf)
            .Append("WHERE                              " & ControlChars.CrLf)
            .Append("	見積番号    = @MitsumoriNo     " & ControlChars.CrLf)
            .Append("AND                            " & ControlChars.CrLf)
            .Append("	工事行位置  = @KojiGyo       " & ControlChars.CrLf)
            ' When strGyoNoS is empty, or Nothing, which VB compares equal to an empty string, no
            ' lower bound is emitted; with both bounds dropped every line of the position shifts.
            If strGyoNoS <> "" Then
                .Append("AND                            " & ControlChars.CrLf)
                .Append("	行番号  >= @GyoNoS  " & ControlChars.CrLf)
            End If
            ' Both bounds are inclusive and independent, so a caller may give both, either or
            ' neither.
            If strGyoNoE <> "" Then
                .Append("AND                       " & ControlChars.CrLf)
                .Append("	行番号  <= @GyoNoE  " & ControlChars.CrLf)
            End If
        End With
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 更新(行番号を1振り直し)
    ''' </summary>
    ''' <param name="entity">検索キー Entity</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/07/24 新規作成
    ''' </history>
    Public Function Update3(ByVal entity As entityMitsumoriMeisai) As Integer
        ' Despite sharing the Update3 name, this overload runs Update4 inside its own
        ' ReadCommitted transaction, moving one line from entity.OldIchi to entity.GyoNo.
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            'UPDATE SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'UPDATE SQL発行
            cnt = Update4(tran, entity)
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return cnt
    End Function
    ''' <summary>
    ''' 更新(行番号を1振り直し)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">検索キー Entity</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/07/24 新規作成
    ''' </history>
    Public Function Update4(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriMeisai) As Integer

        'パラメータ設定
        Dim params(3) As IDataParameter
        ' entity.OldIchi finds the line and entity.GyoNo becomes its number; the entity's other
        ' fields are ignored.
        params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", entity.MitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("KojiGyo", entity.KojiGyo)
        params(2) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
        params(3) = Helper.CreateHasSettedParameter("OldIchi", entity.OldIchi)

        '更新処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL4(), params)

    End Function
    ''' <summary>
    ''' 更新用SQL取得(行番号を1振り直し)
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL4() As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            .Append("UPDATE 見積明細データ           " & ControlChars.CrLf)
            .Append("SET     " & ControlChars.CrLf)
            .Append("	行番号      = @GyoNo  " & ControlChars.CrLf)
            .Append("WHERE                              " & ControlChars.CrLf)
            .Append("	見積番号    = @MitsumoriNo     " & ControlChars.CrLf)
            .Append("AND                            " & ControlChars.CrLf)
            .Append("	工事行位置  = @KojiGyo  " & ControlChars.CrLf)
            .Append("AND                       " & ControlChars.CrLf)
            .Append("	行番号      = @OldIchi  " & ControlChars.CrLf)
        End With
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 更新(行番号を小数点切捨て)
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>見積書を元に更新します</remarks>
    ''' <history>
    ''' 2014/04/08 新規作成
    ''' </history>
    Public Function Update5(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        ' Same transaction pattern as Update2; the result is the number of lines in the position
        ' that were matched.
        Try
            con.Open()
            'UPDATE SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'UPDATE SQL発行
            cnt = Update5(tran, strMitsumoriNo, strKojiGyo)
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return cnt
    End Function
    ''' <summary>
    ''' 更新(行番号を小数点切捨て)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/04/08 新規作成
    ''' </history>
    Public Function Update5(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        'パラメータ設定
        Dim params(1) As IDataParameter
        ' Only quote number and position are needed, since every line of that position is touched.
        params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)

        '更新処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL5(), params)

    End Function
    ''' <summary>
    ''' 更新用SQL取得(行番号を小数点切捨て)
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL5() As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            .Append("UPDATE 見積明細データ           " & ControlChars.CrLf)
            .Append("SET     " & ControlChars.CrLf)
            ' ROUND with a nonzero third argument truncates instead of rounding: 4.5 and 4.9 both
            ' become 4, and a whole number such as 7 stays 7, yet still counts toward the returned
            ' row total.
            .Append("	行番号      = ROUND(行番号,0,1)   " & ControlChars.CrLf)
            .Append("WHERE                              " & ControlChars.CrLf)
            .Append("	見積番号    = @MitsumoriNo     " & ControlChars.CrLf)
            .Append("AND                            " & ControlChars.CrLf)
            .Append("	工事行位置  = @KojiGyo       " & ControlChars.CrLf)
        End With
        Return strSQL.ToString
    End Function
    ''' <summary>
    ''' 更新(行番号を1振り直し)
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/04/24 新規作成
    ''' </history>
    Public Function Update6(ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        ' Renumbering runs inside its own transaction, so a failure leaves the old numbers in
        ' place.
        Try
            con.Open()
            'UPDATE SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'UPDATE SQL発行
            cnt = Update6(tran, strMitsumoriNo, strKojiGyo)
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return cnt
    End Function
    ''' <summary>
    ''' 更新(行番号を1振り直し)
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strKojiGyo">工事行位置</param>
    ''' <returns>更新で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に更新します</remarks>
    ''' <history>
    ''' 2014/04/24 新規作成
    ''' </history>
    Public Function Update6(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer

        'パラメータ設定
        Dim params(1) As IDataParameter
        ' Both values are read twice in the statement, in the subquery and in the outer filter,
        ' under the same names.
        params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)

        '更新処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL6(), params)

    End Function
    ''' <summary>
    ''' 更新用SQL取得(行番号を1振り直し)
    ''' </summary>
    ''' <returns>UPDATE文</returns>
    ''' <remarks>UPDATE文作成</remarks>
    Private Function CreateUpdateSQL6() As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            .Append("UPDATE 見積明細データ   " & ControlChars.CrLf)
            .Append("SET    行番号 = 新行番号   " & ControlChars.CrLf)
            .Append("FROM   見積明細データ,   " & ControlChars.CrLf)
            .Append(" ( SELECT    " & ControlChars.CrLf)
            .Append("      ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & ControlChars.CrLf)
            .Append("      FROM 見積明細データ   " & ControlChars.CrLf)
            .Append("      WHERE  見積番号 =  @MitsumoriNo AND 工事行位置 = @KojiGyo   " & ControlChars.CrLf)
            .Append(" ) AS 更新用   " & ControlChars.CrLf)
            ' The join matches on the old 行番号, so each 行番号 must be unique within the position; the
            ' outer quote and position tests keep same-numbered lines of other positions out of
            ' the update.
            .Append("WHERE 見積明細データ.行番号 = 更新用.行番号 AND   " & ControlChars.CrLf)
            .Append("   見積番号 = @MitsumoriNo AND 工事行位置 = @KojiGyo   " & ControlChars.CrLf)
        End With
        Return strSQL.ToString
    End Function
#End Region

#Region " INSERT / Insert2 "
    ''' <summary>
    ''' 登録
    ''' </summary>
    ''' <param name="strOldMitsumoriNo">見積番号(旧)</param>
    ''' <param name="strNewMitsumoriNo">見積番号(新)</param>
    ''' <param name="strOldKojiGyo">工事行位置(旧)</param>
    ''' <param name="strNewKojiGyo">工事行位置(新)</param>
    ''' <returns>登録で成功した件数が返ります</returns>
    ''' <remarks>新規登録します</remarks>
    ''' <history>
    ''' 2014/05/17 新規作成
    ''' </history>
    Public Function Insert2(ByVal strOldMitsumoriNo As String, ByVal strNewMitsumoriNo As String, ByVal strOldKojiGyo As String, ByVal strNewKojiGyo As String) As Integer
        Dim cnt As Integer = 0

        '共通処理呼び出し
        Dim con As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing

        ' The copy is a single INSERT inside its own transaction, so either all lines of the
        ' source position arrive or none do.
        Try
            con.Open()
            'INSERT SQL発行時にデッドロックを避けるためトランザクションレベルを下げる
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            'INSERT SQL発行
            cnt = Insert2(tran, strOldMitsumoriNo, strNewMitsumoriNo, strOldKojiGyo, strNewKojiGyo)
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Dispose()
            End If
        End Try

        Return cnt
    End Function
    ''' <summary>
    ''' 登録
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="strOldMitsumoriNo">見積番号(旧)</param>
    ''' <param name="strNewMitsumoriNo">見積番号(新)</param>
    ''' <param name="strOldKojiGyo">工事行位置(旧)</param>
    ''' <param name="strNewKojiGyo">工事行位置(新)</param>
    ''' <returns>登録で成功した件数が返ります</returns>
    ''' <remarks>主キーを元に新規登録します</remarks>
    ''' <history>
    ''' 2014/05/17 新規作成
    ''' </history>
    Public Function Insert2(ByVal tran As IDbTransaction, ByVal strOldMitsumoriNo As String, ByVal strNewMitsumoriNo As String, ByVal strOldKojiGyo As String, ByVal strNewKojiGyo As String) As Integer

        'パラメータ設定
        Dim params(3) As IDataParameter
        ' The old keys select the source lines and the new keys are written into the copies.
        params(0) = Helper.CreateHasSettedParameter("@OldMitsumoriNo", strOldMitsumoriNo)
        params(1) = Helper.CreateHasSettedParameter("@NewMitsumoriNo", strNewMitsumoriNo)
        params(2) = Helper.CreateHasSettedParameter("@OldKojiGyo", strOldKojiGyo)
        params(3) = Helper.CreateHasSettedParameter("@NewKojiGyo", strNewKojiGyo)

        '登録処理実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL2(), params)

    End Function

    ''' <summary>
    ''' INSERT文作成
    ''' </summary>
    ''' <returns>INSERT文</returns>
    ''' <remarks>INSERT文作成</remarks>
    ''' <history>
    ''' 2014/05/17 新規作成
    ''' </history>
    Private Function CreateInsertSQL2() As String
        Dim strSQL As StringBuilder = New StringBuilder()
        With strSQL
            ' No column list is given, so the SELECT list must match the table's column count and
            ' order exactly, with 見積番号 and 工事行位置 first; a column added to the table must be added
            ' here at the same position.
            .Append("INSERT INTO 見積明細データ   " & ControlChars.CrLf)
            .Append("SELECT    " & ControlChars.CrLf)
            ' The new quote number and position replace the source keys; every other value, 行番号
            ' included, is copied as stored, so the copies keep the source numbering.
            .Append(" @NewMitsumoriNo,  " & ControlChars.CrLf)
            .Append(" @NewKojiGyo,  " & ControlChars.CrLf)
            .Append(" 行番号,  " & ControlChars.CrLf)
            .Append(" 明細区分,  " & ControlChars.CrLf)
            .Append(" 親子区分,  " & ControlChars.CrLf)
            .Append(" 中分類コード,  " & ControlChars.CrLf)
            .Append(" 中分類名称,  " & ControlChars.CrLf)
            .Append(" 大分類コード,  " & ControlChars.CrLf)
            .Append(" 大分類名称,  " & ControlChars.CrLf)
            .Append(" 複合単価区分,  " & ControlChars.CrLf)
            .Append(" 品名コード,  " & ControlChars.CrLf)
            .Append(" 品目名称,  " & ControlChars.CrLf)
            .Append(" 規格コード,  " & ControlChars.CrLf)
            .Append(" 規格名称,  " & ControlChars.CrLf)
            .Append(" 単位名称,  " & ControlChars.CrLf)
            .Append(" 拾出数量,  " & ControlChars.CrLf)
            .Append(" 原価数量補給率,  " & ControlChars.CrLf)
            .Append(" 原価数量端数調整桁,  " & ControlChars.CrLf)
            .Append(" 原価数量端数調整方法,  " & ControlChars.CrLf)
            .Append(" 原価数量,  " & ControlChars.CrLf)
            .Append(" 見積数量補給率,  " & ControlChars.CrLf)
            .Append(" 見積数量端数調整桁,  " & ControlChars.CrLf)
            .Append(" 見積数量端数調整方法,  " & ControlChars.CrLf)
            .Append(" 見積数量,  " & ControlChars.CrLf)
            .Append(" 基準単価,  " & ControlChars.CrLf)
            .Append(" 定価,  " & ControlChars.CrLf)
            .Append(" 原価掛率,  " & ControlChars.CrLf)
            .Append(" 原価端数調整桁,  " & ControlChars.CrLf)
            .Append(" 原価端数調整方法,  " & ControlChars.CrLf)
            .Append(" 原価単価,  " & ControlChars.CrLf)
            .Append(" 原価金額,  " & ControlChars.CrLf)
            .Append(" 見積掛率,  " & ControlChars.CrLf)
            .Append(" 見積端数調整桁,  " & ControlChars.CrLf)
            .Append(" 見積端数調整方法,  " & ControlChars.CrLf)
            .Append(" 見積単価,  " & ControlChars.CrLf)
            .Append(" 見積金額,  " & ControlChars.CrLf)
            .Append(" 労務区分1,  " & ControlChars.CrLf)
            .Append(" 労務区分名称1,  " & ControlChars.CrLf)
            .Append(" 歩掛1,  " & ControlChars.CrLf)
            .Append(" 労務区分2,  " & ControlChars.CrLf)
            .Append(" 労務区分名称2,  " & ControlChars.CrLf)
            .Append(" 歩掛2,  " & ControlChars.CrLf)
            .Append(" 労務区分3,  " & ControlChars.CrLf)
            .Append(" 労務区分名称3,  " & ControlChars.CrLf)
            .Append(" 歩掛3,  " & ControlChars.CrLf)
            .Append(" 備考1,  " & ControlChars.CrLf)
            .Append(" 備考2,  " & ControlChars.CrLf)
            .Append(" 原価計算式,  " & ControlChars.CrLf)
            .Append(" 見積計算式,  " & ControlChars.CrLf)
            .Append(" 印刷まとめ区分,  " & ControlChars.CrLf)
            .Append(" 資材区分,  " & ControlChars.CrLf)
            .Append(" 施工方法区分,  " & ControlChars.CrLf)
            .Append(" 施工方法,  " & ControlChars.CrLf)
            .Append(" 施工場所,  " & ControlChars.CrLf)
            .Append(" 施工率1,  " & ControlChars.CrLf)
            .Append(" 施工率2,  " & ControlChars.CrLf)
            .Append(" 施工率3,  " & ControlChars.CrLf)
            .Append(" 施工率4,  " & ControlChars.CrLf)
            .Append(" 施工率5,  " & ControlChars.CrLf)
            .Append(" 施工率6,  " & ControlChars.CrLf)
            .Append(" 施工率7,  " & ControlChars.CrLf)
            .Append(" 施工率8,  " & ControlChars.CrLf)
            .Append(" 施工率9,  " & ControlChars.CrLf)
            .Append(" 雑材率,  " & ControlChars.CrLf)
            .Append(" その他率,  " & ControlChars.CrLf)
            .Append(" 複合単価計算式,  " & ControlChars.CrLf)
            .Append(" 複合単価計算式名称,  " & ControlChars.CrLf)
            .Append(" 複合原価単価,  " & ControlChars.CrLf)
            .Append(" 複合見積単価,  " & ControlChars.CrLf)
            .Append(" 主副単価計算式,  " & ControlChars.CrLf)
            .Append(" 主副単価計算式名称,  " & ControlChars.CrLf)
            .Append(" 主副原価単価,  " & ControlChars.CrLf)
            .Append(" 主副見積単価,  " & ControlChars.CrLf)
            .Append(" 資材マスタ名称,  " & ControlChars.CrLf)
            .Append(" 資材マスタコード,  " & ControlChars.CrLf)
            .Append(" ユニークコード,  " & ControlChars.CrLf)
            .Append(" 建設物価単価設定位置,  " & ControlChars.CrLf)
            .Append(" 建設物価コード,  " & ControlChars.CrLf)
            .Append(" 建設物価単価,  " & ControlChars.CrLf)
            .Append(" 建設物価ページ,  " & ControlChars.CrLf)
            .Append(" 積算資料単価設定位置,  " & ControlChars.CrLf)
            .Append(" 積算資料コード,  " & ControlChars.CrLf)
            .Append(" 積算資料単価,  " & ControlChars.CrLf)
            .Append(" 積算資料ページ,  " & ControlChars.CrLf)
            .Append(" メーカー１,  " & ControlChars.CrLf)
            .Append(" 受発注コード１,  " & ControlChars.CrLf)
            .Append(" 実行予算１,  " & ControlChars.CrLf)
            .Append(" 発注コード１,  " & ControlChars.CrLf)
            .Append(" メーカー２,  " & ControlChars.CrLf)
            .Append(" 受発注コード２,  " & ControlChars.CrLf)
            .Append(" 実行予算２,  " & ControlChars.CrLf)
            .Append(" 発注コード２,  " & ControlChars.CrLf)
            .Append(" メーカー３,  " & ControlChars.CrLf)
            .Append(" 受発注コード３,  " & ControlChars.CrLf)
            .Append(" 実行予算３,  " & ControlChars.CrLf)
            .Append(" 発注コード３,  " & ControlChars.CrLf)
            .Append(" 決定発注先,  " & ControlChars.CrLf)
            .Append(" 自動発生単価１,  " & ControlChars.CrLf)
            .Append(" 自動発生単価２,  " & ControlChars.CrLf)
            .Append(" CINETコード,  " & ControlChars.CrLf)
            .Append(" 計算指定区分,  " & ControlChars.CrLf)
            .Append(" 単価変更区分,  " & ControlChars.CrLf)
            .Append(" 配管呼び径,  " & ControlChars.CrLf)
            .Append(" 配管仕様,  " & ControlChars.CrLf)
            .Append(" 配管寸法1,  " & ControlChars.CrLf)
            .Append(" 配管寸法2,  " & ControlChars.CrLf)
            .Append(" 配管寸法3,  " & ControlChars.CrLf)
            .Append(" 一本の長さ,  " & ControlChars.CrLf)
            ' 登録日, 更新日 and both user columns are copied from the source lines, not set to the time
            ' of the copy.
            .Append(" 登録日,  " & ControlChars.CrLf)
            .Append(" 更新日,  " & ControlChars.CrLf)
            .Append(" 登録ユーザ,  " & ControlChars.CrLf)
            .Append(" 更新ユーザ,  " & ControlChars.CrLf)
            ' 削除フラグ is copied too, and the WHERE has no flag test, so lines marked deleted are
            ' copied with their mark.
            .Append(" 削除フラグ  " & ControlChars.CrLf)
            .Append("FROM 見積明細データ   " & ControlChars.CrLf)
            ' Only lines of the given old quote and position are read; the result is the number of
            ' lines copied, 0 when the source position has none.
            .Append("WHERE 見積番号   = @OldMitsumoriNo AND " & ControlChars.CrLf)
            .Append("      工事行位置 = @OldKojiGyo   " & ControlChars.CrLf)
        End With
        Return strSQL.ToString
    End Function

#End Region

End Class
End Namespace
