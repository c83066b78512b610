' Reads and writes rows of the 見積表紙データ５ table over the SQL Server connection that
' Helper.GetConnection builds for each call. Each public method pairs with a private builder that
' assembles the SQL text in a StringBuilder. Optional WHERE conditions are appended only when a
' filter value is given, while the values themselves always travel as named parameters. Reads
' return the first result table, or Nothing when no row matches, and SelectDataEntity maps the
' first row into an entityMitsumoriHyoshi5. The entity-only Insert and Update open a connection
' and their own transaction, then call the transaction forms, which callers can also use directly
' to group several writes.
Option Explicit On

Imports System.Text
Imports EvmeFen
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity


Namespace DBA

    ''' <summary>
    ''' Declares no state beyond TableName. Each call either fetches its own connection or works
    ''' inside the caller's transaction, so one instance can serve several operations in a row.
    ''' </summary>
    Public Class dbaMitsumoriHyoshi5
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>The table read and written; dbaReMitsumoriHyoshi5 sets Re見積表紙データ５.</summary>
        Protected TableName As String = "見積表紙データ５"

        ''' <summary>
        ''' 一覧データを取得する
        ''' </summary>
        ''' <returns>データテーブル</returns>
        ''' <remarks>対応エンティティクラス:==</remarks>
        Public Function SelectListData(ByVal strMitsumoriNo As String, ByVal intSyoninKbn As Integer) As DataTable

            Dim dsListData As DataSet = Nothing
            ' Both parameters are always created, even when CreateListDataSQL leaves out the
            ' condition that would use one of them.
            Dim params(1) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = CreateHasSettedParameter("@SyoninKbn", intSyoninKbn)

            '一覧データ取得SQLの実行
            dsListData = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                                               CommandType.Text, CreateListDataSQL(strMitsumoriNo, intSyoninKbn), _
                                               params)

            ' Only a table holding at least one row is returned; an empty result comes back as
            ' Nothing, so callers must test for Nothing rather than for a row count of zero.
            If Not IsNothing(dsListData) Then
                If Not IsNothing(dsListData.Tables(0)) Then
                    If dsListData.Tables(0).Rows.Count() <> 0 Then
                        Return dsListData.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 一覧データを取得するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, ByVal intSyoninKbn As Integer) As String

            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbNewLine)
                .Append(vbTab & "* " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append(vbTab & TableName & " " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' This base condition lets every later clause begin with And. It also keeps rows
                ' whose estimate number is blank out of every list.
                .Append(vbTab & "見積番号 <> '' " & vbNewLine)
                ' A number of "" drops the number filter, and so does Nothing, which VB compares
                ' as equal to "". The list then covers every non-blank number.
                If Not strMitsumoriNo = "" Then
                    .Append("And " & vbNewLine)
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbNewLine)
                End If
                ' -1 means no approval-class filter. For example, ("", -1) yields only the base
                ' condition and returns the whole table sorted by number, while ("A1", 2) adds
                ' both And clauses.
                If Not intSyoninKbn = -1 Then
                    .Append("And " & vbNewLine)
                    .Append(vbTab & "承認区分 = @SyoninKbn " & vbNewLine)
                End If
                .Append("Order By            " & vbNewLine)
                .Append(vbTab & "見積番号         " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 一覧データを取得する
        ''' </summary>
        ''' <returns>データテーブル</returns>
        ''' <remarks>対応エンティティクラス:==</remarks>
        Public Function SelectListData2(ByVal strTantoCD As String, ByVal strMitsumoriNo As String) As DataTable

            Dim dsListData As DataSet = Nothing
            Dim params(1) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@TantoCD", strTantoCD)
            ' @MitsumoriNo is always passed, but CreateListDataSQL2 references it only when the
            ' number is non-empty.
            params(1) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            '一覧データ取得SQLの実行
            dsListData = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                                               CommandType.Text, CreateListDataSQL2(strMitsumoriNo), _
                                               params)

            ' Same result rule as SelectListData: Nothing when there is no row, otherwise the
            ' first table.
            If Not IsNothing(dsListData) Then
                If Not IsNothing(dsListData.Tables(0)) Then
                    If dsListData.Tables(0).Rows.Count() <> 0 Then
                        Return dsListData.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 一覧データを取得するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strMitsumoriNo As String) As String

            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbNewLine)
                .Append(vbTab & "* " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append(vbTab & TableName & " " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' The person-code condition is always applied; unlike the number, it has no value
                ' that skips the filter.
                .Append(vbTab & "担当者コード = @TantoCD " & vbNewLine)
                .Append("And " & vbNewLine)
                ' Only rows with 状態コード '02' and 状況フラグ '0' are listed. These values are written
                ' into the SQL text itself rather than passed as parameters, so changing them
                ' means editing this builder.
                .Append(vbTab & "状態コード = '02' " & vbNewLine)
                .Append("And " & vbNewLine)
                .Append(vbTab & "状況フラグ = '0' " & vbNewLine)
                If Not strMitsumoriNo = "" Then
                    .Append("And " & vbNewLine)
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbNewLine)
                End If
                .Append("Order By            " & vbNewLine)
                ' Sorting by number, then approval class, then line position keeps each estimate's
                ' rows together in a repeatable order.
                .Append(vbTab & "見積番号,承認区分,行位置    " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 一覧データを取得する
        ''' </summary>
        ''' <returns>データテーブル</returns>
        ''' <remarks>対応エンティティクラス:==</remarks>
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String, _
                                         ByVal intSyoninKbn As Integer, _
                                         ByVal intGyoIchi As Integer) As Entity.entityMitsumoriHyoshi5

            Dim dsListData As DataSet = Nothing
            ' The parameter names here are @intSyoninKbn and @intGyoIchi, not the
            ' @SyoninKbn/@GyoIchi used by the write methods. They must stay in step with the
            ' placeholders in CreateListDataEntitySQL.
            Dim params(2) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = CreateHasSettedParameter("@intSyoninKbn", intSyoninKbn)
            params(2) = CreateHasSettedParameter("@intGyoIchi", intGyoIchi)

            '一覧データ取得SQLの実行
            dsListData = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), _
                                               CommandType.Text, CreateListDataEntitySQL(strMitsumoriNo), _
                                               params)

            If Not IsNothing(dsListData) Then
                If Not IsNothing(dsListData.Tables(0)) Then
                    If dsListData.Tables(0).Rows.Count() <> 0 Then
                        ' Only the first row of the result is mapped; any further matching rows
                        ' are ignored.
                        Return ConvertDataSetToEntity(dsListData.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 一覧データを取得するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataEntitySQL(ByVal strMitsumoriNo As String) As String

            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbNewLine)
                .Append(vbTab & "* " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append(vbTab & TableName & " " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append(vbTab & "見積番号 <> '' " & vbNewLine)
                If Not strMitsumoriNo = "" Then
                    .Append("And " & vbNewLine)
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbNewLine)
                End If
                ' Unlike SelectListData, approval class and line position are always required
                ' here. A value of -1 therefore has no special meaning and matches only rows
                ' stored with -1.
                .Append("And " & vbNewLine)
                .Append(vbTab & "承認区分 = @intSyoninKbn " & vbNewLine)
                .Append("And " & vbNewLine)
                .Append(vbTab & "行位置   = @intGyoIchi   " & vbNewLine)
                .Append("Order By            " & vbNewLine)
                .Append(vbTab & "見積番号         " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' データセットの内容をエンティティに格納する
        ''' </summary>
        ''' <remarks>Conv:データ型（C#:nullable）</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMitsumoriHyoshi5

            ' Reads dt.Rows(0) without a count check, so a caller must pass a table with at least
            ' one row, as SelectDataEntity does.
            Dim entity As Entity.entityMitsumoriHyoshi5 = New entityMitsumoriHyoshi5
            Dim dr As DataRow

            With entity

                '1レコード目をセット
                dr = dt.Rows(0)

                ' ConvNullToString supplies the default shown when the column is null: "" for text
                ' columns, and "0" for approval class and line position.
                .MitsumoriNo = Converter.ConvNullToString(dr.Item("見積番号"), "")
                .SyoninKbn = Converter.ConvNullToString(dr.Item("承認区分"), "0")
                .GyoIchi = Converter.ConvNullToString(dr.Item("行位置"), "0")
                .JyotaiCD = Converter.ConvNullToString(dr.Item("状態コード"), "")
                .JyokyoFlg = Converter.ConvNullToString(dr.Item("状況フラグ"), "")
                .TantoCD = Converter.ConvNullToString(dr.Item("担当者コード"), "")
                .TantoName = Converter.ConvNullToString(dr.Item("担当者名"), "")
                ' Each date column is tested for DBNull first, because CDate cannot convert
                ' DBNull. A null date leaves the property at the value a new entity already holds.
                ' A non-null date is formatted as yyyy/MM/dd, so any time of day is dropped.
                If Not IsDBNull(dr.Item("処理日付")) Then
                    .SyoriDate = Converter.ConvDateToString(CDate(dr.Item("処理日付")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If
                .Biko = Converter.ConvNullToString(dr.Item("備考"), "")
                .Comment = Converter.ConvNullToString(dr.Item("コメント"), "")
                If Not IsDBNull(dr.Item("登録日")) Then
                    .TorokuBi = Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If
                If Not IsDBNull(dr.Item("更新日")) Then
                    .KoshinBi = Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
                End If
                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")

                ' Delフラグ
                If IsDBNull(dr.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

            End With

            Return entity

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにデータを新規登録します。
        ''' </summary>
        ''' <param name="entity">見積表紙データ中間エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal entity As Entity.entityMitsumoriHyoshi5) As Integer


            ' Opens its own connection and a ReadCommitted transaction, so a single insert commits
            ' on its own. Use the transaction overload to combine it with other writes under one
            ' commit.
            Dim cnn As IDbConnection
            Dim rtn As Integer = 0

            cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            ' Starts as Nothing so the Catch and Finally blocks can tell whether BeginTransaction
            ' was reached before a failure.
            Dim tran As IDbTransaction = Nothing

            Try
                cnn.Open()

                tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                'SQLの実行
                rtn = Insert(tran, entity)

                ' Commit runs only when the inner Insert returned without throwing. The count it
                ' returned is handed back after the Finally cleanup.
                tran.Commit()

            Catch ex As Exception
                'Throwすることを考えて、Rollbackをカッコに入れる
                ' (Throwしない限りRollBackしない）
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw
            Finally
                ' The transaction is disposed before its connection, and both disposals run
                ' whether the insert succeeded or failed.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If

            End Try


            Return rtn

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにデータを新規登録します。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データ中間エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi5) As Integer

            ' Fifteen parameters, one for each column in CreateInsertSQL. Every name must match a
            ' placeholder in that SQL text.
            Dim params(14) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = CreateHasSettedParameter("@SyoninKbn", entity.SyoninKbn)
            params(2) = CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            params(3) = CreateHasSettedParameter("@JyotaiCD", entity.JyotaiCD)
            params(4) = CreateHasSettedParameter("@JyokyoFlg", entity.JyokyoFlg)
            params(5) = CreateHasSettedParameter("@TantoCD", entity.TantoCD)
            params(6) = CreateHasSettedParameter("@TantoName", entity.TantoName)
            ' DateTime.MinValue marks an unset date and is stored as NULL; any other value is sent
            ' as it is. The same rule is repeated below for TorokuBi and KoshinBi.
            If entity.SyoriDate = DateTime.MinValue Then
                params(7) = CreateHasSettedParameter("@SyoriDate", DBNull.Value)
            Else
                params(7) = CreateHasSettedParameter("@SyoriDate", entity.SyoriDate)
            End If
            params(8) = CreateHasSettedParameter("@Biko", entity.Biko)
            params(9) = CreateHasSettedParameter("@Comment", entity.Comment)
            If entity.TorokuBi = DateTime.MinValue Then
                params(10) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(10) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = DateTime.MinValue Then
                params(11) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(11) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(12) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(13) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' The delete flag is sent as the entity holds it; ConvertDataSetToEntity reads it back
            ' as 0 or 1.
            params(14) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            'SQLの実行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)


        End Function


        ''' <summary>
        ''' 見積表紙データを挿入するSQLを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String

            Dim sql As New StringBuilder

            With sql
                ' The column list and the VALUES list are in the same order. Adding a column means
                ' extending both lists and adding a matching parameter in Insert.
                .Append("INSERT INTO " & TableName & " " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append(vbTab & "見積番号,         " & vbNewLine)
                .Append(vbTab & "承認区分,         " & vbNewLine)
                .Append(vbTab & "行位置,           " & vbNewLine)
                .Append(vbTab & "状態コード,       " & vbNewLine)
                .Append(vbTab & "状況フラグ,       " & vbNewLine)
                .Append(vbTab & "担当者コード,     " & vbNewLine)
                .Append(vbTab & "担当者名,         " & vbNewLine)
                .Append(vbTab & "処理日付,         " & vbNewLine)
                .Append(vbTab & "備考,             " & vbNewLine)
                .Append(vbTab & "コメント,         " & vbNewLine)
                .Append(vbTab & "登録日,           " & vbNewLine)
                .Append(vbTab & "更新日,           " & vbNewLine)
                .Append(vbTab & "登録ユーザ,       " & vbNewLine)
                .Append(vbTab & "更新ユーザ,       " & vbNewLine)
                ' The last column and the last placeholder carry no trailing comma; keep it that
                ' way when appending columns.
                .Append(vbTab & "削除フラグ        " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append(vbTab & "@MitsumoriNo,     " & vbNewLine)
                .Append(vbTab & "@SyoninKbn,       " & vbNewLine)
                .Append(vbTab & "@GyoIchi,         " & vbNewLine)
                .Append(vbTab & "@JyotaiCD,        " & vbNewLine)
                .Append(vbTab & "@JyokyoFlg,       " & vbNewLine)
                .Append(vbTab & "@TantoCD,         " & vbNewLine)
                .Append(vbTab & "@TantoName,       " & vbNewLine)
                .Append(vbTab & "@SyoriDate,       " & vbNewLine)
                .Append(vbTab & "@Biko,            " & vbNewLine)
                .Append(vbTab & "@Comment,         " & vbNewLine)
                .Append(vbTab & "@TorokuBi,        " & vbNewLine)
                .Append(vbTab & "@KoshinBi,        " & vbNewLine)
                .Append(vbTab & "@TorokuUser,      " & vbNewLine)
                .Append(vbTab & "@KoshinUser,      " & vbNewLine)
                .Append(vbTab & "@DelFlg           " & vbNewLine)
                .Append(") " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 見積表紙データ中間登録エンティティをもとにデータを更新します。
        ''' </summary>
        ''' <param name="entity">見積表紙データ中間登録エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Update(ByVal entity As Entity.entityMitsumoriHyoshi5) As Integer


            ' Follows the same pattern as the entity-only Insert: its own connection, a
            ' ReadCommitted transaction, rollback and rethrow on failure, and disposal in Finally.
            Dim cnn As IDbConnection
            Dim rtn As Integer = 0

            cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                cnn.Open()

                tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

                'SQLの実行
                rtn = Update(tran, entity)

                ' Reached only when the inner Update did not throw. rtn then holds the count it
                ' returned.
                tran.Commit()

            Catch ex As Exception
                'Throwすることを考えて、Rollbackをカッコに入れる
                ' (Throwしない限りRollBackしない）
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cnn) Then
                    cnn.Dispose()
                End If

            End Try


            Return rtn

        End Function

        ''' <summary>
        ''' 見積表紙データ中間登録エンティティをもとにデータを更新します。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データ中間登録エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi5) As Integer

            ' Parameters are built exactly as in Insert, including the MinValue-to-NULL rule for
            ' the three dates.
            Dim params(14) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = CreateHasSettedParameter("@SyoninKbn", entity.SyoninKbn)
            params(2) = CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)
            params(3) = CreateHasSettedParameter("@JyotaiCD", entity.JyotaiCD)
            params(4) = CreateHasSettedParameter("@JyokyoFlg", entity.JyokyoFlg)
            params(5) = CreateHasSettedParameter("@TantoCD", entity.TantoCD)
            params(6) = CreateHasSettedParameter("@TantoName", entity.TantoName)
            If entity.SyoriDate = DateTime.MinValue Then
                params(7) = CreateHasSettedParameter("@SyoriDate", DBNull.Value)
            Else
                params(7) = CreateHasSettedParameter("@SyoriDate", entity.SyoriDate)
            End If
            params(8) = CreateHasSettedParameter("@Biko", entity.Biko)
            params(9) = CreateHasSettedParameter("@Comment", entity.Comment)
            If entity.TorokuBi = DateTime.MinValue Then
                params(10) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                params(10) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = DateTime.MinValue Then
                params(11) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                params(11) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(12) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(13) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(14) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            'SQLの実行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにレコードを更新するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String

            Dim sql As New StringBuilder

            With sql
                ' Only the seven SET columns change. The person code and name, the registration
                ' date and user, and the delete flag keep their stored values.
                .Append("UPDATE " & TableName & " " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append(" 状態コード       = @JyotaiCD,       " & vbNewLine)
                .Append(" 状況フラグ       = @JyokyoFlg,      " & vbNewLine)
                .Append(" 処理日付         = @SyoriDate,      " & vbNewLine)
                .Append(" 備考             = @Biko,           " & vbNewLine)
                .Append(" コメント         = @Comment,        " & vbNewLine)
                .Append(" 更新日           = @KoshinBi,       " & vbNewLine)
                .Append(" 更新ユーザ       = @KoshinUser     " & vbNewLine)
                .Append(" WHERE " & vbNewLine)
                ' The three key columns identify the row. An unmatched key updates nothing rather
                ' than raising an error, so callers can check the returned count to tell the two
                ' cases apart.
                .Append(" 見積番号         = @MitsumoriNo     " & vbNewLine)
                .Append(" AND " & vbNewLine)
                .Append(" 承認区分         = @SyoninKbn       " & vbNewLine)
                .Append(" AND " & vbNewLine)
                .Append(" 行位置           = @GyoIchi         " & vbNewLine)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにレコードを削除します。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データ中間エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Delete0(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi5) As Integer

            ' Removes every row of the estimate number, whatever its approval class or line
            ' position. The caller's transaction decides whether the deletion is kept.
            Dim params(0) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL0(), params)

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにレコードを削除するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL0() As String

            Dim sql As New StringBuilder

            With sql
                ' The only condition is the estimate number, so all rows of that estimate go at
                ' once.
                .Append("DELETE FROM " & TableName & " " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append(vbTab & "見積番号   = @MitsumoriNo " & vbNewLine)
            End With

            Return sql.ToString

        End Function


        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにレコードを削除します。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">見積表紙データ中間エンティティ</param>
        ''' <remarks></remarks>
        Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi5, _
                                         Optional ByVal blnSyoninKbn As Boolean = False, _
                                         Optional ByVal blnGyoNo As Boolean = False) As Integer

            ' All three parameters are always passed; the two flags decide which of them the SQL
            ' actually uses.
            Dim params(2) As System.Data.IDataParameter

            'SQLパラメータ
            params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            params(1) = CreateHasSettedParameter("@SyoninKbn", entity.SyoninKbn)
            params(2) = CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)

            ' Returns the count from Helper.ExecuteNonQuery. Nothing is committed here.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(blnSyoninKbn, blnGyoNo), params)

        End Function

        ''' <summary>
        ''' 見積表紙データ中間エンティティをもとにレコードを削除するＳＱＬを生成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL(ByVal blnSyoninKbn As Boolean, _
                                         ByVal blnGyoNo As Boolean) As String

            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM " & TableName & " " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append(vbTab & "見積番号   = @MitsumoriNo " & vbNewLine)
                ' The flags narrow the deletion. (True, False) removes every line position under
                ' one number and approval class, (False, False) behaves like Delete0, and (True,
                ' True) targets a single row.
                If blnSyoninKbn Then
                    .Append("AND " & vbNewLine)
                    .Append(vbTab & "承認区分   = @SyoninKbn " & vbNewLine)
                End If
                ' blnGyoNo alone, without blnSyoninKbn, deletes that line position under every
                ' approval class of the number.
                If blnGyoNo Then
                    .Append("AND " & vbNewLine)
                    .Append(vbTab & "行位置   = @GyoIchi " & vbNewLine)
                End If
            End With

            Return sql.ToString

        End Function

    End Class
End Namespace
