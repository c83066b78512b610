' Reads and writes rows of the 表紙登録_特記事項10 table in SQL Server. Each row holds a number, a
' position, a name, a deletion flag, and registration and update dates and users. Every query is
' built as text in a private Create…SQL function and run through Helper, either on a new
' connection from Helper.GetConnection or on a transaction the caller passes in. Single-row reads
' are mapped onto Entity.entityMast by ConvertDataSetToEntity, and Insert and Update take that
' same entity type as input. Insert and Update each have a wrapper overload that opens its own
' connection and transaction, commits, and rolls back on failure, while both delete methods work
' only inside a caller's transaction.
Imports MelleRa.DBA

Imports System.Text
Imports System.Data.SqlClient
Imports MelleRa
Imports EvmeFen


Namespace DBA

''' <summary>
''' 表紙登録_特記事項10 アクセスクラス
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou10
    Inherits DataAccessBase

#Region "一覧検索機能"
    
    ''' <summary>
    ''' 一覧表示用SELECT文の取得
    ''' </summary>
    ''' <returns>SELECT文のDataTable</returns>
    Public Function SelectListData() As DataTable

        ' Runs the unfiltered list query with no parameters on a connection obtained from
        ' Helper.GetConnection on each call.
        Dim dstResult As DataSet

        dstResult = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
            CreateListDataSQL())

        '検索結果の取得
        If Not IsNothing(dstResult) Then        'データセットあり
            If Not IsNothing(dstResult.Tables(0)) Then      'データテーブルあり
                ' An empty table and a missing dataset both end in Nothing rather than an empty
                ' DataTable, so callers must test for Nothing instead of counting rows.
                If dstResult.Tables(0).Rows.Count <> 0 Then     'データあり
                    Return dstResult.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 一覧表示用SELECT文の作成関数
    ''' </summary>
    ''' <returns>SELECT文のStrubg文</returns>
    ''' <remarks>2012/07/11</remarks>
    Private Function CreateListDataSQL() As String

        Dim objSql As New StringBuilder

        '全項目抽出
        With objSql
            ' Selects every column with *, so the returned columns follow the table definition,
            ' unlike the explicit column lists of the filtered and single-row queries; rows come
            ' back ordered by 位置.
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項10 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return objSql.ToString

    End Function

    ''' <summary>
    ''' 一覧検索用SELECT文の取得
    ''' </summary>
    ''' <param>          
    '''           strName     :   所在地
    '''           bolDelFlg   :   削除フラグ
    '''           strTorokubiST   :   TerokuBi
    '''           strTorokubiEN   :   TerokuBi
    '''           strKoshinbiST   :   KoshinBi 
    '''           strKoshinbiEN   :   KoshinBi 
    '''           strTorokuUser   :   TorokuUser 
    '''           strKoshinUser   :   KoshinUser
    ''' </param>
    ''' <returns>SELECT文のDataTable</returns>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable

        Dim dstResult As DataSet

        '変数、配列定義
        Dim ArySearch As New ArrayList
        ' CreateListDataSQL2 fills ArySearch through clsParam with one entry for each placeholder
        ' it writes, so it must run before ConvArrayToParam turns that list into objParam for the
        ' query.
        Dim clsParam As New ParamController

        'パラメータ配列設定
        Dim objParam(0) As System.Data.IDataParameter

        Dim strSql As String

        '検索SQL作成
        strSql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)

        'パラメータのセット
        clsParam.ConvArrayToParam(ArySearch, objParam)

        ' Runs the filtered SQL with the converted parameters; the same Nothing-on-empty rule as
        ' SelectListData applies to the result below.
        dstResult = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
            strSql, objParam)

        '検索結果の取得
        If Not IsNothing(dstResult) Then        'データセットあり
            If Not IsNothing(dstResult.Tables(0)) Then      'データテーブルあり
                If dstResult.Tables(0).Rows.Count <> 0 Then     'データあり
                    Return dstResult.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 一覧検索用SELECT文の作成関数
    ''' </summary>
    ''' <returns>SELECT文のStrubg文</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As ParamController) As String

        Dim objSql As New StringBuilder

        '全項目抽出
        With objSql
            ' Names the columns explicitly, so the result has these eight columns in this order
            ' whatever else the table holds.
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
            .Append("	表紙登録_特記事項10 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition is always present, so every optional condition below can begin with
            ' AND no matmatter which of them are used.
            .Append("   (NO <> '')          " & vbCrLf)
            '◆所在地
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                Call clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If
            '◆削除フラグ
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            Call clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '◆登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders 登録日 as yyyy/mm/dd text without the time, and the
                    ' comparison is between strings, so the parameter must use the same
                    ' zero-padded yyyy/MM/dd form. For example, 2012-07-11 15:20 becomes
                    ' '2012/07/11', which is >= '2012/07/01' and also <= '2012/07/11', so the end
                    ' day is inclusive.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                ' With both bounds, the two comparisons are joined by their own AND, and both
                ' parameters are attached in the same order as their placeholders.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '◆更新日
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            '◆登録ユーザ
            If strTorokuUser <> Nothing Then
                ' Matches any registering user whose name contains the given text, using the same
                ' % wrapping as the 名称 filter.
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                Call clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If
            '◆更新ユーザ
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                Call clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If
            ' The ORDER BY comes after every optional condition, so the conditions always stay
            ' inside the WHERE clause.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)
        End With

        Return objSql.ToString

    End Function
#End Region

#Region "単一レコード検索機能"

    ''' <summary>
    ''' 単一レコードを取得する為のＳＥＬＥＣＴ文を取得
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>単一レコード情報(Entity)</returns>
    Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast

        Dim dstSelect As DataSet

        ' Looks up the row by exact 名称, not by NO. The single parameter is built directly with
        ' Helper.CreateHasSettedParameter instead of going through ParamController.
        dstSelect = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                            CommandType.Text, _
                                            CreateUserDataSQL(), _
                                            Helper.CreateHasSettedParameter("@Meisyo", Meisyo))

        '検索結果の取得
        If Not IsNothing(dstSelect) Then        'データセットあり
            If Not IsNothing(dstSelect.Tables(0)) Then      'データテーブルあり
                If dstSelect.Tables(0).Rows.Count <> 0 Then     'データあり
                    ' If several rows share the name, only the first one returned is mapped, and
                    ' the query has no ORDER BY to fix which row that is.
                    Return ConvertDataSetToEntity(dstSelect.Tables(0))
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 単一レコードを取得する為のＳＥＬＥＣＴ文を設定
    ''' </summary>
    ''' <returns>SELECT文のString型</returns>
    Private Function CreateUserDataSQL() As String

        Dim objSql As New StringBuilder

        'SELECT文の作成
        With objSql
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
            .Append("	dbo.表紙登録_特記事項10 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This placeholder name must match the "@Meisyo" parameter created in SelectUserData.
            .Append("	名称 = @Meisyo " & vbCrLf)

        End With

        '作成したＳＥＬＥＣＴ文を返却
        Return objSql.ToString

    End Function

    ''' <summary>
    ''' 取得したデータセットをエンティティに変換する
    ''' </summary>
    ''' <param name="dt">変換するデータセット</param>
    ''' <returns>エンティティ</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast

        Dim entityRet As Entity.entityMast
        entityRet = New Entity.entityMast

        With entityRet
            ' Only row 0 is read. SelectUserData calls this only after checking that Rows.Count is
            ' non-zero, so the row exists.
            Dim dr As DataRow = dt.Rows(0)

            ' DataRow lookup by column name is case-insensitive by default, so "No" finds the NO
            ' column. NULL text columns become "" through ConvNullToString.
            .No = Converter.ConvNullToString(dr("No"), "")
            .Ichi = Converter.ConvNullToString(dr("位置"), "")
            .Meisyo = Converter.ConvNullToString(dr("名称"), "")

            ' A NULL date leaves TorokuBi or KoshinBi at the value the new entity starts with.
            ' Non-null dates become yyyy/MM/dd text, the same form the list search compares
            ' against.
            If IsDBNull(dr("登録日")) = False Then      '登録日がNULLの場合はスルー
                .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", Date.MinValue)
            End If
            If IsDBNull(dr("更新日")) = False Then      '更新日がNULLの場合はスルー
                .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", Date.MinValue)
            End If

            ' NULL and a value equal to "False" both mean not deleted. A value equal to "True",
            ' and any value that matches neither, is treated as deleted.
            Select Case IsDBNull(dr("削除フラグ"))
                Case True
                    .DelFlg = False
                Case Else
                    Select Case dr("削除フラグ")
                        Case Is = "False"
                            .DelFlg = False
                        Case Is = "True"
                            .DelFlg = True
                        Case Else
                            .DelFlg = True
                    End Select
            End Select

            ' NULL user names become "", so callers receive empty strings rather than DBNull.
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")


        End With

        Return entityRet

    End Function

#End Region

#Region "追加機能"

    ''' <summary>
    ''' 追加機能
    ''' </summary>
    ''' <param name="entity">追加情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks>追加処理</remarks>
    Public Function Insert(ByVal entity As Entity.entityMast) As Integer


        ' Opens its own connection and transaction and hands the actual INSERT to the overload
        ' that takes a transaction, so both entry points share one statement and one parameter
        ' layout.
        Dim nResult As Integer = 0
        Dim objDBCon As System.Data.IDbConnection = Nothing
        objDBCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim trTransaction As IDbTransaction = Nothing

        Try
            'トランザクション開始
            objDBCon.Open()
            ' ReadCommitted is chosen explicitly for the single INSERT run inside this
            ' transaction.
            trTransaction = objDBCon.BeginTransaction(IsolationLevel.ReadCommitted)

            nResult = Me.Insert(trTransaction, entity)

            'コミット
            trTransaction.Commit()

        Catch ex As Exception
            'ロールバック
            If IsNothing(trTransaction) = False Then
                ' trTransaction is still Nothing if Open or BeginTransaction threw, so rollback is
                ' attempted only once a transaction exists. Throw then rethrows the original
                ' exception, so nResult is never returned on failure.
                trTransaction.Rollback()
            End If
            'スロー
            Throw
        Finally
            ' Runs on both success and failure, releasing the transaction first and then the
            ' connection opened in this method.
            If IsNothing(trTransaction) = False Then
                'トランザクションを開放
                trTransaction.Dispose()
            End If
            If IsNothing(objDBCon) = False Then
                '切断
                objDBCon.Dispose()
            End If
        End Try

        'Insertした件数を返却
        Return nResult

    End Function

    ''' <summary>
    ''' 追加機能
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">追加情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As System.Data.IDbTransaction, _
                                     ByVal entity As Entity.entityMast) As Integer

        ' Seven slots, indexes 0 to 6, one for each placeholder in CreateInsertSQL. NO is not
        ' among them, so the INSERT leaves its value to the table.
        Dim aryParams(6) As System.Data.IDataParameter

        aryParams(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)      '位置
        aryParams(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)      '名称
        aryParams(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)    '削除フラグ
        aryParams(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi) '登録日
        ' When KoshinBi equals Nothing (its type's default, which for a String also covers ""),
        ' the column receives SQL NULL instead. TorokuBi has no such check and is passed as given.
        If entity.KoshinBi = Nothing Then
            aryParams(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value) '更新日
        Else
            aryParams(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi) '更新日
        End If
        aryParams(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser) '登録ユーザ
        aryParams(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) '更新ユーザ

        ' Returns the affected-row count from Helper.ExecuteNonQuery. The statement runs on the
        ' caller's transaction, so committing or rolling back is the caller's job.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), aryParams)

    End Function

    ''' <summary>
    ''' 追加機能にて使用するSQL文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateInsertSQL() As String

        Dim objSql As New StringBuilder

        'INSERT文の作成
        With objSql
            ' The column list and the VALUES list are matched by position and must stay in the
            ' same order.
            .Append("INSERT INTO 表紙登録_特記事項10 " & vbCrLf)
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

        '作成したＩＮＳＥＲＴ文を返却
        Return objSql.ToString

    End Function

#End Region

#Region "削除機能①"

    ''' <summary>
    ''' 削除機能①
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks></remarks>
    Public Overloads Function Delete(ByVal tran As System.Data.IDbTransaction, _
                                     ByVal entity As Entity.entityMast) As Integer

        ' Deletes by NO, which the parameter below binds from entity.No. This method has no
        ' overload that manages its own connection, so the caller must supply an open transaction
        ' and commit it.
        Dim aryParams(0) As System.Data.IDataParameter
        aryParams(0) = Helper.CreateHasSettedParameter("@No", entity.No)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), aryParams)

    End Function

    ''' <summary>
    ''' 削除機能にて使用するＳＱＬ文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL() As String

        Dim objSql As New StringBuilder

        'DELETE文の作成
        With objSql
            .Append("DELETE FROM 表紙登録_特記事項10 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        '作成したDELETE文を返却
        Return objSql.ToString

    End Function

#End Region

#Region "削除機能②"

    ''' <summary>
    ''' 削除機能②
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks></remarks>
    Public Overloads Function Delete2(ByVal tran As System.Data.IDbTransaction, _
                                       ByVal entity As Entity.entityMast) As Integer

        Dim aryParams(0) As System.Data.IDataParameter
        ' Deletes by 位置 rather than NO, so every row sharing that position is removed, and the
        ' returned count can exceed 1.
        aryParams(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), aryParams)

    End Function

    ''' <summary>
    ''' 削除機能にて使用するＳＱＬ文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL2() As String

        Dim objSql As New StringBuilder

        'DELETE文の作成
        With objSql
            .Append("DELETE FROM 表紙登録_特記事項10 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With

        '作成したDELETE文を返却
        Return objSql.ToString

    End Function

#End Region

#Region "更新機能"

    ''' <summary>
    ''' 更新機能
    ''' </summary>
    ''' <param name="entity">更新情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks>更新処理</remarks>
    Public Function Update(ByVal entity As Entity.entityMast) As Integer

        ' Follows the same connection, transaction, rollback-and-rethrow and dispose pattern as
        ' Insert(entity), delegating the statement to Update(tran, entity).
        Dim nResult As Integer = 0
        Dim objDBCon As System.Data.IDbConnection = Nothing
        objDBCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim trTransaction As IDbTransaction = Nothing

        Try
            'トランザクション開始
            objDBCon.Open()
            trTransaction = objDBCon.BeginTransaction(IsolationLevel.ReadCommitted)

            nResult = Me.Update(trTransaction, entity)

            'コミット
            trTransaction.Commit()

        Catch ex As Exception
            'ロールバック
            If IsNothing(trTransaction) = False Then
                trTransaction.Rollback()
            End If
            'スロー
            Throw
        Finally
            If IsNothing(trTransaction) = False Then
                'トランザクションを開放
                trTransaction.Dispose()
            End If
            If IsNothing(objDBCon) = False Then
                '切断
                objDBCon.Dispose()
            End If
        End Try


        Return nResult

    End Function

    ''' <summary>
    ''' 更新機能
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">更新情報</param>
    ''' <returns>影響のあった行数</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As System.Data.IDbTransaction, _
                                     ByVal entity As Entity.entityMast) As Integer

        ' Six parameters, indexes 0 to 5. 登録日 and 登録ユーザ are not included, so an update leaves the
        ' registration date and user unchanged.
        Dim aryParams(5) As System.Data.IDataParameter

        aryParams(0) = Helper.CreateHasSettedParameter("No", entity.No)
        aryParams(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        aryParams(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        aryParams(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Uses the same rule as Insert: a KoshinBi equal to Nothing is written as SQL NULL.
        If entity.KoshinBi = Nothing Then
            aryParams(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            aryParams(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        aryParams(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns 0 when no row has the given NO, so callers can detect a missing row from the
        ' count.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), aryParams)

    End Function


    ''' <summary>
    ''' 更新機能にて使用するＳＱＬ文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateUpdateSQL() As String

        Dim objSql As New StringBuilder

        'UPDATE文の作成
        With objSql
            ' The row is located by NO alone, so 位置 and 名称 can both be changed by this statement.
            .Append("UPDATE 表紙登録_特記事項10           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        '作成したUPDATE文を返却
        Return objSql.ToString

    End Function

#End Region

#Region "名称取得機能"

    ''' <summary>
    ''' 名称取得機能
    ''' </summary>
    ''' <param name="No">No</param>
    ''' <returns>名称</returns>
    Public Function GetName(ByVal No As String) As String
        ' ExecuteScalar returns the 名称 of the first matching row, and ADO.NET gives Nothing when
        ' no row matches. The result passes through ConvNullToString with "" as its fallback, so
        ' the caller receives a String.
        Dim strName As String

        Dim aryParams(0) As System.Data.IDataParameter
        aryParams(0) = Helper.CreateHasSettedParameter("@No", No)

        strName = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), aryParams), "")

        Return strName
    End Function

    ''' <summary>
    ''' 特記名称取得機能にて使用するＳＱＬ文を作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateGetNameSQL() As String

        Dim objSql As New StringBuilder

        'SELECT文の作成
        With objSql
            ' Selects only the name column, because ExecuteScalar reads just the first column of
            ' the first row.
            .Append("SELECT 名称 FROM 表紙登録_特記事項10 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With

        '作成したSELECT文を返却
        Return objSql.ToString

    End Function

#End Region


End Class
End Namespace
