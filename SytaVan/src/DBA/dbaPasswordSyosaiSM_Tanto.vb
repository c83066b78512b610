' Reads and writes rows of the パスワード詳細代行見積担当者ファイル table on the 外堀 SQL Server connection. Each
' public method pairs with a private builder that returns fixed SQL text with named placeholders,
' and all values reach the database as parameters made by Helper.CreateHasSettedParameter. The
' one-argument Insert opens its own connection and transaction, hands off to the transactional
' Insert overload, and then commits, or rolls back and rethrows. Update, Update2, Delete and
' Delete2 take a transaction the caller owns, so the caller must open, commit and dispose it. Rows
' are found by password, group and 区分, plus 担当者コード when one staff row is meant.
Option Strict On

Imports System.Text

Imports MelleRa.DBA
Imports MelleRa.Validator
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
''' <summary>
''' Holds no fields, so nothing is shared between calls and one instance can serve any sequence of
''' reads and writes.
''' </summary>
Public Class dbaPasswordSyosaiSM_Tanto
    Inherits DataAccessBase

#Region "一覧データ取得"
    ''' <summary>
    ''' Returns the rows that match all three keys, ordered by 担当者コード, or Nothing when none match,
    ''' so callers must test for Nothing rather than for an empty table; for example, a password
    ''' with no staff under the given group and 区分 yields Nothing.
    ''' </summary>
    Public Function SelectListData(ByVal strPassword As String, ByVal blnGroup As Boolean, ByVal strKbn As String) As DataTable
        Dim ds As DataSet

        ' params(2) declares three slots, indices 0 to 2, one per placeholder in
        ' CreateListDataSQL, and each name must match @Password, @Group and @Kbn exactly.
        Dim params(2) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", strPassword)
        params(1) = Helper.CreateHasSettedParameter("@Group", blnGroup)
        params(2) = Helper.CreateHasSettedParameter("@Kbn", strKbn)

        ' The connection goes to ExecuteDataset unopened and without a transaction, so opening and
        ' closing it is left to that helper.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(), params)

        ' AndAlso short-circuits, so Tables(0) is read only once ds exists, and Rows.Count only
        ' once the table exists.
        If IsNothing(ds) = False AndAlso _
        IsNothing(ds.Tables(0)) = False AndAlso _
        ds.Tables(0).Rows.Count <> 0 Then

            Return ds.Tables(0)
        Else

            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' 一覧データ取得SQL作成処理
    ''' </summary>
    Private Function CreateListDataSQL() As String
        Dim strSQL As New StringBuilder


        With strSQL
            .Append("SELECT " & vbCrLf)
            ' SELECT * returns every column, so the DataTable's columns follow the table
            ' definition rather than a fixed list here.
            .Append("	*  " & vbCrLf)
            .Append("FROM " & vbCrLf)
            .Append("	パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード = @Password " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	グループ = @Group " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	区分 = @Kbn " & vbCrLf)
            .Append("ORDER BY " & vbCrLf)
            .Append("	担当者コード " & vbCrLf)
        End With

        Return strSQL.ToString()
    End Function
#End Region

#Region "登録"
    #Region "パスワード詳細代行見積担当者ファイルの登録処理"

    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの登録処理
    ''' </summary>
    ''' <param name="entity">新しい担当者情報が格納されたエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Insert(ByVal entity As entityPasswordSyosaiM_Tanto) As Integer

        ' Holds the affected-row count from the transactional overload; it is returned only after
        ' a successful commit, because every failure path rethrows.
        Dim resultValue As Integer = 0

        '外堀SQLデータベース接続の取得
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        ' Starting at Nothing lets Catch and Finally tell whether BeginTransaction was reached; if
        ' cn.Open fails, no rollback or dispose of a transaction is attempted.
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()

            'トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            'トランザクションを渡してデータベース処理メソッドへ
            resultValue = Me.Insert(tran, entity)

            ' The commit follows the insert, so a failed insert never leaves a committed row
            ' behind.
            tran.Commit()
        Catch ex As Exception
            '例外が発生した時の処理
            If IsNothing(tran) = False Then tran.Rollback()
            ' Throw with no argument rethrows the original exception with its stack trace, after
            ' the rollback has run.
            Throw

        Finally
            ' The transaction is disposed before its connection, and the connection is disposed
            ' whether the commit succeeded or not.
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return resultValue

    End Function

    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの登録処理
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">新しい担当者情報が格納されたエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, _
                  ByVal entity As entityPasswordSyosaiM_Tanto) As Integer

        Dim params(8) As System.Data.IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        params(2) = Helper.CreateHasSettedParameter("@Kbn", entity.Kbn)

        params(4) = Helper.CreateHasSettedParameter("@Code", entity.TantoCD)

        params(5) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        params(7) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' This method neither commits nor rolls back; whether the row is kept depends on what the
        ' caller later does with tran.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
    End Function

    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの登録用SQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateInsertSQL() As String
        Dim strSQL As New StringBuilder

        With strSQL
            ' The column list and the VALUES list must stay in the same order, パスワード with
            ' @Password through 更新ユーザ with @KoshinUser, or values land in the wrong columns.
            .Append("INSERT INTO パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	パスワード,         " & vbCrLf)
            .Append("	グループ,         " & vbCrLf)
            .Append("	区分,              " & vbCrLf)
            .Append("	担当者コード,             " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ        " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@Password,           " & vbCrLf)
            .Append("	@Group,           " & vbCrLf)
            .Append("	@Kbn,           " & vbCrLf)
            .Append("	@Code,          " & vbCrLf)
            .Append("	@TorokuBi,        " & vbCrLf)
            .Append("	@KoshinBi,        " & vbCrLf)
            .Append("	@TorokuUser,      " & vbCrLf)
            .Append("	@KoshinUser       " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return strSQL.ToString()
    End Function
    #End Region

#End Region

#Region "更新"
    #Region "パスワード詳細代行見積担当者ファイルに対する更新処理"
    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの更新処理
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">新しい担当者情報が格納されたエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Update(ByVal tran As IDbTransaction, _
                           ByVal entity As entityPasswordSyosaiM_Tanto) As Integer

        ' CreateUpdateSQL writes only 更新日 and 更新ユーザ; password, group, 区分 and 担当者コード serve only as
        ' WHERE keys, so this method cannot change a row's key fields.
        Dim params(8) As System.Data.IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        params(2) = Helper.CreateHasSettedParameter("@Kbn", entity.Kbn)

        params(4) = Helper.CreateHasSettedParameter("@Code", entity.TantoCD)

        params(5) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        params(6) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        params(7) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the number of matched rows; 0 means no row had all four keys, and the method
        ' does not treat that as an error.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    ''' <summary>
    ''' 更新用SQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateUpdateSQL() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("UPDATE パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	更新日       = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ   = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード   = @Password " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	グループ = @Group " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	区分         = @Kbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	担当者コード       = @Code " & vbCrLf)
        End With

        Return strSQL.ToString()
    End Function
    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルのパスワード更新処理
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">新しいパスワード情報が格納されたエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Update2(ByVal tran As IDbTransaction, _
                           ByVal entity As entityPasswordSyosaiM_Tanto) As Integer
        ' Moves every row of one password and group to the new password in @PasswordU, whatever
        ' their 区分 or 担当者コード; for example, three staff rows under the old password become three
        ' rows under the new one, and 3 is returned.
        Dim params(4) As System.Data.IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        params(2) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(3) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(4) = Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU)

        ' Nothing here commits, so other connections see the new password only once the caller
        ' commits tran.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)
    End Function

    ''' <summary>
    ''' 更新用SQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateUpdateSQL2() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("UPDATE パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' SET assigns @PasswordU while WHERE tests @Password; the WHERE is checked against
            ' each row's value before the update, so the old and new values do not clash.
            .Append("	パスワード   = @PasswordU, " & vbCrLf)
            .Append("	更新日       = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ   = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード   = @Password " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	グループ = @Group " & vbCrLf)
        End With

        Return strSQL.ToString()
    End Function
    #End Region

#End Region

#Region "削除"
    #Region "削除処理"

    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの削除
    ''' </summary>
    ''' <param name="tran">トランザクション情報</param>
    ''' <param name="entity">削除したい担当者情報が格納されたエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As entityPasswordSyosaiM_Tanto) As Integer

        Dim params(8) As System.Data.IDataParameter

        ' Only the four keys used by CreateDeleteSQL are filled; the removed rows are those
        ' matching password, group, 区分 and 担当者コード together.
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        params(2) = Helper.CreateHasSettedParameter("@Kbn", entity.Kbn)
        params(4) = Helper.CreateHasSettedParameter("@Code", entity.TantoCD)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
    End Function


    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルの削除用SQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("DELETE FROM パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード   = @Password " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	グループ = @Group " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	区分         = @Kbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	担当者コード       = @Code " & vbCrLf)

        End With

        Return strSQL.ToString()
    End Function


    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルから削除する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除する対象のエンティティ</param>
    ''' <returns>処理件数</returns>
    Public Function Delete2(ByVal tran As IDbTransaction, _
                           ByVal entity As entityPasswordSyosaiM_Tanto) As Integer
        Dim params(8) As System.Data.IDataParameter

        ' Unlike Delete, no 担当者コード is given, so every staff row under this password, group and 区分
        ' is removed; with five staff assigned, all five go and 5 is returned.
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        params(2) = Helper.CreateHasSettedParameter("@Kbn", entity.Kbn)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
    End Function

    ''' <summary>
    ''' パスワード詳細代行見積担当者ファイルを削除するためのSQL文を生成
    ''' </summary>
    ''' <returns>パスワード詳細代行見積担当者ファイルを削除するために必要なSQL文</returns>
    Private Function CreateDeleteSQL2() As String
        Dim strSQL As New StringBuilder

        With strSQL
            .Append("DELETE FROM パスワード詳細代行見積担当者ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード   = @Password " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	グループ = @Group " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	区分         = @Kbn " & vbCrLf)
        End With

        Return strSQL.ToString()
    End Function
    #End Region

#End Region

End Class

End Namespace
