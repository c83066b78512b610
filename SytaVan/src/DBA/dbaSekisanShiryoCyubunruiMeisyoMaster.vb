' Reads, inserts and deletes rows of the 積算資料中分類名称マスタ table through the Helper inherited from
' DataAccessBase. Each public method pairs with a private builder that returns the SQL text.
' Select methods run that text with named parameters and return the first result table, or Nothing
' when it has no rows. Delete and the two-argument Insert work inside a transaction the caller
' supplies and leave commit or rollback to that caller. The one-argument Insert opens its own
' connection and transaction and delegates to the two-argument Insert.
Imports System.Text
Imports MelleRa.DBA
Imports PELRIMEXUtility
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' The class declares no fields, so every call builds fresh SQL and parameters and no state
    ''' carries over between calls.
    ''' </summary>
    Public Class dbaSekisanShiryoCyubunruiMeisyoMaster
        Inherits DataAccessBase


#Region " Select "

        ''' <summary>
        ''' 積算資料中分類名称マスタテーブルからデータを取得する
        ''' </summary>
        ''' <returns>検索結果</returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strCyubunruiCD As String, ByVal strDaibunruiCD As String) As DataTable

            ' パラメータ生成
            Dim params(3) As IDataParameter
            ' Both parameters are created whether or not the builder below emits the condition
            ' that refers to them.
            params(0) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
            params(1) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)

            ' The arguments are given to the builder only to decide which conditions to include;
            ' their values reach the query as parameters, not as SQL text.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                       CreateListDataSQL(strCyubunruiCD, strDaibunruiCD), _
                                                       params)

            ' Nothing is returned both when no DataSet comes back and when the first table has
            ' zero rows, so callers must test for Nothing rather than for an empty table.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) AndAlso _
                   ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
            ' 戻り値
            Return Nothing
        End Function

        ''' <summary>
        ''' SQL文取得
        ''' </summary>
        ''' <param name="strCyubunruiCD">中分類コード</param>
        ''' <param name="strDaibunruiCD">大分類コード</param>
        ''' <returns>作成したSQL</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateListDataSQL(ByVal strCyubunruiCD As String, ByVal strDaibunruiCD As String) As String

            ' The base condition 中分類コード <> '' always drops rows whose code is empty, and it gives
            ' each optional condition a WHERE clause to follow with AND.
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	中分類コード <> '' " & vbCrLf)

                ' VB compares a Nothing string as equal to "", so Nothing and an empty string both
                ' skip this filter and return rows for every 中分類コード.
                If strCyubunruiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	中分類コード= @strCyubunruiCD " & vbCrLf)

                End If

                ' With only a 大分類コード given, for example "01", the query returns every 中分類コード row
                ' under 01; with both arguments empty it returns the whole table except rows with
                ' an empty code.
                If strDaibunruiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	大分類コード= @strDaibunruiCD " & vbCrLf)

                End If

                ' Sorting 履歴コード descending within each 中分類コード puts the highest history code first:
                ' rows (A,1), (A,2) and (B,1) come back as A/2, A/1, B/1.
                .Append("Order By " & vbCrLf)
                .Append("	中分類コード,履歴コード DESC " & vbCrLf)

            End With

            Return sql.ToString()

        End Function

#End Region

#Region " Select2 "

        ''' <summary>
        ''' 積算資料中分類名称マスタテーブルからデータを取得する
        ''' </summary>
        ''' <returns>検索結果</returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strRirekiCD As String) As DataTable

            ' パラメータ生成
            Dim params(3) As IDataParameter
            ' Unlike SelectListData, both values are always part of the condition, so an empty
            ' string matches only rows whose column is empty rather than widening the search.
            params(0) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)
            params(1) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                       CreateListDataSQL2(), _
                                                       params)

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) AndAlso _
                   ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
            ' 戻り値
            Return Nothing
        End Function

        ''' <summary>
        ''' SQL文取得
        ''' </summary>
        ''' <returns>作成したSQL</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateListDataSQL2() As String

            ' The text is fixed: it returns every row for one 大分類コード and one 履歴コード, sorted by
            ' 中分類コード alone because the history code is already pinned by the condition.
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	履歴コード= @strRirekiCD " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	大分類コード = @strDaibunruiCD " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	中分類コード " & vbCrLf)

            End With

            Return sql.ToString()

        End Function
#End Region

#Region "Delete"

        ''' <summary>
        ''' データ削除処理(トランザクション処理)
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoCyubunruiMeisyoMaster) As Integer

            ' パラメータ生成
            Dim params(0) As IDataParameter
            ' Only RirekiCode is read from the entity; none of its other properties affects which
            ' rows are removed.
            params(0) = Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

            ' The result comes straight from Helper.ExecuteNonQuery, and nothing is committed
            ' here; the caller's transaction decides whether the delete stands.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

        End Function

        ''' <summary>
        ''' 積算資料中分類名称マスタテーブルからデータを削除するSQLを作成する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder

            With sql

                .Append("DELETE FROM 積算資料中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The condition names 履歴コード alone, so every row carrying that code is deleted,
                ' whatever its 中分類コード or 大分類コード.
                .Append("	履歴コード = @RirekiCode    " & vbCrLf)

            End With

            Return sql.ToString()

        End Function

#End Region

#Region " Insert "

        ''' <summary>
        ''' データ格納処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal entity As entitySekisanShiryoCyubunruiMeisyoMaster) As Integer

            ' ret is returned only on success, because any failure is rethrown; callers never
            ' receive the initial 0 as a failure result.
            Dim ret As Integer = 0
            Dim conn As IDbConnection = Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                ' Open must come before BeginTransaction; if Open throws, tran is still Nothing
                ' and the Catch block skips Rollback.
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' Rollback undoes the insert, and the bare Throw rethrows the original exception
                ' with its stack trace intact.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw

            Finally

                ' The transaction is disposed before the connection that created it, and both are
                ' disposed whether the insert succeeded or failed.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()

            End Try

            Return ret

        End Function

        ''' <summary>
        ''' データ格納処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoCyubunruiMeisyoMaster) As Integer

            ' パラメータを生成
            Dim params(8) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
            params(1) = Helper.CreateHasSettedParameter("CyuBunruiMeisyo", entity.CyuBunruiMeisyo)
            params(2) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            params(3) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' If TorokuBi is a Date, comparing it with Nothing tests for its default value; that
            ' case is sent as DBNull so the column stores NULL instead of the default date.
            If entity.TorokuBi = Nothing Then
                params(4) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(4) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(6) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' KoshinBi follows the same rule, so an unset update date is stored as NULL.
            If entity.KoshinBi = Nothing Then
                params(7) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(7) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The insert runs in the caller's transaction and nothing is committed here; the
            ' one-argument Insert commits or rolls back around this call.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        ''' <summary>
        ''' 積算資料中分類名称マスタテーブルにデータを格納するSQLを作成する
        ''' </summary>
        ''' <returns>作成したSQL</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateInsertSQL() As String

            Dim sql As New StringBuilder

            With sql
                ' Column names and VALUES entries pair by position, so 削除フラグ, last in the column
                ' list, stays matched with @DelFlg, last in VALUES; a new column needs its
                ' parameter at the same place in both lists.
                .Append("INSERT INTO 積算資料中分類名称マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	中分類コード,      " & vbCrLf)
                .Append("	中分類名称,        " & vbCrLf)
                .Append("	大分類コード,      " & vbCrLf)
                .Append("	履歴コード,        " & vbCrLf)
                .Append("	登録日,                 " & vbCrLf)
                .Append("	登録ユーザ,             " & vbCrLf)
                .Append("	更新日,                 " & vbCrLf)
                .Append("	更新ユーザ,             " & vbCrLf)
                .Append("	削除フラグ              " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@CyuBunruiCode,    " & vbCrLf)
                .Append("	@CyuBunruiMeisyo,  " & vbCrLf)
                .Append("	@DaibunruiCode,    " & vbCrLf)
                .Append("	@RirekiCode,       " & vbCrLf)
                .Append("	@TorokuBi,              " & vbCrLf)
                .Append("	@TorokuUser,            " & vbCrLf)
                .Append("	@KoshinBi,              " & vbCrLf)
                .Append("	@KoshinUser,            " & vbCrLf)
                .Append("	@DelFlg                 " & vbCrLf)
                .Append(") " & vbCrLf)


            End With

            Return sql.ToString()

        End Function

#End Region

    End Class

End Namespace
