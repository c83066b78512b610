' Reads and writes the table 表紙登録_特記事項206 through the helpers inherited from DataAccessBase. Each
' public method gets its SQL text from a private Create...SQL function. It then hands that text
' and its parameters to ExecuteDataset, ExecuteNonQuery or ExecuteScalar. The filtered list builds
' its SQL and its parameter list in one call, so the placeholders and the attached values always
' match. Insert and Update each have a convenience overload that opens a connection and a
' ReadCommitted transaction, calls the transaction overload, then commits, or rolls back and
' rethrows. Delete and Delete2 only accept the caller's transaction, so the caller owns commit and
' rollback there.
Option Strict Off
Option Explicit On

Imports System.Text
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity
Imports MelleRa
Imports EvmeFen
Imports MelleRa.DBA

Namespace DBA
Public Class dbaHyoshiToroku_TokkiJikou206
    Inherits DataAccessBase

#Region "SelectListData"
    ''' <summary>
    ''' 一覧を取得する
    ''' </summary>
    ''' <returns></returns>
    Public Function SelectListData() As DataTable

        Dim ds As DataSet = Nothing

        ' The query returns the table's first result set only when it holds at least one row. An
        ' empty result gives Nothing rather than an empty DataTable, so callers must test for
        ' Nothing, not for Rows.Count = 0.
        ds = ExecuteDataset(GetConnection(), _
                            CommandType.Text, _
                            CreateListDataSQL())

        '件数によって返すデータテーブルをわける
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                ' The empty Then branch is deliberate: zero rows falls through to Return Nothing.
                If ds.Tables(0).Rows.Count = 0 Then
                Else
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function
#End Region

#Region "CreateListDataSQL"
    '*******************************************************
    '機能        : 一覧表示用のSQLを作成する
    '引数        : 
    '戻り値      : SQL
    '機能説明    : 
    '備考        : 
    '*******************************************************
    Private Function CreateListDataSQL() As String

        ' Selects every column with "*", so the returned column set follows the table definition
        ' rather than a fixed list. Rows come back ordered by 位置, the same order used by the
        ' filtered list.
        Dim sbSql As StringBuilder = New StringBuilder

        With sbSql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項206 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)

        End With

        Return sbSql.ToString

    End Function
#End Region

#Region "SelectListData2"
    ''' <summary>
    ''' 一覧を取得する(SELECT文の条件あり)
    ''' </summary>
    ''' <returns></returns>
    Public Function SelectListData2(ByVal strName As String, _
                                 ByVal bolDelFlg As Boolean, _
                                 ByVal strTorokubiST As String, _
                                 ByVal strTorokubiEN As String, _
                                 ByVal strKoshinbiST As String, _
                                 ByVal strKoshinbiEN As String, _
                                 ByVal strTorokuUser As String, _
                                 ByVal strKoshinUser As String) As DataTable

        Dim ds As DataSet = Nothing
        ' ArySearch is passed ByRef to CreateListDataSQL2, which appends one name/value pair for
        ' each placeholder it writes into the SQL.
        Dim ArySearch As ArrayList = New ArrayList
        Dim clsParam As MelleRa.ParamController = New ParamController
        'パラメータ配列
        Dim dbParam(0) As IDataParameter

        ' The SQL must be built before the conversion below, because ArySearch is still empty
        ' until CreateListDataSQL2 has run.
        Dim sql2 As String = CreateListDataSQL2(strName, bolDelFlg, 
                                                strTorokubiST, strTorokubiEN, 
                                                strKoshinbiST, strKoshinbiEN,
                                                strTorokuUser, strKoshinUser,
                                                ArySearch, clsParam)
        ' dbParam is declared with one slot. In this class it is filled from the collected pairs
        ' only here, before ExecuteDataset.
        clsParam.ConvArrayToParam(ArySearch, dbParam)

        ds = ExecuteDataset(GetConnection(), _
                            CommandType.Text, _
                            sql2, dbParam)

        '件数によって返すデータテーブルをわける
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                ' As in SelectListData, an empty result set is reported as Nothing.
                If ds.Tables(0).Rows.Count = 0 Then
                Else
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function
#End Region

#Region "CreateListDataSQL2"
    '*******************************************************
    '機能        : 一覧表示用のSQLを作成する
    '引数        : 
    '戻り値      : SQL
    '機能説明    : 
    '備考        : 
    '*******************************************************
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                 ByVal bolDelFlg As Boolean, _
                                 ByVal strTorokubiST As String, _
                                 ByVal strTorokubiEN As String, _
                                 ByVal strKoshinbiST As String, _
                                 ByVal strKoshinbiEN As String, _
                                 ByVal strTorokuUser As String, _
                                 ByVal strKoshinUser As String, _
                                 ByRef ArySearch As ArrayList, _
                                 ByRef clsParam As MelleRa.ParamController) As String


        ' Builds the filtered list SQL and, alongside it, the matching parameters in ArySearch.
        ' Each optional filter is added only when its argument is not empty. In VB a comparison
        ' with vbNullString is true for both Nothing and "", so either value turns a filter off.
        Dim sbSql As StringBuilder = New StringBuilder

        With sbSql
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
            .Append("	表紙登録_特記事項206 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' A fixed first condition, so every filter after it can simply start with " AND "
            ' whichever filters are present.
            .Append("   (NO <> '')          " & vbCrLf)
            If Not strName = vbNullString Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' Partial match: strName "abc" becomes the parameter "%abc%", which selects names
                ' containing abc anywhere.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            ' The delete flag filter is always applied. One call therefore returns either deleted
            ' rows or live rows, never both.
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日　開始
            '登録日　終了
            '登録日　両方
            If strTorokubiST <> vbNullString Or strTorokubiEN <> vbNullString Then
                ' Exactly one AND is written for the registration date group, then exactly one of
                ' the three branches below adds its condition. CONVERT style 111 renders the date
                ' as yyyy/mm/dd text and SUBSTRING keeps its 10 characters. The comparison is
                ' therefore between strings, and the parameters must use the same zero-padded
                ' yyyy/MM/dd form to sort correctly.
                .Append(" AND " & vbCrLf)
                '開始のみの場合の条件を追加する
                If strTorokubiST <> vbNullString And strTorokubiEN = vbNullString Then
                    ' Only a start value was given, so only @strTorokubiST is attached and the
                    ' range is open-ended upward.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                '終了のみの場合の条件を追加する
                If strTorokubiST = vbNullString And strTorokubiEN <> vbNullString Then
                    ' Only an end value was given, so only @strTorokubiEN is attached and the
                    ' range is open-ended downward.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                '開始・終了の両方を入力している場合の条件を追加する
                If strTorokubiST <> vbNullString And strTorokubiEN <> vbNullString Then
                    ' Both bounds are inclusive, so a start and end on the same day return that
                    ' day's rows. The inner AND stays inside the group opened by the single AND
                    ' above.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            '更新日　開始
            '更新日　終了
            '更新日　両方
            If strKoshinbiST <> vbNullString Or strKoshinbiEN <> vbNullString Then
                ' The update date group follows the same three-way rule, string format and
                ' inclusive bounds as the registration date group.
                .Append(" AND " & vbCrLf)
                '開始のみの場合の条件を追加する
                If strKoshinbiST <> vbNullString And strKoshinbiEN = vbNullString Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                '終了のみの場合の条件を追加する
                If strKoshinbiST = vbNullString And strKoshinbiEN <> vbNullString Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                '開始・終了の両方を入力している場合の条件を追加する
                If strKoshinbiST <> vbNullString And strKoshinbiEN <> vbNullString Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            '登録ユーザ　値が入力されている場合
            If Not strTorokuUser = vbNullString Then
                ' Registered-user filter, matching partially with surrounding % wildcards like the
                ' name filter.
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            '更新ユーザ　値が入力されている場合
            If Not strKoshinUser = vbNullString Then
                ' Updated-user filter, also a partial match.
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If
            ' ORDER BY is appended after all filters, so optional conditions never end up after
            ' it.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)


        End With

        Return sbSql.ToString

    End Function

#End Region

#Region "SelectData　名称指定での１件取得"
    '****************************************************
    '機能        : 名称指定で1件のデータを取得する
    '引数        : Meisyo
    '戻り値      : データ
    '機能説明    : 表紙登録_特記事項206から名称と一致する行を取得する
    '備考        :
    '****************************************************
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast
        ' Looks up rows whose 名称 equals Meisyo exactly. Only the first returned row is converted
        ' to an entityMast, and no rows gives Nothing. The SQL has no ORDER BY, so if several rows
        ' share a name, which one is returned depends on the database.
        Dim ds As DataSet
        Dim param As IDataParameter() = New IDataParameter() _
        {CreateHasSettedParameter("@Meisyo", Meisyo)}
        ds = ExecuteDataset(GetConnection, _
                            CommandType.Text, _
                            CreateUserDataSQL(), param)
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count = 0 Then
                Else
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If
        Return Nothing
    End Function
#End Region

#Region "CreateUserDataSQL　名称指定での1件取得SQL作成"
    '****************************************************
    '機能        : 名称指定で1件のデータを取得するSQLを作成する
    '引数        : 
    '戻り値      : SQL
    '機能説明    : 表紙登録_特記事項206から名称と一致する行を取得するSQLを作成する
    '備考        :
    '****************************************************
    Private Function CreateUserDataSQL() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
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
            ' This statement uses the dbo-qualified table name, while the other statements here
            ' use the bare name.
            .Append("	dbo.表紙登録_特記事項206 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region "ConvertDataSetToEntity データセットをエンティティに変換する"
    '****************************************************
    '機能        : データセットをエンティティに変換する
    '引数        : 表紙登録_特記事項206から取得したデータセットのテーブル
    '戻り値      : entityMast
    '機能説明    : 表紙登録_特記事項206から取得したデータセットのテーブルをエンティティに変換する
    '備考        :
    '****************************************************
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        Dim entityMast As entityMast = New entityMast
        With entityMast
            Dim row As DataRow
            ' Only row 0 is read. The caller must pass a table with at least one row, which
            ' SelectUserData checks before calling.
            row = dt.Rows(0)

            ' The column is named NO in the SQL. DataTable column lookup falls back to a
            ' case-insensitive match, so "No" still finds it.
            .No = Converter.ConvNullToString(row.Item("No"))
            .Ichi = Converter.ConvNullToString(row.Item("位置"))
            .Meisyo = Converter.ConvNullToString(row.Item("名称"))
            '登録日に値がある場合、コンバートする
            If Not IsDBNull(row.Item("登録日")) Then
                ' The date is formatted as yyyy/MM/dd text and converted back to Date. This drops
                ' the time of day, so TorokuBi holds midnight of the stored day. A NULL date
                ' leaves the entity's default value untouched.
                .TorokuBi = CType(Converter.ConvDateToString(CType(row.Item("登録日"), Date), _
                                                           "yyyy/MM/dd"), _
                                                           Date)
            End If
            '更新日に値がある場合、コンバートする
            If Not IsDBNull(row.Item("更新日")) Then
                ' Same round trip for 更新日: the time part is dropped and NULL leaves KoshinBi at
                ' its default.
                .KoshinBi = CType(Converter.ConvDateToString(CType(row.Item("更新日"), Date), _
                                                             "yyyy/MM/dd"), _
                                                             Date)
            End If
            '削除フラグの値がnullでない場合
            If Not IsDBNull(row.Item("削除フラグ")) Then
                ' Maps the flag to a Boolean. A value equal to "False" gives False, a value equal
                ' to "True" gives True, and any other non-NULL value is treated as deleted (True).
                Select Case row.Item("削除フラグ")
                    Case "False"
                        .DelFlg = False
                    Case "True"
                        .DelFlg = True
                    Case Else
                        .DelFlg = True
                        Exit Select
                End Select
            Else
                ' A NULL delete flag is treated as not deleted.
                .DelFlg = False
            End If
            .TorokuUser = Converter.ConvNullToString(row.Item("登録ユーザ"))
            .KoshinUser = Converter.ConvNullToString(row.Item("更新ユーザ"))
        End With
        Return entityMast
    End Function
#End Region

#Region "Insert 1件登録"
    '****************************************************
    '機能        : 登録処理
    '引数        : entityMast
    '戻り値      : 登録件数
    '機能説明    : 登録処理
    '備考        :
    '****************************************************
    Public Function Insert(ByVal entity As entityMast) As Integer
        ' Owns its connection and transaction for a single insert and returns the affected-row
        ' count from the transaction overload.
        Dim cnt As Integer = 0
        Dim con As IDbConnection = GetConnection()
        Dim tran As IDbTransaction = Nothing
        Try
            con.Open()
            ' tran stays Nothing if Open fails, which is why the Catch and Finally blocks test it
            ' before Rollback and Dispose.
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            cnt = Insert(tran, entity)
            tran.Commit()
        Catch ex As Exception
            ' Any failure rolls back and is rethrown unchanged, so the caller still sees the
            ' original exception.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(con) = False Then con.Dispose()
        End Try
        Return cnt
    End Function

    ''' <summary>
    ''' Transaction overload, for callers that combine this insert with other writes and commit
    ''' themselves. The NO column is not among the inserted columns.
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Date.MinValue means "not set": an entity whose TorokuBi was never assigned holds
        ' MinValue, so NULL is stored instead of that date. KoshinBi is handled the same way.
        Dim param As IDataParameter() = {CreateHasSettedParameter("Ichi", entity.Ichi), _
                                         CreateHasSettedParameter("Name", entity.Meisyo), _
                                         CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                                         CreateHasSettedParameter("TorokuBi", If(Date.Compare(entity.TorokuBi, Date.MinValue) = 0, CObj(DBNull.Value), CObj(entity.TorokuBi))), _
                                         CreateHasSettedParameter("KoshinBi", If(Date.Compare(entity.KoshinBi, Date.MinValue) = 0, CObj(DBNull.Value), CObj(entity.KoshinBi))), _
                                         CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                                         CreateHasSettedParameter("KoshinUser", entity.KoshinUser)}
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, param)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list are matched by position, so both must change together.
    ''' </summary>
    Private Function CreateInsertSQL() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
            .Append("INSERT INTO 表紙登録_特記事項206 " & vbCrLf)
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
        Return sb.ToString
    End Function
#End Region

#Region "Delete 1件削除"
    '****************************************************
    '機能        : 削除処理
    '引数        : entityMast
    '戻り値      : 削除件数
    '機能説明    : 削除処理
    '備考        :
    '****************************************************
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes by NO inside the caller's transaction and returns the affected-row count. The
        ' result is 0 when no row has that NO.
        Dim param As IDataParameter() = New IDataParameter() {CreateHasSettedParameter("@No", entity.No)}
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, param)
    End Function

    Private Function CreateDeleteSQL() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
            .Append("DELETE FROM 表紙登録_特記事項206 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Deletes by 位置 instead of NO. Every row with that position is removed, so the returned count
    ''' can exceed one.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        Dim param As IDataParameter() = New IDataParameter() {CreateHasSettedParameter("@Ichi", entity.Ichi)}
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, param)
    End Function
    Private Function CreateDeleteSQL2() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
            .Append("DELETE FROM 表紙登録_特記事項206 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region "Update　1件更新"
    '****************************************************
    '機能        : 更新処理
    '引数        : entityMast
    '戻り値      : 更新件数
    '機能説明    : 更新処理
    '備考        :
    '****************************************************
    Public Function Update(ByVal entity As entityMast) As Integer
        Dim cnt As Integer = 0
        Dim con As IDbConnection = GetConnection()
        Dim tran As IDbTransaction = Nothing
        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
            cnt = Update(tran, entity)
            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(con) = False Then con.Dispose()
        End Try
        Return cnt
    End Function
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' Six parameters, indexes 0 to 5. 登録日 and 登録ユーザ are not among them, so an update never
        ' changes the registration data.
        Dim param(5) As IDataParameter
        param(0) = CreateHasSettedParameter("No", entity.No)
        param(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        param(2) = CreateHasSettedParameter("Name", entity.Meisyo)
        param(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        '更新日が未設定の場合はNULLを設定する
        If Date.Compare(entity.KoshinBi, Date.MinValue) = 0 Then
            param(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            param(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        ' KoshinUser is sent as given. Only KoshinBi gets the MinValue-to-NULL treatment in this
        ' overload.
        param(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        ' Returns the affected-row count. An NO that matches no row gives 0 rather than an error.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, param)

    End Function

    Private Function CreateUpdateSQL() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
            ' SET covers 位置, 名称, 削除フラグ, 更新日 and 更新ユーザ, and the WHERE on NO selects the row to
            ' change.
            .Append("UPDATE 表紙登録_特記事項206           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region "GetName 1件取得"
    '****************************************************
    '機能        : 指定したNOが登録済みかを取得する
    '引数        : No
    '戻り値      : 登録済みのNO
    '機能説明    : 指定したNOと一致する登録済みのNOを取得する
    '備考        :
    '****************************************************
    Public Function GetName(ByVal No As String) As String

        ' Checks whether No is registered. ExecuteScalar returns the matching NO itself, which is
        ' passed through ConvNullToString, so a caller can compare the result with the No it
        ' supplied.
        Dim param As IDataParameter() = New IDataParameter() {CreateHasSettedParameter("@No", No)}

        Dim ret As String = Converter.ConvNullToString( _
                             ExecuteScalar(GetConnection(), _
                                           CommandType.Text, _
                                           CreateGetNameSQL, _
                                           param))
        Return ret
    End Function

    Private Function CreateGetNameSQL() As String
        Dim sb As StringBuilder = New StringBuilder
        With sb
            ' Selects the key column rather than a count, so the scalar is the stored NO when a
            ' row matches.
            .Append("SELECT NO FROM 表紙登録_特記事項206 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

End Class
End Namespace
