' Reads, inserts, updates, deletes and renumbers rows of the セット明細管理ファイル table through the Helper
' data-access methods. Search methods assemble SQL text whose WHERE clauses depend on which
' filters are non-empty, and reading one row turns it into an entitySetMeisaiKanri. Each write
' comes in two overloads: one opens a connection and a ReadCommitted transaction, calls the other
' and commits, and the other runs on a transaction the caller supplies. Deletes and updates find
' rows by 明細つなぎ区分, and Update2 can close gaps in 行番号 afterwards.
Imports System.Text
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
Public Class dbaSetMeisaiKanri
    Inherits DataAccessBase

    ''' <summary>
    ''' Returns Nothing when the query yields no rows, so callers must check for Nothing rather than
    ''' for an empty table.
    ''' </summary>
    Public Function SelectListData(ByVal strGyoNo As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As DataTable

        ' All three parameters are always created, but the SQL only refers to those whose filter
        ' is non-empty.
        Dim prs(2) As System.Data.IDataParameter
        prs(0) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
        ' The value is wrapped in % for a partial LIKE match; for example, "A" becomes "%A%" and
        ' matches any 分類 containing A.
        prs(1) = Helper.CreateHasSettedParameter("@Bunrui", "%" & strBunrui & "%")
        prs(2) = Helper.CreateHasSettedParameter("@HinagataMeisyo", "%" & strHinagataMeisyo & "%")

        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                  CommandType.Text, _
                                                  Me.CreateListDataSQL(strGyoNo, strHinagataMeisyo, strBunrui), _
                                                  prs)

        ' Each guard turns a missing or empty result into Nothing, so a table with zero rows is
        ' never returned.
        If IsNothing(ds) Then Return Nothing
        If IsNothing(ds.Tables(0)) Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' The SQL text changes with the arguments while the parameter values are bound separately, so
    ''' the two must stay in step with SelectListData's parameter names.
    ''' </summary>
    Private Function CreateListDataSQL(ByVal strGyoNo As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As String
        Dim sql As New StringBuilder
        With sql


            .Append("Select " & vbNewLine)
            .Append("	*    " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	セット明細管理ファイル " & vbNewLine)
            .Append("Where " & vbNewLine)
            ' This always-true style base condition lets every optional filter below start with
            ' "And" without tracking whether it is the first.
            .Append("	行番号 <> '' " & vbNewLine)
            ' An empty argument drops the filter entirely; for example, ("", "", "X") produces
            ' only the 分類 like @Bunrui condition.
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
            ' Ordering by 行番号 is the order SelectListData hands back.
            .Append("Order By " & vbNewLine)
            .Append("	行番号  " & vbNewLine)

        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Reuses the list query with only the 行番号 filter, then converts the first row found; returns
    ''' Nothing if there is none.
    ''' </summary>
    Public Function SelectUserData(ByVal strGyoNo As String) As entitySetMeisaiKanri

        Dim prs(0) As System.Data.IDataParameter
        prs(0) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)

        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                  CommandType.Text, _
                                                  Me.CreateListDataSQL(strGyoNo, "", ""), _
                                                  prs)

        If IsNothing(ds) Then Return Nothing
        If IsNothing(ds.Tables(0)) Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return Me.ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' Reads only the first row of the table, so callers must pass a table with at least one row.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entitySetMeisaiKanri

        Dim ent As New entitySetMeisaiKanri
        Dim dr As DataRow

        With ent

            dr = dt.Rows(0)
            ' A null integer column becomes "0" before CInt, giving 0.
            .GyoNo = CInt(Converter.ConvNullToString(dr.Item("行番号"), "0"))
            .MeisaiTsunagiKbn = CInt(Converter.ConvNullToString(dr.Item("明細つなぎ区分"), "0"))
            ' Null text columns become empty strings.
            .HinagataMei = Converter.ConvNullToString(dr.Item("雛形名称"), "")
            .Biko = Converter.ConvNullToString(dr.Item("備考"), "")
            .TorokuBi = CDate(Converter.ConvNullToString(dr.Item("登録日付"), ""))
            .Bunrui = Converter.ConvNullToString(dr.Item("分類"), "")
            .KoshinBi = CDate(Converter.ConvNullToString(dr.Item("更新日"), ""))
            .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")

        End With

        Return ent

    End Function

    ''' <summary>
    ''' Opens its own connection and transaction, so the insert is committed alone; use the
    ''' transaction overload to combine it with other writes.
    ''' </summary>
    Public Function Insert(ByVal entity As entitySetMeisaiKanri) As Integer

        Dim result As Integer = 0

        Dim cn As System.Data.IDbConnection = Helper.GetConnection("1", "外堀")

        Dim tran As System.Data.IDbTransaction = Nothing

        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Any exception from the inner insert rolls back the transaction and is rethrown
            ' unchanged.
            result = Me.Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' Disposal runs on success and on failure; tran is still Nothing if Open or
            ' BeginTransaction failed, hence the checks.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Runs on the caller's transaction and neither commits nor rolls back, leaving that to the
    ''' caller.
    ''' </summary>
    Public Function Insert(ByVal tran As System.Data.IDbTransaction, ByVal entity As entitySetMeisaiKanri) As Integer

        ' The nine parameter names must match the placeholders in CreateInsertSQL; the array order
        ' itself is not used by the SQL.
        Dim prs(8) As System.Data.IDataParameter
        prs(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prs(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prs(2) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
        prs(3) = Helper.CreateHasSettedParameter("@HinagataMei", entity.HinagataMei)
        prs(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        prs(5) = Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
        prs(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        prs(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        prs(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)


        ' Returns whatever Helper.ExecuteNonQuery reports for the statement.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL(), prs)

    End Function

    Private Function CreateInsertSQL() As String

        Dim sql As New StringBuilder

        With sql

            ' Column list and VALUES list are written in the same order, so adding a column means
            ' editing both.
            .Append("INSERT INTO セット明細管理ファイル " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append(" 行番号,  " & vbNewLine)
            .Append(" 明細つなぎ区分,  " & vbNewLine)
            .Append(" 備考,  " & vbNewLine)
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
            .Append(" @Biko,  " & vbNewLine)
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
    ''' 明細つなぎデータの削除処理
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As System.Data.IDbTransaction, _
                           ByVal entity As entitySetMeisaiKanri) As Integer

        ' @GyoNo is bound, but the delete statement refers only to @MeisaiTsunagiKbn.
        Dim prs(1) As System.Data.IDataParameter
        prs(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prs(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL(), prs)

    End Function

    ''' <summary>
    ''' 明細つなぎデータ削除時に実行するSQL文を生成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String

        Dim sql As New StringBuilder

        With sql

            ' Rows are matched by 明細つなぎ区分 alone, so every row holding that value is deleted,
            ' whatever its 行番号.
            .Append("DELETE FROM セット明細管理ファイル " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbNewLine)


        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Same open, commit, rollback-and-rethrow and dispose pattern as the stand-alone Insert,
    ''' wrapped around the transaction overload of Update.
    ''' </summary>
    Public Function Update(ByVal entity As entitySetMeisaiKanri, ByVal blnKoshin As Boolean) As Integer

        Dim result As Integer = 0

        Dim cn As System.Data.IDbConnection = Helper.GetConnection("1", "外堀")

        Dim tran As System.Data.IDbTransaction = Nothing

        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            result = Me.Update(tran, entity, blnKoshin)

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
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' blnKoshin decides whether 更新日 and 更新ユーザ are written; when it is False their parameters are
    ''' still bound but not used.
    ''' </summary>
    Public Function Update(ByVal tran As System.Data.IDbTransaction, ByVal entity As entitySetMeisaiKanri, ByVal blnKoshin As Boolean) As Integer

        Dim prs(9) As System.Data.IDataParameter
        prs(0) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prs(1) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prs(2) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
        prs(3) = Helper.CreateHasSettedParameter("@HinagataMei", entity.HinagataMei)
        prs(5) = Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
        prs(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        prs(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        prs(9) = Helper.CreateHasSettedParameter("@OldGyoNo", entity.OldGyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL(blnKoshin), prs)

    End Function

    ''' <summary>
    ''' Builds the SET list so that the optional columns sit before 分類, which carries no trailing
    ''' comma and therefore always ends the list validly.
    ''' </summary>
    Private Function CreateUpdateSQL(ByVal blnKoshin As Boolean) As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE セット明細管理ファイル        " & vbNewLine)
            .Append("SET " & vbNewLine)
            ' 行番号 is overwritten from the entity, while the row itself is found by 明細つなぎ区分, so
            ' this can move a row to a new line number.
            .Append(" 行番号         = @GyoNo, " & vbNewLine)
            .Append(" 備考           = @Biko, " & vbNewLine)
            .Append(" 雛形名称     = @HinagataMei, " & vbNewLine)
            ' With True the statement also sets 更新日 and 更新ユーザ; with False both keep their stored
            ' values.
            If blnKoshin = True Then
                .Append(" 更新日         = @KoshinBi, " & vbNewLine)
                .Append(" 更新ユーザ     = @KoshinUser, " & vbNewLine)
            End If
            .Append(" 分類           = @Bunrui " & vbNewLine)
            .Append("WHERE         " & vbNewLine)
            ' Every row sharing the given 明細つなぎ区分 receives the same new values.
            .Append("	明細つなぎ区分   = @MeisaiTsunagiKbn          " & vbNewLine)
        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Opens its own transaction around the renumbering so that all row updates commit or roll back
    ''' together.
    ''' </summary>
    Public Function Update2() As Integer

        Dim result As Integer = 0

        Dim cn As System.Data.IDbConnection = Helper.GetConnection("1", "外堀")

        Dim tran As System.Data.IDbTransaction = Nothing

        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            result = Me.Update2(tran)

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
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' No parameters are needed because the statement renumbers the whole table.
    ''' </summary>
    Public Function Update2(ByVal tran As System.Data.IDbTransaction) As Integer


        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL2())

    End Function

    ''' <summary>
    ''' Rewrites 行番号 as consecutive numbers starting at 1 in the current 行番号 order; for example,
    ''' rows numbered 3, 7 and 10 become 1, 2 and 3.
    ''' </summary>
    Private Function CreateUpdateSQL2() As String

        Dim sql As New StringBuilder
        With sql
            .Append("UPDATE セット明細管理ファイル   " & vbNewLine)
            .Append("SET    行番号 = 新行番号   " & vbNewLine)
            .Append("FROM   セット明細管理ファイル,   " & vbNewLine)
            .Append(" ( SELECT    " & vbNewLine)
            ' ROW_NUMBER is computed over a snapshot of the table, so the new numbers follow the
            ' old order even as rows are updated.
            .Append("      明細つなぎ区分,ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbNewLine)
            .Append("      FROM セット明細管理ファイル   " & vbNewLine)
            .Append(" ) AS 更新用   " & vbNewLine)
            ' Each table row is joined back to its renumbered copy through 明細つなぎ区分, the same key
            ' used by Update and Delete.
            .Append("WHERE セット明細管理ファイル.明細つなぎ区分 = 更新用.明細つなぎ区分  " & vbNewLine)
        End With


        Return sql.ToString

    End Function

End Class
End Namespace
