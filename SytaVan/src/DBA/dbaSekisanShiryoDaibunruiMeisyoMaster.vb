' Reads, inserts and deletes rows of the 積算資料大分類名称マスタ table, with private builders returning SQL
' text that public methods run through the inherited Helper with named parameters. The select
' methods take their keys as Object and pass them to the parameters unchanged. They return the
' first result table, or Nothing when it has no rows. Delete and the two-argument Insert work
' inside the caller's transaction. The one-argument Insert opens its own connection, commits on
' success, and rolls back and rethrows on failure.
Imports System.Text
Imports MelleRa.DBA
Imports PELRIMEXUtility
Imports SytaVan.Entity

Namespace DBA

    ''' <summary>
    ''' The class declares no fields, so each call starts from fresh SQL and parameters.
    ''' </summary>
    Public Class dbaSekisanShiryoDaibunruiMeisyoMaster
        Inherits DataAccessBase


#Region " Select "

        ''' <summary>
        ''' 積算資料大分類名称マスタテーブルからデータを取得する
        ''' </summary>
        ''' <returns>検索結果</returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strDaibunruiCD As Object) As DataTable

            ' パラメータ生成
            Dim params(3) As IDataParameter
            ' The Object value goes into the parameter as given, while CStr converts it only to
            ' decide whether the filter is emitted; for example, the integer 5 becomes "5", so the
            ' condition is added and 5 itself is bound.
            params(0) = Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)

            ' CStr of Nothing yields a string that compares equal to "", so Nothing returns all
            ' rows; DBNull.Value cannot be converted by CStr, so it throws before the query runs.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                       CreateListDataSQL(CStr(strDaibunruiCD)), _
                                                       params)

            ' An empty first table and a missing DataSet both give Nothing, so callers must check
            ' for Nothing rather than for zero rows.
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
        ''' <param name="strDaibunruiCD">大分類コード</param>
        ''' <returns>作成したSQL</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateListDataSQL(ByVal strDaibunruiCD As String) As String

            ' The base condition 大分類コード <> '' always excludes rows with an empty code and lets the
            ' optional filter be appended with AND.
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料大分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	大分類コード <> '' " & vbCrLf)

                ' Only a non-empty code narrows the result; an empty string returns every 大分類コード
                ' in the table.
                If strDaibunruiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	大分類コード= @strDaibunruiCD " & vbCrLf)

                End If

                ' Within each 大分類コード the highest 履歴コード comes first: rows (01,1) and (01,2) return
                ' as 01/2 then 01/1.
                .Append("Order By " & vbCrLf)
                .Append("	大分類コード,履歴コード DESC " & vbCrLf)

            End With

            Return sql.ToString()

        End Function

#End Region

#Region " Select2 "

        ''' <summary>
        ''' 積算資料大分類名称マスタテーブルからデータを取得する
        ''' </summary>
        ''' <returns>検索結果</returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strRirekiCD As Object) As DataTable

            ' パラメータ生成
            Dim params(3) As IDataParameter
            ' 履歴コード is the only filter, so the result holds every 大分類コード row recorded under that
            ' code.
            params(0) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)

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

            ' The text is fixed; the single parameter always appears in it, so an empty string
            ' matches only rows whose 履歴コード is empty.
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料大分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	履歴コード= @strRirekiCD " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	大分類コード " & vbCrLf)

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
        Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoDaibunruiMeisyoMaster) As Integer

            ' パラメータ生成
            Dim params(0) As IDataParameter
            ' Only RirekiCode is read from the entity; its other properties do not narrow the
            ' delete.
            params(0) = Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

            Dim retint As Integer

            ' The count from Helper.ExecuteNonQuery is returned unchanged; commit or rollback is
            ' left to whoever owns the transaction.
            retint = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

            Return retint

        End Function

        ''' <summary>
        ''' 積算資料大分類名称マスタテーブルからデータを削除するSQLを作成する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder

            With sql

                .Append("DELETE FROM 積算資料大分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Every row with this 履歴コード is removed, whatever its 大分類コード.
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
        Public Overloads Function Insert(ByVal entity As entitySekisanShiryoDaibunruiMeisyoMaster) As Integer

            ' ret is only returned after a successful commit, since every failure is rethrown.
            Dim ret As Integer = 0
            Dim conn As IDbConnection = Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                ' The connection must be open before BeginTransaction; if Open fails, tran stays
                ' Nothing and no rollback is tried.
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' The rollback undoes the insert before the original exception is rethrown
                ' unchanged to the caller.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw

            Finally

                ' Disposal runs in the Finally block on success and failure alike, with the
                ' transaction disposed before its connection.
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()

            End Try

            Return ret

        End Function

        ''' <summary>
        ''' データ格納処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoDaibunruiMeisyoMaster) As Integer

            ' パラメータを生成
            Dim params(7) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            params(1) = Helper.CreateHasSettedParameter("DaibunruiMeisyo", entity.DaibunruiMeisyo)
            params(2) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' If TorokuBi is a Date, Nothing stands for its default value here; that value is
            ' stored as NULL by sending DBNull.
            If entity.TorokuBi = Nothing Then
                params(3) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(4) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(5) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The same rule maps an unset KoshinBi to NULL.
            If entity.KoshinBi = Nothing Then
                params(6) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(7) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The insert joins the caller's transaction, and its effect stays uncommitted until
            ' that transaction commits.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        ''' <summary>
        ''' 積算資料大分類名称マスタテーブルにデータを格納するSQLを作成する
        ''' </summary>
        ''' <returns>作成したSQL</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateInsertSQL() As String

            Dim sql As New StringBuilder

            With sql
                ' Columns and VALUES entries pair by position, so each added column needs its
                ' parameter at the same place in both lists.
                .Append("INSERT INTO 積算資料大分類名称マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	大分類コード,       " & vbCrLf)
                .Append("	大分類名称,         " & vbCrLf)
                .Append("	履歴コード,         " & vbCrLf)
                .Append("	登録日,                 " & vbCrLf)
                .Append("	登録ユーザ,             " & vbCrLf)
                .Append("	更新日,                 " & vbCrLf)
                .Append("	更新ユーザ,             " & vbCrLf)
                .Append("	削除フラグ              " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@DaibunruiCode,     " & vbCrLf)
                .Append("	@DaibunruiMeisyo,   " & vbCrLf)
                .Append("	@RirekiCode,        " & vbCrLf)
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
