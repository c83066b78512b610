' Reads and writes rows of the table 表紙登録_特記事項08 through the shared Helper, and every connection
' it opens comes from Helper.GetConnection("1", "外堀"). Each public method gets its SQL text from a
' private builder, binds values as named parameters and passes both to Helper to run. The select
' methods return Nothing rather than an empty table or entity when no row matches, so callers must
' test for Nothing. Insert and Update each have a self-contained overload that opens a connection
' and a ReadCommitted transaction, then calls the overload that takes a transaction. Delete and
' Delete2 take only a transaction, so the caller must commit or roll back.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.OleDb
Imports MelleRa
Imports MelleRa.DBA

Imports EvmeFen.LogFileWriter
Imports EvmeFen.Common
Imports EvmeFen.MessageManager
Imports EvmeFen.Dialog
Imports EvmeFen.Converter

Namespace DBA
''' <summary>
''' Table rows pass in and out as Entity.entityMast objects. The class declares no fields, so calls
''' share nothing except a transaction a caller passes in.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou08
    Inherits DataAccessBase


    ''' <summary>
    ''' Returns every row of the table sorted by 位置. A missing dataset, a missing table and zero
    ''' rows all yield Nothing.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Dim Data As DataSet
        Data = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), System.Data.CommandType.Text, _
        CreateListDataSQL())

        If Not IsNothing(Data) Then
            If Not IsNothing(Data.Tables(0)) Then
                If Data.Tables(0).Rows.Count <> 0 Then
                    Return Data.Tables(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses Select *, so the returned columns follow the table definition, unlike SelectListData2,
    ''' which names its columns.
    ''' </summary>
    Private Function CreateListDataSQL() As String
        Dim Sql As New System.Text.StringBuilder

        With Sql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項08 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)

        End With
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' 一覧を検索する
    ''' </summary>
    ''' <param name="strName">名称</param>
    ''' <param name="bolDelFlg">削除フラグ</param>
    ''' <param name="strTorokubiST">登録日（開始）</param>
    ''' <param name="strTorokubiEN">登録日（終了）</param>
    ''' <param name="strKoshinbiST">更新日（開始）</param>
    ''' <param name="strKoshinbiEN">更新日（終了）</param>
    ''' <param name="strTorokuUser">登録ユーザ</param>
    ''' <param name="strKoshinUser">更新ユーザ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        ' ArySearch gathers name/value pairs while CreateListDataSQL2 appends each condition. The
        ' SQL must therefore be built before ConvArrayToParam turns the list into Params; swapping
        ' the two steps would leave placeholders unbound.
        Dim ArySearch As New ArrayList
        Dim ParamController As New ParamController

        Dim Data As DataSet
        Dim Params(0) As IDataParameter
        Dim Sql As String

        Sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, _
                                 strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, ParamController)
        ParamController.ConvArrayToParam(ArySearch, Params)

        Data = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), System.Data.CommandType.Text, Sql, Params)

        If Not IsNothing(Data) Then
            If Not IsNothing(Data.Tables(0)) Then
                If Data.Tables(0).Rows.Count <> 0 Then

                    Return Data.Tables(0)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the filtered list query. Each filter is added only when its argument is non-empty,
    ''' and VB compares a string with Nothing as if it were "", so both Nothing and "" skip a
    ''' filter. Added conditions are joined with AND, so all given filters must hold together. One
    ''' parameter is attached for each placeholder actually written into the text.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
        Dim Sql As New System.Text.StringBuilder

        With Sql
            .Append("Select          " & vbCrLf)
            .Append("	NO,          " & vbCrLf)
            .Append("	位置,          " & vbCrLf)
            .Append("	名称,        " & vbCrLf)
            .Append("	削除フラグ,  " & vbCrLf)
            .Append("	登録日,      " & vbCrLf)
            .Append("	登録ユーザ,  " & vbCrLf)
            .Append("	更新日,      " & vbCrLf)
            .Append("	更新ユーザ   " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項08 " & vbCrLf)

            ' Wnehere句　条件

            .Append("Where " & vbCrLf)
            ' This condition is always present, so each later condition can start with AND without
            ' checking whether it comes first. It also drops rows whose NO is an empty string.
            .Append("   (NO <> '')          " & vbCrLf)
            '名称
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Wrapping the value in % makes a contains search: "abc" matches any 名称 with "abc"
                ' anywhere in it. A % or _ inside the value itself also acts as a LIKE wildcard.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '削除フラグ 
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            ' The delete flag is bound on every call, so the list holds either only flagged rows
            ' or only unflagged rows, never both.
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)

                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                ' With both bounds the range is closed, and a start later than the end matches no
                ' rows.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                .Append(" AND " & vbCrLf)

                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            '登録ユーザ
            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            '更新ユーザ
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER演算
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' マスタテーブルから、一致するデータを取得する
    ''' </summary>
    ''' <param name="Meisyo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast

        Dim Data As DataSet
        Dim Params(0) As IDataParameter

        ' Matches 名称 exactly, unlike the LIKE-based name filter of SelectListData2.
        Params(0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

        Data = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), System.Data.CommandType.Text, _
                                      CreateUserDataSQL, Params)

        If Not IsNothing(Data) Then
            If Not IsNothing(Data.Tables(0)) Then
                If Data.Tables(0).Rows.Count <> 0 Then
                    ' Only the first row is converted. The query has no ORDER BY, so if several
                    ' rows share the same 名称, the database decides which one comes back.
                    Return ConvertDataSetToEntity(Data.Tables(0))
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' ユーザ情報を取得するＳＱＬを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String

        Dim Sql As New System.Text.StringBuilder
        With Sql
            .Append("Select           " & vbCrLf)
            .Append("	NO,           " & vbCrLf)
            .Append("	位置,           " & vbCrLf)
            .Append("	名称,         " & vbCrLf)
            .Append("	削除フラグ,   " & vbCrLf)
            .Append("	登録日,       " & vbCrLf)
            .Append("	登録ユーザ,   " & vbCrLf)
            .Append("	更新日,       " & vbCrLf)
            .Append("	更新ユーザ    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	dbo.表紙登録_特記事項08 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' DataSetからEntityに変換する
    ''' </summary>
    ''' <param name="dt">DataTable</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast

        ' Reads row 0 only, so the table must contain at least one row; SelectUserData checks this
        ' before calling.
        Dim entity As New Entity.entityMast
        Dim dr As DataRow

        With entity
            dr = dt.Rows(0)
            ' The query names the column NO while this line uses "No". DataRow lookup by name
            ' ignores case when only one column matches, so this resolves to NO.
            .No = ConvNullToString(dr("No"), "")
            .Ichi = ConvNullToString(dr("位置"), "")
            .Meisyo = ConvNullToString(dr("名称"), "")
            ' A NULL date leaves TorokuBi or KoshinBi at the value the new entity starts with;
            ' otherwise the date is formatted as yyyy/MM/dd text.
            If Not IsDBNull(dr.Item("登録日")) Then .TorokuBi = ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue))
            If Not IsDBNull(dr("更新日")) Then .KoshinBi = ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue))
            ' 削除フラグ becomes 0 only for NULL or a value matching "False"; "True" and every other
            ' value become 1.
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity

    End Function

#Region "Insert"

    ''' <summary>
    ''' データベースに追加する
    ''' </summary>
    ''' <param name="entity">EntityMast</param>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer

        ' Runs the transaction overload inside its own connection and transaction, so a single
        ' insert either commits fully or is rolled back.
        Dim dbConn As IDbConnection = Nothing
        Dim mytran As IDbTransaction = Nothing

        Dim RowCount As Integer = 0

        dbConn = Helper.GetConnection("1", "外堀")

        Try
            dbConn.Open()
            mytran = dbConn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Keeping the SQL and parameter binding in the overload lets callers that batch
            ' several statements in their own transaction share the same code.
            RowCount = Insert(mytran, entity)

            mytran.Commit()

        Catch ex As Exception
            ' mytran is still Nothing if Open or BeginTransaction fails, so rollback is tried only
            ' when a transaction was started. Throw then rethrows the original exception
            ' unchanged.
            If Not IsNothing(mytran) Then
                mytran.Rollback()
            End If
            Throw
        Finally
            ' Disposal runs after both success and failure, so the connection is released even
            ' after a rethrow.
            If Not IsNothing(mytran) Then
                mytran.Dispose()
            End If
            If Not IsNothing(dbConn) Then
                dbConn.Dispose()
            End If
        End Try

        Return RowCount
    End Function

    ''' <summary>
    ''' データベースに追加する
    ''' </summary>
    ''' <param name="tran">IDBTransaction（トランザクション）</param>
    ''' <param name="entity">EntityMast</param>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        ' Seven slots, indexes 0 to 6, one for each placeholder in CreateInsertSQL, and the names
        ' must match those placeholders. NO is not in the insert column list, so entity.No is
        ' never written here.
        Dim Params(6) As IDataParameter

        ' Parameterオブジェクトの作成
        Params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' A KoshinBi equal to Date.MinValue is stored as NULL in 更新日. TorokuBi has no such check
        ' and is passed as it is.
        If entity.KoshinBi = Date.MinValue Then
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, _
                                      CreateInsertSQL, Params)

    End Function

    ''' <summary>
    ''' Insert文を作成する
    ''' </summary>
    ''' <returns>InsertのSQL</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String

        Dim Sql As New System.Text.StringBuilder

        With Sql
            .Append("INSERT INTO 表紙登録_特記事項08 " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	位置,               " & vbCrLf)
            .Append("	名称,             " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ        " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@Ichi,              " & vbCrLf)
            .Append("	@Name,            " & vbCrLf)
            .Append("	@DelFlg,          " & vbCrLf)
            .Append("	@TorokuBi,        " & vbCrLf)
            .Append("	@KoshinBi,        " & vbCrLf)
            .Append("	@TorokuUser,      " & vbCrLf)
            .Append("	@KoshinUser       " & vbCrLf)
            .Append(") " & vbCrLf)
        End With
        Return Sql.ToString
    End Function

#End Region

#Region "Delete"


    ''' <summary>
    ''' データを削除する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <returns>削除件数</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Removes the rows whose NO equals entity.No and returns how many were deleted, 0 when
        ' none matched. The caller's transaction decides whether the delete is kept.
        Dim Params(0) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("@No", entity.No)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, Params)


    End Function

    ''' <summary>
    ''' データを削除するSQLを作成する
    ''' </summary>
    ''' <returns>削除するSQL</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String

        Dim Sql As New System.Text.StringBuilder

        With Sql
            ' Removes the row outright instead of setting 削除フラグ, so a deleted row no longer
            ' appears in either list query.
            .Append("DELETE FROM 表紙登録_特記事項08 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return Sql.ToString
    End Function

    ''' <summary>
    ''' データを削除する2
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <returns>削除件数</returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
        ' Unlike Delete, this one matches on 位置, so every row sharing entity.Ichi is removed in
        ' one statement and the count can be more than 1.
        Dim Params(0) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, Params)


    End Function

    ''' <summary>
    ''' データを削除するSQLを作成する2
    ''' </summary>
    ''' <returns>削除するSQL</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String

        Dim Sql As New System.Text.StringBuilder

        With Sql
            .Append("DELETE FROM 表紙登録_特記事項08 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return Sql.ToString
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' データベースを更新する
    ''' </summary>
    ''' <param name="entity">Entity.EntityMast</param>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer
        ' Uses the same connection, transaction, rollback and disposal pattern as the
        ' self-contained Insert, and delegates to the transaction overload of Update.
        Dim dbConn As IDbConnection = Nothing
        Dim mytran As IDbTransaction = Nothing

        Dim RowCount As Integer = 0

        dbConn = Helper.GetConnection("1", "外堀")

        Try
            dbConn.Open()
            mytran = dbConn.BeginTransaction(IsolationLevel.ReadCommitted)

            'DBへの登録・更新処理
            RowCount = Update(mytran, entity)

            mytran.Commit()

        Catch ex As Exception
            If Not IsNothing(mytran) Then
                mytran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(mytran) Then
                mytran.Dispose()
            End If
            If Not IsNothing(dbConn) Then
                dbConn.Dispose()
            End If
        End Try
        Return RowCount
    End Function

    ''' <summary>
    ''' データベースを更新する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">Entity.EntityMast</param>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer

        ' Six parameters. NO selects the row and is not changed, and 登録日 and 登録ユーザ are not bound
        ' at all, so an update keeps the registration fields as they were.
        Dim Params(5) As IDataParameter

        ' Parameterオブジェクトの作成
        Params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        Params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        Params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        Params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

        ' As in Insert, a KoshinBi equal to Date.MinValue writes NULL to 更新日.
        If entity.KoshinBi = Date.MinValue Then
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            Params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        Params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the number of rows changed; 0 means no row had that NO.
        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL, Params)
    End Function

    ''' <summary>
    ''' 更新するSQLを作成する
    ''' </summary>
    ''' <returns>更新SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String

        Dim Sql As New System.Text.StringBuilder

        With Sql
            .Append("UPDATE 表紙登録_特記事項08           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        Return Sql.ToString
    End Function

#End Region

#Region "NoCheck"

    ''' <summary>
    ''' The query selects the NO column itself, so a non-empty result is the given NO and shows that
    ''' a row with it exists. When no value comes back, ConvNullToString turns it into "", which
    ''' lets callers use this as an existence check.
    ''' </summary>
    Public Function GetName(ByVal No As String) As String

        Dim Params(0) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter("@No", No)

        Dim strName As String = ConvNullToString(Helper.ExecuteScalar _
                              (Helper.GetConnection("1", "外堀"), System.Data.CommandType.Text, _
                              CreateGetNameSQL, Params), "")

        Return strName

    End Function

    ''' <summary>   NOカウント用
    ''' 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String

        Dim Sql As New System.Text.StringBuilder

        With Sql
            ' Selects NO rather than 名称, filtering on the same column it returns.
            .Append("SELECT NO FROM 表紙登録_特記事項08 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)

        End With
        Return Sql.ToString
    End Function

#End Region

End Class
End Namespace
