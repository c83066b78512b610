' Reads, deletes and adds rows of the 建設物価大分類名称マスタ table over the 建設物価マスタ SQL Server connection.
' Each public method pairs with a private builder that returns fixed SQL text. Values reach the
' database only as named parameters made through Helper. The two list reads return Nothing instead
' of an empty table when no row matches. Delete and the transactional Insert run on a caller's
' transaction and do not commit. The one-argument Insert opens its own connection and transaction
' around the transactional overload.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports System.Data

Namespace DBA
Public Class dbaKensetsuBukkaDaibunruiMeisyoMaster
    Inherits DataAccessBase

    'データ一覧取得処理
    '概要:建設物価大分類名称マスタからデータを一覧を返す
    'Return:データ一覧
    Public Function SelectListData(ByVal strDaibunruiCD As Object) As DataTable

        Dim ds As DataSet
        Dim params(3) As IDataParameter
        ' Only the first slot is filled. The parameter is always sent, but the SQL refers to it
        ' only when CreateListDataSQL appends the code filter.
        params(0) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)
        ' The SQL text depends on the argument, so an empty or Nothing code gives a query with no
        ' @strDaibunruiCD reference.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), _
                                   CommandType.Text, CreateListDataSQL(strDaibunruiCD), params)

        ' Nothing is returned when the dataset or its first table is missing, or when the table
        ' has no rows, so callers must test for Nothing rather than an empty table.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the list query. The argument only decides whether the code filter is appended; its
    ''' value never enters the text.
    ''' </summary>
    Private Function CreateListDataSQL(ByVal strDaibunruiCD As String) As String

        Dim builder As New StringBuilder

        With builder
            .Append("SELECT " + vbCrLf)
            .Append("	*    " + vbCrLf)
            .Append("FROM " + vbCrLf)
            .Append("	建設物価大分類名称マスタ " + vbCrLf)
            .Append("WHERE " + vbCrLf)
            ' Rows with an empty 大分類コード are always excluded, and this clause lets the optional
            ' filter start with AND.
            .Append("	大分類コード <> '' " + vbCrLf)
            ' VB string comparison treats Nothing like an empty string, so both leave the list
            ' unfiltered by code.
            If strDaibunruiCD <> "" Then
                .Append("AND " + vbCrLf)
                .Append("	大分類コード= @strDaibunruiCD " + vbCrLf)
            End If
            .Append("Order By " + vbCrLf)
            ' Within one 大分類コード the highest 履歴コード comes first: rows with history codes 3, 1 and 2
            ' for the same 大分類 come back as 3, 2, 1.
            .Append("	大分類コード,履歴コード DESC " + vbCrLf)
        End With

        Return builder.ToString()

    End Function
    'データ一覧取得処理
    '概要:建設物価大分類名称マスタからデータを一覧を返す
    'Return:データ一覧
    Public Function SelectListData2(ByVal strRirekiCD As Object) As DataTable

        Dim ds As DataSet
        Dim params(3) As IDataParameter
        ' Returns every 大分類 row recorded under one 履歴コード, ordered by 大分類コード.
        params(0) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer), _
                                   CommandType.Text, CreateListDataSQL2(), params)

        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing
    End Function

    Private Function CreateListDataSQL2() As String

        Dim builder As New StringBuilder

        With builder
            .Append("SELECT " + vbCrLf)
            .Append("	*    " + vbCrLf)
            .Append("FROM " + vbCrLf)
            .Append("	建設物価大分類名称マスタ " + vbCrLf)
            .Append("WHERE " + vbCrLf)
            .Append("	履歴コード= @strRirekiCD " + vbCrLf)
            .Append("Order By " + vbCrLf)
            .Append("	大分類コード " + vbCrLf)

        End With

        Return builder.ToString()

    End Function

    'このエンティティのデータをデータベースから削除する
    Public Function Delete( _
        ByVal tran As IDbTransaction, ByVal entity As Entity.entityKensetsuBukkaDaibunruiMeisyoMaster) As Integer

        ' Removes every row that carries the entity's 履歴コード, so all 大分類 names of that history go
        ' at once, not only the entity's own 大分類コード. Commit or rollback is left to the owner of
        ' tran.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), _
        Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode) _
        )

    End Function

    'データ削除処理のSQL生成
    Private Function CreateDeleteSQL() As String

        Dim builder As New StringBuilder

        With builder
            .Append("DELETE FROM 建設物価大分類名称マスタ " + vbCrLf)
            .Append("WHERE " + vbCrLf)
            .Append("	履歴コード = @RirekiCode    " + vbCrLf)
        End With

        Return builder.ToString()

    End Function

    'このエンティティをデータベースに追加し、追加された件数を返す
    Public Function Insert(ByVal entity As Entity.entityKensetsuBukkaDaibunruiMeisyoMaster) As Integer
        Dim count As Integer = 0

        Dim connection As IDbConnection
        connection = Helper.GetConnection("1", "建設物価マスタ", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        ' tran stays Nothing if Open or BeginTransaction throws, so the Catch and Finally blocks
        ' test it before use.
        Try
            connection.Open()
            tran = connection.BeginTransaction(IsolationLevel.ReadCommitted)

            count = Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            ' The exception is rethrown after rollback, so callers see the failure and no count is
            ' returned.
            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(connection) = False Then
                connection.Dispose()
            End If
        End Try

        Return count
    End Function

    'このエンティティをデータベースに追加し、追加された件数を返す
    Public Function Insert(ByVal tran As IDbTransaction, _
        ByVal entity As Entity.entityKensetsuBukkaDaibunruiMeisyoMaster) As Integer

        Dim params(7) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
        params(1) = Helper.CreateHasSettedParameter("DaibunruiMeisyo", entity.DaibunruiMeisyo)
        params(2) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
        ' DateTime.MinValue marks an unset date, which is stored as NULL. 更新日 below follows the
        ' same rule.
        If entity.TorokuBi = DateTime.MinValue Then
            params(3) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        params(4) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(5) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = DateTime.MinValue Then
            params(6) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(7) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the affected-row count reported by Helper for this single-row INSERT.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

    End Function
    '追加用のSQLを作成する
    Private Function CreateInsertSQL() As String
        Dim builder As New StringBuilder

        With builder
            .Append("INSERT INTO 建設物価大分類名称マスタ " + vbCrLf)
            .Append("( " + vbCrLf)
            ' The column order here must match the VALUES list below. Both lists put the 更新
            ' columns before 削除フラグ.
            .Append("	大分類コード,       " + vbCrLf)
            .Append("	大分類名称,         " + vbCrLf)
            .Append("	履歴コード,         " + vbCrLf)
            .Append("	登録日,                 " + vbCrLf)
            .Append("	登録ユーザ,             " + vbCrLf)
            .Append("	更新日,                 " + vbCrLf)
            .Append("	更新ユーザ,             " + vbCrLf)
            .Append("	削除フラグ              " + vbCrLf)
            .Append(") " + vbCrLf)
            .Append("VALUES " + vbCrLf)
            .Append("( " + vbCrLf)
            .Append("	@DaibunruiCode,     " + vbCrLf)
            .Append("	@DaibunruiMeisyo,   " + vbCrLf)
            .Append("	@RirekiCode,        " + vbCrLf)
            .Append("	@TorokuBi,              " + vbCrLf)
            .Append("	@TorokuUser,            " + vbCrLf)
            .Append("	@KoshinBi,              " + vbCrLf)
            .Append("	@KoshinUser,            " + vbCrLf)
            .Append("	@DelFlg                 " + vbCrLf)
            .Append(") " + vbCrLf)
        End With

        Return builder.ToString()

    End Function
End Class
End Namespace
