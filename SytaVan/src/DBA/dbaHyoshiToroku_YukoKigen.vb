' Reads and writes rows of the 表紙登録_有効期限 table over a SQL Server connection that
' Helper.GetConnection opens with the same fixed arguments in every method. Each public operation
' pairs with a private builder that assembles the SQL text in a StringBuilder; the public method
' binds parameters and runs the text through Helper. Searches return a DataTable or an entityMast,
' or Nothing when no row comes back. Insert and Update each have two overloads: the entity-only
' overload opens its own connection and ReadCommitted transaction, delegates to the transaction
' overload, then commits or rolls back. Delete and Delete2 accept only a caller's transaction, so
' the caller opens, commits and disposes it. Rows are located by NO for Update, Delete and
' GetName, by 位置 for Delete2, and by 名称 for SelectUserData.
Imports MelleRa.DBA
Imports System.Text
Imports SytaVan.Entity
Imports MelleRa


Namespace DBA
''' <summary>
''' The class declares no fields, so instances keep no state between calls and each method gets its
''' own connection or uses the transaction it is given.
''' </summary>
Public Class dbaHyoshiToroku_YukoKigen
    Inherits MelleRa.DBA.DataAccessBase

#Region " 検索 "

    ''' <summary>
    ''' Returns every row of the table ordered by 位置. An empty table gives Nothing rather than an
    ''' empty DataTable, so callers must test for Nothing before reading Rows.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Dim ds As DataSet

        '検索処理実行
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateListDataSQL)

        ' The three nested checks merge "no dataset", "no first table" and "zero rows" into the
        ' single Nothing result.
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
    ''' 表紙登録_有効期限を検索するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String
        ' SELECT * makes the returned columns follow the table definition. The
        ' ControlChars.NewLine breaks only lay out the text and do not change the query.
        Dim SQL As New StringBuilder
        With SQL
            .Append("Select " & ControlChars.NewLine)
            .Append("	*    " & ControlChars.NewLine)
            .Append("From " & ControlChars.NewLine)
            .Append("	表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("Order By " & ControlChars.NewLine)
            .Append("	位置 " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

    ''' <summary>
    ''' 検索条件で表紙登録_有効期限を検索するSQL文と検索結果の生成
    ''' </summary>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable
        ' ArySearch collects one entry for each placeholder that CreateListDataSQL2 appends, so
        ' the SQL text and the parameter list are built in the same pass and stay in step.
        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController
        Dim ds As DataSet
        ' ParamSerch starts with one slot and is passed to ConvArrayToParam together with the
        ' collected list. It is then bound to the command, so it must end up holding one parameter
        ' for each placeholder in strSql.
        Dim ParamSerch(0) As IDataParameter
        Dim strSql As String = ""

        'SQL文のセット
        strSql = CreateListDataSQL2(strName, _
                                    bolDelFlg, _
                                    strTorokubiST, _
                                    strTorokubiEN, _
                                    strKoshinbiST, _
                                    strKoshinbiEN, _
                                    strTorokuUser, _
                                    strKoshinUser, _
                                    ArySearch, _
                                    clsParam)

        'パラメータの数だけパラメータを生成
        clsParam.ConvArrayToParam(ArySearch, ParamSerch)

        '検索処理実行
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSql, ParamSerch)

        ' Same empty-result rule as SelectListData. A search that matches nothing returns Nothing,
        ' not an empty table.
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
    ''' 検索条件で表紙登録_有効期限を検索するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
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
                                       ByRef clsParam As ParamController _
                                       ) As String
        ' Every condition appended below calls AttachParameter in the same branch that writes its
        ' placeholder. Adding or removing a condition therefore means changing both, or the
        ' command will carry a placeholder with no value or a value with no placeholder.
        Dim SQL As New StringBuilder

        With SQL
            .Append("Select          " & ControlChars.NewLine)
            .Append("	NO,          " & ControlChars.NewLine)
            .Append("	位置,          " & ControlChars.NewLine)
            .Append("	名称,        " & ControlChars.NewLine)
            .Append("	削除フラグ,  " & ControlChars.NewLine)
            .Append("	登録日,      " & ControlChars.NewLine)
            .Append("	登録ユーザ,  " & ControlChars.NewLine)
            .Append("	更新日,      " & ControlChars.NewLine)
            .Append("	更新ユーザ   " & ControlChars.NewLine)
            .Append("From " & ControlChars.NewLine)
            .Append("	表紙登録_有効期限 " & ControlChars.NewLine)
            ' The WHERE clause always opens with NO <> '', so each optional condition can simply
            ' be prefixed with AND without tracking whether it is the first one.
            .Append("Where " & ControlChars.NewLine)

            'NOが空ではないもの
            .Append("   (NO <> '')          " & ControlChars.NewLine)

            ' 名称が入力されていれば条件として付与
            If strName <> Nothing Then
                ' Comparing a String with Nothing in VB treats Nothing as the empty string, so
                ' both Nothing and "" skip this filter. Wrapping the value in % matches the name
                ' anywhere; for example "abc" becomes "%abc%".
                .Append(" AND " & ControlChars.NewLine)
                .Append("	名称 like @strName  " & ControlChars.NewLine)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            ' 削除フラグを条件として付与
            .Append(" AND " & ControlChars.NewLine)
            ' The delete flag is always filtered, so one call returns either only flagged rows or
            ' only unflagged rows, never both.
            .Append("  (削除フラグ = @bolDelFlg) " & ControlChars.NewLine)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' 登録日が入力されていれば条件として付与
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                ' The single AND is written once here, and exactly one of the three mutually
                ' exclusive branches below then supplies the condition.
                .Append(" AND " & ControlChars.NewLine)
                ' Only a start value yields an open-ended lower bound (>=).
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders the date as zero-padded yyyy/mm/dd text, which
                    ' drops the time of day. The comparison is between strings, so the input must
                    ' use the same zero-padded form; an unpadded month such as "/3/" compares
                    ' after "/12/".
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                ' Only an end value yields an upper bound (<=). Because the time is dropped, rows
                ' from any time on the end day still match.
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                ' Both values give an inclusive range on day strings. The two parameters are
                ' attached here rather than in the single-bound branches, so each placeholder is
                ' added exactly once.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & ControlChars.NewLine)
                    .Append("AND " & ControlChars.NewLine)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            ' 更新日が入力されていれば条件として付与
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                ' The 更新日 range follows the same rules as the 登録日 range above: style-111 day
                ' strings, string comparison, and inclusive bounds.
                .Append(" AND " & ControlChars.NewLine)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If
                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & ControlChars.NewLine)
                    .Append("AND " & ControlChars.NewLine)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & ControlChars.NewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            ' 登録ユーザが入力されていれば条件として付与
            If strTorokuUser <> Nothing Then
                ' A partial match on the registering user, skipped when the value is Nothing or
                ' empty.
                .Append(" AND " & ControlChars.NewLine)
                .Append("	登録ユーザ like @strTorokuUser  " & ControlChars.NewLine)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If

            ' 更新ユーザが入力されていれば条件として付与
            If strKoshinUser <> Nothing Then
                ' A partial match on the updating user, with the same Nothing/empty rule.
                .Append(" AND " & ControlChars.NewLine)
                .Append("	更新ユーザ like @strKoshinUser  " & ControlChars.NewLine)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY must remain the last clause, after every optional condition, for the
            ' statement to stay valid.
            .Append("   ORDER BY       " & ControlChars.NewLine)
            'キー
            .Append("            位置    " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

    ''' <summary>
    ''' 指定されたキー項目で表紙登録_有効期限を取得する
    ''' </summary>
    ''' <param name="Meisyo">名称</param>
    ''' <returns>該当情報が存在する場合は取得した情報を返します</returns>
    ''' <remarks>存在しない場合はNothingを返します</remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast
        ' Looks up rows by an exact match on 名称. Only the first returned row is turned into an
        ' entity, and the query has no ORDER BY, so if several rows share a name, which one is
        ' returned is not fixed by the query.
        Dim arSearch(0) As IDataParameter
        Dim ds As DataSet
        Dim strSql As String
        '条件をセット
        arSearch(0) = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
        'SQL生成
        strSql = CreateUserDataSQL()
        '取得処理実行
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, strSql, arSearch)
        ' Nothing signals that no row has that name. Otherwise the table goes to
        ' ConvertDataSetToEntity, which relies on at least one row being present.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限を検索するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL() As String
        ' The columns are listed explicitly because ConvertDataSetToEntity reads them by name;
        ' renaming one here requires the same change there.
        Dim SQL As New StringBuilder

        With SQL
            .Append("Select           " & ControlChars.NewLine)
            .Append("	NO,           " & ControlChars.NewLine)
            .Append("	位置,           " & ControlChars.NewLine)
            .Append("	名称,         " & ControlChars.NewLine)
            .Append("	削除フラグ,   " & ControlChars.NewLine)
            .Append("	登録日,       " & ControlChars.NewLine)
            .Append("	登録ユーザ,   " & ControlChars.NewLine)
            .Append("	更新日,       " & ControlChars.NewLine)
            .Append("	更新ユーザ    " & ControlChars.NewLine)
            .Append("From " & ControlChars.NewLine)
            .Append("	dbo.表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("Where " & ControlChars.NewLine)
            .Append("	名称 = @Meisyo " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

    ''' <summary>
    ''' データセットからエンティティへの変換用メソッド
    ''' </summary>
    ''' <param name="dt">Selectメソッドで取得したデータセット</param>
    ''' <returns>データセットが保有する情報をエンティティに転写して返します</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        ' Copies only Rows(0) into a new entityMast, so dt must contain at least one row. Text
        ' columns that are DBNull become "".
        Dim entity As New entityMast
        Dim dr As DataRow

        With entity
            dr = dt.Rows(0)
            ' dr("No") finds the NO column because DataRow lookup by name falls back to a
            ' case-insensitive match.
            .No = EvmeFen.Converter.ConvNullToString(dr("No"), "")
            .Ichi = EvmeFen.Converter.ConvNullToString(dr("位置"), "")
            .Meisyo = EvmeFen.Converter.ConvNullToString(dr("名称"), "")

            ' The date is formatted as yyyy/MM/dd and parsed back with CDate, so the entity gets
            ' midnight of that day and loses the time. A DBNull date leaves TorokuBi at its
            ' default.
            If IsDBNull(dr("登録日")) = False Then
                .TorokuBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If IsDBNull(dr("更新日")) = False Then
                ' 更新日 follows the same day-only rule. A DBNull value leaves KoshinBi at its
                ' default, which Insert and Update later treat as unset.
                .KoshinBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            ' DBNull maps to 0.
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = 0
            Else
                ' Only a value equal to False maps to 0. True and any other value, through Case
                ' Else, map to 1.
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If

            ' The user columns fall back to "" when DBNull, like the other text fields.
            .TorokuUser = EvmeFen.Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = EvmeFen.Converter.ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity
    End Function

#End Region

#Region " 追加 "

    ''' <summary>
    ''' Runs the insert in its own ReadCommitted transaction and returns the affected-row count from
    ''' the transaction overload.
    ''' </summary>
    Public Function Insert(ByVal entity As entityMast) As Integer
        Dim dbcn As IDbConnection
        Dim retValue As Integer = 0
        dbcn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        'トランザクションの開始
        Dim tran As IDbTransaction = Nothing
        Try
            ' If Open throws, tran is still Nothing, which is why the Catch and Finally blocks
            ' check it before using it.
            dbcn.Open()
            tran = dbcn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            ' 追加処理実行
            retValue = Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            ' Any failure after BeginTransaction, including one from Commit, rolls the whole
            ' insert back.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace intact, so the
            ' caller sees the real cause.
            Throw
        Finally
            ' Finally runs after either commit or rollback, disposing the transaction before the
            ' connection that owns it.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(dbcn) = False Then
                dbcn.Dispose()
            End If
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限データ追加処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">追加する情報を保有するエンティティ</param>
    ''' <returns>成功した場合は "1"、それ以外の場合は、"0"を返します</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' NO is not part of the insert. The registration date is passed as given; an unset update
        ' date becomes NULL, as in Update.
        Dim arParamCm(6) As IDataParameter
        ' The parameters are filled in the same order as the columns in CreateInsertSQL. The
        ' registering user and the updating user are both taken from the entity as given.
        arParamCm(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        arParamCm(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        arParamCm(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        arParamCm(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        If entity.KoshinBi = Nothing Then
            arParamCm(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            arParamCm(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        arParamCm(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        arParamCm(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' ExecuteNonQuery returns the affected-row count, which is 1 for this single-row insert
        ' when it succeeds.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL, arParamCm)
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限へデータを追加するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        ' The column list and the VALUES list pair up by position. NO is absent from both, so its
        ' value comes from the table's own definition.
        Dim SQL As New StringBuilder

        With SQL
            .Append("INSERT INTO 表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("( " & ControlChars.NewLine)
            .Append("	位置,               " & ControlChars.NewLine)
            .Append("	名称,             " & ControlChars.NewLine)
            .Append("	削除フラグ,       " & ControlChars.NewLine)
            .Append("	登録日,           " & ControlChars.NewLine)
            .Append("	更新日,           " & ControlChars.NewLine)
            .Append("	登録ユーザ,       " & ControlChars.NewLine)
            .Append("	更新ユーザ        " & ControlChars.NewLine)
            .Append(") " & ControlChars.NewLine)
            .Append("VALUES " & ControlChars.NewLine)
            .Append("( " & ControlChars.NewLine)
            .Append("	@Ichi,              " & ControlChars.NewLine)
            .Append("	@Name,            " & ControlChars.NewLine)
            .Append("	@DelFlg,          " & ControlChars.NewLine)
            .Append("	@TorokuBi,        " & ControlChars.NewLine)
            .Append("	@KoshinBi,        " & ControlChars.NewLine)
            .Append("	@TorokuUser,      " & ControlChars.NewLine)
            .Append("	@KoshinUser       " & ControlChars.NewLine)
            .Append(") " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

#End Region

#Region " 削除 "

    ''' <summary>
    ''' 表紙登録_有効期限削除処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">表紙登録_有効期限を保有するエンティティ</param>
    ''' <returns>成功した場合は "1"、それ以外の場合は、"0"を返します</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes the row whose NO matches entity.No inside the caller's transaction. The other
        ' entity fields are ignored, and 0 is returned when no row matches.
        Dim arParamCm(0) As IDataParameter
        arParamCm(0) = Helper.CreateHasSettedParameter("@No", entity.No)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL, arParamCm)
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限を削除するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String
        Dim SQL As New StringBuilder

        '連文を追加
        With SQL
            .Append("DELETE FROM 表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("WHERE " & ControlChars.NewLine)
            .Append("	NO = @No " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限削除処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">表紙登録_有効期限を保有するエンティティ</param>
    ''' <returns>成功した場合は "1"、それ以外の場合は、"0"を返します</returns>
    ''' <remarks></remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes by 位置 instead of NO, so every row that shares that position is removed in one
        ' statement and the returned count can exceed 1.
        Dim arParamCm(0) As IDataParameter
        arParamCm(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL2, arParamCm)
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限を削除するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String
        Dim SQL As New StringBuilder

        '連文を追加
        With SQL
            .Append("DELETE FROM 表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("WHERE " & ControlChars.NewLine)
            .Append("	位置 = @Ichi " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

#End Region

#Region " 更新 "

    ''' <summary>
    ''' Uses the same open, ReadCommitted transaction, commit-or-rollback and dispose sequence as
    ''' Insert(entity), delegating to Update(tran, entity).
    ''' </summary>
    Public Function Update(ByVal entity As entityMast) As Integer
        Dim dbcn As IDbConnection
        Dim retValue As Integer = 0
        dbcn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        'トランザクションの開始
        Dim tran As IDbTransaction = Nothing
        Try
            dbcn.Open()
            tran = dbcn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            ' 更新処理実行
            retValue = Update(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(dbcn) = False Then
                dbcn.Dispose()
            End If
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限データ更新処理
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">更新する情報を保有するエンティティ</param>
    ''' <returns>成功した場合は "1"、それ以外の場合は、"0"を返します</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

        ' 登録日 and 登録ユーザ are not bound and not set, so an update never changes them. An unset
        ' KoshinBi is sent as DBNull, which clears the stored 更新日.
        Dim arParamCm(5) As IDataParameter
        arParamCm(0) = Helper.CreateHasSettedParameter("No", entity.No)
        arParamCm(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
        arParamCm(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
        arParamCm(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        If entity.KoshinBi = Nothing Then
            arParamCm(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            arParamCm(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        arParamCm(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' Returns the number of rows whose NO matched. 0 means nothing was changed.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL, arParamCm)
    End Function

    ''' <summary>
    ''' 表紙登録_有効期限を更新するSQL文の生成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        ' Rows are matched by NO, so 位置 and 名称 can both be changed by an update.
        Dim SQL As New StringBuilder
        With SQL
            .Append("UPDATE 表紙登録_有効期限           " & ControlChars.NewLine)
            .Append("SET " & ControlChars.NewLine)
            .Append("	位置          = @Ichi,            " & ControlChars.NewLine)
            .Append("	名称          = @Name,          " & ControlChars.NewLine)
            .Append("	削除フラグ    = @DelFlg,        " & ControlChars.NewLine)
            .Append("	更新日        = @KoshinBi,      " & ControlChars.NewLine)
            .Append("	更新ユーザ    = @KoshinUser     " & ControlChars.NewLine)
            .Append("WHERE " & ControlChars.NewLine)
            .Append("	NO     = @No                   " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function

#End Region

#Region " キー取得 "
    ''' <summary>
    ''' 表紙登録_有効期限のNO取得
    ''' </summary>
    ''' <param name="No">設定値NO</param>
    ''' <returns>対象の表紙登録_有効期限のNOを返す</returns>
    ''' <remarks></remarks>
    Public Function GetName(ByVal No As String) As String
        ' Returns the matched row's NO as text, or "" when no row has that NO, because
        ' ExecuteScalar then returns nothing and ConvNullToString maps it to "". For example, the
        ' argument "5" returns "5" only if a row with NO 5 exists.
        Dim strName As String
        Dim arParamCm(0) As IDataParameter
        ' パラメータの設定 
        arParamCm(0) = Helper.CreateHasSettedParameter("@No", No)

        ' Selectの実行
        strName = EvmeFen.Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateGetNameSQL(), arParamCm), "")
        ' 終了
        Return strName
    End Function

    ''' <summary>
    ''' 指定されたキー項目で表紙登録_有効期限を取得するSQL文の生成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateGetNameSQL() As String
        ' Only NO is selected, and ExecuteScalar reads the first column of the first row.
        Dim SQL As New StringBuilder

        '連文を追加
        With SQL
            .Append("SELECT NO FROM 表紙登録_有効期限 " & ControlChars.NewLine)
            .Append("WHERE " & ControlChars.NewLine)
            .Append("	NO = @No " & ControlChars.NewLine)
        End With

        Return SQL.ToString()
    End Function
#End Region

End Class
End Namespace
