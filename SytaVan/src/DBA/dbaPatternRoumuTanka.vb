' Maintains パターン労務単価マスタ, a table keyed by パターンコード and 労務区分 that holds 労務名称 and the two prices
' 労務単価_原価 and 労務単価_見積. Each public method builds its SQL through a private Create…SQL function and
' runs it through Helper on the 外堀 SQL Server connection. Insert1 and Update1 each come in two
' overloads: the one-argument form opens a connection, starts a ReadCommitted transaction, calls
' the transactional form and commits, rolling back and rethrowing on failure. Delete1 and Delete2
' exist only in transactional form, so the caller must supply and commit the transaction. Reads
' return a DataTable, or an entity made from the first row, and give Nothing when no row is found.
Option Strict On
Option Explicit On

Imports EvmeFen
Imports MelleRa.DBA
Imports MelleRa.Validator
Imports SytaVan.Entity
Imports System.Text
Imports System.Collections

Namespace DBA
''' <summary>
''' Holds no fields, so each call stands alone and the calls need no particular order.
''' </summary>
Public Class dbaPatternRoumuTanka
    Inherits MelleRa.DBA.DataAccessBase

#Region "Delete"
    ''' <summary>
    ''' パターン労務単価マスタからの削除
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">パターン労務単価情報が含まれたエンティティ</param>
    Public Function Delete1(ByVal tran As IDbTransaction, _
                           ByVal entity As entityPatternRoumuTanka) As Integer

        ' Removes every 労務区分 row of one pattern; a pattern with four 労務区分 rows returns 4, and an
        ' unknown pattern returns 0.
        Dim params(1) As System.Data.IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@PatternCode", entity.PatternCode)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), params)
    End Function

    ''' <summary>
    ''' パターン労務単価マスタ削除用SQL文を生成する
    ''' </summary>
    ''' <returns>パターン労務単価マスタ削除用SQL文</returns>
    Private Function CreateDeleteSQL1() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("DELETE FROM パターン労務単価マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パターンコード = @PatternCode " & vbCrLf)
        End With

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' パターン労務単価マスタからの削除
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">パターン労務単価情報が含まれたエンティティ</param>
    Public Function Delete2(ByVal tran As IDbTransaction, _
                               ByVal entity As entityPatternRoumuTanka) As Integer

        ' Narrows the delete to the single pattern and 労務区分 pair, leaving the pattern's other 労務区分
        ' rows in place; the return value is the count matched, 0 when the pair is absent.
        Dim params(1) As System.Data.IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@PatternCode", entity.PatternCode)
        params(1) = Helper.CreateHasSettedParameter("@RoumuKubun", entity.RoumuKubun)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
    End Function

    ''' <summary>
    ''' パターン労務単価マスタ削除用SQL文を生成する
    ''' </summary>
    ''' <returns>パターン労務単価マスタ削除用SQL文</returns>
    Private Function CreateDeleteSQL2() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("DELETE FROM パターン労務単価マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パターンコード = @PatternCode " & vbCrLf)
            .Append("	AND " & vbCrLf)
            .Append("	労務区分       = @RoumuKubun  " & vbCrLf)
        End With

        Return strSQL.ToString
    End Function
#End Region

#Region "SelectListData"
    ''' <summary>
    ''' パターン労務単価マスタの一覧データ取得処理
    ''' </summary>
    ''' <returns>パターン労務単価一覧のデータテーブル</returns>
    Public Function SelectListData() As DataTable
        Dim ds As DataSet
        ' Runs without parameters or a transaction, and the unopened connection is left to
        ' ExecuteDataset to open and close.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

        ' An empty master yields Nothing rather than an empty DataTable, so callers must check for
        ' Nothing before binding or iterating.
        If IsNothing(ds) = False AndAlso _
        IsNothing(ds.Tables(0)) = False AndAlso _
        ds.Tables(0).Rows.Count <> 0 Then

            Return ds.Tables(0)
        Else

            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' パターン労務単価マスタ一覧を取得するSQL文を生成
    ''' </summary>
    ''' <returns>パターン労務単価マスタ一覧を取得するために必要なSQL文</returns>
    Private Function CreateListDataSQL() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パターン労務単価マスタ " & vbCrLf)
            ' Sorting by pattern first and then 労務区分 keeps each pattern's rows together in a fixed
            ' order.
            .Append("Order By " & vbCrLf)
            .Append("	パターンコード, 労務区分 " & vbCrLf)
        End With

        Return strSQL.ToString()

    End Function


    ''' <summary>
    ''' パターン労務単価マスタの一覧データ取得処理(パターンコード指定)
    ''' </summary>
    ''' <returns>パターン労務単価一覧のデータテーブル</returns>
    Public Function SelectListData2(ByVal strPatternCode As Integer) As DataTable
        ' ArySearch collects the parameters that CreateListDataSQL2 registers while it writes the
        ' SQL, and clsParam later turns that list into params.
        Dim ArySearch As New ArrayList()                   '検索条件用配列
        Dim clsParam As New MelleRa.ParamController()  'パラメーターコントローラー
        Dim ds As DataSet
        Dim params(0) As System.Data.IDataParameter
        Dim strSql As String
        ' The SQL must be built before ConvArrayToParam runs, because the parameter list is empty
        ' until CreateListDataSQL2 has attached @strPatternCode.
        strSql = CreateListDataSQL2(strPatternCode, ArySearch, clsParam)
        clsParam.ConvArrayToParam(ArySearch, params)
        ' The result is only rows of the requested pattern; when that pattern has no rows, Nothing
        ' is returned, as in SelectListData.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSql, params)

        If IsNothing(ds) = False AndAlso _
        IsNothing(ds.Tables(0)) = False AndAlso _
        ds.Tables(0).Rows.Count <> 0 Then

            Return ds.Tables(0)
        Else

            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' パターン労務単価マスタ一覧を取得するSQL文を生成
    ''' </summary>
    ''' <returns>パターン労務単価マスタ一覧を取得するために必要なSQL文</returns>
    Private Function CreateListDataSQL2(ByVal strPatternCode As Integer, ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String
        ' Writes SQL text and registers parameters in one pass, so each placeholder it appends is
        ' paired with its value in ArySearch.
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("Select              " & vbCrLf)
            ' Columns are listed explicitly here, unlike SelectListData's SELECT *, so the
            ' returned table always has these five columns in this order.
            .Append("	パターンコード,  " & vbCrLf)
            .Append("	労務区分,        " & vbCrLf)
            .Append("	労務名称,        " & vbCrLf)
            .Append("	労務単価_原価,   " & vbCrLf)
            .Append("	労務単価_見積    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パターン労務単価マスタ     " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	パターンコード <> ''  " & vbCrLf)
            .Append(" AND " & vbCrLf)
            .Append("	パターンコード =  @strPatternCode  " & vbCrLf)
            ' The name given to AttachParameter must stay identical to the placeholder just
            ' appended, or the query runs with an unbound @strPatternCode.
            clsParam.AttachParameter(ArySearch, "@strPatternCode", strPatternCode)
            .Append("   ORDER BY " & vbCrLf)
            .Append("   パターンコード,  労務区分    " & vbCrLf)
        End With

        Return strSQL.ToString()

    End Function
#End Region

#Region "InsertPatternRoumuTanka"

    ''' <summary>
    ''' パターン労務単価マスタ登録処理
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Insert1(ByVal entity As entityPatternRoumuTanka) As Integer

        ' Stays 0 only on paths that throw, so a returned value always comes from a committed
        ' insert.
        Dim resultValue As Integer = 0

        '外堀SQLデータベース接続の取得
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        ' Left as Nothing until BeginTransaction succeeds, so a failed cn.Open skips both rollback
        ' and dispose of the transaction.
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            'トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            'トランザクションを渡してデータベース処理メソッドへ
            resultValue = Me.Insert1(tran, entity)
            tran.Commit()
        Catch ex As Exception
            '例外が発生した時の処理
            If IsNothing(tran) = False Then tran.Rollback()
            ' The original exception is rethrown after rollback, so callers see the database
            ' error, not a wrapped one.
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            ' The connection is disposed in Finally, so it closes whether the commit succeeded or
            ' the insert threw.
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return resultValue

    End Function

    ''' <summary>
    ''' パターン労務単価(1件)を登録
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">登録対象情報が含まれたエンティティ</param>
    ''' <returns>登録件数</returns>
    Public Function Insert1(ByVal tran As IDbTransaction, _
                                  ByVal entity As entityPatternRoumuTanka) As Integer

        Dim params(4) As System.Data.IDataParameter
        ' The five values map one to one onto the five columns in CreateInsertSQL1; inserting a
        ' pair that already exists is left to the database to accept or reject.
        params(0) = Helper.CreateHasSettedParameter("PatternCode", entity.PatternCode)
        params(1) = Helper.CreateHasSettedParameter("RoumuKubun", entity.RoumuKubun)
        params(2) = Helper.CreateHasSettedParameter("RoumuMeisyo", entity.RoumuMeisyo)
        params(3) = Helper.CreateHasSettedParameter("RoumuTankaGenka", entity.RoumuTankaGenka)
        params(4) = Helper.CreateHasSettedParameter("RoumuTankaMitsumori", entity.RoumuTankaMitsumori)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), params)
    End Function

    ''' <summary>
    ''' パターン労務単価登録用SQL文の生成
    ''' </summary>
    ''' <returns>パターン労務単価登録用SQL文</returns>
    Private Function CreateInsertSQL1() As String
        Dim strSQL As New StringBuilder

        With strSQL
            ' The column list and the VALUES list must keep the same order, パターンコード with
            ' @PatternCode through 労務単価_見積 with @RoumuTankaMitsumori.
            .Append("INSERT INTO パターン労務単価マスタ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	パターンコード,    " & vbCrLf)
            .Append("	労務区分,          " & vbCrLf)
            .Append("	労務名称,          " & vbCrLf)
            .Append("	労務単価_原価,     " & vbCrLf)
            .Append("	労務単価_見積      " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@PatternCode,      " & vbCrLf)
            .Append("	@RoumuKubun,       " & vbCrLf)
            .Append("	@RoumuMeisyo,      " & vbCrLf)
            .Append("	@RoumuTankaGenka,  " & vbCrLf)
            .Append("	@RoumuTankaMitsumori     " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        Return strSQL.ToString()
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' パターン労務単価マスタ更新処理
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Update1(ByVal entity As entityPatternRoumuTanka) As Integer

        ' Follows the same open, begin, call, commit or rollback sequence as Insert1, but with
        ' Update1 as the inner call.
        Dim resultValue As Integer = 0

        '外堀SQLデータベース接続の取得
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            'トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            'トランザクションを渡してデータベース処理メソッドへ
            resultValue = Me.Update1(tran, entity)
            tran.Commit()
        Catch ex As Exception
            '例外が発生した時の処理
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return resultValue

    End Function

    ''' <summary>
    ''' パターン労務単価(1件)更新
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">パターン労務単価情報を含んだパターン労務単価マスタエンティティ</param>
    ''' <returns>更新件数</returns>
    Public Function Update1(ByVal tran As IDbTransaction, _
                          ByVal entity As entityPatternRoumuTanka) As Integer

        Dim params(4) As System.Data.IDataParameter

        ' パターンコード and 労務区分 only locate the row; 労務名称 and both prices are overwritten. A pair that
        ' does not exist returns 0 and adds no row.
        params(0) = Helper.CreateHasSettedParameter("PatternCode", entity.PatternCode)
        params(1) = Helper.CreateHasSettedParameter("RoumuKubun", entity.RoumuKubun)
        params(2) = Helper.CreateHasSettedParameter("RoumuMeisyo", entity.RoumuMeisyo)
        params(3) = Helper.CreateHasSettedParameter("RoumuTankaGenka", entity.RoumuTankaGenka)
        params(4) = Helper.CreateHasSettedParameter("RoumuTankaMitsumori", entity.RoumuTankaMitsumori)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), params)
    End Function

    ''' <summary>
    ''' パターン労務単価更新用SQL文を生成する
    ''' </summary>
    ''' <returns>パターン労務単価更新用SQL文</returns>
    Private Function CreateUpdateSQL1() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("UPDATE パターン労務単価マスタ         " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	労務名称       = @RoumuMeisyo,     " & vbCrLf)
            .Append("	労務単価_原価  = @RoumuTankaGenka, " & vbCrLf)
            ' The key columns are not in the SET list, so a row cannot be moved to another pattern
            ' or 労務区分 through this update.
            .Append("	労務単価_見積  = @RoumuTankaMitsumori  " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パターンコード = @PatternCode    " & vbCrLf)
            .Append("	AND    " & vbCrLf)
            .Append("	労務区分       = @RoumuKubun     " & vbCrLf)
        End With

        Return strSQL.ToString
    End Function
#End Region

#Region "SelectUserData"
    ''' <summary>
    ''' パターン労務単価(先頭1件)の取得
    ''' </summary>
    ''' <returns>検索結果のパターン労務単価エンティティ</returns>
    Public Function SelectUserData0() As entityPatternRoumuTanka
        Dim ds As DataSet
        ' Only the first pattern code is fetched; the returned entity has PatternCode set and
        ' every other property left as the new entity's default.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL0())

        If IsNothing(ds) = False AndAlso _
        IsNothing(ds.Tables(0)) = False AndAlso _
        ds.Tables(0).Rows.Count <> 0 Then

            Return ConvertDataSetToEntity1(ds.Tables(0))
        Else

            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' パターン労務単価(先頭1件)のデータ取得SQL作成処理
    ''' </summary>
    ''' <returns>検索用SQL文</returns>
    Private Function CreateUserDataSQL0() As String
        Dim strSQL As New StringBuilder

        With strSQL
            ' TOP 1 with ORDER BY picks the lowest パターンコード; without the ORDER BY, SQL Server would
            ' be free to return any row.
            .Append("Select TOP 1        " & vbCrLf)
            .Append("	パターンコード  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パターン労務単価マスタ " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	パターンコード " & vbCrLf)

        End With

        Return strSQL.ToString()
    End Function

    ''' <summary>
    ''' 取得情報をパターン労務単価エンティティに変換
    ''' </summary>
    ''' <param name="dt">パターン労務単価情報を含んだデータテーブル</param>
    ''' <returns>パターン労務単価エンティティ</returns>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityPatternRoumuTanka
        ' Requires dt to hold at least one row, because Rows(0) is read without a check;
        ' SelectUserData0 ensures this by testing Rows.Count first.
        Dim entity As New entityPatternRoumuTanka
        Dim dr As DataRow

        With entity
            dr = dt.Rows(0)
            ' The value goes through Converter.ConvNullToString with "" as its default and is then
            ' converted by CDec, so PatternCode receives a Decimal, and a value CDec cannot
            ' convert raises an exception here.
            .PatternCode = CDec(Converter.ConvNullToString(dr("パターンコード"), ""))
        End With

        Return entity
    End Function
#End Region

End Class
End Namespace
