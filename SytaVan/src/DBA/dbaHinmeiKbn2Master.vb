' Reads and writes rows of the 品名区分２マスタ table: list queries, a lookup by name, insert, update, two
' kinds of delete and a NO lookup. Each public method pairs with a private builder that returns
' the SQL text. The public method attaches the parameters and passes both to
' Helper.ExecuteDataset, ExecuteNonQuery or ExecuteScalar. Read methods get a fresh ODBC
' connection per call and return Nothing when no row comes back, so callers cannot tell an empty
' result from a missing table. Insert and Update each have an entity-only overload that opens its
' own connection and ReadCommitted transaction, then delegates to the overload taking a
' transaction; Delete and Delete2 exist only in that transaction-taking form, so several writes
' can share one transaction.
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
    ''' <summary>
    ''' The class keeps no fields of its own, so every method depends only on its arguments and the
    ''' database, and calls can be made in any order.
    ''' </summary>
    Public Class dbaHinmeiKbn2Master
        Inherits MelleRa.DBA.DataAccessBase

#Region "一覧表示"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 選択一覧用のデータを選択する
        ''' </summary>
        ''' <returns>DataTable(処理がOKの場合)、Nothing(処理がNGの場合)</returns>
        ''' <remarks>主に一覧表示に使用する。</remarks>
        ''' --------------------------------------------------------------
        Public Function SelectListData() As DataTable

            ' Returns every column of the table in 表示位置 order, or Nothing when the query yields no
            ' dataset, no first table or zero rows; callers must test for Nothing rather than for
            ' an empty table.
            Dim ds As DataSet
            Dim intConType As MelleRa.DBA.DbCommon.ConnectionType

            intConType = MelleRa.DBA.DbCommon.ConnectionType.ODBC
            ' The connection is requested with the arguments "1" and "外堀" and the ODBC connection
            ' type, the same as the other read methods here; this statement carries no parameters.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", , intConType), CommandType.Text, Me.CreateListDataSQL)
            ' OrElse short-circuits, so ds.Tables(0) is only touched after ds itself is known to
            ' exist, and the row count only after the table is known to exist.
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 選択一覧用のＳＱＬを作成する
        ''' </summary>
        ''' <returns>使用するＳＱＬ</returns>
        ''' --------------------------------------------------------------
        Private Function CreateListDataSQL() As String

            ' Builds a fixed statement using Select *, so the returned columns follow the table
            ' definition rather than the explicit list used by CreateListDataSQL2 and
            ' CreateUserDataSQL.
            Dim sb As New System.Text.StringBuilder

            With sb

                .Append("Select ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("* ")
                .Append("   ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("Order By ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置 ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function
#End Region

#Region "一覧表示(検索あり)"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 選択一覧用のデータを選択する
        ''' </summary>
        ''' <returns>DataTable(処理がOKの場合)、Nothing(処理がNGの場合)</returns>
        ''' <remarks>主に一覧表示に使用する。</remarks>
        ''' --------------------------------------------------------------
        Public Function SelectListData2(ByVal strName As String, _
                                     ByVal bolDelFlg As Boolean, _
                                     ByVal strTorokubiST As String, _
                                     ByVal strTorokubiEN As String, _
                                     ByVal strKoshinbiST As String, _
                                     ByVal strKoshinbiEN As String, _
                                     ByVal strTorokuUser As String, _
                                     ByVal strKoshinUser As String) As DataTable

            ' Filtered counterpart of SelectListData: the SQL text and the parameter list are
            ' produced in one pass, so they always describe the same set of conditions.
            Dim ds As DataSet
            Dim intConType As MelleRa.DBA.DbCommon.ConnectionType
            Dim Sql As String
            Dim ArySearch As New ArrayList
            Dim cp As New MelleRa.ParamController
            ' Declared with one element; it is handed to ConvArrayToParam to be filled from
            ' ArySearch, which by then holds at least the delete-flag parameter.
            Dim Params(0) As IDataParameter

            intConType = MelleRa.DBA.DbCommon.ConnectionType.ODBC
            ' Must run before ConvArrayToParam, because building the SQL is what fills ArySearch
            ' through cp; reversing the order would send placeholders with no matching parameter
            ' values.
            Sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, cp)
            cp.ConvArrayToParam(ArySearch, Params)
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", , intConType), CommandType.Text, Sql, Params)
            ' Same empty handling as SelectListData: zero matching rows returns Nothing, not an
            ' empty table.
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 選択一覧用のＳＱＬを作成する
        ''' </summary>
        ''' <returns>使用するＳＱＬ</returns>
        ''' --------------------------------------------------------------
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

            ' Emits a fixed column list and then a WHERE clause built from whichever filters were
            ' supplied; for every placeholder it writes, it registers one matching value in
            ' ArySearch through clsParam, so the text and the parameter list stay in step.
            Dim sb As New System.Text.StringBuilder

            With sb
                .Append("Select          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("NO,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分名称,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("削除フラグ,  ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録日,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録ユーザ,  ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新日,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新ユーザ   ")
                .Append(vbCrLf)

                .Append("From ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分２マスタ ")
                .Append(vbCrLf)

                .Append("Where ")
                .Append(vbCrLf)
                '検索条件を付ける
                .Append("   (NO <> '')          ")
                .Append(vbCrLf)

                ' 入力された文字列を含むレコードを対象にする
                If strName <> Nothing Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append(vbTab)
                    .Append("品名区分名称 like @strName  ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%") ' 文字列を含むという意味の%strName%にする
                End If

                ' 削除フラグ
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("  (削除フラグ = @bolDelFlg) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                ' 登録日が指定された場合
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    ' 登録日（開始）のみ指定された場合
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT style 111 renders the date as yyyy/mm/dd text and SUBSTRING
                        ' keeps the first ten characters, dropping any time part; the comparison
                        ' is then between strings, so a bound must use the same zero-padded
                        ' yyyy/MM/dd layout for string order to match calendar order.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    ' 登録日（終了）のみ指定された場合
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ' 登録日（開始）と登録日（終了）両方指定された場合
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        ' Both bounds are inclusive, so a start equal to the end selects the rows
                        ' registered on that single day.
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

                ' 更新日が指定された場合
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    ' 更新日（開始）のみ指定された場合
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    ' 更新日（終了）のみ指定された場合
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ")
                        .Append(vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    ' 更新日（開始）と更新日（終了）両方指定された場合
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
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

                ' 入力された文字列を含むレコードを対象にする
                If strTorokuUser <> Nothing Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append(vbTab)
                    .Append("登録ユーザ like @strTorokuUser  ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                ' Partial match on the updating user, built the same way as the registering-user
                ' filter.
                If strKoshinUser <> Nothing Then
                    .Append(" AND ")
                    .Append(vbCrLf)
                    .Append(vbTab)
                    .Append("更新ユーザ like @strKoshinUser  ")
                    .Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' The ORDER BY has to come after all the optional filters, so any new condition
                ' must be appended above this point.
                .Append("   ORDER BY       ")
                .Append(vbCrLf)
                ' 表示位置で並ぶように
                .Append("            表示位置    ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function
#End Region

#Region "利用者データ選択"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 利用者データを選択する
        ''' </summary>
        ''' <param name="Meisyo"></param>
        ''' <returns>検索データ(存在する場合)、Ｎｏｔｈｉｎｇ(存在しない場合)</returns>
        ''' --------------------------------------------------------------
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Looks up a row by exact 品名区分名称 and returns it as an entityMast, or Nothing when no
            ' row matches.
            Dim prmMeisyo As IDataParameter
            Dim intConType As MelleRa.DBA.DbCommon.ConnectionType
            Dim ds As DataSet

            ' The parameter name carries the @ prefix to match the @Meisyo placeholder written by
            ' CreateUserDataSQL.
            prmMeisyo = Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
            intConType = MelleRa.DBA.DbCommon.ConnectionType.ODBC
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", , intConType), CommandType.Text, Me.CreateUserDataSQL, prmMeisyo)
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first returned row is converted; if several rows share the same 品名区分名称, the
            ' rest are ignored.
            Return Me.ConvertDataSetToEntity(ds.Tables(0))

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 利用者データ選択用ＳＱＬ文を作成する
        ''' </summary>
        ''' <returns>構成したＳＱＬ文</returns>
        ''' --------------------------------------------------------------
        Private Function CreateUserDataSQL() As String

            ' Same column list as CreateListDataSQL2, but filtered by exact name equality, and the
            ' table name is qualified with the dbo schema.
            Dim sb As New System.Text.StringBuilder

            With sb

                .Append("Select           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("NO,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分名称,         ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("削除フラグ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録日,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録ユーザ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新日,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新ユーザ    ")
                .Append(vbCrLf)

                .Append("From ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("dbo.品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("Where ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分名称 = @Meisyo ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function

        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 利用者データを利用者エンティティに変換する
        ''' </summary>
        ''' <param name="dt">データテーブル</param>
        ''' <returns>利用者エンティティ</returns>
        ''' --------------------------------------------------------------
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            ' Expects at least one row in dt; SelectUserData guarantees this by returning Nothing
            ' before calling here when the table is empty, since dt.Rows(0) would fail otherwise.
            Dim entity As New entityMast
            Dim dr As DataRow
            With entity
                dr = dt.Rows(0)
                ' NULL text columns become empty strings rather than Nothing, so the entity's
                ' string fields can be used without null checks.
                .No = Converter.ConvNullToString(dr.Item("No"), "")
                .Ichi = Converter.ConvNullToString(dr.Item("表示位置"), "")
                .Meisyo = Converter.ConvNullToString(dr.Item("品名区分名称"), "")
                If IsDBNull(dr.Item("登録日")) = False Then
                    ' The date is formatted as yyyy/MM/dd and parsed back with CDate, which keeps
                    ' only the calendar day and drops the time part. When the column is NULL this
                    ' field is not assigned and keeps whatever value a new entityMast holds.
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(CDate(Nothing))))
                End If
                If IsDBNull(dr.Item("更新日")) = False Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(CDate(Nothing))))
                End If
                ' Maps the flag column to 0 or 1. NULL and a value that compares equal to "False"
                ' give 0. "True" and any other value give 1, so only an explicit false or NULL
                ' counts as not deleted.
                If IsDBNull(dr.Item("削除フラグ")) = True Then
                    .DelFlg = 0
                Else
                    Select Case dr.Item("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' The user columns follow the same NULL-to-empty-string rule as the text fields
                ' above.
                .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")
            End With

            Return entity

        End Function

#End Region

#Region "追加"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 追加処理を行う
        ''' </summary>
        ''' <param name="entity">追加を行うデータ</param>
        ''' <returns>処理件数</returns>
        ''' --------------------------------------------------------------
        Public Function Insert(ByVal entity As entityMast) As Integer

            ' Wraps the transaction-taking Insert in a connection and transaction of its own and
            ' returns that overload's affected-row count.
            Dim intRtn As Integer = 0
            Dim cn As IDbConnection
            Dim tran As IDbTransaction = Nothing

            ' Unlike the read methods, this call omits the connection-type argument, so the
            ' optional parameter's default applies instead of ODBC.
            cn = Helper.GetConnection("1", "外堀")

            Try
                cn.Open()
                ' The transaction is created inside the Try so that a failure in Open or
                ' BeginTransaction still reaches the Finally block that disposes the connection.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                intRtn = Me.Insert(tran, entity)
                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction threw, so a rollback is
                ' attempted only once a transaction exists. The bare Throw rethrows the original
                ' exception with its stack trace intact.
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Runs on both success and failure, disposing the transaction before the
                ' connection that owns it.
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return intRtn

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 追加処理を行う
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity">追加を行うデータ</param>
        ''' <returns>処理件数</returns>
        ''' --------------------------------------------------------------
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Seven parameters fill the seven placeholders of CreateInsertSQL. NO appears in
            ' neither the parameter list nor the column list, so this insert never sets it.
            Dim iParam(6) As IDataParameter

            iParam(0) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            iParam(1) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            iParam(2) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' As in Update, an update date left at its default is written as NULL.
            iParam(3) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' CDate(Nothing) is the default Date value, used here to mean that no update date was
            ' set on the entity.
            If entity.KoshinBi = CDate(Nothing) Then
                iParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                iParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            iParam(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            iParam(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs under the caller's transaction and does not commit; the caller decides whether
            ' to commit or roll back.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL, iParam)

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 追加処理用のＳＱＬ文を作成する
        ''' </summary>
        ''' <returns>作成したＳＱＬ文</returns>
        ''' --------------------------------------------------------------
        Private Function CreateInsertSQL() As String

            ' The column list and the VALUES list use the same order: display position, name,
            ' delete flag, registration date, update date, registration user, update user.
            Dim sb As New System.Text.StringBuilder

            With sb

                .Append("INSERT INTO 品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置,               ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分名称,             ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("削除フラグ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録ユーザ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新ユーザ        ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)
                .Append("VALUES ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@Ichi,              ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@Name,            ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@DelFlg,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@TorokuBi,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KoshinBi,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@TorokuUser,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KoshinUser       ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function
#End Region

#Region "削除"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 削除処理を行う
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity">削除を行うデータ</param>
        ''' <returns>処理件数</returns>
        ''' --------------------------------------------------------------
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Deletes the row whose NO equals entity.No and reads no other field. There is no
            ' connection handling here: the caller supplies an open transaction and decides
            ' whether to commit.
            Dim dParam(0) As IDataParameter

            dParam(0) = Helper.CreateHasSettedParameter("@No", entity.No)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL, dParam)

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 削除処理用のＳＱＬ文を作成する
        ''' </summary>
        ''' <returns>作成したＳＱＬ文</returns>
        ''' --------------------------------------------------------------
        Private Function CreateDeleteSQL() As String

            Dim sb As New System.Text.StringBuilder

            With sb

                .Append("DELETE FROM 品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("NO = @No ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Deletes by display position rather than by NO, so every row sharing entity.Ichi is
        ''' removed in one statement. Like Delete, it needs an open transaction from the caller.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim dParam(0) As IDataParameter

            dParam(0) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL2, dParam)

        End Function
        ' 表示位置で削除する
        Private Function CreateDeleteSQL2() As String

            Dim sb As New System.Text.StringBuilder

            With sb

                .Append("DELETE FROM 品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置 = @Ichi ")
                .Append(vbCrLf)

            End With

            Return sb.ToString

        End Function

#End Region

#Region "変更"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 変更処理を行う
        ''' </summary>
        ''' <param name="entity">変更を行うデータ</param>
        ''' <returns>処理件数</returns>
        ''' --------------------------------------------------------------
        Public Function Update(ByVal entity As entityMast) As Integer

            ' Follows the same connection, transaction, rollback and dispose pattern as the
            ' entity-only Insert, delegating to the transaction-taking Update.
            Dim intRtn As Integer = 0
            Dim cn As IDbConnection
            Dim tran As IDbTransaction = Nothing

            ' As in Insert, no connection type is passed here, so the optional parameter's default
            ' applies.
            cn = Helper.GetConnection("1", "外堀")

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                intRtn = Me.Update(tran, entity)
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
                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try

            Return intRtn

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 変更処理を行う
        ''' </summary>
        ''' <param name="tran"></param>
        ''' <param name="entity">変更を行うデータ</param>
        ''' <returns>処理件数</returns>
        ''' --------------------------------------------------------------
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Six parameters cover NO for the WHERE clause and five SET values. 登録日 and 登録ユーザ are
            ' never written, so an update keeps the original registration date and user.
            Dim uParam(5) As IDataParameter

            uParam(0) = Helper.CreateHasSettedParameter("No", entity.No)
            uParam(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            uParam(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            uParam(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' A KoshinBi left at its default is written as NULL, so an entity whose update date
            ' was never set clears any stored 更新日.
            If entity.KoshinBi = CDate(Nothing) Then
                uParam(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                uParam(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            uParam(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Returns the affected-row count; 0 means no row had entity.No, and the caller must
            ' check this because no exception is raised for that case.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL, uParam)

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 変更処理用のＳＱＬ文を作成する
        ''' </summary>
        ''' <returns>作成したＳＱＬ文</returns>
        ''' --------------------------------------------------------------
        Private Function CreateUpdateSQL() As String

            ' Only rows whose NO equals @No are changed; the key itself is not in the SET list, so
            ' an update cannot renumber a row.
            Dim sb As New System.Text.StringBuilder

            With sb
                .Append("UPDATE 品名区分２マスタ           ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("表示位置          = @Ichi,            ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("品名区分名称          = @Name,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("削除フラグ    = @DelFlg,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新日        = @KoshinBi,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新ユーザ    = @KoshinUser     ")
                .Append(vbCrLf)

                .Append("WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("NO     = @No                   ")
                .Append(vbCrLf)
            End With

            Return sb.ToString

        End Function
#End Region

#Region "名称の取得"
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' NOに一致するデータのNOを取得する
        ''' </summary>
        ''' <returns></returns>
        ''' --------------------------------------------------------------
        Public Function GetName(ByVal No As String) As String
            ' Selects the stored NO of the row whose NO equals the given value. The result is
            ' therefore that NO when such a row exists and the empty default passed to
            ' ConvNullToString otherwise, which makes the method usable as an existence check.
            Dim iParam(0) As IDataParameter
            Dim RtnVal As Object
            Dim CorpCode As String

            iParam(0) = Helper.CreateHasSettedParameter("@No", No)

            ' A scalar query on its own ODBC connection with the same arguments as the list reads;
            ' no transaction is involved, so uncommitted changes made through another connection
            ' are not seen here.
            RtnVal = Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", , MelleRa.DBA.DbCommon.ConnectionType.ODBC), CommandType.Text, Me.CreateGetNameSQL, iParam)

            CorpCode = Converter.ConvNullToString(RtnVal, "")

            Return CorpCode

        End Function
        ''' --------------------------------------------------------------
        ''' <summary>
        ''' 名称取得用のＳＱＬ文を作成する
        ''' </summary>
        ''' <returns>作成したＳＱＬ文</returns>
        ''' --------------------------------------------------------------
        Private Function CreateGetNameSQL() As String

            ' Selects only the NO column, filtered on NO itself, so at most the key value comes
            ' back.
            Dim sb As New System.Text.StringBuilder

            With sb
                .Append("SELECT NO FROM 品名区分２マスタ ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("NO = @No ")
                .Append(vbCrLf)
            End With

            Return sb.ToString

        End Function
#End Region

    End Class
End Namespace
