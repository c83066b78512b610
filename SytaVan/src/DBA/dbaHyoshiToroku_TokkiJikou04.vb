' Reads, filters, inserts, updates and deletes rows of the 表紙登録_特記事項04 table on SQL Server. Each
' public method has a private builder that assembles the SQL text in a StringBuilder, and the
' method runs that text through Helper. Every method gets its connection from Helper.GetConnection
' with the same arguments, so all work goes to one database. Reads return Nothing instead of an
' empty table when nothing matches, and the single-record lookup maps the first row into an
' entityMast. Insert and Update each have an overload that opens its own connection and
' ReadCommitted transaction and then calls the overload that takes a transaction, while both
' Delete methods only accept a transaction from the caller.
Imports System.Text
Imports System.Data.SqlClient

Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity


Namespace DBA

    ''' <summary>
    ''' Holds no fields of its own, so each call stands alone and shares nothing with earlier calls
    ''' except the database rows it touches.
    ''' </summary>
    Public Class dbaHyoshiToroku_TokkiJikou04
        Inherits DataAccessBase

#Region "リスト画面 reg"
        ''' <summary>
        ''' リストデータ取得
        ''' </summary>
        ''' <returns>リストデータ</returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable

            ' Runs the unfiltered list query on a connection built from the same GetConnection
            ' arguments that every other method here uses.
            Dim ds As DataSet = Helper.ExecuteDataset( _
                                                     Helper.GetConnection("1", _
                                                                          "外堀", _
                                                                          "", _
                                                                           DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, CreateListDataSQL)
            ' Zero rows yield Nothing rather than an empty DataTable, so callers must test for
            ' Nothing before binding; OrElse stops at the first true check, so Tables(0) is only
            ' read once ds is known to exist.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function

        ''' <summary>
        ''' リスト画面データ取得SQL作成
        ''' </summary>
        ''' <returns>取得SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            ' Returns every column and every row, including rows whose deletion flag is set,
            ' ordered by 位置 so the list appears in position order.
            Dim sql As New StringBuilder
            With sql
                .Append("Select ")
                .Append(vbCrLf)
                .Append("	*    ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append("	表紙登録_特記事項04 ")
                .Append(vbCrLf)
                .Append("Order By ")
                .Append(vbCrLf)
                .Append("	位置 ")
                .Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function
#End Region

        ''' <summary>
        ''' リストデータ取得
        ''' </summary>
        ''' <returns>リストデータ</returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
            ' ArySearch collects the name and value pairs that CreateListDataSQL2 registers while
            ' it appends each clause. ConvArrayToParam then turns those pairs into searchParam, so
            ' the SQL must be built before the conversion and before execution, or the
            ' placeholders would have no values.
            Dim ArySearch As New ArrayList
            Dim cntParam As New MelleRa.ParamController
            Dim searchParam As IDataParameter() = New IDataParameter(0) {}
            Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, cntParam)
            cntParam.ConvArrayToParam(ArySearch, searchParam)
            Dim ds As DataSet = Helper.ExecuteDataset( _
                                                     Helper.GetConnection("1", _
                                                                          "外堀", _
                                                                          "", _
                                                                           DbCommon.ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      strSQL, _
                                                      searchParam)

            ' Same rule as the unfiltered list: a search that matches nothing returns Nothing, not
            ' an empty table.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ds.Tables(0)
            End If

        End Function

        ''' <summary>
        ''' リスト画面データ取得SQL作成
        ''' </summary>
        ''' <returns>取得SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String

            ' Builds the filtered list query; any string filter that is Nothing or empty is left
            ' out, because VB compares Nothing and an empty string as equal to vbNullString. Each
            ' clause that is added registers its own parameter in ArySearch, so the placeholders
            ' in the text and the collected parameters always match one to one.
            Dim sql As New StringBuilder
            With sql

                ' Lists the columns explicitly, unlike the unfiltered list query, so the result
                ' has exactly these eight columns in this order.
                .Append("Select          ")
                .Append(vbCrLf)
                .Append("	NO,          ")
                .Append(vbCrLf)
                .Append("	位置,          ")
                .Append(vbCrLf)
                .Append("	名称,        ")
                .Append(vbCrLf)
                .Append("	削除フラグ,  ")
                .Append(vbCrLf)
                .Append("	登録日,      ")
                .Append(vbCrLf)
                .Append("	登録ユーザ,  ")
                .Append(vbCrLf)
                .Append("	更新日,      ")
                .Append(vbCrLf)
                .Append("	更新ユーザ   ")
                .Append(vbCrLf)

                .Append("From ")
                .Append(vbCrLf)
                .Append("	表紙登録_特記事項04 ")
                .Append(vbCrLf)

                .Append("Where ")
                .Append(vbCrLf)
                ' Serves as a fixed first predicate, so every optional filter below can start with
                ' AND without tracking whether it is the first condition.
                .Append("   (NO <> '')          ")
                .Append(vbCrLf)

                '名称
                If strName <> vbNullString Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	名称 like @strName  ")
                    .Append(vbCrLf)
                    ' ChrW(37) is the percent sign, so a name of abc is sent as %abc% and matches
                    ' any 名称 that contains abc anywhere.
                    clsParam.AttachParameter(ArySearch, "@strName", (String.Concat(ChrW(37), strName, ChrW(37))))
                End If

                '削除フラグ
                .Append(" AND ")
                ' The deletion-flag filter is always added, so a search returns either only
                ' flagged rows or only unflagged rows, never both at once.
                .Append(vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '登録日
                If strTorokubiST <> vbNullString Or strTorokubiEN <> vbNullString Then

                    ' This block is entered when at least one registration-date bound is given;
                    ' exactly one of the three branches below then fills the condition after this
                    ' AND.
                    .Append(" AND ")
                    .Append(vbCrLf)

                    'どちらか一方のみ入力の場合
                    If strTorokubiST <> vbNullString And strTorokubiEN = vbNullString Then
                        ' CONVERT style 111 renders the date as yyyy/mm/dd text and the comparison
                        ' is between strings, so a bound must be passed as zero-padded yyyy/MM/dd
                        ' text for character order to follow date order. The time of day is
                        ' dropped, so a day that equals a bound counts as inside the range.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    If strTorokubiST = vbNullString And strTorokubiEN <> vbNullString Then
                        ' With only an end bound given, rows up to and including that day match,
                        ' and no start condition is added.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    '両方入力の場合
                    If strTorokubiST <> vbNullString And strTorokubiEN <> vbNullString Then
                        ' With both bounds given, the two comparisons form a closed range, and a
                        ' start later than the end matches no rows; both parameters are registered
                        ' because both placeholders appear.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                End If

                '更新日
                If strKoshinbiST <> vbNullString Or strKoshinbiEN <> vbNullString Then

                    ' Uses the same three-way handling as the registration date, applied to 更新日. A
                    ' row whose 更新日 is NULL drops out whenever any update-date bound is set,
                    ' because a comparison with NULL is never true.
                    .Append(" AND ")
                    .Append(vbCrLf)

                    'どちらか一方のみ入力の場合
                    If strKoshinbiST <> vbNullString And strKoshinbiEN = vbNullString Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If

                    If strKoshinbiST = vbNullString And strKoshinbiEN <> vbNullString Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                    '両方入力の場合
                    If strKoshinbiST <> vbNullString And strKoshinbiEN <> vbNullString Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                        .Append(vbCrLf)
                        .Append("AND ")
                        .Append(vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                End If

                '登録ユーザ
                If strTorokuUser <> vbNullString Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  ")
                    .Append(vbCrLf)
                    ' Wraps the value in percent signs like the name filter, so any 登録ユーザ
                    ' containing the text matches, not just an exact match.
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", (String.Concat(ChrW(37), strTorokuUser, ChrW(37))))
                End If

                '更新ユーザ
                If strKoshinUser <> vbNullString Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  ")
                    .Append(vbCrLf)
                    ' Same partial-match rule as 登録ユーザ, applied to 更新ユーザ.
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", (String.Concat(ChrW(37), strKoshinUser, ChrW(37))))
                End If

                ' Comes after every optional clause, so it ends the statement whichever filters
                ' were added.
                .Append("   ORDER BY       ")
                .Append(vbCrLf)
                .Append("            位置    ")
                .Append(vbCrLf)
            End With

            Return sql.ToString()

        End Function

#Region "検索 reg"
        ''' <summary>
        ''' [表紙登録_特記事項04]データ取得
        ''' </summary>
        ''' <returns>[表紙登録_特記事項04]データ</returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Finds rows whose 名称 equals Meisyo exactly, with no wildcards and no deletion-flag
            ' condition, so a row with its deletion flag set can still be returned.
            Dim ds As DataSet = Helper.ExecuteDataset( _
                                                                Helper.GetConnection("1", _
                                                                                     "外堀", _
                                                                                     "", _
                                                                          DbCommon.ConnectionType.SqlServer), _
                                                                 CommandType.Text, _
                                                                 CreateUserDataSQL, _
                                                                 Helper.CreateHasSettedParameter("@Meisyo", Meisyo))
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                ' Only the first returned row is mapped. If several rows share the same name,
                ' which one comes first is not fixed, because this query has no ORDER BY.
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If

        End Function

        ''' <summary>
        ''' 検索データ取得SQL作成
        ''' </summary>
        ''' <returns>取得SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String

            Dim sql As New StringBuilder
            With sql

                .Append("Select           ")
                .Append(vbCrLf)
                .Append("	NO,           ")
                .Append(vbCrLf)
                .Append("	位置,           ")
                .Append(vbCrLf)
                .Append("	名称,         ")
                .Append(vbCrLf)
                .Append("	削除フラグ,   ")
                .Append(vbCrLf)
                .Append("	登録日,       ")
                .Append(vbCrLf)
                .Append("	登録ユーザ,   ")
                .Append(vbCrLf)
                .Append("	更新日,       ")
                .Append(vbCrLf)
                .Append("	更新ユーザ    ")
                .Append(vbCrLf)

                .Append("From ")
                .Append(vbCrLf)
                .Append("	dbo.表紙登録_特記事項04 ")
                .Append(vbCrLf)

                .Append("Where ")
                .Append(vbCrLf)
                .Append("	名称 = @Meisyo ")
                .Append(vbCrLf)

            End With
            Return sql.ToString()

        End Function

        ''' <summary>
        ''' テーブルデータをエンティティへ変換
        ''' </summary>
        ''' <param name="dt">[表紙登録_特記事項04]テーブル</param>
        ''' <returns>変換されたエンティティ</returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Reads only dt.Rows(0), so it relies on the caller having checked that the table has
            ' at least one row.
            Dim ent As New entityMast
            Dim dr As DataRow

            With ent
                dr = dt.Rows(0)

                ' DataRow column lookup falls back to a case-insensitive match, so the name No
                ' finds the NO column selected by the query.
                .No = Converter.ConvNullToString(dr("No"))
                .Ichi = Converter.ConvNullToString(dr("位置"))
                .Meisyo = Converter.ConvNullToString(dr("名称"))
                ' When the column is NULL, TorokuBi and KoshinBi keep whatever value a new
                ' entityMast gives them; otherwise Converter.ConvDateToString formats them as
                ' yyyy/MM/dd text.
                If IsDBNull(dr("登録日")) = False Then
                    .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", Date.MinValue)
                End If

                If IsDBNull(dr("更新日")) = False Then
                    .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", Date.MinValue)
                End If

                ' A NULL flag or a value equal to False gives 0; True and any other value give 1,
                ' so any value other than those two is read as flagged.
                If IsDBNull(dr("削除フラグ")) = True Then
                    .DelFlg = 0
                Else
                    Select Case dr("削除フラグ")
                        Case CStr("False")
                            .DelFlg = 0
                        Case CStr("True")
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"))
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"))

            End With

            Return ent
        End Function
#End Region

#Region "登録[Insert]"
        ''' <summary>
        ''' 登録[Insert]
        ''' </summary>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <returns>登録[Insert]採番</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal entity As entityMast) As Integer

            ' Wraps the transaction overload: it opens the connection, begins a ReadCommitted
            ' transaction, inserts, and commits, so a standalone insert is committed on its own.
            Dim ret As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", _
                                                                "外堀", _
                                                                "", _
                                                    DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                ' If Open throws, tran is still Nothing, so the Catch block skips Rollback and
                ' only the connection is disposed in Finally.
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ret = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' Throw with no argument rethrows the same exception with its original stack after
                ' the rollback, so callers still see the failure.
                Throw

            Finally
                ' Runs on success and on failure; the transaction is disposed before the
                ' connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If

            End Try

            Return ret
        End Function

        ''' <summary>
        ''' 登録[Insert]
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <returns>登録[Insert]採番</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Holds seven parameters, indexes 0 to 6, one for each inserted column. NO is not in
            ' the INSERT column list, so its value comes from the table's own definition rather
            ' than from entity.No.
            Dim param(6) As IDataParameter

            '登録「パラメータ設定」
            param(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            param(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            param(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            param(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' An update date equal to Date.MinValue is stored as NULL rather than as that minimum
            ' value. TorokuBi has no such check and is passed as it is.
            If entity.KoshinBi = Date.MinValue Then
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            param(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            param(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs inside the caller's transaction and commits nothing itself, so the caller
            ' decides whether the insert is committed or rolled back.
            Dim kenNo As Integer = Helper.ExecuteNonQuery( _
                                                          tran, _
                                                          CommandType.Text, _
                                                          CreateInsertSQL, _
                                                          param)

            ' Passes back whatever value Helper.ExecuteNonQuery returns for the statement.
            Return kenNo

        End Function

        ''' <summary>
        ''' 登録[Insert]SQL作成
        ''' </summary>
        ''' <returns>登録SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim sql As New StringBuilder
            With sql
                ''==========================
                '' INSERT INTO
                ''==========================
                .Append("INSERT INTO 表紙登録_特記事項04 ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                ' The column list and the VALUES list are matched by position, so adding or
                ' reordering a column means changing both lists in the same order.
                .Append("	位置,               ")
                .Append(vbCrLf)
                .Append("	名称,             ")
                .Append(vbCrLf)
                .Append("	削除フラグ,       ")
                .Append(vbCrLf)
                .Append("	登録日,           ")
                .Append(vbCrLf)
                .Append("	更新日,           ")
                .Append(vbCrLf)
                .Append("	登録ユーザ,       ")
                .Append(vbCrLf)
                .Append("	更新ユーザ        ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)

                ''==========================
                '' VALUES
                ''==========================
                .Append("VALUES ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append("	@Ichi,              ")
                .Append(vbCrLf)
                .Append("	@Name,            ")
                .Append(vbCrLf)
                .Append("	@DelFlg,          ")
                .Append(vbCrLf)
                .Append("	@TorokuBi,        ")
                .Append(vbCrLf)
                .Append("	@KoshinBi,        ")
                .Append(vbCrLf)
                .Append("	@TorokuUser,      ")
                .Append(vbCrLf)
                .Append("	@KoshinUser       ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)

            End With

            Return sql.ToString()

        End Function
#End Region

#Region "削除[delete]"

        ''' <summary>
        ''' 削除[delete]
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim kenNo As Integer
            Dim param(0) As IDataParameter

            ' Only entity.No is used; the row whose NO equals it is removed, and every other
            ' entity field is ignored.
            param(0) = Helper.CreateHasSettedParameter("@No", entity.No)

            ' Runs in the caller's transaction; neither Delete method opens or commits one, so the
            ' caller owns the commit and rollback.
            kenNo = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, param)

            Return kenNo

        End Function

        ''' <summary>
        ''' 削除[delete]SQL作成
        ''' </summary>
        ''' <returns>削除SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String

            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_特記事項04 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	NO = @No ")
                .Append(vbCrLf)

            End With

            Return sql.ToString()

        End Function

        ''' <summary>
        ''' 削除[delete]
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <remarks></remarks>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim kenNo As Integer
            Dim param(0) As IDataParameter

            ' Removes every row whose 位置 equals entity.Ichi, which may be several rows or none,
            ' unlike Delete, which matches by NO.
            param(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

            kenNo = Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2, param)

            Return kenNo

        End Function

        ''' <summary>
        ''' 削除[delete]SQL作成
        ''' </summary>
        ''' <returns>削除SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String

            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 表紙登録_特記事項04 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	位置 = @Ichi ")
                .Append(vbCrLf)

            End With

            Return sql.ToString()

        End Function

#End Region

#Region "更新[update]"
        ''' <summary>
        ''' 更新[update]
        ''' </summary>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <returns>更新[update]採番</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal entity As entityMast) As Integer

            ' Mirrors the Insert wrapper: it opens a connection, begins a ReadCommitted
            ' transaction, calls the transaction overload, commits, and on any exception rolls
            ' back and rethrows.
            Dim ret As Integer = 0

            Dim cn As IDbConnection = Helper.GetConnection("1", _
                                                                "外堀", _
                                                                "", _
                                                    DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The overload taking a transaction does the actual work, so callers that need
                ' several writes in one transaction should call that overload directly.
                ret = Update(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw

            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If

            End Try

            Return ret
        End Function

        ''' <summary>
        ''' 更新[update]
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">[表紙登録_特記事項04]エンティティ</param>
        ''' <returns>更新[update]採番</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Holds six parameters. 登録日 and 登録ユーザ are not part of the update, so the original
            ' registration values stay unchanged.
            Dim param(5) As IDataParameter

            '更新「パラメータ設定」
            param(0) = Helper.CreateHasSettedParameter("No", entity.No)
            param(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            param(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            param(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' Applies the same Date.MinValue rule as Insert, so clearing the update date in the
            ' entity writes NULL.
            If entity.KoshinBi = Date.MinValue Then
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
            Else
                param(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            param(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Dim kenNo As Integer = Helper.ExecuteNonQuery( _
                                                          tran, _
                                                          CommandType.Text, _
                                                          CreateUpdateSQL, _
                                                          param)

            Return kenNo

        End Function

        ''' <summary>
        ''' 更新[update]SQL作成
        ''' </summary>
        ''' <returns>更新SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            Dim sql As New StringBuilder

            With sql
                ''==========================
                '' UPDATE
                ''==========================
                .Append("UPDATE 表紙登録_特記事項04           ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                .Append("	位置          = @Ichi,            ")
                .Append(vbCrLf)
                .Append("	名称          = @Name,          ")
                .Append(vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        ")
                .Append(vbCrLf)
                .Append("	更新日        = @KoshinBi,      ")
                .Append(vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     ")
                .Append(vbCrLf)
                ''==========================
                '' WHERE
                ''==========================
                .Append("WHERE ")
                .Append(vbCrLf)
                ' Rows are matched by NO alone, so 位置 and 名称 can both be changed by this
                ' statement. A No that matches no row changes zero rows and raises no error.
                .Append("	NO     = @No                   ")
                .Append(vbCrLf)


            End With

            Return sql.ToString()

        End Function

#End Region

        ''' <summary>
        ''' Selects the NO column of the row whose NO equals the argument, so when such a row exists
        ''' the result is the key itself, which makes this work as an existence check. ExecuteScalar
        ''' takes the first column of the first row, and ConvNullToString converts the result when
        ''' no row is found.
        ''' </summary>
        Public Function GetName(ByVal No As String) As String
            Dim strNo As String
            Dim p(0) As IDataParameter

            p(0) = Helper.CreateHasSettedParameter("@No", No)

            strNo = Converter.ConvNullToString(Helper.ExecuteScalar( _
                                                                    Helper.GetConnection("1", _
                                                                                         "外堀", _
                                                                                         "", _
                                                                              DbCommon.ConnectionType.SqlServer), _
                                                                    CommandType.Text, _
                                                                    CreateGetNameSQL, p))
            Return strNo

        End Function

        ''' <summary>
        ''' 検索データ取得SQL作成
        ''' </summary>
        ''' <returns>取得SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String

            Dim sql As New StringBuilder
            With sql
                ' Selects NO rather than 名称, so the value handed back is the key that was looked
                ' up.
                .Append("SELECT NO FROM 表紙登録_特記事項04 ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append("	NO = @No ")
                .Append(vbCrLf)

            End With
            Return sql.ToString()

        End Function


    End Class

End Namespace
