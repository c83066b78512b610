' Reads and writes rows of 計算式変換テーブル on the connection obtained with the "外堀" name, and also
' renumbers 見積明細データ rows. Each public method pairs with a private builder that returns the SQL
' text, and all values travel as parameters created by MelleRa.DBA.Helper. Insert and Update come
' in two forms. The entity-only form opens its own connection and ReadCommitted transaction,
' delegates to the transaction form, and commits, so callers that batch several statements must
' use the transaction overloads and commit themselves. Delete, Delete1, Delete2 and Update2 exist
' only in transaction form.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports EvmeFen

Namespace DBA
    Public Class dbaKeisanshikiHenkanMaster
        Inherits MelleRa.DBA.DataAccessBase


        ''' <summary>
        ''' Returns the 計算式変換テーブル rows whose 式値 starts with strShikichi, optionally limited to one
        ''' クリア value and sorted by 式値. Nothing stands for "no rows", so callers must test for
        ''' Nothing rather than for an empty table.
        ''' </summary>
        Public Function SelectListData(ByVal strShikichi As String, ByVal strClearFlg As String) As DataTable
            Dim ds As DataSet
            Dim params(1) As IDataParameter
            ' The trailing % turns the value into a prefix pattern for LIKE, e.g. "A1" matches
            ' "A1", "A10" and "A1-X". Both parameters are always created, but the builder
            ' references each one only when its argument is non-empty.
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shikichi", strShikichi & "%")
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@ClearFlg", strClearFlg)
            ' The query text is built from the same two arguments, so the clauses present line up
            ' with the parameters actually used.
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                    CreateListDataSQL(strShikichi, strClearFlg), params)
            '対象データ無しの場合
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            ' An empty result is mapped to Nothing as well, so no caller receives a zero-row table
            ' from this method.
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The fixed 式値 &lt;&gt; '' condition excludes blank keys and lets each optional filter be
        ''' attached with a plain And.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strShikichi As String, ByVal strClearFlg As String) As String
            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	計算式変換テーブル " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	式値 <> '' " & vbCrLf)

                ' Empty strings mean "no filter": with both arguments empty, the query lists every
                ' row whose 式値 is not blank.
                If strShikichi <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	式値 Like @Shikichi " & vbCrLf)
                End If
                ' クリア is compared for exact equality with the caller's flag text.
                If strClearFlg <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	クリア = @ClearFlg " & vbCrLf)
                End If
                .Append("Order By " & vbCrLf)
                .Append("	式値  " & vbCrLf)
            End With
            Return sql.ToString()

        End Function

        ''' <summary>
        ''' Inserts one row in its own transaction and returns the affected-row count reported by
        ''' ExecuteNonQuery.
        ''' </summary>
        Public Function Insert(ByVal entity As SytaVan.Entity.entityKeisanshikiHenkanMaster) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()

                ' The transaction is started before the work so that a failure inside the
                ' transaction overload can be rolled back as a whole.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction threw, and in that case there
                ' is nothing to roll back. The original exception is rethrown unchanged.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                ' This runs on both success and failure, releasing the transaction before its
                ' connection.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Binds the six entity values to the INSERT. The caller owns the transaction and must
        ''' commit or roll it back. The parameter names must match the placeholders in
        ''' CreateInsertSQL.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkanMaster) As Integer
            Dim params(5) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@shikichi", entity.Shikichi)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Keta", entity.SyosuKeta)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Row", entity.Row)
            params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Clear", entity.Clear)
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Setsumei", entity.Setsumei)
            params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shiyo", entity.Shiyo)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        Private Function CreateInsertSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("INSERT INTO 計算式変換テーブル " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	式値,             " & vbCrLf)
                .Append("	小数点以下桁数,   " & vbCrLf)
                .Append("	ロウ,             " & vbCrLf)
                .Append("	クリア,           " & vbCrLf)
                .Append("	説明,             " & vbCrLf)
                .Append("	使用有無          " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)

                .Append("	@shikichi,        " & vbCrLf)
                .Append("	@Keta,            " & vbCrLf)
                .Append("	@Row,             " & vbCrLf)
                .Append("	@Clear,           " & vbCrLf)
                .Append("	@Setsumei,        " & vbCrLf)
                .Append("	@Shiyo            " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Uses the same connection, transaction, commit and rollback sequence as Insert(entity),
        ''' wrapped around Update(tran, entity).
        ''' </summary>
        Public Function Update(ByVal entity As SytaVan.Entity.entityKeisanshikiHenkanMaster) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Update(tran, entity)

                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function

        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkanMaster) As Integer
            Dim params(6) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Keta", entity.SyosuKeta)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Row", entity.Row)
            params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Clear", entity.Clear)
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Setsumei", entity.Setsumei)
            params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shiyo", entity.Shiyo)

            ' The WHERE uses Code2 while SET writes Shikichi, so the key 式値 itself can be renamed.
            ' For example, Code2 "X1" with Shikichi "X2" moves the row from X1 to X2. If no row
            ' has 式値 = Code2, nothing changes and 0 is returned.
            params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Code2", entity.Code2)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
        End Function

        Private Function CreateUpdateSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("UPDATE 計算式変換テーブル           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	式値              = @Shikichi,     " & vbCrLf)
                .Append("	小数点以下桁数    = @Keta,         " & vbCrLf)
                .Append("	ロウ              = @Row,          " & vbCrLf)
                .Append("	クリア            = @Clear,        " & vbCrLf)
                .Append("	説明              = @Setsumei,     " & vbCrLf)
                .Append("	使用有無          = @Shiyo         " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	式値              = @Code2         " & vbCrLf)
            End With
            Return sql.ToString()
        End Function


        ''' <summary>
        ''' Renumbers 行番号 for the 見積明細データ rows that share one 見積番号 and 工事行位置, so they become 1, 2,
        ''' 3… in their current order. Returns the number of rows changed.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal strMitsumoriNo As String, ByVal strKojiGyo As String) As Integer
            Dim params(1) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("MitsumoriNo", strMitsumoriNo)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("KojiGyo", strKojiGyo)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL6(), params)
        End Function

        Private Function CreateUpdateSQL6() As String
            Dim sql As New StringBuilder

            With sql
                .Append("UPDATE 見積明細データ   " & vbCrLf)
                .Append("SET    行番号 = 新行番号   " & vbCrLf)
                .Append("FROM   見積明細データ,   " & vbCrLf)
                .Append(" ( SELECT    " & vbCrLf)
                ' ROW_NUMBER over the existing 行番号 order closes gaps: rows numbered 2, 5 and 9
                ' become 1, 2 and 3. Joining 更新用 back on the old 行番号 assumes 行番号 is unique within
                ' the group.
                .Append("      ROW_NUMBER() OVER (ORDER BY 行番号 ) AS 新行番号 ,行番号   " & vbCrLf)
                .Append("      FROM 見積明細データ   " & vbCrLf)
                .Append("      WHERE  見積番号 =  @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                ' The outer filter repeats the group condition, so rows of other estimates that
                ' happen to have the same 行番号 are left untouched.
                .Append("WHERE 見積明細データ.行番号 = 更新用.行番号 AND   " & vbCrLf)
                .Append("   見積番号 = @MitsumoriNo AND 工事行位置 = @KojiGyo   " & vbCrLf)
            End With
            Return sql.ToString()
        End Function


        ''' <summary>
        ''' Removes every row of 計算式変換テーブル, because the statement has no WHERE. It runs in the
        ''' caller's transaction, so a rollback there restores the rows.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction) As Integer
            Dim params(0) As IDataParameter

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
        End Function

        Private Function CreateDeleteSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 計算式変換テーブル " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Deletes the row whose 式値 equals entity.Shikichi. That is the only entity property read.
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKeisanshikiHenkanMaster) As Integer
            Dim params(0) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), params)
        End Function

        Private Function CreateDeleteSQL1() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 計算式変換テーブル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	式値 = @Shikichi " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Deletes every row whose ロウ is at or above decGyoNo. For example, decGyoNo 5 removes rows
        ''' 5, 6 and 7 and keeps rows 1 to 4.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal decGyoNo As Decimal) As Integer
            Dim params(0) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@GyoNo", decGyoNo)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
        End Function

        Private Function CreateDeleteSQL2() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 計算式変換テーブル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	ロウ >= @GyoNo " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

    End Class
End Namespace
