' Reads and writes Re見積表紙データ３ rows by 見積番号 and 労務区分, copies them into 見積表紙データ３, and clears
' 現在使用端末番号 across Re見積表紙データ２. Each public method binds named parameters through Helper and runs
' SQL text built by a private Create…SQL function; the two are paired only by parameter name, so
' renaming one side silently breaks the statement. Reads open their own connection with fixed
' Helper.GetConnection arguments. Writes either join a caller's transaction or, in the
' one-argument Insert, Update and Update2 overloads, run in a transaction they open, commit or
' roll back, and dispose themselves.
Option Explicit On

Imports System.Text
Imports System.Data
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
    Partial Public Class dbaReMitsumoriHyoshi2
        Inherits DataAccessBase

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' Re見積表紙データ２ の現在使用端末番号を空にする
        ''' </para>
        ''' <history>
        ''' 2007/03/27  新規作成
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function UpdateReExc(ByVal tran As IDbTransaction) As Integer

            ' Runs inside the caller's transaction, so the clear commits or rolls back together
            ' with the caller's other work. No parameter array is passed because the generated
            ' statement has no placeholders. The result is whatever count Helper.ExecuteNonQuery
            ' reports.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateReExcSQL())

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' Re見積表紙データ２ の現在使用端末番号を空にするSQLを生成
        ''' </para>
        ''' <history>
        ''' 2007/03/27  新規作成
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateReExcSQL() As String
            ' The statement has no WHERE on any key, so it affects the whole table rather than one
            ' estimate.
            Dim sb As New StringBuilder
            With sb

                .Append("UPDATE Re見積表紙データ２ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 現在使用端末番号 = '' " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The filter limits the update to rows that still hold a terminal number. Under
                ' SQL comparison rules a NULL 現在使用端末番号 does not satisfy <> '', so NULL rows are
                ' left untouched as well as rows already empty.
                .Append(" 現在使用端末番号 <> '' " & vbCrLf)

            End With

            Return sb.ToString

        End Function

    End Class

    ''' <summary>
    ''' Data access for Re見積表紙データ３. The shown SQL treats 見積番号 together with 労務区分 as the row
    ''' identity, except for Update2 and Delete1, which act on every row under a 見積番号.
    ''' </summary>
    Public Class dbaReMitsumoriHyoshi3
        Inherits DataAccessBase

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' 指定された見積番号のRe見積表紙データ３を取得する
        ''' </para>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable

            Dim param(0) As IDataParameter
            ' The parameter is bound even when strMitsumoriNo is empty; in that case
            ' CreateListDataSQL leaves out the clause that uses it, and the query returns every
            ' row with a non-empty 見積番号.
            param(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' An empty 労務区分 is passed, so no 労務区分 filter is added. The query runs on a fresh
            ' connection rather than a caller's transaction, so it does not see uncommitted work
            ' from another transaction in the same process.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo, ""), param)

            ' AndAlso short-circuits, so Tables(0) is only read when the DataSet exists. A query
            ' that returns no rows yields Nothing, not an empty table, and callers must test for
            ' Nothing before using the result.
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso _
                ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' Re見積表紙データ３を取得するSQLを生成
        ''' </para>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, _
                                           Optional ByVal strRoumuKbn As String = "") As String


            Dim sb As New StringBuilder
            With sb
                ' Builds the shared SELECT text for SelectListData and SelectDataEntity. The
                ' filter clauses depend only on which arguments are non-empty, so the caller must
                ' bind a parameter for each clause that is emitted.
                .Append("Select " & vbCrLf)
                .Append("	* " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	Re見積表紙データ３ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This fixed first condition lets every optional filter start with And. It also
                ' drops rows whose 見積番号 is empty or NULL, even when no number is requested.
                .Append("	見積番号 <> '' " & vbCrLf)

                ' Example: ("A1", "") produces Where 見積番号 <> '' And 見積番号 = @MitsumoriNo. ("A1",
                ' "2") also appends And 労務区分 = @RoumuKbn. ("", "") keeps only the base condition.
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                If strRoumuKbn <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	労務区分 = @RoumuKbn " & vbCrLf)
                End If
                ' The order decides which row SelectDataEntity treats as first and the row order
                ' SelectListData returns: ascending 見積番号, then 労務区分.
                .Append("Order By            " & vbCrLf)
                .Append("	見積番号, 労務区分 " & vbCrLf)
            End With
            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' 指定された見積番号と労務区分のRe見積表紙データ３を取得する
        ''' </para>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String, _
                                         ByVal strRoumuKbn As String _
                                         ) As Entity.entityMitsumoriHyoshi3

            Dim param(1) As IDataParameter
            param(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            ' Both parameters are always bound. If strRoumuKbn is empty, its clause is omitted and
            ' the entity comes from the lowest 労務区分 under that number, because of the ORDER BY.
            param(1) = Helper.CreateHasSettedParameter("@RoumuKbn", strRoumuKbn)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                                                    CommandType.Text, _
                                                    CreateListDataSQL(strMitsumoriNo, strRoumuKbn), _
                                                    param)

            ' Same existence checks as SelectListData; an empty result returns Nothing instead of
            ' an entity.
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) Then

                If ds.Tables(0).Rows.Count <> 0 Then
                    ' Only the first row is converted; any further rows matching the filters are
                    ' ignored.
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If

            Return Nothing

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' DataTable情報をEntityにコピー
        ''' </para>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMitsumoriHyoshi3


            ' Reads dt.Rows(0) without checking the row count, so callers must pass a table with
            ' at least one row, as both Select methods do.
            Dim result As New Entity.entityMitsumoriHyoshi3

            With result
                Dim row As DataRow
                row = dt.Rows(0)

                ' Text columns pass "" as the second argument of Converter.ConvNullToString, and
                ' that value is used for the entity when the column holds no value.
                .MitsumoriNo = Converter.ConvNullToString(row!見積番号, "")
                .RomuKbn = Converter.ConvNullToString(row!労務区分, "")
                .RomuName = Converter.ConvNullToString(row!労務名称, "")
                ' The prices pass through a string before CDec. The "0" argument gives CDec a
                ' number to parse when the column is empty, and CDec throws if the text cannot be
                ' read as a decimal.
                .GenkaTanka = CDec(Converter.ConvNullToString(row!原労務単価, "0"))
                .UriTanka = CDec(Converter.ConvNullToString(row!売労務単価, "0"))

                ' A DBNull date leaves the entity property at its default. Insert and Update
                ' compare that default with Nothing and write DBNull back, so a null date survives
                ' a read-write round trip. Formatting through "yyyy/MM/dd" and back through CDate
                ' drops any time of day and leaves midnight.
                If Not IsDBNull(row!登録日) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(row!登録日), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(row!更新日) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(row!更新日), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' A null flag reads as 0. Otherwise only a value matching "False" yields 0, while
                ' "True" and any other value yield 1, so an unrecognised stored value is treated
                ' as set.
                If IsDBNull(row!削除フラグ) Then
                    .DelFlg = 0
                Else
                    Select Case row!削除フラグ
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                ' The user columns default to "" like the other text columns, so the entity never
                ' holds Nothing for them.
                .TorokuUser = Converter.ConvNullToString(row!登録ユーザ, "")
                .KoshinUser = Converter.ConvNullToString(row!更新ユーザ, "")

            End With

            Return result

        End Function



        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを挿入する
        ''' </para>
        ''' <history>
        ''' 2007/01/18  日付チェック関連対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Insert(ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Returns 0 if the insert fails before count is assigned, but a failure is rethrown,
            ' so callers only receive a count after a successful commit.
            Dim count As Integer = 0

            Dim connection As IDbConnection = Nothing
            ' Uses the same connection arguments as the read methods. The insert runs in its own
            ' transaction, separate from any work the caller has open.
            connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                ' If Open throws, tran is still Nothing, so the Catch block skips Rollback and
                ' only rethrows.
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                count = Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' A bare Throw rethrows the original exception with its stack trace after the
                ' rollback. Callers see the database error, not a wrapped one.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                ' Disposal runs on both success and failure. The transaction is disposed before
                ' the connection that owns it.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(connection) Then connection.Dispose()
            End Try

            Return count

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを挿入する
        ''' </para>
        ''' <history>
        ''' 2007/01/18  日付チェック関連対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Insert(ByVal tran As IDbTransaction, _
                               ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Ten slots, 0 to 9, one for each placeholder in CreateInsertSQL. Only the names need
            ' to match the SQL; the slot order does not.
            Dim param(9) As IDataParameter

            param(0) = Helper.CreateHasSettedParameter _
                      ("@MitsumoriNo", entity.MitsumoriNo)         'Text,1,False

            param(1) = Helper.CreateHasSettedParameter _
                       ("@RomuKbn", entity.RomuKbn)         'Text,1,False

            param(2) = Helper.CreateHasSettedParameter _
                       ("@RomuName", entity.RomuName)         'Text,1,False

            param(3) = Helper.CreateHasSettedParameter _
                       ("@GenkaTanka", entity.GenkaTanka)         'Text,1,False

            param(4) = Helper.CreateHasSettedParameter _
                       ("@UriTanka", entity.UriTanka)         'Text,1,False

            ' In VB a Date compared with Nothing is compared with Date.MinValue, so an unset date
            ' is sent as DBNull. The column stays NULL instead of receiving the minimum date.
            If entity.TorokuBi = Nothing Then
                param(5) = Helper.CreateHasSettedParameter _
                                    ("@TorokuBi", DBNull.Value)
            Else
                param(5) = Helper.CreateHasSettedParameter _
                                    ("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = Nothing Then
                param(6) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", DBNull.Value)
            Else
                param(6) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", entity.KoshinBi)
            End If

            param(7) = Helper.CreateHasSettedParameter _
                                    ("@TorokuUser", entity.TorokuUser)         'Text,1,False

            param(8) = Helper.CreateHasSettedParameter _
                                     ("@KoshinUser", entity.KoshinUser)             'Text,1,False

            ' DelFlg is bound as the entity holds it; entities built by ConvertDataSetToEntity
            ' carry only 0 or 1.
            param(9) = Helper.CreateHasSettedParameter _
                                     ("@DelFlg", entity.DelFlg)         'Text,5,False

            ' Nothing is committed here. The caller's transaction decides whether the row
            ' persists, which lets this insert be grouped with other statements.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateInsertSQL(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを挿入するＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2007/01/18  追加
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateInsertSQL() As String

            Dim sb As New StringBuilder
            With sb
                ' The column list and the VALUES list are matched by position. Adding a column
                ' means adding it at the same position in both lists and binding a parameter with
                ' the matching name.
                .Append("INSERT INTO Re見積表紙データ３ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	見積番号,       " & vbCrLf)
                .Append("	労務区分,       " & vbCrLf)
                .Append("	労務名称,       " & vbCrLf)
                .Append("	原労務単価,     " & vbCrLf)
                .Append("	売労務単価,     " & vbCrLf)
                .Append("	登録日,         " & vbCrLf)
                .Append("	更新日,         " & vbCrLf)
                .Append("	登録ユーザ,     " & vbCrLf)
                .Append("	更新ユーザ,     " & vbCrLf)
                .Append("	削除フラグ      " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@MitsumoriNo,   " & vbCrLf)
                .Append("	@RomuKbn,       " & vbCrLf)
                .Append("	@RomuName,      " & vbCrLf)
                .Append("	@GenkaTanka,    " & vbCrLf)
                .Append("	@UriTanka,      " & vbCrLf)
                .Append("	@TorokuBi,      " & vbCrLf)
                .Append("	@KoshinBi,      " & vbCrLf)
                .Append("	@TorokuUser,    " & vbCrLf)
                .Append("	@KoshinUser,    " & vbCrLf)
                .Append("	@DelFlg         " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新する
        ''' </para>
        ''' <history>
        ''' 2007/03/24  作成
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Update(ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Same open, commit, rollback and dispose sequence as the one-argument Insert, wrapped
            ' around the transactional Update.
            Dim count As Integer = 0

            Dim connection As IDbConnection = Nothing
            connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                count = Update(tran, entity)

                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(connection) Then connection.Dispose()
            End Try

            Return count

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新する
        ''' </para>
        ''' <history>
        ''' 2007/03/24  作成
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Update(ByVal tran As IDbTransaction, _
                               ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' @MitsumoriNo and @RomuKbn each appear twice in CreateUpdateSQL, in SET and in WHERE,
            ' and one bound value serves both uses.
            Dim param(9) As IDataParameter

            param(0) = Helper.CreateHasSettedParameter _
                               ("@MitsumoriNo", entity.MitsumoriNo)         'Text,1,False

            param(1) = Helper.CreateHasSettedParameter _
                               ("@RomuKbn", entity.RomuKbn)         'Text,1,False

            param(2) = Helper.CreateHasSettedParameter _
                               ("@RomuName", entity.RomuName)         'Text,1,False

            param(3) = Helper.CreateHasSettedParameter _
                               ("@GenkaTanka", entity.GenkaTanka)         'Text,1,False

            param(4) = Helper.CreateHasSettedParameter _
                               ("@UriTanka", entity.UriTanka)         'Text,1,False

            ' As in Insert, an unset date becomes DBNull. Because this update overwrites the
            ' column, an entity missing its 登録日 clears the stored value.
            If entity.TorokuBi = Nothing Then
                param(5) = Helper.CreateHasSettedParameter _
                                    ("@TorokuBi", DBNull.Value)
            Else
                param(5) = Helper.CreateHasSettedParameter _
                                    ("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = Nothing Then
                param(6) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", DBNull.Value)
            Else
                param(6) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", entity.KoshinBi)
            End If

            param(7) = Helper.CreateHasSettedParameter _
                               ("@TorokuUser", entity.TorokuUser)         'Text,1,False

            param(8) = Helper.CreateHasSettedParameter _
                                     ("@KoshinUser", entity.KoshinUser)             'Text,1,False

            param(9) = Helper.CreateHasSettedParameter _
                                     ("@DelFlg", entity.DelFlg)         'Text,5,False

            ' Runs in the caller's transaction and returns Helper's count; a count of zero means
            ' no row matched the 見積番号 and 労務区分 pair.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateUpdateSQL(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新するＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2007/03/24  作成
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateUpdateSQL() As String

            Dim sb As New StringBuilder
            With sb
                ' Every column is overwritten, including 登録日 and 登録ユーザ, so the entity must carry
                ' the original registration values. The key columns are set from the same
                ' parameters the WHERE uses, so they are rewritten with their own values; this
                ' statement cannot move a row to another key.
                .Append("UPDATE Re見積表紙データ３ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 見積番号   = @MitsumoriNo,  " & vbCrLf)
                .Append(" 労務区分   = @RomuKbn,      " & vbCrLf)
                .Append(" 労務名称   = @RomuName,     " & vbCrLf)
                .Append(" 原労務単価 = @GenkaTanka,   " & vbCrLf)
                .Append(" 売労務単価 = @UriTanka,     " & vbCrLf)
                .Append(" 登録日     = @TorokuBi,     " & vbCrLf)
                .Append(" 更新日     = @KoshinBi,     " & vbCrLf)
                .Append(" 登録ユーザ = @TorokuUser,   " & vbCrLf)
                .Append(" 更新ユーザ = @KoshinUser,   " & vbCrLf)
                .Append(" 削除フラグ = @DelFlg        " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                .Append(" 見積番号   = @MitsumoriNo   " & vbCrLf)
                .Append(" AND  " & vbCrLf)
                .Append(" 労務区分   = @RomuKbn       " & vbCrLf)

            End With

            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新する
        ''' </para>
        ''' <history>
        ''' 2007/03/19  見積表紙データ畳込対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Update2(ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Same transaction pattern as the one-argument Insert and Update, around the
            ' transactional Update2.
            Dim count As Integer = 0

            Dim connection As IDbConnection = Nothing
            connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                connection.Open()
                tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                count = Update2(tran, entity)

                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(connection) Then connection.Dispose()
            End Try

            Return count

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新する
        ''' </para>
        ''' <history>
        ''' 2007/03/19  見積表紙データ畳込対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Update2(ByVal tran As IDbTransaction, _
                               ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            Dim param(7) As IDataParameter

            ' Only the four names CreateUpdateSQL2 uses are bound. 労務区分 is not needed because that
            ' statement filters on 見積番号 alone.
            param(0) = Helper.CreateHasSettedParameter _
                               ("@MitsumoriNo", entity.MitsumoriNo)         'Text,1,False

            ' An unset 更新日 is written as NULL, matching the date handling in Insert and Update.
            If entity.KoshinBi = Nothing Then
                param(1) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", DBNull.Value)
            Else
                param(1) = Helper.CreateHasSettedParameter _
                                    ("@KoshinBi", entity.KoshinBi)
            End If

            param(2) = Helper.CreateHasSettedParameter _
                                     ("@KoshinUser", entity.KoshinUser)             'Text,1,False

            param(3) = Helper.CreateHasSettedParameter _
                                     ("@DelFlg", entity.DelFlg)         'Text,5,False

            ' Runs in the caller's transaction. The count covers every row under the number, not a
            ' single row.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateUpdateSQL2(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを更新するＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2007/03/19  見積表紙データ畳込対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateUpdateSQL2() As String

            Dim sb As New StringBuilder
            With sb
                ' Touches only the update date, the update user and the delete flag, so the other
                ' columns keep their stored values.
                .Append("UPDATE Re見積表紙データ３ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
                .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
                .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)
                ' Filtering on 見積番号 alone applies the same values to every 労務区分 row under that
                ' number. Example: three rows stored for one number are all changed by one call.
                .Append(" WHERE " & vbCrLf)
                .Append("	見積番号          =  @MitsumoriNo        " & vbCrLf)
            End With

            Return sb.ToString

        End Function


        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを削除する
        ''' </para>
        ''' <history>
        ''' 2007/03/19  見積表紙データ畳込対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Delete(ByVal tran As IDbTransaction, _
                               ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Deletes by the same 見積番号 and 労務区分 pair that Update uses. There is no overload that
            ' opens its own transaction, so the caller must supply an open transaction.
            Dim param(2) As IDataParameter

            param(0) = Helper.CreateHasSettedParameter _
                               ("@MitsumoriNo", entity.MitsumoriNo)         'Text,1,False


            param(1) = Helper.CreateHasSettedParameter _
                               ("@RomuKbn", entity.RomuKbn)         'Text,1,False


            ' Runs in the caller's transaction. A count of zero means no row had that pair.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateDeleteSQL(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを削除するＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2007/03/19  見積表紙データ畳込対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateDeleteSQL() As String

            Dim sb As New StringBuilder
            With sb
                .Append("DELETE FROM Re見積表紙データ３ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Both conditions must match, so other 労務区分 rows under the same number are kept.
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
                .Append(" AND " & vbCrLf)
                .Append("	労務区分   = @RomuKbn     " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを削除する
        ''' </para>
        ''' <history>
        ''' 2007/03/28  書き込み処理追加
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function Delete1(ByVal tran As IDbTransaction, _
                                ByVal entity As Entity.entityMitsumoriHyoshi3) As Integer

            ' Only the number is bound, because CreateDeleteSQL1 removes every row under that 見積番号
            ' whatever its 労務区分.
            Dim param(2) As IDataParameter

            param(0) = Helper.CreateHasSettedParameter _
                               ("@MitsumoriNo", entity.MitsumoriNo)         'Text,1,False


            ' As with Delete, the caller must supply the transaction and is responsible for
            ' committing the removal.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateDeleteSQL1(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' レコードを削除するＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2007/03/28  書き込み処理追加
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateDeleteSQL1() As String

            Dim sb As New StringBuilder
            With sb
                .Append("DELETE FROM Re見積表紙データ３ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Without a 労務区分 condition, one call can remove several rows. Example: a number
                ' with four rows returns a count of four.
                .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
            End With

            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' データのコピー
        ''' </para>
        ''' <history>
        ''' 2014/09/05  口場所追加対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Public Function CopyData(ByVal tran As IDbTransaction, _
                                    ByVal strSMitsumoriNo As String, _
                                    ByVal strDMitsumoriNo As String, _
                                    ByVal strMachine As String) As Integer

            ' Binds the source number, the destination number and the machine string. The source
            ' number selects the rows, while the other two values are written into every copied
            ' row.
            Dim param(2) As IDataParameter

            param(0) = Helper.CreateHasSettedParameter _
                               ("@SMitsumoriNo", strSMitsumoriNo)         'Text,1,False

            param(1) = Helper.CreateHasSettedParameter _
                               ("@DMitsumoriNo", strDMitsumoriNo)         'Text,1,False

            param(2) = Helper.CreateHasSettedParameter _
                               ("@Machine", strMachine)         'Text,1,False

            ' Runs in the caller's transaction, so the copy can be committed or rolled back
            ' together with related writes.
            Return Helper.ExecuteNonQuery(tran, _
                                          CommandType.Text, _
                                          CreateCopySQL(), _
                                          param)

        End Function

        ''' --------------------------------------------------------------------------------
        ''' <overview>
        ''' <para>
        ''' データのコピーＳＱＬコマンドの生成
        ''' </para>
        ''' <history>
        ''' 2014/09/05  口場所追加対応
        ''' </history>
        ''' </overview>
        ''' --------------------------------------------------------------------------------
        Private Function CreateCopySQL() As String

            Dim sb As New StringBuilder
            With sb
                ' Copies from Re見積表紙データ３ into 見積表紙データ３. The INSERT has no column list, so the ten
                ' SELECT expressions must line up by position with 見積表紙データ３'s column order.
                .Append("INSERT INTO 見積表紙データ３ " & vbCrLf)
                .Append(" SELECT              " & vbCrLf)
                ' Every copied row takes the destination number. 労務区分, 労務名称, both prices and 削除フラグ
                ' are carried over unchanged.
                .Append("	@DMitsumoriNo,    " & vbCrLf)
                .Append("	労務区分,       " & vbCrLf)
                .Append("	労務名称,       " & vbCrLf)
                .Append("	原労務単価,     " & vbCrLf)
                .Append("	売労務単価,     " & vbCrLf)
                ' Both dates are set to the database server's current time rather than copied, and
                ' @Machine fills both user columns.
                .Append("	GETDATE() 登録日,           " & vbCrLf)
                .Append("	GETDATE() 更新日,           " & vbCrLf)
                .Append("	@Machine,       " & vbCrLf)
                .Append("	@Machine,       " & vbCrLf)
                .Append("	削除フラグ      " & vbCrLf)
                .Append("  FROM   Re見積表紙データ３ " & vbCrLf)
                ' One row is inserted per source row. Example: two 労務区分 rows under the source
                ' number produce two inserted rows, and an unknown source number inserts nothing.
                .Append(" WHERE   Re見積表紙データ３.見積番号 = @SMitsumoriNo " & vbCrLf)
            End With

            Return sb.ToString

        End Function

    End Class
End Namespace
