' Reads and writes the 見積明細品名マスタ table in SQL Server through the DataAccessBase helpers. Each
' public method pairs with a private builder that returns fixed SQL text, and values reach the
' database only as named parameters. The lookups open their own connection and return Nothing when
' no row matches. Insert and Update each have an overload that opens a connection, starts a
' ReadCommitted transaction, calls the overload that takes a transaction, and then commits or
' rolls back. Delete and Delete2 accept only a transaction from the caller, so they run inside
' whatever unit of work the caller controls.
Imports EvmeFen
Imports EvmeFen.Converter
Imports MelleRa
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports SytaVan.Entity
Imports System.Text

Namespace DBA
''' <summary>
''' Every method gets its connection from GetConnection with the same four arguments, so all reads
''' and writes here go to one database.
''' </summary>
Public Class dbaMitsumoriMeisaiHinmei
    Inherits DataAccessBase

    ''' <summary>
    ''' 見積明細品名マスタの全件取得
    ''' </summary>
    ''' <returns>全件取得結果として返された見積明細品名マスタのDataTable</returns>
    Public Function SelectListData() As DataTable
        ' The connection is handed to ExecuteDataset unopened, and the helper runs the plain SQL
        ' text with no parameters.
        Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                           CommandType.Text, CreateListDataSQL())

        ' An empty result comes back as Nothing rather than as an empty DataTable, so callers must
        ' check for Nothing before reading rows.
        If IsNothing(ds) OrElse _
           IsNothing(ds.Tables(0)) OrElse _
           ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' SQL文の作成
    ''' </summary>
    Private Function CreateListDataSQL() As String
        Dim sb As New StringBuilder()
        With sb
            ' Selects every column of every row, deleted or not, sorted by 位置 so the list follows
            ' the stored display order.
            .Append("Select " & vbNewLine)
            .Append(vbTab & "*    " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append(vbTab & "見積明細品名マスタ " & vbNewLine)
            .Append("Order By " & vbNewLine)
            .Append(vbTab & "位置 " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積明細品名マスタの条件検索
    ''' </summary>
    ''' <returns>検索結果として返された見積明細品名マスタのDataTable</returns>
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        ' ArySearch collects name/value pairs while the SQL is built; clsParam then turns them
        ' into the parameter array, so the SQL and its parameters are always produced in the same
        ' pass.
        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController
        Dim ds As DataSet
        Dim aryParam(0) As IDataParameter

        ' The SQL is built before the parameters are converted because CreateListDataSQL2 is what
        ' fills ArySearch through the ByRef arguments.
        Dim strSql As String = CreateListDataSQL2(strName, _
                                                bolDelFlg, _
                                                strTorokubiST, strTorokubiEN, _
                                                strKoshinbiST, strKoshinbiEN, _
                                                strTorokuUser, strKoshinUser, _
                                                ArySearch, clsParam)

        ' This must run after CreateListDataSQL2 returns; otherwise aryParam would not hold the
        ' values that the placeholders in strSql refer to.
        clsParam.ConvArrayToParam(ArySearch, aryParam)

        ds = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                            CommandType.Text, strSql, aryParam)

        ' As with the full list, no matching rows gives Nothing, not an empty table.
        If IsNothing(ds) OrElse _
           IsNothing(ds.Tables(0)) OrElse _
           ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' SQL文の作成
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
        Dim sb As New StringBuilder()

        With sb
            .Append("Select          " & vbNewLine)
            .Append(vbTab & "NO,          " & vbNewLine)
            .Append(vbTab & "位置,          " & vbNewLine)
            .Append(vbTab & "名称,        " & vbNewLine)
            .Append(vbTab & "削除フラグ,  " & vbNewLine)
            .Append(vbTab & "登録日,      " & vbNewLine)
            .Append(vbTab & "登録ユーザ,  " & vbNewLine)
            .Append(vbTab & "更新日,      " & vbNewLine)
            .Append(vbTab & "更新ユーザ   " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append(vbTab & "見積明細品名マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            ' This condition gives the Where clause a fixed first term, so each optional filter
            ' below can start with " AND " whatever combination of filters is present; it also
            ' drops rows whose NO is empty.
            .Append("   (NO <> '')          " & vbNewLine)
            ' In VB a String compared with Nothing is treated as an empty string, so both Nothing
            ' and "" skip this filter.
            If strName <> Nothing Then
                .Append(" AND " & vbNewLine)
                .Append(vbTab & "名称 like @strName  " & vbNewLine)

                ' The value is wrapped in wildcards, so for example "ab" is sent as "%ab%" and
                ' matches any 名称 that contains ab anywhere.
                clsParam.AttachParameter(ArySearch, _
                                        "@strName", _
                                        "%" & strName & "%")
            End If

            ' The delete-flag condition is always added, so a single search returns either deleted
            ' rows or live rows, never both.
            .Append(" AND " & vbNewLine)
            .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)

            clsParam.AttachParameter(ArySearch, _
                                    "@bolDelFlg", _
                                    bolDelFlg)

            ' The three inner branches cover the cases start only, end only, and both. They
            ' exclude one another, so at most one comparison block and one set of date parameters
            ' is added.
            If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then
                .Append(" AND " & vbNewLine)

                If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                    ' CONVERT style 111 renders the date as a yyyy/mm/dd string, so this is a
                    ' string comparison. The bounds must use the same zero-padded year/month/day
                    ' form to order correctly, and the time of day is ignored, which makes both
                    ' ends inclusive for whole days.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strTorokubiST", _
                                             strTorokubiST)
                End If
                If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strTorokubiEN", _
                                             strTorokubiEN)
                End If
                ' With both bounds given, the two comparisons are joined with AND inside this
                ' single filter, so the range is between the start and end dates inclusive.
                If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                    .Append("AND " & vbNewLine)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strTorokubiST", _
                                             strTorokubiST)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strTorokubiEN", _
                                             strTorokubiEN)
                End If
            End If

            ' The update-date filter follows the same three-way pattern as the registration date,
            ' using the same string comparison on 更新日.
            If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then
                .Append(" AND " & vbNewLine)

                If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strKoshinbiST", _
                                             strKoshinbiST)
                End If
                If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strKoshinbiEN", _
                                             strKoshinbiEN)
                End If
                If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                    .Append("AND " & vbNewLine)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strKoshinbiST", _
                                             strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, _
                                             "@strKoshinbiEN", _
                                             strKoshinbiEN)
                End If
            End If

            ' Both user filters are substring matches built like the name filter, and each is
            ' skipped when its argument is Nothing or empty.
            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbNewLine)
                .Append(vbTab & "登録ユーザ like @strTorokuUser  " & vbNewLine)

                clsParam.AttachParameter(ArySearch, _
                                        "@strTorokuUser", _
                                        "%" & strTorokuUser & "%")
            End If

            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbNewLine)
                .Append(vbTab & "更新ユーザ like @strKoshinUser  " & vbNewLine)

                clsParam.AttachParameter(ArySearch, _
                                        "@strKoshinUser", _
                                        "%" & strKoshinUser & "%")
            End If

            ' The sort is added after every filter so that ORDER BY always ends the statement.
            .Append("   ORDER BY       " & vbNewLine)
            .Append("            位置    " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積明細品名マスタからデータの取得
    ''' </summary>
    ''' <param name="Meisyo">名称 [In]</param>
    ''' <returns>名称をキーとして見積明細品名マスタより取得された内容をセットしたEntity</returns>
    ''' <remarks>名称をキーとして見積明細品名マスタより情報を取得し、Entityオブジェクトを生成する</remarks>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast
        ' The name is passed as a parameter and matched with =, so only an exact match on 名称 is
        ' found, unlike the wildcard search above.
        Dim prmMeisyo As IDataParameter = CreateHasSettedParameter("@Meisyo", Meisyo)

        Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                           CommandType.Text, CreateUserDataSQL(), _
                                           prmMeisyo)
        If IsNothing(ds) OrElse _
           IsNothing(ds.Tables(0)) OrElse _
           ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        ' Only the first row is converted, so if several rows share the same 名称, the others are
        ' ignored.
        Return ConvertDataSetToEntity(ds.Tables(0))
    End Function

    ''' <summary>
    ''' 見積明細品名マスタから単レコードの取得SQL文の作成
    ''' </summary>
    ''' <returns>見積明細品名マスタから単レコードの取得SQL文を返却</returns>
    Private Function CreateUserDataSQL() As String
        Dim sb As New StringBuilder()
        With sb
            .Append("Select           " & vbNewLine)
            .Append(vbTab & "NO,           " & vbNewLine)
            .Append(vbTab & "位置,           " & vbNewLine)
            .Append(vbTab & "名称,         " & vbNewLine)
            .Append(vbTab & "削除フラグ,   " & vbNewLine)
            .Append(vbTab & "登録日,       " & vbNewLine)
            .Append(vbTab & "登録ユーザ,   " & vbNewLine)
            .Append(vbTab & "更新日,       " & vbNewLine)
            .Append(vbTab & "更新ユーザ    " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append(vbTab & "dbo.見積明細品名マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append(vbTab & "名称 = @Meisyo " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' DataTableからEntityへ情報のセット
    ''' </summary>
    ''' <param name="dt">Entityへ格納する情報が格納されたDataTable [In]</param>
    ''' <returns>情報がセットされたEntity</returns>
    ''' <remarks>DataTableよりEntityへ情報格納</remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
        Dim entity As New entityMast
        Dim dr As DataRow

        With entity
            ' The caller guarantees at least one row, because SelectUserData returns Nothing
            ' before calling this method when the table is empty.
            dr = dt.Rows(0)
            .No = ConvNullToString(dr("No"), "")
            .Ichi = ConvNullToString(dr("位置"), "")
            .Meisyo = ConvNullToString(dr("名称"), "")
            If Not IsDBNull(dr("登録日")) Then
                ' Each date is copied only when the column is not NULL; for a NULL date the entity
                ' keeps whatever value it had when it was created.
                .TorokuBi = ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
            End If
            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue))
            End If
            '削除フラグ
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
            ' NULL user columns become empty strings, in the same way as NO, 位置 and 名称 above.
            .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
        End With
        Return entity
    End Function

    ''' <summary>
    ''' 見積明細品名マスタへ登録処理
    ''' </summary>
    ''' <param name="entity">追加される情報を格納したEntityオブジェクト [In]</param>
    ''' <returns>処理が成功した場合, 1(コミット時)</returns>
    ''' <remarks>見積明細品名マスタへ情報を登録する</remarks>
    Public Function Insert(ByVal entity As entityMast) As Integer
        Dim cnt As Integer = 0
        ' Owns its connection and transaction. Callers that must combine this insert with other
        ' writes should use the overload that takes a transaction instead.
        Dim cn As IDbConnection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cnt = Insert(tran, entity)
            ' Commit is reached only when the insert returns without an exception, so the returned
            ' cnt always reflects a committed write.
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                ' The transaction is rolled back before the exception is rethrown with Throw,
                ' which keeps the original stack trace; tran is still Nothing if cn.Open or
                ' BeginTransaction failed.
                tran.Rollback()
            End If
            Throw
        Finally
            ' The Finally block disposes the transaction and the connection on success and on
            ' failure alike.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return cnt
    End Function

    ''' <summary>
    ''' 見積明細品名マスタへ登録処理
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト [In]</param>
    ''' <param name="entity">追加される情報を格納したEntityオブジェクト [In]</param>
    ''' <returns>処理が成功した場合, 1</returns>
    ''' <remarks>見積明細品名マスタへ情報を登録する</remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' NO is not among the parameters or the inserted columns, so the new row gets whatever
        ' value the table itself supplies for NO.
        Dim prmIchi As IDataParameter = CreateHasSettedParameter("Ichi", entity.Ichi)
        Dim prmName As IDataParameter = CreateHasSettedParameter("Name", entity.Meisyo)
        Dim prmDelFlg As IDataParameter = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        Dim prmTorokuBi As IDataParameter = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        ' An update date equal to DateTime.MinValue is treated as unset and stored as NULL instead
        ' of as that minimum date.
        Dim prmKoshinBi As IDataParameter = If(entity.KoshinBi = DateTime.MinValue, CreateHasSettedParameter("KoshinBi", DBNull.Value), CreateHasSettedParameter("KoshinBi", entity.KoshinBi))
        Dim prmTorokuUser As IDataParameter = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        Dim prmKoshinUser As IDataParameter = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' The command runs on the caller's transaction, so nothing is committed here. The method
        ' returns the count that ExecuteNonQuery reports.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), _
                               prmIchi, prmName, prmDelFlg, prmTorokuBi, _
                               prmKoshinBi, prmTorokuUser, prmKoshinUser)
    End Function

    ''' <summary>
    ''' 見積明細品名マスタへのデータ登録SQL文の生成
    ''' </summary>
    ''' <returns>見積明細品名マスタ挿入SQL文</returns>
    Private Function CreateInsertSQL() As String
        Dim sb As New StringBuilder()
        With sb
            ' The column list and the VALUES list follow the same order, so a column added to one
            ' must be added at the same position in the other.
            .Append("INSERT INTO 見積明細品名マスタ " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append(vbTab & "位置,               " & vbNewLine)
            .Append(vbTab & "名称,             " & vbNewLine)
            .Append(vbTab & "削除フラグ,       " & vbNewLine)
            .Append(vbTab & "登録日,           " & vbNewLine)
            .Append(vbTab & "更新日,           " & vbNewLine)
            .Append(vbTab & "登録ユーザ,       " & vbNewLine)
            .Append(vbTab & "更新ユーザ        " & vbNewLine)
            .Append(") " & vbNewLine)
            .Append("VALUES " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append(vbTab & "@Ichi,              " & vbNewLine)
            .Append(vbTab & "@Name,            " & vbNewLine)
            .Append(vbTab & "@DelFlg,          " & vbNewLine)
            .Append(vbTab & "@TorokuBi,        " & vbNewLine)
            .Append(vbTab & "@KoshinBi,        " & vbNewLine)
            .Append(vbTab & "@TorokuUser,      " & vbNewLine)
            .Append(vbTab & "@KoshinUser       " & vbNewLine)
            .Append(") " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積明細品名マスタのデータ削除(NO指定)
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes by NO, which identifies a single row, and runs inside the caller's transaction.
        Dim prmNo As IDataParameter = CreateHasSettedParameter("@No", entity.No)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmNo)
    End Function

    ''' <summary>
    ''' 見積明細品名マスタのデータ削除SQL文の生成(NO指定)
    ''' </summary>
    Private Function CreateDeleteSQL() As String
        Dim sb As New StringBuilder()
        With sb
            .Append("DELETE FROM 見積明細品名マスタ " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append(vbTab & "NO = @No " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積明細品名マスタのデータ削除(位置指定)
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' Deletes every row whose 位置 equals the entity's 位置, so several rows are removed if they
        ' share that position.
        Dim prmIchi As IDataParameter = CreateHasSettedParameter("@Ichi", entity.Ichi)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), prmIchi)
    End Function

    ''' <summary>
    ''' 見積明細品名マスタのデータ削除SQL文の生成(位置指定)
    ''' </summary>
    Private Function CreateDeleteSQL2() As String
        Dim sb As New StringBuilder()
        With sb
            .Append("DELETE FROM 見積明細品名マスタ " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append(vbTab & "位置 = @Ichi " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 品名マスタの更新
    ''' </summary>
    ''' <param name="entity">更新する内容が含まれたentityMast</param>
    ''' <returns>コミットまで正常に行われれば1</returns>
    Public Function Update(ByVal entity As entityMast) As Integer
        Dim cnt As Integer = 0
        ' The connection and transaction are handled the same way as in Insert: open, begin with
        ' ReadCommitted, delegate, then commit, or roll back and rethrow.
        Dim cn As IDbConnection = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cnt = Update(tran, entity)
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
        Return cnt
    End Function

    ''' <summary>
    ''' 品名マスタの更新
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">更新する内容が含まれたentityMast</param>
    ''' <returns>更新が正常に行われれば１</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
        ' 登録日 and 登録ユーザ are not passed, so an update keeps the row's original registration date
        ' and user.
        Dim prmNo As IDataParameter = CreateHasSettedParameter("No", entity.No)
        Dim prmIchi As IDataParameter = CreateHasSettedParameter("Ichi", entity.Ichi)
        Dim prmName As IDataParameter = CreateHasSettedParameter("Name", entity.Meisyo)
        Dim prmDelFlg As IDataParameter = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        '更新日時
        Dim prmKoshinBi As IDataParameter
        ' As in Insert, DateTime.MinValue means no update date, and the column is set to NULL.
        If entity.KoshinBi = DateTime.MinValue Then
            prmKoshinBi = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            prmKoshinBi = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        '更新ユーザ
        Dim prmKoshinUser As IDataParameter = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), prmNo, _
                               prmIchi, prmName, prmDelFlg, prmKoshinBi, _
                               prmKoshinUser)
    End Function

    ''' <summary>
    ''' 見積明細品名マスタへのデータ更新SQL文の生成
    ''' </summary>
    ''' <returns>見積明細品名マスタのデータ更新SQL文を返却</returns>
    Private Function CreateUpdateSQL() As String
        Dim sb As New StringBuilder()
        With sb
            .Append("UPDATE 見積明細品名マスタ           " & vbNewLine)
            .Append("SET " & vbNewLine)
            .Append(vbTab & "位置          = @Ichi,            " & vbNewLine)
            .Append(vbTab & "名称          = @Name,          " & vbNewLine)
            .Append(vbTab & "削除フラグ    = @DelFlg,        " & vbNewLine)
            .Append(vbTab & "更新日        = @KoshinBi,      " & vbNewLine)
            .Append(vbTab & "更新ユーザ    = @KoshinUser     " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' Only the row whose NO matches is changed. If no row matches, ExecuteNonQuery reports
            ' zero and no exception is raised.
            .Append(vbTab & "NO     = @No                   " & vbNewLine)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Looks up a row by NO and returns the NO value itself, so a non-empty result shows that the
    ''' row exists. When no row is found, the scalar result goes through ConvNullToString with "" as
    ''' the fallback.
    ''' </summary>
    Public Function GetName(ByVal No As String) As String
        Dim prmKey1 As IDataParameter = CreateHasSettedParameter("@No", No)

        ' ExecuteScalar reads only the first column of the first row, and a connection is obtained
        ' for this single call.
        Dim ret As String = ConvNullToString( _
                            ExecuteScalar(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                          CommandType.Text, _
                                          CreateGetNameSQL(), _
                                          prmKey1), "")
        Return ret
    End Function

    Private Function CreateGetNameSQL() As String
        Dim sb As New StringBuilder()
        With sb
            ' Selects only the key column, so the query does no more than confirm that the given
            ' NO exists.
            .Append("SELECT NO FROM 見積明細品名マスタ " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append(vbTab & "NO = @No " & vbNewLine)
        End With
        Return sb.ToString
    End Function

End Class
End Namespace
