' Reads and writes rows of 建設物価資材マスタ on the connection from Helper.GetConnection("1", "建設物価マスタ").
' Each query pairs a public method with a private builder: the public method creates named
' parameters and runs the SQL, and the builder returns the SQL text, so parameter names must match
' the placeholders the builder writes. Both list queries left-join the unit-name master to add
' 単位名称, and they return Nothing instead of an empty table. Delete and the two-argument Insert run
' on a transaction the caller supplies, so they can share one unit of work. The one-argument
' Insert opens, commits and disposes its own transaction.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Holds no fields of its own, so each call builds its SQL and parameters from scratch.
    ''' </summary>
    Public Class dbaKensetsuBukkaShizaiMaster
        Inherits DataAccessBase

#Region " public メソッド "
        ''' <summary>
        ''' Lists material rows, optionally narrowed by item code and history code. An empty or
        ''' Nothing argument drops its filter, because CreateListDataSQL adds a condition only for a
        ''' non-empty value. Both parameters are always created, even when the SQL does not use
        ''' them.
        ''' </summary>
        Public Function SelectListData(ByVal strHinmokuCD As String, _
                                        ByVal strRirekiCD As String) As DataTable

            ' DBのパラメータを設定
            Dim blParams(1) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@HinmokuCD", strHinmokuCD)
            blParams(1) = Helper.CreateHasSettedParameter("@RirekiCD", strRirekiCD)

            ' SQLパラメータ設定後にSQL実行
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ"), CommandType.Text, CreateListDataSQL(strHinmokuCD, strRirekiCD), blParams)

            ' データセットの内容を判定
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    ' A table with zero rows is handled like a missing one, so callers get Nothing
                    ' and must test for Nothing rather than for Rows.Count = 0.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        Private Function CreateListDataSQL(ByVal strHinmokuCD As String, ByVal strRirekiCD As String) As String
            Dim strSql As New StringBuilder

            With strSql

                .Append("SELECT " + vbCrLf)
                .Append("	建設物価資材マスタ.*,    " + vbCrLf)
                .Append("	建設物価単位名称マスタ.単位名称 AS 単位名称 " + vbCrLf)
                .Append("FROM " + vbCrLf)
                ' The LEFT OUTER JOIN keeps materials whose 単位コード has no match in the unit-name
                ' master, and for those rows 単位名称 comes back NULL.
                .Append("	建設物価資材マスタ LEFT OUTER JOIN 建設物価単位名称マスタ ON  " + vbCrLf)
                .Append("	建設物価資材マスタ.単位コード = 建設物価単位名称マスタ.単位コード  " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                ' Excludes rows whose item code is an empty string, and gives the optional clauses
                ' below a fixed WHERE to follow with AND.
                .Append("	建設物価資材マスタ.品目コード <> '' " + vbCrLf)
                If strHinmokuCD <> "" Then
                    .Append("AND " + vbCrLf)
                    .Append("	建設物価資材マスタ.品目コード= @HinmokuCD " + vbCrLf)
                End If
                If strRirekiCD <> "" Then
                    .Append("AND " + vbCrLf)
                    .Append("	建設物価資材マスタ.履歴コード= @RirekiCD " + vbCrLf)
                End If
                .Append("Order By " + vbCrLf)
                ' Rows are sorted by item code ascending and then by history code descending, so
                ' within one item the highest history code comes first.
                .Append("	建設物価資材マスタ.品目コード,建設物価資材マスタ.履歴コード DESC " + vbCrLf)
            End With

            Return strSql.ToString
        End Function

        ''' <summary>
        ''' Lists one history code's materials whose item code begins with strSyobunruiCD, because
        ''' the appended "%" makes the LIKE a prefix match. For example, "0102" becomes "0102%" and
        ''' matches "010203". An empty code becomes "%" and matches every non-NULL item code. The
        ''' history code is always compared, even when it is empty.
        ''' </summary>
        Public Function SelectListData2(ByVal strSyobunruiCD As String, _
                                        ByVal strRirekiCD As String) As DataTable

            ' DBのパラメータを設定
            Dim blParams(1) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@strSyobunruiCD", strSyobunruiCD & "%")
            blParams(1) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)

            ' SQLパラメータ設定後にSQL実行
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ"), CommandType.Text, CreateListDataSQL2(), blParams)

            ' データセットの内容を判定
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        Private Function CreateListDataSQL2() As String
            Dim strSql As New StringBuilder

            With strSql

                .Append("SELECT " + vbCrLf)
                .Append("	建設物価資材マスタ.*,    " + vbCrLf)
                .Append("	建設物価単位名称マスタ.単位名称 AS 単位名称 " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("	建設物価資材マスタ LEFT OUTER JOIN 建設物価単位名称マスタ ON  " + vbCrLf)
                .Append("	建設物価資材マスタ.単位コード = 建設物価単位名称マスタ.単位コード  " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	建設物価資材マスタ.履歴コード= @strRirekiCD " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("	建設物価資材マスタ.品目コード LIKE @strSyobunruiCD " + vbCrLf)
                .Append("Order By " + vbCrLf)
                ' Unlike CreateListDataSQL, this query orders by item code only.
                .Append("	建設物価資材マスタ.品目コード " + vbCrLf)
            End With

            Return strSql.ToString
        End Function

        ''' <summary>
        ''' Deletes every material row with the entity's history code, not one item, and ignores the
        ''' entity's other fields. It runs on the caller's transaction, does not commit, and returns
        ''' Helper.ExecuteNonQuery's result.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, _
                                 ByVal entity As entityKensetsuBukkaShizaiMaster) As Integer

            Dim blParams(0) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, blParams)

        End Function
        ''' <summary>
        ''' Inserts one entity in its own ReadCommitted transaction by calling the transactional
        ''' overload, then commits. On any exception it rolls back, if a transaction was started,
        ''' and rethrows with Throw so the original stack trace is kept. The Finally block disposes
        ''' the transaction and connection on every path.
        ''' </summary>
        Public Function Insert(ByVal entity As entityKensetsuBukkaShizaiMaster) As Integer
            Dim rtn As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "建設物価マスタ")
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                rtn = Insert(tran, entity)
                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if cn.Open or BeginTransaction failed, and the check skips
                ' Rollback in that case.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return rtn
        End Function
        Public Function Insert(ByVal tran As IDbTransaction, _
                                         ByVal entity As entityKensetsuBukkaShizaiMaster) As Integer

            Dim blParams(18) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("HinmokuCode", entity.HinmokuCode)
            blParams(1) = Helper.CreateHasSettedParameter("HinmokuMei", entity.HinmokuMei)
            blParams(2) = Helper.CreateHasSettedParameter("KikakuMei", entity.KikakuMei)
            blParams(3) = Helper.CreateHasSettedParameter("RyutsuDankai", entity.RyutsuDankai)
            blParams(4) = Helper.CreateHasSettedParameter("TorihikiKubun", entity.TorihikiKubun)
            blParams(5) = Helper.CreateHasSettedParameter("NiwatashiBasyo", entity.NiwatashiBasyo)
            blParams(6) = Helper.CreateHasSettedParameter("TaniCode", entity.TaniCode)
            blParams(7) = Helper.CreateHasSettedParameter("ToshiCode", entity.ToshiCode)
            blParams(8) = Helper.CreateHasSettedParameter("TankaSyurui", entity.TankaSyurui)
            blParams(9) = Helper.CreateHasSettedParameter("Tanka", entity.Tanka)
            blParams(10) = Helper.CreateHasSettedParameter("Page", entity.Page)
            blParams(11) = Helper.CreateHasSettedParameter("Cyuki", entity.Cyuki)
            blParams(12) = Helper.CreateHasSettedParameter("UnyoNengetsu", entity.UnyoNengetsu)
            blParams(13) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' A TorokuBi equal to Nothing (its type's default value) is sent as DBNull, so the
            ' column is stored as NULL rather than that default. KoshinBi below follows the same
            ' rule.
            If entity.TorokuBi = Nothing Then
                blParams(14) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                blParams(14) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            blParams(15) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            blParams(16) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                blParams(17) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                blParams(17) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            blParams(18) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, blParams)
        End Function
#End Region

#Region " private メソッド "
        Private Function CreateInsertSQL() As String
            Dim strSql As New StringBuilder
            With strSql
                .Append("INSERT INTO 建設物価資材マスタ " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("	品目コード,      " + vbCrLf)
                .Append("	品目名,          " + vbCrLf)
                .Append("	規格名,          " + vbCrLf)
                .Append("	流通段階,        " + vbCrLf)
                .Append("	取引区分,        " + vbCrLf)
                .Append("	荷渡し場所,      " + vbCrLf)
                .Append("	単位コード,      " + vbCrLf)
                .Append("	都市コード,      " + vbCrLf)
                .Append("	単価の種類,      " + vbCrLf)
                .Append("	単価,            " + vbCrLf)
                .Append("	ページ,          " + vbCrLf)
                .Append("	注記,            " + vbCrLf)
                .Append("	運用年月,        " + vbCrLf)
                .Append("	履歴コード,      " + vbCrLf)
                .Append("	登録日,                 " + vbCrLf)
                .Append("	登録ユーザ,             " + vbCrLf)
                .Append("	更新日,                 " + vbCrLf)
                .Append("	更新ユーザ,             " + vbCrLf)
                .Append("	削除フラグ              " + vbCrLf)
                .Append(") " + vbCrLf)
                .Append("VALUES " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("	@HinmokuCode,    " + vbCrLf)
                .Append("	@HinmokuMei,     " + vbCrLf)
                .Append("	@KikakuMei,      " + vbCrLf)
                .Append("	@RyutsuDankai,   " + vbCrLf)
                .Append("	@TorihikiKubun,  " + vbCrLf)
                .Append("	@NiwatashiBasyo, " + vbCrLf)
                .Append("	@TaniCode,       " + vbCrLf)
                .Append("	@ToshiCode,      " + vbCrLf)
                .Append("	@TankaSyurui,    " + vbCrLf)
                .Append("	@Tanka,          " + vbCrLf)
                .Append("	@Page,           " + vbCrLf)
                .Append("	@Cyuki,          " + vbCrLf)
                .Append("	@UnyoNengetsu,   " + vbCrLf)
                .Append("	@RirekiCode,     " + vbCrLf)
                .Append("	@TorokuBi,              " + vbCrLf)
                .Append("	@TorokuUser,            " + vbCrLf)
                .Append("	@KoshinBi,              " + vbCrLf)
                .Append("	@KoshinUser,            " + vbCrLf)
                .Append("	@DelFlg                 " + vbCrLf)
                .Append(") " + vbCrLf)
            End With
            Return strSql.ToString
        End Function
        ''' <summary>
        ''' Matches on history code alone, which is why Delete removes every row that shares it.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("DELETE FROM 建設物価資材マスタ " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	履歴コード = @RirekiCode    " + vbCrLf)
            End With
            Return strSql.ToString
        End Function
#End Region
    End Class
End Namespace
