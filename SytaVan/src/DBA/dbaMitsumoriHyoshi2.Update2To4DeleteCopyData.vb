' Builds and runs parameterized SQL against the 見積表紙データ２ table, with every statement keyed by
' 見積番号. The statements update 更新日, 更新ユーザ and 削除フラグ, update 現在使用端末番号, update the money totals,
' delete a row with or without a 削除フラグ condition, or insert a copy of a row under a new number.
' Each public method that takes only an entity opens its own connection and ReadCommitted
' transaction, calls the same-named overload that takes an IDbTransaction, and then commits or
' rolls back. The transaction overloads only fill parameters and pass the SQL from their matching
' private builder to ExecuteNonQuery, so the @ names in each builder must match those given to
' CreateHasSettedParameter.
Imports System.Text
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports System.Data

Namespace DBA

    Partial Public Class dbaMitsumoriHyoshi2
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' Builds a full-row UPDATE that rewrites nearly every column of one 見積表紙データ２ row from
        ''' @-named parameters. Columns not listed here, such as 現在使用端末番号, 工事番号, the approval and
        ''' sending columns, 案件番号 and the 登録 columns, keep their current values when this statement
        ''' runs. Any command using this text must supply a parameter for every @ name below, or
        ''' execution fails.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim strSQL As New StringBuilder
            With strSQL
                .Append("UPDATE 見積表紙データ２ " & vbNewLine)
                .Append("SET " & vbNewLine)
                ' 見積番号 is set from the same @MitsumoriNo that the WHERE clause matches on, so the
                ' row is rewritten with its own number and keeps its key.
                .Append(" 見積番号     = @MitsumoriNo,  " & vbNewLine)
                .Append(" 見積管理番号 = @MitsumoriKanriNo,  " & vbNewLine)
                .Append(" 見積日付     = @MitsumoriDate,  " & vbNewLine)
                .Append(" 担当者コード = @TantoCode,  " & vbNewLine)
                .Append(" 担当者名     = @TantoName,  " & vbNewLine)
                .Append(" 見積種類     = @MitsumoriSyurui,  " & vbNewLine)
                .Append(" 更新日付     = @RevDate,  " & vbNewLine)
                .Append(" 得意先コード = @TokuisakiCode,  " & vbNewLine)
                .Append(" 得意先名称   = @TokuisakiName,  " & vbNewLine)
                .Append(" 得意先名称2  = @TokuisakiMei2,  " & vbNewLine)
                .Append(" 得意先担当者 = @TokuisakiTanto,  " & vbNewLine)
                .Append(" 工事名       = @KojiName,  " & vbNewLine)
                .Append(" 工事名２     = @KojiName2,  " & vbNewLine)
                .Append(" 施工場所     = @SekouBasyo,  " & vbNewLine)
                .Append(" 工期         = @Kouki,  " & vbNewLine)
                .Append(" 工期開始     = @KoukiStart,  " & vbNewLine)
                .Append(" 工期終了     = @KoukiEnd,  " & vbNewLine)
                .Append(" 支払条件     = @ShiharaiJyoken,  " & vbNewLine)
                .Append(" 有効期限     = @YukoKigen,  " & vbNewLine)
                .Append(" 備考１       = @Biko1,  " & vbNewLine)
                .Append(" 備考２       = @Biko2,  " & vbNewLine)
                .Append(" 備考３       = @Biko3,  " & vbNewLine)
                .Append(" 備考４       = @Biko4,  " & vbNewLine)
                .Append(" 備考５       = @Biko5,  " & vbNewLine)
                .Append(" 備考検索ワーク = @BikoWork,  " & vbNewLine)
                .Append(" 見積金額     = @MitsumoriKin,  " & vbNewLine)
                .Append(" 原価金額     = @GenkaKin,  " & vbNewLine)
                .Append(" 粗利金額     = @ArariKin,  " & vbNewLine)
                .Append(" 粗利率       = @ArariRitsu,  " & vbNewLine)
                .Append(" 税率         = @ZeiRitsu,  " & vbNewLine)
                .Append(" 消費税       = @SyohiZei,  " & vbNewLine)
                .Append(" 見積金額税込 = @MitsumoriKinZeikomi,  " & vbNewLine)
                .Append(" NET金額      = @NetKingaku,  " & vbNewLine)
                .Append(" NET粗利金額  = @NetArariKingaku,  " & vbNewLine)
                .Append(" NET粗利率    = @NetArariRitsu,  " & vbNewLine)
                .Append(" 部門コード   = @BumonCode,  " & vbNewLine)
                .Append(" 部門名称     = @BumonName,  " & vbNewLine)
                .Append(" 工事区分１   = @KojiKubun1,  " & vbNewLine)
                .Append(" 工事区分１名称 = @KojiKubun1Name,  " & vbNewLine)
                .Append(" 工事区分２   = @KojiKubun2,  " & vbNewLine)
                .Append(" 工事区分２名称 = @KojiKubun2Name,  " & vbNewLine)
                .Append(" 契約金額     = @KeiyakuKin,  " & vbNewLine)
                .Append(" 契約日       = @KeiyakuDate,  " & vbNewLine)
                .Append(" 構造         = @Kouzou,  " & vbNewLine)
                .Append(" 用途         = @Youto,  " & vbNewLine)
                .Append(" 地上階数     = @ChijyouKaisu,  " & vbNewLine)
                .Append(" 地下階数     = @ChikaKaisu,  " & vbNewLine)
                .Append(" 高さ         = @Takasa,  " & vbNewLine)
                .Append(" 棟屋         = @Muneya,  " & vbNewLine)
                .Append(" 棟数         = @Munesu,  " & vbNewLine)
                .Append(" 戸数         = @Kosu,  " & vbNewLine)
                .Append(" 敷地面積     = @Shikichi,  " & vbNewLine)
                .Append(" 建設面積     = @Kensetsu,  " & vbNewLine)
                .Append(" 延床面積     = @Nobetoko,  " & vbNewLine)
                .Append(" 建蔽率       = @Kenpei,  " & vbNewLine)
                .Append(" 坪原価       = @TsuboGenka,  " & vbNewLine)
                .Append(" 坪提出       = @TsuboTeisyutu,  " & vbNewLine)
                .Append(" 入札日       = @NyusatsuDate,  " & vbNewLine)
                .Append(" 入札金額     = @NyusatsuKin,  " & vbNewLine)
                .Append(" 落札日       = @RakusatsuDate,  " & vbNewLine)
                .Append(" 落札金額     = @RakusatsuKin,  " & vbNewLine)
                .Append(" 落札会社     = @RakusatsuKaisya,  " & vbNewLine)
                .Append(" 特記事項101  = @Toki01,  " & vbNewLine)
                .Append(" 特記事項102  = @Toki02,  " & vbNewLine)
                .Append(" 特記事項103  = @Toki03,  " & vbNewLine)
                .Append(" 特記事項104  = @Toki04,  " & vbNewLine)
                .Append(" 特記事項105  = @Toki05,  " & vbNewLine)
                .Append(" 特記事項106  = @Toki06,  " & vbNewLine)
                .Append(" 特記事項107  = @Toki07,  " & vbNewLine)
                .Append(" 特記事項108  = @Toki08,  " & vbNewLine)
                .Append(" 特記事項109  = @Toki09,  " & vbNewLine)
                .Append(" 特記事項110  = @Toki10,  " & vbNewLine)
                .Append(" 特記事項201  = @Toki201,  " & vbNewLine)
                .Append(" 特記事項202  = @Toki202,  " & vbNewLine)
                .Append(" 特記事項203  = @Toki203,  " & vbNewLine)
                .Append(" 特記事項204  = @Toki204,  " & vbNewLine)
                .Append(" 特記事項205  = @Toki205,  " & vbNewLine)
                .Append(" 特記事項206  = @Toki206,  " & vbNewLine)
                .Append(" 特記事項207  = @Toki207,  " & vbNewLine)
                .Append(" 特記事項208  = @Toki208,  " & vbNewLine)
                .Append(" 特記事項209  = @Toki209,  " & vbNewLine)
                .Append(" 特記事項210  = @Toki210,  " & vbNewLine)
                .Append(" メモ01       = @Memo1,  " & vbNewLine)
                .Append(" メモ02       = @Memo2,  " & vbNewLine)
                .Append(" メモ03       = @Memo3,  " & vbNewLine)
                .Append(" メモ04       = @Memo4,  " & vbNewLine)
                .Append(" メモ05       = @Memo5,  " & vbNewLine)
                .Append(" メモ06       = @Memo6,  " & vbNewLine)
                .Append(" メモ07       = @Memo7,  " & vbNewLine)
                .Append(" メモ08       = @Memo8,  " & vbNewLine)
                .Append(" メモ09       = @Memo9,  " & vbNewLine)
                .Append(" メモ10       = @Memo10,  " & vbNewLine)
                .Append(" 見積仕様01   = @MitsumoriShiyo01,  " & vbNewLine)
                .Append(" 見積仕様02   = @MitsumoriShiyo02,  " & vbNewLine)
                .Append(" 見積仕様03   = @MitsumoriShiyo03,  " & vbNewLine)
                .Append(" 見積仕様04   = @MitsumoriShiyo04,  " & vbNewLine)
                .Append(" 見積仕様05   = @MitsumoriShiyo05,  " & vbNewLine)
                .Append(" 見積仕様06   = @MitsumoriShiyo06,  " & vbNewLine)
                .Append(" 見積仕様07   = @MitsumoriShiyo07,  " & vbNewLine)
                .Append(" 見積仕様08   = @MitsumoriShiyo08,  " & vbNewLine)
                .Append(" 見積仕様09   = @MitsumoriShiyo09,  " & vbNewLine)
                .Append(" 見積仕様10   = @MitsumoriShiyo10,  " & vbNewLine)
                .Append(" チェック0    = @Check0,  " & vbNewLine)
                .Append(" チェック1    = @Check1,  " & vbNewLine)
                .Append(" チェック2    = @Check2,  " & vbNewLine)
                .Append(" チェック3    = @Check3,  " & vbNewLine)
                ' 工事データ有無 is written here, but 工事番号 and 工事台帳登録日 are not in this SET list.
                .Append(" 工事データ有無 = @KojiDataUmu,  " & vbNewLine)
                .Append(" 状況コード   = @JyokyoCode,  " & vbNewLine)
                .Append(" 状況         = @jyokyo,  " & vbNewLine)
                .Append(" 代表見積     = @DaihyoMitsumori,  " & vbNewLine)
                .Append(" 建物番号     = @TatemonoNo,  " & vbNewLine)
                .Append(" 建物名称     = @TatemonoMei,  " & vbNewLine)
                .Append(" 更新日       = @KoshinBi,  " & vbNewLine)
                .Append(" 更新ユーザ   = @KoshinUser,  " & vbNewLine)
                .Append(" 削除フラグ   = @DelFlg,  " & vbNewLine)
                .Append(" 物件更新日   = @BukkenKoshinBi,  " & vbNewLine)
                ' This is the last SET item and has no trailing comma, so any column added after
                ' it needs a comma added here, or the statement will not parse.
                .Append(" 物件更新ユーザ = @BukkenKoshinUser  " & vbNewLine)
                .Append(" WHERE " & vbNewLine)
                ' The row is matched on 見積番号 alone. If no row has that number, the UPDATE affects
                ' zero rows and raises no error.
                .Append(vbTab & "見積番号          =  @MitsumoriNo        " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#Region "UPDATE処理"
        ''' <summary>
        ''' Runs the Update2 statement in its own transaction. It opens the connection, begins a
        ''' ReadCommitted transaction, runs the transaction overload, and commits. It returns the
        ''' value that overload returns from ExecuteNonQuery.
        ''' </summary>
        Public Function Update2(ByVal entity As entityMitsumoriHyoshi2) As Integer
            Dim conn As IDbConnection
            Dim intResult As Integer = 0

            '接続文字の取得
            conn = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
            ' tran starts as Nothing so that Catch and Finally can tell whether BeginTransaction
            ' was reached. If Open throws, no rollback is attempted and only the connection is
            ' disposed.
            Dim tran As IDbTransaction = Nothing

            Try
                '接続オープン
                conn.Open()
                'トランザクションの開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理実行
                intResult = Update2(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tran) Then
                    ' Rolling back here discards the UPDATE whenever the statement or the commit
                    ' throws, so the row is left as it was before the call.
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack trace, so the caller
                ' sees the database error instead of a zero result.
                Throw
            Finally
                '後処理
                If Not IsNothing(tran) Then
                    ' Finally runs on both success and failure. The transaction is disposed before
                    ' the connection that owns it.
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            ' This line is reached only after a successful commit, because any failure rethrows
            ' above. The value is therefore the result of the transaction overload.
            Return intResult
        End Function
        ''' <summary>
        ''' Writes 更新日, 更新ユーザ and 削除フラグ for the row whose 見積番号 equals entity.MitsumoriNo, using the
        ''' caller's transaction. Committing or rolling back is left to the caller.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer

            Dim params(7) As IDataParameter

            '見積番号
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            '更新日 
            If entity.KoshinBi = Nothing Then
                ' A KoshinBi equal to Nothing is stored as database NULL rather than as a value.
                ' For a value type, comparing with Nothing also matches the type's default value.
                params(1) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(1) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            '更新ユーザ 
            params(2) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            '削除フラグ 
            params(3) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            ' CreateUpdateSQL2 uses exactly @KoshinBi, @KoshinUser, @DelFlg and @MitsumoriNo, the
            ' four names filled in above.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)
        End Function
#End Region

        ''' <summary>
        ''' Builds the statement Update2 runs. Only the three stamp and flag columns change, so
        ''' every other column of the row is left intact.
        ''' </summary>
        Private Function CreateUpdateSQL2() As String

            Dim strSQL As New StringBuilder
            With strSQL

                .Append("UPDATE 見積表紙データ２ " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append(" 更新日              =  @KoshinBi,          " & vbNewLine)
                .Append(" 更新ユーザ          =  @KoshinUser,        " & vbNewLine)
                .Append(" 削除フラグ          =  @DelFlg             " & vbNewLine)

                .Append(" WHERE " & vbNewLine)
                .Append(vbTab & "見積番号          =  @MitsumoriNo        " & vbNewLine)

            End With
            Return strSQL.ToString
        End Function

#Region "UPDATE処理"
        ''' <summary>
        ''' Runs the Update3 statement in its own ReadCommitted transaction, in the same open,
        ''' begin, run, commit order as Update2. It rolls back and rethrows on any failure.
        ''' </summary>
        Public Function Update3(ByVal entity As entityMitsumoriHyoshi2) As Integer
            Dim conn As IDbConnection
            Dim intResult As Integer = 0

            '接続文字の取得
            conn = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
            ' tran stays Nothing if Open fails, which keeps the Catch from calling Rollback on a
            ' transaction that was never started.
            Dim tran As IDbTransaction = Nothing

            Try
                '接続オープン
                conn.Open()
                'トランザクションの開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理実行
                intResult = Update3(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' The exception is rethrown after rollback, so a failed update never appears to
                ' the caller as a zero row count.
                Throw
            Finally
                '後処理
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            ' Returns the transaction overload's result, reached only after a successful commit.
            Return intResult
        End Function
        ''' <summary>
        ''' Writes entity.ShiyoTanmatsu into 現在使用端末番号 for one row. No other column is touched, so
        ''' this value can change without overwriting fields edited elsewhere.
        ''' </summary>
        Public Function Update3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer

            ' Two slots, indices 0 and 1, one for each @ name in CreateUpdateSQL3.
            Dim params(1) As IDataParameter

            '見積番号
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            '現在使用端末番号  
            params(1) = CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(), params)
        End Function
#End Region

        ''' <summary>
        ''' Builds the single-column UPDATE used by Update3.
        ''' </summary>
        Private Function CreateUpdateSQL3() As String

            Dim strSQL As New StringBuilder
            With strSQL

                .Append("UPDATE 見積表紙データ２ " & vbNewLine)
                .Append("SET " & vbNewLine)
                ' The only SET item, so it carries no trailing comma.
                .Append(" 現在使用端末番号    =  @ShiyoTanmatsu       " & vbNewLine)

                .Append(" WHERE " & vbNewLine)
                ' Matching on 見積番号 alone means a number with no row yields zero affected rows and
                ' no error.
                .Append(vbTab & "見積番号          =  @MitsumoriNo          " & vbNewLine)

            End With
            Return strSQL.ToString
        End Function

#Region "UPDATE処理"
        ''' <summary>
        ''' Runs the Update4 statement in its own ReadCommitted transaction. It commits on success,
        ''' and on failure it rolls back and rethrows the original exception.
        ''' </summary>
        Public Function Update4(ByVal entity As entityMitsumoriHyoshi2) As Integer
            Dim conn As IDbConnection
            Dim intResult As Integer = 0

            '接続文字の取得
            conn = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
            ' tran is initialized to Nothing so that Catch and Finally skip it when the connection
            ' never opened.
            Dim tran As IDbTransaction = Nothing

            Try
                '接続オープン
                conn.Open()
                'トランザクションの開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理実行
                intResult = Update4(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                '後処理
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            ' Reached only after a successful commit, so the value is the transaction overload's
            ' result.
            Return intResult
        End Function
        ''' <summary>
        ''' Writes the nine amount and rate columns for one row exactly as the entity holds them,
        ''' computing nothing. If MitsumoriKin is 1000 and GenkaKin is 600, 粗利金額 gets whatever
        ''' ArariKin contains, not 400 unless the entity already holds 400. 税率 is not written, so a
        ''' changed rate has to be saved through another statement.
        ''' </summary>
        Public Function Update4(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer

            ' Ten slots, indices 0 through 9, one for each @ name in CreateUpdateSQL4 including
            ' the key.
            Dim params(9) As IDataParameter

            '見積番号
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            '見積金額 
            params(1) = CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
            '消費税 
            params(2) = CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
            '見積金額税込
            params(3) = CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)
            '原価金額
            params(4) = CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
            '粗利金額 
            params(5) = CreateHasSettedParameter("@ArariKin", entity.ArariKin)
            '粗利率
            params(6) = CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
            'NET金額
            params(7) = CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
            'NET粗利金額
            params(8) = CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
            'NET粗利率
            params(9) = CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)


            ' Runs in the caller's transaction. Commit and rollback belong to the caller.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL4(), params)
        End Function
#End Region

        ''' <summary>
        ''' Builds the amounts-only UPDATE for Update4. The SET order here differs from the params
        ''' array order; SQL Server parameters are bound by name, so only the names have to agree.
        ''' </summary>
        Private Function CreateUpdateSQL4() As String

            Dim strSQL As New StringBuilder
            With strSQL

                .Append("UPDATE 見積表紙データ２ " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append(" 見積金額     = @MitsumoriKin,  " & vbNewLine)
                .Append(" 原価金額     = @GenkaKin,  " & vbNewLine)
                .Append(" 粗利金額     = @ArariKin,  " & vbNewLine)
                .Append(" 粗利率       = @ArariRitsu,  " & vbNewLine)
                .Append(" 消費税       = @SyohiZei,  " & vbNewLine)
                .Append(" 見積金額税込 = @MitsumoriKinZeikomi,  " & vbNewLine)
                .Append(" NET金額      = @NetKingaku,  " & vbNewLine)
                .Append(" NET粗利金額  = @NetArariKingaku,  " & vbNewLine)
                ' Last SET item, without a trailing comma. Adding a column after it requires
                ' adding one here.
                .Append(" NET粗利率    = @NetArariRitsu  " & vbNewLine)

                .Append(" WHERE " & vbNewLine)
                .Append(vbTab & "見積番号          =  @MitsumoriNo          " & vbNewLine)

            End With
            Return strSQL.ToString
        End Function

#Region "DELETE処理"
        ''' <summary>
        ''' Removes the row with entity.MitsumoriNo whatever its 削除フラグ holds, inside the caller's
        ''' transaction. A number with no row deletes nothing and raises no error.
        ''' </summary>
        Public Function Delete0(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer
            Dim params(2) As IDataParameter

            '見積番号
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            ' The statement uses only @MitsumoriNo, the sole parameter filled in above.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL0(), params)

        End Function
#End Region

        ''' <summary>
        ''' Builds an unconditional delete by 見積番号 for Delete0.
        ''' </summary>
        Private Function CreateDeleteSQL0() As String
            Dim strSQL As New StringBuilder
            With strSQL
                .Append("DELETE FROM 見積表紙データ２ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append(vbTab & "見積番号   = @MitsumoriNo " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#Region "DELETE処理"
        ''' <summary>
        ''' Removes the row only when its 削除フラグ also matches 'True'. A row whose flag was set to
        ''' true, for example through Update2, is deleted here, while one with a false flag yields
        ''' zero affected rows and stays. It runs in the caller's transaction.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer
            Dim params(2) As IDataParameter

            '見積番号
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

            ' Returns ExecuteNonQuery's result, which the caller can check to see whether the
            ' flagged row existed.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

        End Function
#End Region

        ''' <summary>
        ''' Same as CreateDeleteSQL0 except for the added 削除フラグ condition.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim strSQL As New StringBuilder
            With strSQL
                .Append("DELETE FROM 見積表紙データ２ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append(vbTab & "見積番号   = @MitsumoriNo " & vbNewLine)
                .Append(" AND " & vbNewLine)
                ' The flag is compared with a string literal, so a row qualifies only if SQL
                ' Server's implicit conversion makes its value equal 'True' (for a bit column, 1).
                .Append(vbTab & "削除フラグ = 'True'       " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#Region "データコピー処理"
        ''' <summary>
        ''' Inserts a copy of the row numbered strSMitsumoriNo under the number strDMitsumoriNo,
        ''' inside the caller's transaction. strMachine is written to all four user columns, and
        ''' 案件番号 gets strBukken. If no source row exists, nothing is inserted. Because the caller
        ''' owns the transaction, this copy can be committed or rolled back together with the
        ''' caller's other statements.
        ''' </summary>
        Public Function CopyData(ByVal tran As IDbTransaction, strSMitsumoriNo As String, strDMitsumoriNo As String, strMachine As String) As Integer

            Dim params() As IDataParameter
            ' strBukken is never reassigned, so every copy gets this same 案件番号 value instead of
            ' the source row's.
            Dim strBukken As String = ""
            ' ReDim gives four slots, indices 0 through 3, matching @SMitsumoriNo, @DMitsumoriNo,
            ' @Machine and @Space.
            ReDim params(3)

            '複写元見積番号
            params(0) = CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            '複写先見積番号
            params(1) = CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            '作成パソコン
            params(2) = CreateHasSettedParameter("@Machine", strMachine)
            '案件番号（空白）
            params(3) = CreateHasSettedParameter("@Space", strBukken)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), params)

        End Function
#End Region

        ''' <summary>
        ''' The INSERT has no column list, so the selected values land in the table's columns by
        ''' position. This select list must therefore name every column of 見積表紙データ２ in table order,
        ''' and any column added, removed or reordered in the table must be mirrored here. Aliases
        ''' such as AS 見積番号 only label a value and do not decide where it is stored.
        ''' </summary>
        Private Function CreateCopySQL() As String

            Dim strSQL As New StringBuilder
            With strSQL

                ' The source and target are the same table, with the source read through the alias
                ' below.
                .Append("INSERT INTO 見積表紙データ２ " & vbNewLine)
                .Append(" SELECT              " & vbNewLine)
                ' The destination number takes the source key's place in the first column, and
                ' every other column is copied unless replaced further down.
                .Append(vbTab & "@DMitsumoriNo AS 見積番号,    " & vbNewLine)
                .Append(vbTab & "見積管理番号,     " & vbNewLine)
                .Append(vbTab & "見積日付,         " & vbNewLine)
                .Append(vbTab & "担当者コード,     " & vbNewLine)
                .Append(vbTab & "担当者名,         " & vbNewLine)
                .Append(vbTab & "見積種類,         " & vbNewLine)
                .Append(vbTab & "更新日付,         " & vbNewLine)
                .Append(vbTab & "得意先コード,     " & vbNewLine)
                .Append(vbTab & "得意先名称,       " & vbNewLine)
                .Append(vbTab & "得意先名称2,      " & vbNewLine)
                .Append(vbTab & "得意先担当者,     " & vbNewLine)
                .Append(vbTab & "工事名,           " & vbNewLine)
                .Append(vbTab & "工事名２,         " & vbNewLine)
                .Append(vbTab & "施工場所,         " & vbNewLine)
                .Append(vbTab & "工期,             " & vbNewLine)
                .Append(vbTab & "工期開始,         " & vbNewLine)
                .Append(vbTab & "工期終了,         " & vbNewLine)
                .Append(vbTab & "支払条件,         " & vbNewLine)
                .Append(vbTab & "有効期限,         " & vbNewLine)
                .Append(vbTab & "備考１,           " & vbNewLine)
                .Append(vbTab & "備考２,           " & vbNewLine)
                .Append(vbTab & "備考３,           " & vbNewLine)
                .Append(vbTab & "備考４,           " & vbNewLine)
                .Append(vbTab & "備考５,           " & vbNewLine)
                .Append(vbTab & "備考検索ワーク,   " & vbNewLine)
                .Append(vbTab & "見積金額,         " & vbNewLine)
                .Append(vbTab & "原価金額,         " & vbNewLine)
                .Append(vbTab & "粗利金額,         " & vbNewLine)
                .Append(vbTab & "粗利率,           " & vbNewLine)
                .Append(vbTab & "税率,             " & vbNewLine)
                .Append(vbTab & "消費税,           " & vbNewLine)
                .Append(vbTab & "見積金額税込,     " & vbNewLine)
                .Append(vbTab & "NET金額,          " & vbNewLine)
                .Append(vbTab & "NET粗利金額,      " & vbNewLine)
                .Append(vbTab & "NET粗利率,        " & vbNewLine)
                ' 現在使用端末番号 is copied from the source, so the new row starts with the same terminal
                ' value that Update3 last wrote on the original.
                .Append(vbTab & "現在使用端末番号, " & vbNewLine)
                .Append(vbTab & "部門コード,       " & vbNewLine)
                .Append(vbTab & "部門名称,         " & vbNewLine)
                .Append(vbTab & "工事区分１,       " & vbNewLine)
                .Append(vbTab & "工事区分１名称,   " & vbNewLine)
                .Append(vbTab & "工事区分２,       " & vbNewLine)
                .Append(vbTab & "工事区分２名称,   " & vbNewLine)
                .Append(vbTab & "契約金額,         " & vbNewLine)
                .Append(vbTab & "契約日,           " & vbNewLine)
                .Append(vbTab & "構造,             " & vbNewLine)
                .Append(vbTab & "用途,             " & vbNewLine)
                .Append(vbTab & "地上階数,         " & vbNewLine)
                .Append(vbTab & "地下階数,         " & vbNewLine)
                .Append(vbTab & "高さ,             " & vbNewLine)
                .Append(vbTab & "棟屋,             " & vbNewLine)
                .Append(vbTab & "棟数,             " & vbNewLine)
                .Append(vbTab & "戸数,             " & vbNewLine)
                .Append(vbTab & "敷地面積,         " & vbNewLine)
                .Append(vbTab & "建設面積,         " & vbNewLine)
                .Append(vbTab & "延床面積,         " & vbNewLine)
                .Append(vbTab & "建蔽率,           " & vbNewLine)
                .Append(vbTab & "坪原価,           " & vbNewLine)
                .Append(vbTab & "坪提出,           " & vbNewLine)
                .Append(vbTab & "入札日,           " & vbNewLine)
                .Append(vbTab & "入札金額,         " & vbNewLine)
                .Append(vbTab & "落札日,           " & vbNewLine)
                .Append(vbTab & "落札金額,         " & vbNewLine)
                .Append(vbTab & "落札会社,         " & vbNewLine)
                .Append(vbTab & "特記事項101,         " & vbNewLine)
                .Append(vbTab & "特記事項102,         " & vbNewLine)
                .Append(vbTab & "特記事項103,         " & vbNewLine)
                .Append(vbTab & "特記事項104,         " & vbNewLine)
                .Append(vbTab & "特記事項105,         " & vbNewLine)
                .Append(vbTab & "特記事項106,         " & vbNewLine)
                .Append(vbTab & "特記事項107,         " & vbNewLine)
                .Append(vbTab & "特記事項108,         " & vbNewLine)
                .Append(vbTab & "特記事項109,         " & vbNewLine)
                .Append(vbTab & "特記事項110,         " & vbNewLine)
                .Append(vbTab & "特記事項201,         " & vbNewLine)
                .Append(vbTab & "特記事項202,         " & vbNewLine)
                .Append(vbTab & "特記事項203,         " & vbNewLine)
                .Append(vbTab & "特記事項204,         " & vbNewLine)
                .Append(vbTab & "特記事項205,         " & vbNewLine)
                .Append(vbTab & "特記事項206,         " & vbNewLine)
                .Append(vbTab & "特記事項207,         " & vbNewLine)
                .Append(vbTab & "特記事項208,         " & vbNewLine)
                .Append(vbTab & "特記事項209,         " & vbNewLine)
                .Append(vbTab & "特記事項210,         " & vbNewLine)
                .Append(vbTab & "メモ01,         " & vbNewLine)
                .Append(vbTab & "メモ02,         " & vbNewLine)
                .Append(vbTab & "メモ03,         " & vbNewLine)
                .Append(vbTab & "メモ04,         " & vbNewLine)
                .Append(vbTab & "メモ05,         " & vbNewLine)
                .Append(vbTab & "メモ06,         " & vbNewLine)
                .Append(vbTab & "メモ07,         " & vbNewLine)
                .Append(vbTab & "メモ08,         " & vbNewLine)
                .Append(vbTab & "メモ09,         " & vbNewLine)
                .Append(vbTab & "メモ10,         " & vbNewLine)
                .Append(vbTab & "見積仕様01,         " & vbNewLine)
                .Append(vbTab & "見積仕様02,         " & vbNewLine)
                .Append(vbTab & "見積仕様03,         " & vbNewLine)
                .Append(vbTab & "見積仕様04,         " & vbNewLine)
                .Append(vbTab & "見積仕様05,         " & vbNewLine)
                .Append(vbTab & "見積仕様06,         " & vbNewLine)
                .Append(vbTab & "見積仕様07,         " & vbNewLine)
                .Append(vbTab & "見積仕様08,         " & vbNewLine)
                .Append(vbTab & "見積仕様09,         " & vbNewLine)
                .Append(vbTab & "見積仕様10,         " & vbNewLine)
                .Append(vbTab & "チェック0,         " & vbNewLine)
                .Append(vbTab & "チェック1,         " & vbNewLine)
                .Append(vbTab & "チェック2,         " & vbNewLine)
                .Append(vbTab & "チェック3,         " & vbNewLine)
                .Append(vbTab & "工事データ有無,    " & vbNewLine)
                ' 工事番号 and 工事台帳登録日 are copied unchanged, so the copy keeps any construction link
                ' the source had.
                .Append(vbTab & "工事番号,          " & vbNewLine)
                .Append(vbTab & "工事台帳登録日,    " & vbNewLine)
                .Append(vbTab & "状況コード,        " & vbNewLine)
                .Append(vbTab & "状況,              " & vbNewLine)
                .Append(vbTab & "代表見積,          " & vbNewLine)
                ' The estimate and order approval columns that follow are copied as they stand in
                ' the source, not reset.
                .Append(vbTab & "見積承認申請担当者コード,  " & vbNewLine)
                .Append(vbTab & "見積承認申請日付,          " & vbNewLine)
                .Append(vbTab & "見積承認設定コード,        " & vbNewLine)
                .Append(vbTab & "見積承認状態コード,        " & vbNewLine)
                .Append(vbTab & "受注承認申請担当者コード,  " & vbNewLine)
                .Append(vbTab & "受注承認申請日付,          " & vbNewLine)
                .Append(vbTab & "受注承認設定コード,        " & vbNewLine)
                .Append(vbTab & "受注承認状態コード,        " & vbNewLine)
                ' The sending terminal, date and time are also carried over from the source row.
                .Append(vbTab & "送信端末番号,      " & vbNewLine)
                .Append(vbTab & "送信日,           " & vbNewLine)
                .Append(vbTab & "送信時間,         " & vbNewLine)
                .Append(vbTab & "建物番号,         " & vbNewLine)
                .Append(vbTab & "建物名称,         " & vbNewLine)
                ' 案件番号 is replaced with the @Space parameter instead of being copied.
                .Append(vbTab & "@Space AS 案件番号,    " & vbNewLine)
                ' 削除フラグ is copied, so copying a flagged row produces a flagged copy that Delete
                ' would also remove.
                .Append(vbTab & "削除フラグ,       " & vbNewLine)
                ' The four date columns are filled with the server's current time at insert, not
                ' the source row's dates.
                .Append(vbTab & "GETDATE() 登録日,           " & vbNewLine)
                .Append(vbTab & "GETDATE() 更新日,           " & vbNewLine)
                ' The same @Machine value goes into all four user columns.
                .Append(vbTab & "@Machine AS 登録ユーザ,         " & vbNewLine)
                .Append(vbTab & "@Machine AS 更新ユーザ,         " & vbNewLine)
                .Append(vbTab & "GETDATE() 物件登録日,       " & vbNewLine)
                .Append(vbTab & "GETDATE() 物件更新日,       " & vbNewLine)
                .Append(vbTab & "@Machine AS 物件登録ユーザ,         " & vbNewLine)
                .Append(vbTab & "@Machine AS 物件更新ユーザ          " & vbNewLine)
                .Append("  FROM   見積表紙データ２ AS 見積表紙データ " & vbNewLine)
                ' Selects by the source number. A number with no row inserts nothing, and
                ' ExecuteNonQuery's result reflects that.
                .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbNewLine)
            End With
            ' Returns the INSERT text for CopyData.
            Return strSQL.ToString
        End Function

#Region "UPDATE処理"
        ''' <summary>
        ''' Runs the Update5 overload that takes a transaction, inside its own ReadCommitted
        ''' transaction. bol_SyoninFlg and blnDelTatemono are passed through unchanged, and the same
        ''' commit, rollback and dispose sequence as the other wrappers applies.
        ''' </summary>
        Public Function Update5(ByVal entity As entityMitsumoriHyoshi2, bol_SyoninFlg As Boolean, blnDelTatemono As Boolean) As Integer
            Dim conn As IDbConnection
            Dim intResult As Integer = 0

            '接続文字の取得
            conn = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
            ' tran stays Nothing until BeginTransaction succeeds, which is what the Catch and
            ' Finally checks rely on.
            Dim tran As IDbTransaction = Nothing

            Try
                '接続オープン
                conn.Open()
                'トランザクションの開始
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理実行
                intResult = Update5(tran, entity, bol_SyoninFlg, blnDelTatemono)

                'コミット
                tran.Commit()
            Catch ex As Exception
                'ロールバック
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' Rethrowing after rollback lets the caller see the failure instead of receiving a
                ' default zero.
                Throw
            Finally
                '後処理
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try
            ' Reached only after a successful commit, so the value is whatever the transaction
            ' overload returned.
            Return intResult
        End Function
#End Region
    End Class

End Namespace
