Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA

    Partial Public Class dbaMitsumoriHyoshi2
        Inherits MelleRa.DBA.DataAccessBase

#Region " 案件番号を指定し該当件数の取得 "
        ''' <summary>
        ''' 案件番号を指定し該当件数の取得
        ''' </summary>
        ''' <param name="strAnkenNo">案件番号</param>
        ''' <returns>該当件数</returns>
        ''' <remarks></remarks>
        Public Function SelectAnkenCount(ByVal strAnkenNo As String) As Integer
            Dim iRtn As Integer
            ' パラメータ設定
            Dim params(0) As System.Data.IDataParameter

            ' @AnkenNo is the only parameter, and its name must match the placeholder in the WHERE
            ' clause built by CreateAnkenCountSQL. The value goes in the parameter, not in the SQL
            ' text.
            params(0) = Helper.CreateHasSettedParameter("@AnkenNo", strAnkenNo)


            ' This single scalar query gets its own connection from Helper.GetConnection and runs
            ' with no transaction. The scalar passes through Converter.ConvNullToString with "0"
            ' as the second argument. The String that comes back is then converted to Integer when
            ' it is assigned to iRtn, so text that is not a whole number throws
            ' InvalidCastException here.
            iRtn = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "大手門"), CommandType.Text, _
                Me.CreateAnkenCountSQL(strAnkenNo), params), "0")

            ' Count(*) gives 0 when no row matches. So 0 means the 案件番号 is absent from 見積表紙データ２,
            ' and a value such as 3 means three rows share it.
            Return iRtn
        End Function
        ''' --------------------------------------------------
        ''' <summary>
        ''' SQL文の作成【案件番号を指定し該当件数の取得】
        ''' </summary>
        ''' <param name="strAnkenNo">案件番号</param>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' </history>
        ''' --------------------------------------------------
        Private Function CreateAnkenCountSQL(ByVal strAnkenNo As String) As String
            ' *** 引数の内容を変更することでSQL文を作成してください ***
            Dim sql As New System.Text.StringBuilder()

            ' vbCrLf and vbTab only lay the text out. SQL Server reads them as whitespace, which
            ' keeps keywords such as From and Where apart from the words before them.
            With sql
                .Append("Select " & vbCrLf)
                .Append(vbTab & "Count(*) " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "見積表紙データ２ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' The match is plain equality. Under the default ANSI_NULLS setting, rows whose
                ' 案件番号 is NULL are never counted, even when the parameter value is DBNull.
                .Append(vbTab & "案件番号 = @AnkenNo " & vbCrLf)
            End With
            Return sql.ToString()
        End Function
#End Region

#Region "ListData3の取得"
        ''' <summary>
        ''' メインリストデータの取得
        ''' </summary>
        ''' <param name="strKensakuJoken">　検索条件</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData3(ByVal strKensakuJoken As String) As DataTable
            '作成したのSQL文字列を表すのオブジェクトを実行し、結果を取得
            '引数がある場合にはnew IDataParameter(){xxx, xxx, ・・・}の形で設定してください
            Dim ds As System.Data.DataSet


            ' The single slot is left Nothing, so no parameter values go with the query. Every
            ' condition has to arrive inside the SQL text built by CreateListDataSQL3.
            Dim params(0) As System.Data.IDataParameter

            ' Each call takes a new connection and reads outside any transaction. Under SQL
            ' Server's default ReadCommitted level it therefore sees only committed rows.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), CommandType.Text, Me.CreateListDataSQL3(strKensakuJoken), params)

            ' AndAlso stops at the first test that fails, so ds.Tables(0) is read only once ds
            ' exists. A dataset with no tables at all would still make Tables(0) throw, rather
            ' than fall through to Nothing.
            If Information.IsNothing(ds) = False AndAlso _
                Information.IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then

                ' The table is returned straight from the dataset, so the caller holds the same
                ' object the adapter filled, not a copy.
                Return ds.Tables(0)
            End If
            ' Zero rows give Nothing, not an empty table, so callers must test for Nothing before
            ' reading Rows. For example, a condition that matches no 見積表紙データ２ row ends here.
            Return Nothing

        End Function

        ''' --------------------------------------------------
        ''' <summary>
        ''' SQL文の作成【案件マスタ一覧表の作成】
        ''' </summary>
        ''' <param name="strKensakuJoken">　検索条件</param>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' </history>
        ''' --------------------------------------------------
        Private Function CreateListDataSQL3(ByVal strKensakuJoken As String) As String
            ' *** 引数の内容を変更することでSQL文を作成してください ***
            Dim sql As New System.Text.StringBuilder()

            ' A new StringBuilder is made on each call, so the text depends only on
            ' strKensakuJoken.
            With sql
                .Append("Select " & vbCrLf)
                .Append(vbTab & "* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "見積表紙データ２ " & vbCrLf)
                ' strKensakuJoken is pasted between From and Order By, so it must bring its own
                ' Where keyword, or be empty to read every row. Example: "Where 案件番号 = 'A1'"
                ' produces Select * From 見積表紙データ２ Where 案件番号 = 'A1' Order By 見積番号. An Order By or
                ' Group By inside the argument would clash with the clause appended next.
                .Append(" " & strKensakuJoken & " " & vbCrLf)
                ' Rows always come back sorted by 見積番号 in ascending order, which is the SQL
                ' default when no direction is given.
                .Append("Order By            " & vbCrLf)
                .Append(vbTab & "見積番号         " & vbCrLf)
            End With

            Return sql.ToString()
        End Function

#End Region

#Region "ListData4の取得"
        ''' <summary>
        ''' メインリストデータの取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData4(ByVal strSyoninKbn As String) As DataTable
            '作成したのSQL文字列を表すのオブジェクトを実行し、結果を取得
            '引数がある場合にはnew IDataParameter(){xxx, xxx, ・・・}の形で設定してください
            Dim ds As System.Data.DataSet

            ' This overload of Helper.ExecuteDataset is called without a parameter array. The
            ' filter built by CreateListDataSQL4 holds only fixed literals chosen by strSyoninKbn,
            ' so there are no values to bind.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), CommandType.Text, Me.CreateListDataSQL4(strSyoninKbn))

            ' As in SelectListData3, a missing dataset and zero rows both end in Nothing. The
            ' caller cannot tell these two cases apart.
            If Information.IsNothing(ds) = False AndAlso _
                Information.IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then

                Return ds.Tables(0)
            End If
            Return Nothing

        End Function

        ''' --------------------------------------------------
        ''' <summary>
        ''' SQL文の作成【案件マスタ一覧表の作成】
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' </history>
        ''' --------------------------------------------------
        Private Function CreateListDataSQL4(ByVal strSyoninKbn As String) As String
            ' *** 引数の内容を変更することでSQL文を作成してください ***
            Dim sql As New System.Text.StringBuilder()

            With sql
                .Append("Select " & vbCrLf)
                .Append(vbTab & "* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "見積表紙データ２ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' 見積番号 <> '' drops rows whose 見積番号 is an empty string. It also drops rows where
                ' 見積番号 is NULL, because a comparison with NULL is never true.
                .Append(vbTab & "見積番号 <> '' " & vbCrLf)

                '承認区分には以下の情報が含まれる
                '01 :申請済
                '02 :未承認
                '04 :否認
                '受注、見積双方に01(申請済)がある場合、02(未承認)を返し
                '申請が一つでも終わっていない場合は01(申請済)を返します
                '双方に04(否認)がある場合04(否認)が返されます

                ' 引数に対応した抽出条件を指定
                Select Case strSyoninKbn
                    ' "0" filters on 見積承認状態コード alone. Example: a row with 見積承認状態コード '02' and
                    ' 受注承認状態コード '01' is returned for "0" but not for "1".
                    Case "0"    '見積承認の場合
                        .Append("And " & vbCrLf)
                        .Append(vbTab & "見積承認状態コード = '02' " & vbCrLf)
                    ' "1" filters on 受注承認状態コード alone. 見積承認状態コード plays no part, so a row whose
                    ' estimate side is still '02' is left out unless its order side is '02' as
                    ' well.
                    Case "1"     '受注承認の場合
                        .Append("And " & vbCrLf)
                        .Append(vbTab & "受注承認状態コード = '02' " & vbCrLf)
                    ' Every other value takes this branch, including "2", "", and Nothing (VB
                    ' compares a Nothing string as ""). Rows are returned where either code is
                    ' '02'.
                    Case Else
                        .Append("And " & vbCrLf)
                        ' The parentheses keep the OR as one condition. Without them, AND would
                        ' bind first, and rows with 受注承認状態コード '02' would come back even when 見積番号
                        ' is empty.
                        .Append(vbTab & "(見積承認状態コード = '02' OR 受注承認状態コード = '02') " & vbCrLf)
                End Select

                ' Order By is appended after the Select Case, so every branch ends with the same
                ' sort by 見積番号.
                .Append("Order By            " & vbCrLf)
                .Append(vbTab & "見積番号         " & vbCrLf)
            End With

            Return sql.ToString()
        End Function




#End Region

#Region " UPDATE見積表紙データ２ "

        ''' <summary>
        ''' UPDATE見積表紙データ２
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>処理件数</returns>
        ''' <remarks></remarks>
        Public Function Update13( _
            ByVal tran As System.Data.IDbTransaction, _
            ByVal entity As entityMitsumoriHyoshi2 _
        ) As Integer

            ' The array bound is the highest index, so three parameters use indices 0 to 2. Adding
            ' a column to the update means raising this bound as well as adding its assignment.
            Dim params(2) As System.Data.IDataParameter

            ' データセット
            params(0) = Helper.CreateHasSettedParameter(
                        "@AnkenNo", _
                         entity.AnkenNo)

            ' データセット
            params(1) = Helper.CreateHasSettedParameter(
                        "@TatemonoNo", _
                         entity.TatemonoNo)

            ' Parameter names, not their positions in the array, must match the placeholders
            ' @TatemonoNo, @TatemonoMei and @AnkenNo in the text from CreateUpdateSQL13.
            params(2) = Helper.CreateHasSettedParameter(
                        "@TatemonoMei", _
                         entity.TatemonoMei)


            ' The statement runs on the caller's transaction, and nothing is committed or rolled
            ' back here, so the caller decides whether the change stays. The returned count is the
            ' number of rows the update touched.
            Return Helper.ExecuteNonQuery(tran, _
                System.Data.CommandType.Text, Me.CreateUpdateSQL13, params)

        End Function

        ''' <summary>
        ''' SQL文の作成【見積表紙データ２の更新】
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' </history>
        Private Function CreateUpdateSQL13() As String
            Dim sql As New System.Text.StringBuilder()
            With sql
                ' *** 引数の内容を変更することでSQL文を作成してください ***
                .Append("UPDATE 見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)

                ' Only 建物番号 and 建物名称 are written, and every other column of the matched rows keeps
                ' its value. The comma follows @TatemonoNo only, so a new SET item needs a comma
                ' added to the line before it.
                .Append(" 建物番号  =  @TatemonoNo, " & " " & vbCrLf)
                .Append(" 建物名称  =  @TatemonoMei " & " " & vbCrLf)


                .Append("WHERE " & vbCrLf)

                ' The WHERE matches on 案件番号 alone, so every row sharing that 案件番号 gets the same
                ' building values. With three such rows the call returns 3, and with none it
                ' returns 0 without raising an error.
                .Append(vbTab & "案件番号   =  @AnkenNo " & " " & vbCrLf)

            End With
            Return sql.ToString()
        End Function

#End Region

#Region " UPDATE見積表紙データ２ "

        ''' <summary>
        ''' UPDATE見積表紙データ２
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>処理件数</returns>
        ''' <remarks></remarks>
        Public Function Update14(ByVal entity As entityMitsumoriHyoshi2) As Integer

            ' iRtn starts at 0 but is returned only after a successful commit. Every failure path
            ' rethrows instead, so 0 here means the update matched no row.
            Dim iRtn As Integer = 0
            ' GetConnection runs before the Try. If it throws, there is nothing to clean up, and
            ' the exception goes straight to the caller.
            Dim cn As IDbConnection = Helper.GetConnection("1", "大手門")
            Dim tran As IDbTransaction = Nothing
            Try
                ' If Open throws, tran is still Nothing. The Catch then skips the rollback, and
                ' the Finally disposes only cn.
                cn.Open()
                ' This is the same ReadCommitted level that brPasswordSyosaiSF uses. Other
                ' ReadCommitted sessions do not see the changed row until Commit runs.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This call resolves to the overload that takes a transaction, which binds all
                ' parameters and runs the update. This wrapper only supplies the connection and
                ' transaction around it.
                iRtn = Me.Update14(tran, entity)
                ' Commit comes only after the update has returned. If Commit itself fails, the
                ' Catch still tries Rollback before rethrowing.
                tran.Commit()
            Catch ex As Exception
                ' Unlike brPasswordSyosaiSF, nothing is logged here. The bare Throw below passes
                ' the original exception on with its stack trace intact.
                If (Not (tran) Is Nothing) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to, in the reverse
                ' order of creation.
                If (Not (tran) Is Nothing) Then
                    tran.Dispose()
                End If
                If (Not (cn) Is Nothing) Then
                    cn.Dispose()
                End If
            End Try
            Return iRtn
        End Function

        ''' <summary>
        ''' UPDATE見積表紙データ２
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>処理件数</returns>
        ''' <remarks></remarks>
        Public Function Update14( _
            ByVal tran As System.Data.IDbTransaction, _
            ByVal entity As entityMitsumoriHyoshi2 _
        ) As Integer

            ' Bound 135 gives 136 slots, from @MitsumoriNo at 0 to @AnkenNo at 135. Every slot is
            ' filled below, and adding a column means raising this bound and using the next free
            ' index.
            Dim params(135) As System.Data.IDataParameter

            ' データセット
            params(0) = Helper.CreateHasSettedParameter(
                        "@MitsumoriNo", _
                         entity.MitsumoriNo)

            ' Each name has to match a placeholder in the text from CreateUpdateSQL14. The array
            ' index only fixes where each parameter sits, and the names are what tie values to
            ' columns.
            params(1) = Helper.CreateHasSettedParameter(
                        "@MitsumoriKanriNo", _
                         entity.MitsumoriKanriNo)

            ' = Nothing tests for the default value of the property's type, so an unset value is
            ' sent as DBNull and stored as NULL instead of that default. Example: an entity whose
            ' MitsumoriDate was never set gives @MitsumoriDate = DBNull.
            If entity.MitsumoriDate = Nothing Then
                params(2) = Helper.CreateHasSettedParameter(
                        "@MitsumoriDate", _
                         DBNull.Value)
            Else
                params(2) = Helper.CreateHasSettedParameter(
                        "@MitsumoriDate", _
                         entity.MitsumoriDate)
            End If

            params(3) = Helper.CreateHasSettedParameter(
                        "@TantoCode", _
                         entity.TantoCode)

            params(4) = Helper.CreateHasSettedParameter(
                        "@TantoName", _
                         entity.TantoName)

            params(5) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyurui", _
                         entity.MitsumoriSyurui)

            ' RevDate follows the same default-to-DBNull rule. That rule is applied to 16 fields
            ' in this method, and every other field goes to its parameter unchecked.
            If entity.RevDate = Nothing Then
                params(6) = Helper.CreateHasSettedParameter(
                        "@RevDate", _
                         DBNull.Value)
            Else
                params(6) = Helper.CreateHasSettedParameter(
                        "@RevDate", _
                         entity.RevDate)
            End If

            ' Fields such as TokuisakiCode get no Nothing or empty check here, so whatever the
            ' entity holds is handed to Helper.CreateHasSettedParameter unchanged.
            params(7) = Helper.CreateHasSettedParameter(
                        "@TokuisakiCode", _
                         entity.TokuisakiCode)

            params(8) = Helper.CreateHasSettedParameter(
                        "@TokuisakiName", _
                         entity.TokuisakiName)

            params(9) = Helper.CreateHasSettedParameter(
                        "@TokuisakiMei2", _
                         entity.TokuisakiMei2)

            params(10) = Helper.CreateHasSettedParameter(
                        "@TokuisakiTanto", _
                         entity.TokuisakiTanto)

            params(11) = Helper.CreateHasSettedParameter(
                        "@KojiName", _
                         entity.KojiName)

            params(12) = Helper.CreateHasSettedParameter(
                        "@KojiName2", _
                         entity.KojiName2)

            params(13) = Helper.CreateHasSettedParameter(
                        "@SekouBasyo", _
                         entity.SekouBasyo)

            params(14) = Helper.CreateHasSettedParameter(
                        "@Kouki", _
                         entity.Kouki)

            ' KoukiStart and KoukiEnd are checked independently, so one can be NULL while the
            ' other holds a value. Nothing here checks that the start is not after the end.
            If entity.KoukiStart = Nothing Then
                params(15) = Helper.CreateHasSettedParameter(
                        "@KoukiStart", _
                         DBNull.Value)
            Else
                params(15) = Helper.CreateHasSettedParameter(
                        "@KoukiStart", _
                         entity.KoukiStart)
            End If

            If entity.KoukiEnd = Nothing Then
                params(16) = Helper.CreateHasSettedParameter(
                        "@KoukiEnd", _
                         DBNull.Value)
            Else
                params(16) = Helper.CreateHasSettedParameter(
                        "@KoukiEnd", _
                         entity.KoukiEnd)
            End If

            params(17) = Helper.CreateHasSettedParameter(
                        "@ShiharaiJyoken", _
                         entity.ShiharaiJyoken)

            params(18) = Helper.CreateHasSettedParameter(
                        "@YukoKigen", _
                         entity.YukoKigen)

            params(19) = Helper.CreateHasSettedParameter(
                        "@Biko1", _
                         entity.Biko1)

            params(20) = Helper.CreateHasSettedParameter(
                        "@Biko2", _
                         entity.Biko2)

            params(21) = Helper.CreateHasSettedParameter(
                        "@Biko3", _
                         entity.Biko3)

            params(22) = Helper.CreateHasSettedParameter(
                        "@Biko4", _
                         entity.Biko4)

            params(23) = Helper.CreateHasSettedParameter(
                        "@Biko5", _
                         entity.Biko5)

            params(24) = Helper.CreateHasSettedParameter(
                        "@BikoWork", _
                         entity.BikoWork)

            ' MitsumoriKin, GenkaKin, ArariKin and ArariRitsu are all written as given. This
            ' method does not derive ArariKin or ArariRitsu from the other two, so the caller must
            ' keep them consistent.
            params(25) = Helper.CreateHasSettedParameter(
                        "@MitsumoriKin", _
                         entity.MitsumoriKin)

            params(26) = Helper.CreateHasSettedParameter(
                        "@GenkaKin", _
                         entity.GenkaKin)

            params(27) = Helper.CreateHasSettedParameter(
                        "@ArariKin", _
                         entity.ArariKin)

            params(28) = Helper.CreateHasSettedParameter(
                        "@ArariRitsu", _
                         entity.ArariRitsu)

            ' ZeiRitsu and SyohiZei are likewise taken from the entity, with no tax calculation at
            ' this layer.
            params(29) = Helper.CreateHasSettedParameter(
                        "@ZeiRitsu", _
                         entity.ZeiRitsu)

            params(30) = Helper.CreateHasSettedParameter(
                        "@SyohiZei", _
                         entity.SyohiZei)

            params(31) = Helper.CreateHasSettedParameter(
                        "@NetKingaku", _
                         entity.NetKingaku)

            params(32) = Helper.CreateHasSettedParameter(
                        "@NetArariKingaku", _
                         entity.NetArariKingaku)

            params(33) = Helper.CreateHasSettedParameter(
                        "@NetArariRitsu", _
                         entity.NetArariRitsu)

            params(34) = Helper.CreateHasSettedParameter(
                        "@ShiyoTanmatsu", _
                         entity.ShiyoTanmatsu)

            params(35) = Helper.CreateHasSettedParameter(
                        "@BumonCode", _
                         entity.BumonCode)

            params(36) = Helper.CreateHasSettedParameter(
                        "@BumonName", _
                         entity.BumonName)

            params(37) = Helper.CreateHasSettedParameter(
                        "@KojiKubun1", _
                         entity.KojiKubun1)

            params(38) = Helper.CreateHasSettedParameter(
                        "@KojiKubun1Name", _
                         entity.KojiKubun1Name)

            params(39) = Helper.CreateHasSettedParameter(
                        "@KojiKubun2", _
                         entity.KojiKubun2)

            params(40) = Helper.CreateHasSettedParameter(
                        "@KojiKubun2Name", _
                         entity.KojiKubun2Name)

            params(41) = Helper.CreateHasSettedParameter(
                        "@KeiyakuKin", _
                         entity.KeiyakuKin)

            ' KeiyakuDate gets the same default check as the other dates, while KeiyakuKin just
            ' above is bound as given even when it is zero.
            If entity.KeiyakuDate = Nothing Then
                params(42) = Helper.CreateHasSettedParameter(
                        "@KeiyakuDate", _
                         DBNull.Value)
            Else
                params(42) = Helper.CreateHasSettedParameter(
                        "@KeiyakuDate", _
                         entity.KeiyakuDate)
            End If

            params(43) = Helper.CreateHasSettedParameter(
                        "@Kouzou", _
                         entity.Kouzou)

            params(44) = Helper.CreateHasSettedParameter(
                        "@Youto", _
                         entity.Youto)

            params(45) = Helper.CreateHasSettedParameter(
                        "@ChijyouKaisu", _
                         entity.ChijyouKaisu)

            params(46) = Helper.CreateHasSettedParameter(
                        "@ChikaKaisu", _
                         entity.ChikaKaisu)

            params(47) = Helper.CreateHasSettedParameter(
                        "@Takasa", _
                         entity.Takasa)

            params(48) = Helper.CreateHasSettedParameter(
                        "@Muneya", _
                         entity.Muneya)

            params(49) = Helper.CreateHasSettedParameter(
                        "@Munesu", _
                         entity.Munesu)

            params(50) = Helper.CreateHasSettedParameter(
                        "@Kosu", _
                         entity.Kosu)

            params(51) = Helper.CreateHasSettedParameter(
                        "@Shikichi", _
                         entity.Shikichi)

            params(52) = Helper.CreateHasSettedParameter(
                        "@Kensetsu", _
                         entity.Kensetsu)

            params(53) = Helper.CreateHasSettedParameter(
                        "@Nobetoko", _
                         entity.Nobetoko)

            params(54) = Helper.CreateHasSettedParameter(
                        "@Kenpei", _
                         entity.Kenpei)

            params(55) = Helper.CreateHasSettedParameter(
                        "@TsuboGenka", _
                         entity.TsuboGenka)

            params(56) = Helper.CreateHasSettedParameter(
                        "@TsuboTeisyutu", _
                         entity.TsuboTeisyutu)

            ' NyusatsuDate and RakusatsuDate are checked on their own. Their amounts, NyusatsuKin
            ' and RakusatsuKin, are bound unchecked, so an amount can be stored beside a NULL
            ' date.
            If entity.NyusatsuDate = Nothing Then
                params(57) = Helper.CreateHasSettedParameter(
                        "@NyusatsuDate", _
                         DBNull.Value)
            Else
                params(57) = Helper.CreateHasSettedParameter(
                        "@NyusatsuDate", _
                         entity.NyusatsuDate)
            End If

            params(58) = Helper.CreateHasSettedParameter(
                        "@NyusatsuKin", _
                         entity.NyusatsuKin)

            If entity.RakusatsuDate = Nothing Then
                params(59) = Helper.CreateHasSettedParameter(
                        "@RakusatsuDate", _
                         DBNull.Value)
            Else
                params(59) = Helper.CreateHasSettedParameter(
                        "@RakusatsuDate", _
                         entity.RakusatsuDate)
            End If

            params(60) = Helper.CreateHasSettedParameter(
                        "@RakusatsuKin", _
                         entity.RakusatsuKin)

            params(61) = Helper.CreateHasSettedParameter(
                        "@RakusatsuKaisya", _
                         entity.RakusatsuKaisya)

            ' Indices 62 to 81 hold twenty numbered fields, Toki01 to Toki10 and then Toki201 to
            ' Toki210. The names jump from Toki10 to Toki201, so the index shows the order.
            params(62) = Helper.CreateHasSettedParameter(
                        "@Toki01", _
                         entity.Toki01)

            params(63) = Helper.CreateHasSettedParameter(
                        "@Toki02", _
                         entity.Toki02)

            params(64) = Helper.CreateHasSettedParameter(
                        "@Toki03", _
                         entity.Toki03)

            params(65) = Helper.CreateHasSettedParameter(
                        "@Toki04", _
                         entity.Toki04)

            params(66) = Helper.CreateHasSettedParameter(
                        "@Toki05", _
                         entity.Toki05)

            params(67) = Helper.CreateHasSettedParameter(
                        "@Toki06", _
                         entity.Toki06)

            params(68) = Helper.CreateHasSettedParameter(
                        "@Toki07", _
                         entity.Toki07)

            params(69) = Helper.CreateHasSettedParameter(
                        "@Toki08", _
                         entity.Toki08)

            params(70) = Helper.CreateHasSettedParameter(
                        "@Toki09", _
                         entity.Toki09)

            params(71) = Helper.CreateHasSettedParameter(
                        "@Toki10", _
                         entity.Toki10)

            params(72) = Helper.CreateHasSettedParameter(
                        "@Toki201", _
                         entity.Toki201)

            params(73) = Helper.CreateHasSettedParameter(
                        "@Toki202", _
                         entity.Toki202)

            params(74) = Helper.CreateHasSettedParameter(
                        "@Toki203", _
                         entity.Toki203)

            params(75) = Helper.CreateHasSettedParameter(
                        "@Toki204", _
                         entity.Toki204)

            params(76) = Helper.CreateHasSettedParameter(
                        "@Toki205", _
                         entity.Toki205)

            params(77) = Helper.CreateHasSettedParameter(
                        "@Toki206", _
                         entity.Toki206)

            params(78) = Helper.CreateHasSettedParameter(
                        "@Toki207", _
                         entity.Toki207)

            params(79) = Helper.CreateHasSettedParameter(
                        "@Toki208", _
                         entity.Toki208)

            params(80) = Helper.CreateHasSettedParameter(
                        "@Toki209", _
                         entity.Toki209)

            params(81) = Helper.CreateHasSettedParameter(
                        "@Toki210", _
                         entity.Toki210)

            ' Memo1 to Memo10 fill indices 82 to 91. Each is bound as given, so an empty memo in
            ' the entity overwrites the stored one.
            params(82) = Helper.CreateHasSettedParameter(
                        "@Memo1", _
                         entity.Memo1)

            params(83) = Helper.CreateHasSettedParameter(
                        "@Memo2", _
                         entity.Memo2)

            params(84) = Helper.CreateHasSettedParameter(
                        "@Memo3", _
                         entity.Memo3)

            params(85) = Helper.CreateHasSettedParameter(
                        "@Memo4", _
                         entity.Memo4)

            params(86) = Helper.CreateHasSettedParameter(
                        "@Memo5", _
                         entity.Memo5)

            params(87) = Helper.CreateHasSettedParameter(
                        "@Memo6", _
                         entity.Memo6)

            params(88) = Helper.CreateHasSettedParameter(
                        "@Memo7", _
                         entity.Memo7)

            params(89) = Helper.CreateHasSettedParameter(
                        "@Memo8", _
                         entity.Memo8)

            params(90) = Helper.CreateHasSettedParameter(
                        "@Memo9", _
                         entity.Memo9)

            params(91) = Helper.CreateHasSettedParameter(
                        "@Memo10", _
                         entity.Memo10)

            ' MitsumoriShiyo01 to MitsumoriShiyo10 take indices 92 to 101, right after the memo
            ' block.
            params(92) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo01", _
                         entity.MitsumoriShiyo01)

            params(93) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo02", _
                         entity.MitsumoriShiyo02)

            params(94) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo03", _
                         entity.MitsumoriShiyo03)

            params(95) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo04", _
                         entity.MitsumoriShiyo04)

            params(96) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo05", _
                         entity.MitsumoriShiyo05)

            params(97) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo06", _
                         entity.MitsumoriShiyo06)

            params(98) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo07", _
                         entity.MitsumoriShiyo07)

            params(99) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo08", _
                         entity.MitsumoriShiyo08)

            params(100) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo09", _
                         entity.MitsumoriShiyo09)

            params(101) = Helper.CreateHasSettedParameter(
                        "@MitsumoriShiyo10", _
                         entity.MitsumoriShiyo10)

            ' Check0 to Check3 take indices 102 to 105 and are passed through without conversion.
            params(102) = Helper.CreateHasSettedParameter(
                        "@Check0", _
                         entity.Check0)

            params(103) = Helper.CreateHasSettedParameter(
                        "@Check1", _
                         entity.Check1)

            params(104) = Helper.CreateHasSettedParameter(
                        "@Check2", _
                         entity.Check2)

            params(105) = Helper.CreateHasSettedParameter(
                        "@Check3", _
                         entity.Check3)

            params(106) = Helper.CreateHasSettedParameter(
                        "@KojiDataUmu", _
                         entity.KojiDataUmu)

            params(107) = Helper.CreateHasSettedParameter(
                        "@KojiNo", _
                         entity.KojiNo)

            ' KojiDaicyoDate is the only date in the 工事 group. KojiDataUmu and KojiNo above it are
            ' bound as given.
            If entity.KojiDaicyoDate = Nothing Then
                params(108) = Helper.CreateHasSettedParameter(
                        "@KojiDaicyoDate", _
                         DBNull.Value)
            Else
                params(108) = Helper.CreateHasSettedParameter(
                        "@KojiDaicyoDate", _
                         entity.KojiDaicyoDate)
            End If

            params(109) = Helper.CreateHasSettedParameter(
                        "@JyokyoCode", _
                         entity.JyokyoCode)

            params(110) = Helper.CreateHasSettedParameter(
                        "@jyokyo", _
                         entity.Jyokyo)

            params(111) = Helper.CreateHasSettedParameter(
                        "@DaihyoMitsumori", _
                         entity.DaihyoMitsumori)

            params(112) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyoninTantoCD", _
                         entity.MitsumoriSyoninTantoCD)

            ' Both approval groups bind four values in the same order: TantoCD, Hizuke, SetteiCD
            ' and JotaiCD. Only the Hizuke value passes through the DBNull check.
            If entity.MitsumoriSyoninHizuke = Nothing Then
                params(113) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyoninHizuke", _
                         DBNull.Value)
            Else
                params(113) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyoninHizuke", _
                         entity.MitsumoriSyoninHizuke)
            End If

            ' The property written as MitsumorisyoninSetteiCD is the same member as
            ' MitsumoriSyoninSetteiCD, because VB identifiers ignore case.
            params(114) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyoninSetteiCD", _
                         entity.MitsumorisyoninSetteiCD)

            params(115) = Helper.CreateHasSettedParameter(
                        "@MitsumoriSyoninJotaiCD", _
                         entity.MitsumoriSyoninJotaiCD)

            params(116) = Helper.CreateHasSettedParameter(
                        "@JyucyuSyoninTantoCD", _
                         entity.JyucyuSyoninTantoCD)

            ' JyucyuSyoninHizuke mirrors MitsumoriSyoninHizuke. An unset order approval date is
            ' stored as NULL even when its TantoCD is filled.
            If entity.JyucyuSyoninHizuke = Nothing Then
                params(117) = Helper.CreateHasSettedParameter(
                        "@JyucyuSyoninHizuke", _
                         DBNull.Value)
            Else
                params(117) = Helper.CreateHasSettedParameter(
                        "@JyucyuSyoninHizuke", _
                         entity.JyucyuSyoninHizuke)
            End If

            params(118) = Helper.CreateHasSettedParameter(
                        "@JyucyuSyoninSetteiCD", _
                         entity.JyucyuSyoninSetteiCD)

            params(119) = Helper.CreateHasSettedParameter(
                        "@JyucyuSyoninJotaiCD", _
                         entity.JyucyuSyoninJotaiCD)

            params(120) = Helper.CreateHasSettedParameter(
                        "@SoshinTanmatsuNo", _
                         entity.SoshinTanmatsuNo)

            ' SoshinBi and SoshinJikan are checked separately, so a send date can be stored
            ' without a send time, and the reverse.
            If entity.SoshinBi = Nothing Then
                params(121) = Helper.CreateHasSettedParameter(
                        "@SoshinBi", _
                         DBNull.Value)
            Else
                params(121) = Helper.CreateHasSettedParameter(
                        "@SoshinBi", _
                         entity.SoshinBi)
            End If

            If entity.SoshinJikan = Nothing Then
                params(122) = Helper.CreateHasSettedParameter(
                        "@SoshinJikan", _
                         DBNull.Value)
            Else
                params(122) = Helper.CreateHasSettedParameter(
                        "@SoshinJikan", _
                         entity.SoshinJikan)
            End If

            ' TatemonoNo and TatemonoMei are the same two values that Update13 writes. Here they
            ' travel with the full set of fields.
            params(123) = Helper.CreateHasSettedParameter(
                        "@TatemonoNo", _
                         entity.TatemonoNo)

            params(124) = Helper.CreateHasSettedParameter(
                        "@TatemonoMei", _
                         entity.TatemonoMei)

            ' TorokuBi and KoshinBi come from the entity. No current time is filled in here, so an
            ' unset value is stored as NULL.
            If entity.TorokuBi = Nothing Then
                params(125) = Helper.CreateHasSettedParameter(
                        "@TorokuBi", _
                         DBNull.Value)
            Else
                params(125) = Helper.CreateHasSettedParameter(
                        "@TorokuBi", _
                         entity.TorokuBi)
            End If

            If entity.KoshinBi = Nothing Then
                params(126) = Helper.CreateHasSettedParameter(
                        "@KoshinBi", _
                         DBNull.Value)
            Else
                params(126) = Helper.CreateHasSettedParameter(
                        "@KoshinBi", _
                         entity.KoshinBi)
            End If

            ' TorokuUser and KoshinUser are also taken from the entity as they stand, so the
            ' caller must set the user before calling.
            params(127) = Helper.CreateHasSettedParameter(
                        "@TorokuUser", _
                         entity.TorokuUser)

            params(128) = Helper.CreateHasSettedParameter(
                        "@KoshinUser", _
                         entity.KoshinUser)

            ' DelFlg is written like any other field. An update with a newly built entity
            ' therefore overwrites whatever flag the row had.
            params(129) = Helper.CreateHasSettedParameter(
                        "@DelFlg", _
                         entity.DelFlg)

            ' BukkenTorokuBi and BukkenKoshinBi follow the same DBNull rule as TorokuBi and
            ' KoshinBi, kept as a separate pair.
            If entity.BukkenTorokuBi = Nothing Then
                params(130) = Helper.CreateHasSettedParameter(
                        "@BukkenTorokuBi", _
                         DBNull.Value)
            Else
                params(130) = Helper.CreateHasSettedParameter(
                        "@BukkenTorokuBi", _
                         entity.BukkenTorokuBi)
            End If

            If entity.BukkenKoshinBi = Nothing Then
                params(131) = Helper.CreateHasSettedParameter(
                        "@BukkenKoshinBi", _
                         DBNull.Value)
            Else
                params(131) = Helper.CreateHasSettedParameter(
                        "@BukkenKoshinBi", _
                         entity.BukkenKoshinBi)
            End If

            params(132) = Helper.CreateHasSettedParameter(
                        "@BukkenTorokuUser", _
                         entity.BukkenTorokuUser)

            params(133) = Helper.CreateHasSettedParameter(
                        "@BukkenKoshinUser", _
                         entity.BukkenKoshinUser)

            ' MitsumoriKinZeikomi is bound as given and is not computed here from MitsumoriKin and
            ' SyohiZei.
            params(134) = Helper.CreateHasSettedParameter(
                        "@MitsumoriKinZeikomi", _
                         entity.MitsumoriKinZeikomi)

            ' @AnkenNo fills the last slot, 135. Writing to index 136 without first raising the
            ' bound in the Dim throws IndexOutOfRangeException.
            params(135) = Helper.CreateHasSettedParameter(
                        "@AnkenNo", _
                         entity.AnkenNo)


            ' The update runs inside tran, so it lasts only if the caller, or the Update14
            ' overload above, calls Commit. The number of affected rows is returned.
            Return Helper.ExecuteNonQuery(tran, _
                System.Data.CommandType.Text, Me.CreateUpdateSQL14, params)

        End Function

#End Region

    End Class
End Namespace
