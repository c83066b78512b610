' Reads and writes the table 表紙登録_特記事項01 through a SQL Server connection from
' Helper.GetConnection, which every method calls with the same fixed arguments. Each public method
' gets its SQL text from a private Create…SQL function, builds its parameters and passes both to
' Helper. The list search builds its parameters in the same pass as its WHERE clause, so the text
' and parameter list stay in step. Insert and Update each have an overload that owns a connection
' and a ReadCommitted transaction and calls the overload taking a transaction; the delete methods
' only accept the caller's transaction.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA

''' <summary>
''' Has no fields. Each call either gets its own connection or uses the transaction it is given, so
''' an instance keeps no state between calls.
''' </summary>
Public Class dbaHyoshiToroku_TokkiJikou01
    Inherits MelleRa.DBA.DataAccessBase

#Region "一覧検索処理(CODE没)"
    ''' <summary>
    ''' データを取得する
    ''' </summary>
    ''' <returns>データテーブル</returns>
    Public Function SelectListData() As DataTable
        ' Runs plain text with no parameters and returns every row, sorted by 位置.
        Dim ds As DataSet = Helper.ExecuteDataset( _
                Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                CommandType.Text, _
                CreateListDataSQL() _
            )

        ' A table with zero rows also returns Nothing, so callers must test for Nothing rather
        ' than for Rows.Count = 0.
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
    ''' Selects every column with *, so the result's columns follow the table definition rather than
    ''' a fixed list.
    ''' </summary>
    Private Function CreateListDataSQL() As String
        Dim sql As New StringBuilder
        With sql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	表紙登録_特記事項01 " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With
        Return sql.ToString
    End Function
#End Region
#Region "一覧検索処理"
    ''' <summary>
    ''' データを取得する2017/11CODE作成時
    ''' </summary>
    ''' <returns>データテーブル</returns>
    Public Function SelectListData2(ByVal strName As String,  _
                                   ByVal bolDelFlg As Boolean,  _
                                   ByVal strTorokubiST As String,  _
                                   ByVal strTorokubiEN As String,  _
                                   ByVal strKoshinbiST As String,  _
                                   ByVal strKoshinbiEN As String,  _
                                   ByVal strTorokuUser As String,  _
                                   ByVal strKoshinUser As String  _
                                    ) As DataTable

        ' ArySearch is filled by CreateListDataSQL2 through ClsParam.AttachParameter and only then
        ' converted into pInfoGetData, so the SQL must be built before ConvArrayToParam runs.
        Dim ArySearch As New ArrayList
        Dim ClsParam As New MelleRa.ParamController
        Dim pInfoGetData() As IDataParameter = New IDataParameter(0) {}

        'SQL作成
        Dim strSQL As String = CreateListDataSQL2(
                                    strName,
                                    bolDelFlg,
                                    strTorokubiST,
                                    strTorokubiEN,
                                    strKoshinbiST,
                                    strKoshinbiEN,
                                    strTorokuUser,
                                    strKoshinUser,
                                    ArySearch,
                                    ClsParam
                                )

        'パラメータ変換
        ClsParam.ConvArrayToParam(ArySearch, pInfoGetData)

        'データセット取得
        Dim ds As DataSet = Helper.ExecuteDataset(
                Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                CommandType.Text,
                strSQL,
                pInfoGetData
            )

        ' As in SelectListData, both a missing result and an empty result come back as Nothing.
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
    ''' Each optional filter adds its SQL fragment and its matching parameter in the same branch, so
    ''' a placeholder always has a parameter. Anyone adding a filter must keep both steps together.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String,  _
                                   ByVal bolDelFlg As Boolean,  _
                                   ByVal strTorokubiST As String,  _
                                   ByVal strTorokubiEN As String,  _
                                   ByVal strKoshinbiST As String,  _
                                   ByVal strKoshinbiEN As String,  _
                                   ByVal strTorokuUser As String,  _
                                   ByVal strKoshinUser As String,  _
                                   ByRef ArySearch As Collections.ArrayList,  _
                                   ByRef clsParam As MelleRa.ParamController  _
                                    ) As String

        Dim sql As New StringBuilder
        With sql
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
            .Append("	表紙登録_特記事項01 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition is always present so that every later filter can begin with AND. With
            ' no filters except the delete flag, the text becomes WHERE (NO <> '') AND (削除フラグ =
            ' @bolDelFlg) ORDER BY 位置.
            .Append("   (NO <> '')          " & vbCrLf)

            '名称
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                ' The value is wrapped in % on both sides, so "abc" becomes "%abc%" and matches
                ' anywhere in 名称. A % or _ typed by the user acts as a LIKE wildcard.
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            '削除フラグ
            .Append(" AND " & vbCrLf)
            ' The delete flag is always filtered, so one call returns either deleted or
            ' non-deleted rows, never both.
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '登録日
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)

                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' Style 111 turns 登録日 into a yyyy/mm/dd string without time, so the comparison
                    ' is text-based. The arguments must be in the same zero-padded form, because
                    ' an unpadded month or day compares wrongly as text. The end day is included
                    ' because the time part is dropped.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                ' With both bounds the range is inclusive at both ends, joined by AND inside the
                ' single outer AND added above.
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

            '並び順
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With
        Return sql.ToString
    End Function
#End Region

#Region "ユーザ情報検索処理"
    ''' <summary>
    ''' Looks up by exact 名称 and returns Nothing when no row matches. When several rows share the
    ''' name, only the first row returned is converted.
    ''' </summary>
    Public Function SelectUserData(Meisyo As String) As entityMast
        Dim param As IDataParameter = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
        Dim ds As DataSet = Helper.ExecuteDataset( _
                Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                CommandType.Text, _
                CreateUserDataSQL(), _
                param _
            )

        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing
    End Function

    Private Function CreateUserDataSQL() As String
        Dim builder As New StringBuilder
        With builder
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
            .Append("	dbo.表紙登録_特記事項01 " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With
        Return builder.ToString
    End Function

    ''' <summary>
    ''' Reads only row 0, so the caller must make sure the table has at least one row, as
    ''' SelectUserData does. Null text columns become "".
    ''' </summary>
    Private Function ConvertDataSetToEntity(dt As DataTable) As entityMast
        Dim entity As New entityMast
        Dim dr As DataRow
        With entity
            dr = dt.Rows(0)
            ' The query returns the column as NO. DataRow lookup by name falls back to a
            ' case-insensitive match, so "No" still resolves.
            .No = ConvNullToString(dr("No"), "")
            .Ichi = ConvNullToString(dr("位置"), "")
            .Meisyo = ConvNullToString(dr("名称"), "")
            If IsDBNull(dr("登録日")) = False Then
                ' The date goes through a "yyyy/MM/dd" string and back to Date, which drops the
                ' time. A stored value with a time of 15:30 becomes midnight of the same day. A
                ' null date leaves the property at its default.
                .TorokuBi = CDate(ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            If IsDBNull(dr("更新日")) = False Then
                .KoshinBi = CDate(ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            ' Null and values matching "False" give 0. "True" and any other value give 1.
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = 0
            Else
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = 0                             'ありえるけど…
                    Case "True"
                        .DelFlg = 1                             'True時は1 ビットの内容がtrueの時は1にしてほしい
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity
    End Function
#End Region

#Region "ユーザ情報登録処理"
    ''' <summary>
    ''' Opens a connection, starts a ReadCommitted transaction, calls the transaction overload,
    ''' commits and returns its affected-row count. On any exception it rolls back if the
    ''' transaction was started and rethrows. Finally always disposes the transaction and the
    ''' connection.
    ''' </summary>
    Public Function Insert(entity As entityMast) As Integer
        Dim ret As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cn.Open()

            'トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' Overload resolution picks Insert(IDbTransaction, entityMast) here, because the first
            ' argument is a transaction.
            ret = Insert(tran, entity)

            'Commit
            tran.Commit()
        Catch ex As Exception
            'Rollback
            If IsNothing(tran) = False Then tran.Rollback()
            ' A bare Throw rethrows the original exception with its stack trace after the
            ' rollback.
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Sends seven values. NO is not supplied, so its value on insert depends on the table
    ''' definition.
    ''' </summary>
    Public Function Insert(tran As IDbTransaction, entity As entityMast) As Integer
        Dim params() As IDataParameter = New IDataParameter(6) {}
        params(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        params(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' For a Date, comparing with Nothing tests for the type's default value. An unset 更新日 is
        ' therefore stored as NULL rather than as the minimum date. 登録日 has no such check and is
        ' sent as it is.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the affected-row count from ExecuteNonQuery. The commit is left to the caller
        ' that owns tran.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, params)
    End Function

    Private Function CreateInsertSQL() As String
        Dim builder As New StringBuilder
        With builder
            ' The column list and the VALUES list must stay in the same order as each other,
            ' because SQL pairs them by position.
            .Append("INSERT INTO 表紙登録_特記事項01 " & vbCrLf)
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
        Return builder.ToString
    End Function
#End Region

#Region "ユーザ情報削除処理(CODE没)"
    ''' <summary>
    ''' Removes the row matching NO outright rather than setting 削除フラグ. It runs inside the caller's
    ''' transaction, so the caller must commit.
    ''' </summary>
    Public Function Delete(tran As IDbTransaction, entity As entityMast) As Integer
        Dim params() As IDataParameter = New IDataParameter(0) {}
        params(0) = Helper.CreateHasSettedParameter("@No", entity.No)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, params)
    End Function

    Private Function CreateDeleteSQL() As String
        Dim builder As New StringBuilder
        With builder
            .Append("DELETE FROM 表紙登録_特記事項01 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return builder.ToString
    End Function
#End Region

#Region "ユーザ情報削除処理(2017/11仕様変更)"
    ''' <summary>
    ''' Deletes by 位置 instead of NO, so every row that shares the given 位置 value is removed in the
    ''' caller's transaction.
    ''' </summary>
    Public Function Delete2(tran As IDbTransaction, entity As entityMast) As Integer
        Dim params() As IDataParameter = New IDataParameter(0) {}
        params(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, params)
    End Function

    Private Function CreateDeleteSQL2() As String
        Dim builder As New StringBuilder
        With builder
            .Append("DELETE FROM 表紙登録_特記事項01 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)
        End With
        Return builder.ToString
    End Function
#End Region


#Region "アップデート処理"
    ''' <summary>
    ''' Uses the same open, begin, delegate, commit, or roll back and rethrow sequence as
    ''' Insert(entity), with the same disposal in Finally.
    ''' </summary>
    Public Function Update(entity As entityMast) As Integer
        Dim ret As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cn.Open()
            'トランザクション開始
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update(tran, entity)
            'Commit
            tran.Commit()
        Catch ex As Exception
            'Rollback
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 登録日 and 登録ユーザ are not sent, so an update keeps the original registration values. The row is
    ''' found by NO, so 位置 itself can be changed.
    ''' </summary>
    Public Function Update(tran As IDbTransaction, entity As entityMast) As Integer

        Dim params(5) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("No", entity.No)
        params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

        ' As in Insert, a default KoshinBi is written as NULL instead of the minimum date.
        If entity.KoshinBi = Nothing Then
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    ''' <summary>
    ''' If no row has the given NO, nothing changes and ExecuteNonQuery reports 0 rows.
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        Dim builder As New StringBuilder
        With builder
            .Append("UPDATE 表紙登録_特記事項01           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With
        Return builder.ToString
    End Function
#End Region
#Region "利用者名称一件の値を取得する処理"
    ''' <summary>
    ''' Works as an existence check: it returns the stored NO when a row matches. A null scalar,
    ''' such as when no row matches, becomes "" through ConvNullToString.
    ''' </summary>
    Public Function GetName(ByVal No As String) As String
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@No", No)
        Dim result As String = ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer),
                                                                      CommandType.Text,
                                                                      CreateGetNameSQL, params), "")
        Return result
    End Function

    ''' <summary>
    ''' Selects NO filtered by the same NO, so the only information returned is whether the row
    ''' exists.
    ''' </summary>
    Private Function CreateGetNameSQL() As String
        Dim sb As New StringBuilder
        With sb
            .Append("SELECT NO FROM 表紙登録_特記事項01 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region
End Class
End Namespace
