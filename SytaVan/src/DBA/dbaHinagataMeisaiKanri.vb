' Reads, inserts, updates, deletes and renumbers rows of the 雛形明細管理ファイル table through the static
' methods of MelleRa.DBA.Helper, and every call uses the connection from GetConnection("1", "外堀").
' Private Create...SQL functions build the SQL text, which is handed with an IDataParameter array
' to ExecuteDataset or ExecuteNonQuery. Each write comes in two overloads: one opens its own
' connection and ReadCommitted transaction, delegates, then commits or rolls back; the other only
' runs the statement inside a transaction the caller supplies and never commits. Callers can
' therefore chain several transaction-taking overloads and commit once themselves.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' The class holds no fields, so each call depends only on its arguments and the database
    ''' contents.
    ''' </summary>
    Public Class dbaHinagataMeisaiKanri
        Inherits DataAccessBase

        Public Sub New()
        End Sub

        ''' <summary>
        ''' 雛形明細管理一覧を取得する。
        ''' </summary>
        ''' <param name="strGyoNo">行番号</param>
        ''' <param name="strHinagataMeisyo">雛形名称</param>
        ''' <param name="strBunrui">分類</param>
        ''' <returns>DataTable</returns>
        ''' <remarks>一覧データを返す</remarks>
        Public Function SelectListData(ByVal strGyoNo As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As DataTable

            Dim pcom As IDataParameter()
            Dim sv As DataSet

            ' All three slots are filled whatever the filter values, even though CreateListDataSQL
            ' adds a condition only for the non-empty ones.
            ReDim pcom(2)

            pcom(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            ' The LIKE patterns wrap the input in % on both sides, so strBunrui "A" becomes "%A%"
            ' and matches any 分類 containing A; an empty filter gives "%%", but its condition is
            ' then left out of the SQL.
            pcom(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bunrui", "%" & strBunrui & "%")
            pcom(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HinagataMeisyo", "%" & strHinagataMeisyo & "%")

            ' The filter values go in twice: as parameter values for the placeholders, and to
            ' CreateListDataSQL, which only tests them for emptiness to decide which conditions to
            ' append.
            sv = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀"), _
                                              CommandType.Text, _
                                              CreateListDataSQL(strGyoNo, strHinagataMeisyo, strBunrui), _
                                              pcom)

            ' A dataset that is Nothing or has no rows falls through to Return Nothing, so callers
            ' must test for Nothing rather than for an empty table.
            If IsNothing(sv) = False Then
                If IsNothing(sv.Tables(0)) = False Then
                    If sv.Tables(0).Rows.Count <> 0 Then

                        Return sv.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 雛形明細管理一覧を取得するためのＳＱＬを生成する
        ''' </summary>
        ''' <returns>ＳＱＬ文字列</returns>
        ''' <remarks>SQL生成</remarks>
        Private Function CreateListDataSQL(ByVal strGyoNo As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As String
            ' Each fragment ends in vbNewLine, and the pieces are appended as Select, From, Where,
            ' the optional And conditions, then Order By.
            Dim sql As New StringBuilder
            With sql
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	雛形明細管理ファイル " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' This condition drops rows whose 行番号 is an empty string and gives the Where a
                ' fixed first term, so every optional filter below can start with And without
                ' checking whether it comes first.
                .Append("	行番号 <> '' " & vbNewLine)
                ' Empty strings skip a filter; with strGyoNo "" and strBunrui "X", the SQL keeps
                ' the fixed condition plus "分類 like @Bunrui" only.
                If strGyoNo <> "" Then
                    .Append("And " & vbNewLine)
                    .Append("	行番号 = @GyoNo " & vbNewLine)
                End If
                If strBunrui <> "" Then
                    .Append("And " & vbNewLine)
                    .Append("	分類 like @Bunrui " & vbNewLine)
                End If
                If strHinagataMeisyo <> "" Then
                    .Append("And " & vbNewLine)
                    .Append("	雛形名称 like @HinagataMeisyo " & vbNewLine)
                End If
                .Append("Order By " & vbNewLine)

                ' Results are sorted by 行番号, so when several rows match, the row that
                ' ConvertDataSetToEntity reads is the first in that order.
                .Append("	行番号  " & vbNewLine)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルを取得する。
        ''' </summary>
        ''' <param name="strGyoNo">確認データ検索用引数</param>
        ''' <returns>entityHinagataMeisaiKanri</returns>
        ''' <remarks>雛形明細管理エンティティを返す</remarks>
        Public Function SelectUserData(ByVal strGyoNo As String) As entityHinagataMeisaiKanri
            Dim pcom As IDataParameter()
            Dim sv As DataSet

            ReDim pcom(0)
            pcom(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)

            ' Reuses the list SQL with empty name and category filters, so only the 行番号 condition
            ' is added; with strGyoNo "" no filter applies and every row with a non-empty 行番号 is
            ' selected.
            sv = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀"), _
                                              CommandType.Text, _
                                              CreateListDataSQL(strGyoNo, "", ""), _
                                              pcom)

            If IsNothing(sv) = False Then
                If IsNothing(sv.Tables(0)) = False Then
                    If sv.Tables(0).Rows.Count <> 0 Then

                        ' Only the first row of the result becomes the entity, and any further
                        ' matching rows are ignored.
                        Return ConvertDataSetToEntity(sv.Tables(0))

                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルをエンティティクラスへ格納する。
        ''' </summary>
        ''' <param name="dt">雛形明細管理ファイル格納テーブル</param>
        ''' <returns>entityHinagataMeisaiKanri</returns>
        ''' <remarks>雛形明細管理エンティティを返す</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityHinagataMeisaiKanri
            ' Reads dt.Rows(0) without checking the row count, so it depends on SelectUserData
            ' calling it only after confirming at least one row.
            Dim entity As New entityHinagataMeisaiKanri
            With dt.Rows(0)
                ' The two key columns pass "0" as the second ConvNullToString argument, while the
                ' name, date, category and user columns pass an empty string.
                entity.GyoNo = ConvNullToString(.Item("行番号"), "0")
                entity.MeisaiTsunagiKbn = ConvNullToString(.Item("明細つなぎ区分"), "0")
                entity.HinagataMei = ConvNullToString(.Item("雛形名称"), "")
                entity.TorokuBi = ConvNullToString(.Item("登録日付"), "")
                entity.Bunrui = ConvNullToString(.Item("分類"), "")
                entity.KoshinBi = ConvNullToString(.Item("更新日"), "")
                entity.TorokuUser = ConvNullToString(.Item("登録ユーザ"), "")
                entity.KoshinUser = ConvNullToString(.Item("更新ユーザ"), "")
            End With

            Return entity
        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルを登録する
        ''' </summary>
        ''' <param name="entity">Ent-雛形明細管理ファイル</param>
        ''' <returns>INTEGER 実行結果</returns>
        Public Function Insert(ByVal entity As entityHinagataMeisaiKanri) As Integer
            ' On failure the exception is rethrown rather than returned, so the initial 0 is never
            ' returned from a failed insert.
            Dim returnValue As Integer = 0
            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegates to the transaction-taking overload so that the same statement can also
                ' run inside a caller-owned transaction.
                returnValue = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing if Open or BeginTransaction threw, hence the check before
                ' Rollback.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                ' A bare Throw rethrows the original exception with its stack trace after the
                ' rollback, so callers receive the database error instead of a result.
                Throw

            Finally
                ' Disposal runs on both success and failure, and the transaction is disposed
                ' before the connection it belongs to.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return returnValue
        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルを登録するためのＩＮＳＥＲＴ文を実行する。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">登録するデータをセットしたアグリゲート</param>
        ''' <returns>INTEGER</returns>
        ''' <remarks>INSERTを実行し、実行結果( INTEGER )を返す</remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityHinagataMeisaiKanri) As Integer
            Dim pcom(8) As IDataParameter
            pcom(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            pcom(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            pcom(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HinagataMei", entity.HinagataMei)
            ' In VB, comparing a String with Nothing treats Nothing as an empty string, so both a
            ' Nothing and an "" 登録日付 send DBNull.Value, storing NULL rather than an empty string.
            If entity.TorokuBi <> Nothing Then
                pcom(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            Else
                pcom(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
            End If

            pcom(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
            ' 更新日 gets the same treatment: an empty or Nothing value is stored as NULL.
            If entity.KoshinBi <> Nothing Then
                pcom(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            Else
                pcom(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            End If
            pcom(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            pcom(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

            ' Runs on tran's connection without committing; the caller decides whether to commit,
            ' and the return value is whatever ExecuteNonQuery reports.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                 CommandType.Text, _
                                                 CreateInsertSQL(), _
                                                 pcom)
        End Function

        ''' <summary>
        ''' 雛形明細管理を登録するためのＳＱＬを生成する
        ''' </summary>
        ''' <returns>ＳＱＬ文字列</returns>
        Private Function CreateInsertSQL() As String

            ' The column list and the placeholder list are in the same order, eight entries each,
            ' so a column added to one must be added at the same position in the other.
            Dim sql As New StringBuilder
            With sql
                .Append("INSERT INTO 雛形明細管理ファイル " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append(" 行番号,  " & vbNewLine)
                .Append(" 明細つなぎ区分,  " & vbNewLine)
                .Append(" 雛形名称,  " & vbNewLine)
                .Append(" 登録日付,  " & vbNewLine)
                .Append(" 分類,  " & vbNewLine)
                .Append(" 更新日,  " & vbNewLine)
                .Append(" 登録ユーザ,  " & vbNewLine)
                .Append(" 更新ユーザ  " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append(" @GyoNo,  " & vbNewLine)
                .Append(" @MeisaiTsunagiKbn,  " & vbNewLine)
                .Append(" @HinagataMei,  " & vbNewLine)
                .Append(" @TorokuBi,  " & vbNewLine)
                .Append(" @Bunrui,  " & vbNewLine)
                .Append(" @KoshinBi,  " & vbNewLine)
                .Append(" @TorokuUser,  " & vbNewLine)
                .Append(" @KoshinUser  " & vbNewLine)
                .Append(") " & vbNewLine)
            End With

            Return sql.ToString
        End Function

        ''' <summary>
        ''' 雛形明細管理を削除する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">削除するデータ</param>
        ''' <returns>INTEGER</returns>
        Public Function Delete(ByVal tran As IDbTransaction, _
                ByVal entity As entityHinagataMeisaiKanri) As Integer

            Dim pcom(1) As IDataParameter

            pcom(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            pcom(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                CommandType.Text, _
                CreateDeleteSQL(), _
                pcom)

        End Function

        ''' <summary>
        ''' 雛形明細管理一覧削除用SQL生成
        ''' </summary>
        '''<returns>ＳＱＬ文字列</returns>
        Private Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM 雛形明細管理ファイル " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                ' Rows are matched on 明細つなぎ区分 alone, so every row sharing that value is deleted
                ' regardless of its 行番号.
                .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 雛形明細管理を更新する
        ''' </summary>
        ''' <param name="entity">Ent-雛形明細管理</param>
        ''' <returns>INTEGER 実行結果</returns>
        Public Function Update(ByVal entity As entityHinagataMeisaiKanri, ByVal blnKoshin As Boolean) As Integer
            ' Follows the same open, transaction, commit-or-rollback and dispose sequence as the
            ' public Insert, and passes blnKoshin through unchanged.
            Dim returnValue As Integer = 0
            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                returnValue = Update(tran, entity, blnKoshin)
                tran.Commit()

            Catch ex As Exception

                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                Throw

            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return returnValue
        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルを更新するためのＵＰＤＡＴＥ文を実行する
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">更新するデータをセットしたアグリゲート</param>
        ''' <returns>INTEGER</returns>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityHinagataMeisaiKanri, ByVal blnKoshin As Boolean) As Integer
            Dim pcom(9) As IDataParameter

            pcom(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            pcom(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            pcom(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@HinagataMei", entity.HinagataMei)
            pcom(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            pcom(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
            ' Unlike Insert, only 更新日 is turned into DBNull here when empty; 登録日付 is bound as it
            ' stands.
            If entity.KoshinBi <> Nothing Then
                pcom(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            Else
                pcom(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            End If
            pcom(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            pcom(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            pcom(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("@OldGyoNo", entity.OldGyoNo)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                 CommandType.Text, _
                                                 CreateUpdateSQL(blnKoshin), _
                                                 pcom)
        End Function

        ''' <summary>
        ''' 雛形明細管理ファイルを更新する場合、ＳＱＬを生成する
        ''' </summary>
        ''' <param name="blnKoshin">更新フラグ(Trueの場合すべてカラムが更新する,Falseの場合更新する際、更新項目以外を更新せず、更新日時や更新ユーザーを更新しない)</param>
        ''' <returns>ＳＱＬ文字列</returns>
        Private Function CreateUpdateSQL(ByVal blnKoshin As Boolean) As String

            '2017/06/12 CHANGE START ----------

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE 雛形明細管理ファイル        " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append(" 行番号          = @GyoNo, " & vbNewLine)
                .Append(" 雛形名称         = @HinagataMei, " & vbNewLine)
                ' When blnKoshin is True, the 更新日 and 更新ユーザ assignments are added; when it is
                ' False, those columns keep their stored values and only 行番号, 雛形名称 and 分類 change.
                If blnKoshin = True Then
                    .Append(" 更新日             = @KoshinBi, " & vbNewLine)
                    .Append(" 更新ユーザ         = @KoshinUser, " & vbNewLine)
                End If

                ' 分類 comes last without a trailing comma, so the optional assignments above can
                ' sit between fixed ones without any comma handling.
                .Append(" 分類             = @Bunrui  " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                ' The row is found by 明細つなぎ区分 rather than 行番号, which lets this statement change
                ' 行番号 itself; every row sharing that 明細つなぎ区分 receives the same values.
                .Append("	明細つなぎ区分              = @MeisaiTsunagiKbn          " & vbNewLine)
            End With

            '2017/06/12 CHANGE END ----------

            Return sql.ToString

        End Function
        ''' <summary>
        ''' 雛形明細管理行番号更新
        ''' </summary>
        Public Function Update2() As Integer

            ' Wraps the renumbering in its own ReadCommitted transaction, with the same rollback,
            ' rethrow and disposal steps as Insert and Update.
            Dim returnValue As Integer = 0
            Dim cn As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                returnValue = Update2(tran)
                tran.Commit()

            Catch ex As Exception

                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If

                Throw

            Finally
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return returnValue
        End Function
        ''' <summary>
        ''' 雛形明細管理行番号更新
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction) As Integer

            ' No parameter array is passed, because the renumbering statement has no placeholders.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2())


        End Function

        ''' <summary>
        ''' 雛形明細管理行番号更新SQL
        ''' </summary>
        Private Function CreateUpdateSQL2() As String

            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE 雛形明細管理ファイル   " & vbNewLine)
                .Append("SET    行番号 = 新行番号   " & vbNewLine)
                .Append("FROM   雛形明細管理ファイル,   " & vbNewLine)
                .Append(" ( SELECT    " & vbNewLine)
                ' ROW_NUMBER numbers every row of the table from 1 in ascending 行番号 order, so rows
                ' with 行番号 3, 7 and 12 receive 新行番号 1, 2 and 3, closing any gaps.
                .Append("      明細つなぎ区分,ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbNewLine)
                .Append("      FROM 雛形明細管理ファイル   " & vbNewLine)
                .Append(" ) AS 更新用   " & vbNewLine)
                ' The derived table is joined back on 明細つなぎ区分, so each row takes the 新行番号 computed
                ' for its 明細つなぎ区分; the mapping is one row to one new number only where each
                ' 明細つなぎ区分 value occurs once.
                .Append("WHERE 雛形明細管理ファイル.明細つなぎ区分 = 更新用.明細つなぎ区分  " & vbNewLine)
            End With

            Return sql.ToString
        End Function

    End Class

End Namespace
