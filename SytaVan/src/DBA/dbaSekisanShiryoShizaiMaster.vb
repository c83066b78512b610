Option Explicit On

Imports MelleRa.DBA.Helper
Imports EvmeFen.Converter
Imports System.Data.SqlClient
Imports System.Text
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Data access for 積算資料資材マスタ, the priced materials. Each row names its edition in 履歴コード.
    ''' </summary>
    Public Class dbaSekisanShiryoShizaiMaster
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' Either filter is skipped when its argument is empty. VB's &lt;&gt; "" also treats
        ''' Nothing as empty, so Nothing skips the filter too. Both parameters are always sent, even
        ''' when the SQL does not reference them. Returns Nothing when no row matches.
        ''' </summary>
        Public Function SelectListData(ByVal strShizaiCD As String, ByVal strRirekiCD As String) As DataTable

            ' The two parameter names must match the placeholders that CreateListDataSQL may add,
            ' because the SQL text and this parameter list are built separately from the same two
            ' arguments.
            Dim values(1) As IDataParameter
            values(0) = CreateHasSettedParameter("@ShizaiCD", strShizaiCD)
            values(1) = CreateHasSettedParameter("@RirekiCD", strRirekiCD)

            ' The SQL is generated from the same arguments, so each optional AND term appears
            ' exactly when its argument is non-empty. For example, ("A01", "") yields a WHERE with
            ' only the 資材コード filter, ordered by 資材コード and then 履歴コード.
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL(strShizaiCD, strRirekiCD), values)

            ' AndAlso short-circuits left to right, so Rows is read only once the DataSet and its
            ' first table exist. An empty result becomes Nothing rather than an empty table, so
            ' callers must test for Nothing before reading rows.
            If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                SelectListData = ds.Tables(0)
            Else
                SelectListData = Nothing
            End If
        End Function

        Private Function CreateListDataSQL(ByVal strShizaiCD As String, ByVal strRirekiCD As String) As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料資材マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Gives the WHERE a fixed first term so each optional filter can begin with AND.
                ' It also drops rows whose 資材コード is empty or NULL, since a comparison with NULL is
                ' never true.
                .Append("	資材コード <> '' " & vbCrLf)

                ' Nothing and "" both leave this term out. So ("", "") lists every material with a
                ' non-empty 資材コード across all editions, each material's rows kept together by the
                ' ORDER BY.
                If strShizaiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	資材コード= @ShizaiCD " & vbCrLf)

                End If

                ' With only strRirekiCD given, the result holds one edition's materials sorted by
                ' 資材コード. The descending 履歴コード key then has no effect, since every row shares the
                ' same value.
                If strRirekiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	履歴コード= @RirekiCD " & vbCrLf)
                End If

                ' Within each material, the highest 履歴コード comes first.
                .Append("Order By " & vbCrLf)
                .Append("	資材コード,履歴コード DESC " & vbCrLf)

            End With
            Return objSQL.ToString

        End Function

        ''' <summary>
        ''' All four codes must match, none is optional as in SelectListData. An empty string
        ''' therefore matches only rows whose value is empty. Deletion-flagged rows are not
        ''' excluded.
        ''' </summary>
        Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String, ByVal strSyobunruiCD As String, ByVal strRirekiCD As String) As DataTable

            ' There are four parameters, named to match the four placeholders in
            ' CreateListDataSQL2. Unlike SelectListData, the SQL text here does not depend on the
            ' argument values.
            Dim values(3) As IDataParameter
            values(0) = CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD)
            values(1) = CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
            values(2) = CreateHasSettedParameter("@strSyobunruiCD", strSyobunruiCD)
            values(3) = CreateHasSettedParameter("@strRirekiCD", strRirekiCD)
            ' CreateListDataSQL2 takes no arguments, so every call sends the same statement text
            ' and only the parameter values differ.
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL2(), values)

            ' This is the same emptiness handling as SelectListData: a query with no matching rows
            ' gives Nothing, not an empty table.
            If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                SelectListData2 = ds.Tables(0)
            Else
                SelectListData2 = Nothing
            End If
        End Function


        Private Function CreateListDataSQL2() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	積算資料資材マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)

                ' 履歴コード restricts the query to a single edition, and the three classification
                ' terms below narrow it to one 大分類/中分類/小分類 group within that edition.
                .Append("	履歴コード= @strRirekiCD " & vbCrLf)

                .Append("AND " & vbCrLf)
                .Append("	大分類コード = @strDaibunruiCD " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	中分類コード = @strCyubunruiCD " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	小分類コード = @strSyobunruiCD " & vbCrLf)

                .Append("Order By " & vbCrLf)
                ' Because the WHERE fixes all three classification codes, the first three sort
                ' keys are equal on every row and the order effectively falls to 資材コード.
                .Append("	大分類コード,中分類コード,小分類コード,資材コード " & vbCrLf)
            End With

            Return objSQL.ToString

        End Function

        ''' <summary>
        ''' Deletes every material of the edition in entity.RirekiCode, not a single material;
        ''' RirekiCode is the only property read. Runs in the caller's transaction.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoShizaiMaster) As Integer
            ' A single parameter is needed because the WHERE in CreateDeleteSQL has only the 履歴コード
            ' term.
            Dim values(0) As IDataParameter
            values(0) = CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)
            ' Nothing is committed or rolled back here. The deletion stands or falls with whatever
            ' else the caller runs in tran, and the method returns whatever ExecuteNonQuery
            ' reports.
            Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL(), values)
        End Function

        ''' <summary>
        ''' Every row whose 履歴コード equals the parameter is removed. An empty RirekiCode therefore
        ''' removes only rows whose 履歴コード is empty, not the whole table.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("DELETE FROM 積算資料資材マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	履歴コード = @RirekiCode    " & vbCrLf)

            End With
            Return objSQL.ToString
        End Function

#Region " Insert "

        ''' <summary>
        ''' Opens its own connection and ReadCommitted transaction around Insert(tran, entity). It
        ''' rolls back and rethrows on any exception, and disposes both in every case.
        ''' </summary>
        Public Function Insert(ByVal entity As entitySekisanShiryoShizaiMaster) As Integer
            ' The value is returned only after a successful commit, because every failure path
            ' rethrows before reaching the Return.
            Dim rowCount As Integer = 0
            ' This is the same connection key the select methods use, so inserts go to the
            ' database those methods read from.
            Dim cn As IDbConnection = GetConnection("1", "積算資料マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                ' Open sits inside Try so that a failed open still disposes cn in Finally. tran is
                ' still Nothing at that point, so no rollback is attempted.
                cn.Open()

                tran = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'トランザクションを設定
                rowCount = Insert(tran, entity)

                'コミット
                tran.Commit()
            Catch ex As Exception
                ' tran is Nothing when Open or BeginTransaction threw. In that case there is no
                ' transaction to roll back, and calling Rollback would fail on a null reference.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the caught exception with its original stack trace, after
                ' the rollback has run.
                Throw
            Finally
                ' Finally runs after a commit and after a rollback alike, so the transaction is
                ' disposed before its connection in both outcomes.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return rowCount
        End Function


        ''' <summary>
        ''' Builds 25 parameters, values(0) to values(24), one per column of the INSERT. Unlike the
        ''' edition table, there is no 登録日1 here.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySekisanShiryoShizaiMaster) As Integer
            ' Array positions follow the entity's property order rather than the INSERT column
            ' order. DelFlg is values(22), while 削除フラグ is the last column and @DelFlg the last
            ' placeholder.
            Dim values(24) As IDataParameter

            ' These names carry no leading @, while the VALUES list in CreateInsertSQL writes each
            ' placeholder with one.
            values(0) = CreateHasSettedParameter("ShizaiCode", entity.ShizaiCode)
            values(1) = CreateHasSettedParameter("HinmokuMeisyo", entity.HinmokuMeisyo)
            values(2) = CreateHasSettedParameter("KikakuMeisyo", entity.KikakuMeisyo)
            values(3) = CreateHasSettedParameter("TaniMeisyo", entity.TaniMeisyo)
            values(4) = CreateHasSettedParameter("Tanka", entity.Tanka)
            values(5) = CreateHasSettedParameter("Biko", entity.Biko)
            values(6) = CreateHasSettedParameter("TaisyoToshi", entity.TaisyoToshi)
            values(7) = CreateHasSettedParameter("Gosuu", entity.Gosuu)
            values(8) = CreateHasSettedParameter("KeisaiPage", entity.KeisaiPage)
            values(9) = CreateHasSettedParameter("KeisaiToshiMei", entity.KeisaiToshiMei)
            values(10) = CreateHasSettedParameter("TaniCode", entity.TaniCode)
            values(11) = CreateHasSettedParameter("ToshiCode", entity.ToshiCode)
            values(12) = CreateHasSettedParameter("RyuTsuKubunCode", entity.RyuTsuKubunCode)
            values(13) = CreateHasSettedParameter("TorihikiSuryoCode", entity.TorihikiSuryoCode)
            values(14) = CreateHasSettedParameter("NiwatariCode", entity.NiwatariCode)
            values(15) = CreateHasSettedParameter("ShibetsuCode", entity.ShibetsuCode)
            values(16) = CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            values(17) = CreateHasSettedParameter("CyubunruiCode", entity.CyubunruiCode)
            values(18) = CreateHasSettedParameter("SyobunruiCode", entity.SyobunruiCode)
            values(19) = CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' An unset or default 登録日 or 更新日 is written as NULL, following the same = Nothing rule
            ' as in the edition table.
            If entity.TorokuBi = Nothing Then
                values(20) = CreateHasSettedParameter("TorokuBi", System.DBNull.Value)
            Else
                values(20) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            values(21) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            values(22) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                values(23) = CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                values(23) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            values(24) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)


            ' The statement runs in the caller's transaction with no commit here. The one-argument
            ' Insert overload, or the caller, owns the commit or rollback. CreateInsertSQL is a
            ' parameterless function called without parentheses, which VB allows.
            Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL, values)
        End Function

        Private Function CreateInsertSQL() As String
            Dim objSQL As New StringBuilder

            With objSQL
                .Append("INSERT INTO 積算資料資材マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	資材コード,         " & vbCrLf)
                .Append("	品目名称,           " & vbCrLf)
                .Append("	規格名称,           " & vbCrLf)
                .Append("	単位名称,           " & vbCrLf)
                .Append("	単価,               " & vbCrLf)
                .Append("	備考,               " & vbCrLf)
                .Append("	対象都市,           " & vbCrLf)
                .Append("	号数,               " & vbCrLf)
                .Append("	掲載ページ,         " & vbCrLf)
                .Append("	掲載都市名,         " & vbCrLf)
                .Append("	単位コード,         " & vbCrLf)
                .Append("	都市コード,         " & vbCrLf)
                .Append("	流通区分コード,     " & vbCrLf)
                .Append("	取引数量コード,     " & vbCrLf)
                .Append("	荷渡コード,         " & vbCrLf)
                .Append("	誌別コード,         " & vbCrLf)
                .Append("	大分類コード,       " & vbCrLf)
                .Append("	中分類コード,       " & vbCrLf)
                .Append("	小分類コード,       " & vbCrLf)
                .Append("	履歴コード,         " & vbCrLf)
                .Append("	登録日,                 " & vbCrLf)
                .Append("	登録ユーザ,             " & vbCrLf)
                .Append("	更新日,                 " & vbCrLf)
                .Append("	更新ユーザ,             " & vbCrLf)
                .Append("	削除フラグ              " & vbCrLf)
                .Append(") " & vbCrLf)

                ' Each placeholder here corresponds by name to one entry of the values array built
                ' in Insert(tran, entity). Adding a column means adding it in three places: the
                ' column list, this list and that array, whose upper bound must grow by one.
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@ShizaiCode,        " & vbCrLf)
                .Append("	@HinmokuMeisyo,     " & vbCrLf)
                .Append("	@KikakuMeisyo,      " & vbCrLf)
                .Append("	@TaniMeisyo,        " & vbCrLf)
                .Append("	@Tanka,             " & vbCrLf)
                .Append("	@Biko,              " & vbCrLf)
                .Append("	@TaisyoToshi,       " & vbCrLf)
                .Append("	@Gosuu,             " & vbCrLf)
                .Append("	@KeisaiPage,        " & vbCrLf)
                .Append("	@KeisaiToshiMei,    " & vbCrLf)
                .Append("	@TaniCode,          " & vbCrLf)
                .Append("	@ToshiCode,         " & vbCrLf)
                .Append("	@RyuTsuKubunCode,   " & vbCrLf)
                .Append("	@TorihikiSuryoCode, " & vbCrLf)
                .Append("	@NiwatariCode,      " & vbCrLf)
                .Append("	@ShibetsuCode,      " & vbCrLf)
                .Append("	@DaibunruiCode,     " & vbCrLf)
                .Append("	@CyubunruiCode,     " & vbCrLf)
                .Append("	@SyobunruiCode,     " & vbCrLf)
                .Append("	@RirekiCode,        " & vbCrLf)
                .Append("	@TorokuBi,              " & vbCrLf)
                .Append("	@TorokuUser,            " & vbCrLf)
                .Append("	@KoshinBi,              " & vbCrLf)
                .Append("	@KoshinUser,            " & vbCrLf)
                .Append("	@DelFlg                 " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return objSQL.ToString

        End Function

#End Region

    End Class
End Namespace
