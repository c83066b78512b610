' Reads, inserts and deletes rows of the 積算資料小分類名称マスタ table over the SQL Server connection that
' Helper returns for the "積算資料マスタ" key. Each public method pairs with a private builder that
' returns the SQL text. Values are passed only as named parameters, whose names must match the
' placeholders in that text. Both selects return the first result table, or Nothing when there is
' no data set, no table or no row, so callers must test for Nothing rather than for an empty
' table. Delete and the two-argument Insert run inside the caller's transaction, while the
' one-argument Insert opens and closes its own.
Option Strict On
Option Explicit On

Imports SytaVan.Entity
Imports MelleRa.DBA

Namespace DBA

    Public Class dbaSekisanShiryoSyobunruiMeisyoMaster
        Inherits DataAccessBase

    ''' <summary>
    ''' Filters by any combination of the three codes, where an empty string means no filter on that
    ''' code. All three parameters are always bound, even when CreateListDataSQL leaves their
    ''' placeholder out of the SQL.
    ''' </summary>
    Public Function SelectListData(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String, ByVal strSyobunruiCD As String) As DataTable

        Dim dstResults As DataSet = Nothing

        Dim params(3) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)
        params(1) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
        params(2) = Helper.CreateHasSettedParameter("@strSyobunruiCD", strSyobunruiCD)

        dstResults = Helper.ExecuteDataset(
                Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateListDataSQL(strDaibunruiCD, strCyubunruiCD, strSyobunruiCD), params)

        ' Every empty outcome collapses to Nothing, so callers never receive a table with zero
        ' rows.
        If IsNothing(dstResults) = False Then
            If IsNothing(dstResults.Tables(0)) = True Then
                Return Nothing
            End If
            If dstResults.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return dstResults.Tables(0)
        End If
        Return Nothing

    End Function

    Private Function CreateListDataSQL(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String, ByVal strSyobunruiCD As String) As String

        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        With sql
            .Append("SELECT " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("FROM " & vbCrLf)
            .Append("	積算資料小分類名称マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	小分類コード <> '' " & vbCrLf)
            If strDaibunruiCD <> "" Then
                .Append("AND " & vbCrLf)
                .Append("	大分類コード= @strDaibunruiCD " & vbCrLf)
            End If
            If strCyubunruiCD <> "" Then
                .Append("AND " & vbCrLf)
                .Append("	中分類コード= @strCyubunruiCD " & vbCrLf)
            End If
            If strSyobunruiCD <> "" Then
                .Append("AND " & vbCrLf)
                .Append("	小分類コード= @strSyobunruiCD " & vbCrLf)
            End If
            ' Within each 小分類コード, the row with the highest 履歴コード comes first, so the first row of
            ' each code group carries its highest history code.
            .Append("Order By " & vbCrLf)
            .Append("	小分類コード,履歴コード DESC " & vbCrLf)
        End With
        Return sql.ToString

    End Function

    ''' <summary>
    ''' Unlike SelectListData, no argument is optional here because the SQL always compares against
    ''' all three parameters. An empty string therefore matches only rows whose column is empty, not
    ''' every row.
    ''' </summary>
    Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String, ByVal strRirekiCD As String) As DataTable

        Dim dstResults As DataSet = Nothing

        Dim params(3) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)
        params(1) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
        params(2) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)

        dstResults = Helper.ExecuteDataset(
                Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateListDataSQL2(), params)

        If IsNothing(dstResults) = False Then
            If IsNothing(dstResults.Tables(0)) = True Then
                Return Nothing
            End If
            If dstResults.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return dstResults.Tables(0)
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Takes no arguments because the conditions are fixed. Rows for one history code come back
    ''' ordered by the three category codes.
    ''' </summary>
    Private Function CreateListDataSQL2() As String

        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        With sql
            .Append("SELECT " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("FROM " & vbCrLf)
            .Append("	積算資料小分類名称マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	履歴コード= @strRirekiCD " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	大分類コード = @strDaibunruiCD " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	中分類コード = @strCyubunruiCD " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	大分類コード,中分類コード,小分類コード " & vbCrLf)
        End With
        Return sql.ToString

    End Function

    ''' <summary>
    ''' Deletes every row whose 履歴コード equals the entity's RirekiCode, whatever its category codes,
    ''' and returns the count from Helper.ExecuteNonQuery. Commit or rollback is left to whoever
    ''' owns tran.
    ''' </summary>
    Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoSyobunruiMeisyoMaster) As Integer

        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL(), params)

    End Function

    Private Function CreateDeleteSQL() As String

        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        With sql
            .Append("DELETE FROM 積算資料小分類名称マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	履歴コード = @RirekiCode    " & vbCrLf)
        End With
        Return sql.ToString

    End Function

    ''' <summary>
    ''' Wraps the transactional overload in its own connection and ReadCommitted transaction, so a
    ''' single insert commits on its own.
    ''' </summary>
    Public Overloads Function Insert(ByVal entity As entitySekisanShiryoSyobunruiMeisyoMaster) As Integer

        Dim cnn As IDbConnection
        Dim insertRecordCount As Integer = 0

        cnn = Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            cnn.Open()
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)
            insertRecordCount = Me.Insert(tran, entity)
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
            If IsNothing(cnn) = False Then
                cnn.Dispose()
            End If
        End Try
        Return insertRecordCount

    End Function

    ''' <summary>
    ''' Binds the ten entity values and runs the INSERT on the given transaction without committing.
    ''' The returned count comes from Helper.ExecuteNonQuery.
    ''' </summary>
    Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoSyobunruiMeisyoMaster) As Integer

        Dim params(9) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("SyobunruiCode", entity.SyobunruiCode)
        params(1) = Helper.CreateHasSettedParameter("SyobunruiMeisyo", entity.SyobunruiMeisyo)
        params(2) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
        params(3) = Helper.CreateHasSettedParameter("CyubunruiCode", entity.CyubunruiCode)
        params(4) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
        ' When TorokuBi equals Nothing, the default value of its type, DBNull is sent so the
        ' column stores NULL instead of that default. KoshinBi below follows the same rule.
        If entity.TorokuBi = Nothing Then
            params(5) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            params(5) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        params(6) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(7) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            params(8) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(8) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(9) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL(), params)

    End Function

    Private Function CreateInsertSQL() As String

        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        With sql
            .Append("INSERT INTO 積算資料小分類名称マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	小分類コード,       " & vbCrLf)
            .Append("	小分類名称,         " & vbCrLf)
            .Append("	大分類コード,       " & vbCrLf)
            .Append("	中分類コード,       " & vbCrLf)
            .Append("	履歴コード,         " & vbCrLf)
            .Append("	登録日,                 " & vbCrLf)
            .Append("	登録ユーザ,             " & vbCrLf)
            .Append("	更新日,                 " & vbCrLf)
            .Append("	更新ユーザ,             " & vbCrLf)
            .Append("	削除フラグ              " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@SyobunruiCode,     " & vbCrLf)
            .Append("	@SyobunruiMeisyo,   " & vbCrLf)
            .Append("	@DaibunruiCode,     " & vbCrLf)
            .Append("	@CyubunruiCode,     " & vbCrLf)
            .Append("	@RirekiCode,        " & vbCrLf)
            .Append("	@TorokuBi,              " & vbCrLf)
            .Append("	@TorokuUser,            " & vbCrLf)
            .Append("	@KoshinBi,              " & vbCrLf)
            .Append("	@KoshinUser,            " & vbCrLf)
            .Append("	@DelFlg                 " & vbCrLf)
            .Append(") " & vbCrLf)
        End With
        Return sql.ToString

    End Function

    End Class
End Namespace
