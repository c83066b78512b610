' Reads and writes rows of the 表紙登録_特記事項05 table through GetConnection, called with the same
' arguments by every method that opens its own connection. Each public method pairs with a private
' builder that returns the SQL text, then passes that text and its parameters to the inherited
' ExecuteDataset, ExecuteNonQuery or ExecuteScalar helpers. The filtered list search collects its
' parameters into an ArrayList while the WHERE clause is built, so building must finish before
' that list is converted into ADO.NET parameters. Insert and Update each have a wrapper that opens
' its own connection and transaction, plus an overload that works inside a caller's transaction,
' while both Delete methods exist only in the transaction form.
Option Explicit On

Imports MelleRa
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports EvmeFen
Imports EvmeFen.Converter
Imports System.Text

Namespace DBA
    ''' <summary>
    ''' Relies on DataAccessBase for connections, parameter creation and command execution; it
    ''' declares no fields, so nothing is carried between calls and each method opens or is given
    ''' what it needs.
    ''' </summary>
    Public Class dbaHyoshiToroku_TokkiJikou05
        Inherits DataAccessBase

        ''' <summary>
        ''' Returns every row of the table ordered by 位置, with no filter on the delete flag. An
        ''' empty result comes back as Nothing rather than as an empty DataTable, so callers must
        ''' test for Nothing before reading rows.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim dsRtn As DataSet = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())
            If IsNothing(dsRtn) OrElse IsNothing(dsRtn.Tables(0)) OrElse dsRtn.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return dsRtn.Tables(0)
            End If
        End Function

        ''' <summary>
        ''' Selects all columns, so the columns of the returned table follow the table definition
        ''' rather than a fixed list.
        ''' </summary>
        Private Function CreateListDataSQL() As String

            Dim strSQL As New StringBuilder

            With strSQL
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	表紙登録_特記事項05 " & vbNewLine)
                .Append("Order By " & vbNewLine)
                .Append("	位置 " & vbNewLine)
            End With
            Return strSQL.ToString

        End Function

#Region "名称検索＆総件数結果表示"

        ''' <summary>
        ''' Runs the filtered listing search. Empty or Nothing text and date arguments are skipped,
        ''' but bolDelFlg is always applied, so one call lists either deleted or undeleted rows,
        ''' never both.
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            Dim dsRtn As DataSet
            Dim ary As New ArrayList                                                            '★パラメーターを追加するArrayList
            Dim clsParam As New ParamController                                                 '★ADO.NET用パラメーター変換クラスの初期化
            Dim aryParams(0) As IDataParameter                                                  '★ADO.NET用パラメーターコレクション

            ' The builder adds each needed parameter to ary as it writes the matching placeholder,
            ' so this call has to come before ConvArrayToParam or the placeholders would have no
            ' values.
            Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg, _
                                                      strTorokubiST, strTorokubiEN, _
                                                      strKoshinbiST, strKoshinbiEN, _
                                                      strTorokuUser, strKoshinUser, _
                                                      ary, clsParam)

            Call clsParam.ConvArrayToParam(ary, aryParams)                                      '★ArrayListからADO.NET用パラメーターコレクションに変換

            ' aryParams now holds one entry for each placeholder written into strSQL.
            dsRtn = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, strSQL, aryParams)

            If IsNothing(dsRtn) OrElse IsNothing(dsRtn.Tables(0)) OrElse dsRtn.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return dsRtn.Tables(0)
            End If
        End Function

        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                            ByVal strTorokubiST As String, ByVal strTorokubiEN As String, _
                                            ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                            ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                            ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

            Dim strSQL As New StringBuilder

            With strSQL
                .Append("Select          " & vbNewLine)
                .Append("	NO,          " & vbNewLine)
                .Append("	位置,          " & vbNewLine)
                .Append("	名称,        " & vbNewLine)
                .Append("	削除フラグ,  " & vbNewLine)
                .Append("	登録日,      " & vbNewLine)
                .Append("	登録ユーザ,  " & vbNewLine)
                .Append("	更新日,      " & vbNewLine)
                .Append("	更新ユーザ   " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	表紙登録_特記事項05 " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' This fixed condition on NO gives the WHERE clause a first term, so every
                ' optional filter below can start with AND without tracking whether it is the
                ' first; rows whose NO equals an empty string are excluded.
                .Append("   (NO <> '')          " & vbNewLine)
                ' In Visual Basic a string compared with Nothing is treated as an empty string, so
                ' both Nothing and "" skip this filter. For example, "abc" becomes the parameter
                ' "%abc%" and matches any 名称 containing abc; a % or _ in the input is passed
                ' through and acts as a LIKE wildcard.
                If strName <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	名称 like @strName  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If
                .Append(" AND " & vbNewLine)
                .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
                Call clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
                ' Once either bound is given, exactly one of the three inner branches matches:
                ' start only gives >=, end only gives <=, and both give an inclusive range. The
                ' dates are compared as text. CONVERT style 111 renders 登録日 as yyyy/mm/dd, ten
                ' characters that SUBSTRING keeps whole, so the bounds must arrive in the same
                ' zero-padded slash form to order correctly. Time of day is dropped, so an end
                ' bound includes that whole day.
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        Call clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If
                ' Uses the same three-way bound handling for 更新日, with its own parameter names. A
                ' row whose 更新日 is NULL converts to NULL, fails the comparison and drops out
                ' whenever either bound is set.
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        Call clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If
                ' Both user filters use the same contains-match as 名称, wrapping the text in % on
                ' each side.
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)
                    Call clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If
                ' Ordering by 位置 keeps this list in the same order as SelectListData.
                .Append("   ORDER BY       " & vbNewLine)
                .Append("            位置    " & vbNewLine)
            End With

            Return strSQL.ToString

        End Function

#End Region

#Region "Select"

        ''' <summary>
        ''' 名称でデータを取得します
        ''' </summary>
        ''' <param name="Meisyo">名称</param>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            Dim dsRtn As DataSet
            ' Looks up by exact equality on 名称. Only the first returned row is converted, so when
            ' several rows share the name, the rest are ignored.
            Dim prmUserID As IDataParameter = CreateHasSettedParameter("@Meisyo", Meisyo)

            dsRtn = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), prmUserID)
            If IsNothing(dsRtn) OrElse IsNothing(dsRtn.Tables(0)) OrElse dsRtn.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                Return ConvertDataSetToEntity(dsRtn.Tables(0))
            End If
        End Function

        Private Function CreateUserDataSQL() As String

            Dim strSQL As New StringBuilder

            With strSQL
                .Append("Select           " & vbNewLine)
                .Append("	NO,           " & vbNewLine)
                .Append("	位置,           " & vbNewLine)
                .Append("	名称,         " & vbNewLine)
                .Append("	削除フラグ,   " & vbNewLine)
                .Append("	登録日,       " & vbNewLine)
                .Append("	登録ユーザ,   " & vbNewLine)
                .Append("	更新日,       " & vbNewLine)
                .Append("	更新ユーザ    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	dbo.表紙登録_特記事項05 " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append("	名称 = @Meisyo " & vbNewLine)
            End With
            Return strSQL.ToString

        End Function

        ''' <summary>
        ''' Maps only dt.Rows(0) to an entityMast; SelectUserData checks for at least one row before
        ''' calling. TorokuBi and KoshinBi are left at whatever entityMast holds by default when the
        ''' column is NULL.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            Dim entity As New entityMast
            Dim dr As DataRow

            With entity
                dr = dt.Rows(0)
                .No = ConvNullToString(dr("No"), "")
                .Ichi = ConvNullToString(dr("位置"), "")
                .Meisyo = ConvNullToString(dr("名称"), "")
                If Not IsDBNull(dr("登録日")) Then
                    ' Formatting to yyyy/MM/dd and parsing back with CDate drops the time of day,
                    ' so TorokuBi holds midnight of the stored day. The text of Date.MinValue is
                    ' passed as the fallback to ConvDateToString.
                    .TorokuBi = CDate(ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = CDate(ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' The flag is compared with the strings "False" and "True". NULL and a match on
                ' "False" give 0; "True" and any other value give 1.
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
                ' User names come back as "" instead of NULL, because "" is passed as the fallback
                ' to ConvNullToString.
                .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
            End With

            Return entity

        End Function

#End Region

#Region "Insert"

        '追加に成功した場合、追加された件数が戻ります。
        Public Function Insert(ByVal entity As entityMast) As Integer

            Dim cnSelf As IDbConnection
            Dim intRtn As Integer = 0

            ' Opens a dedicated connection and a ReadCommitted transaction so that this single
            ' insert commits on its own; the actual work is delegated to the transaction overload.
            cnSelf = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cnSelf.Open()
                tran = cnSelf.BeginTransaction(IsolationLevel.ReadCommitted)

                intRtn = Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, which is why it is
                ' checked before rollback. Throw rethrows the original exception with its stack
                ' intact.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Runs whether the insert committed or failed, releasing the transaction first and
                ' then the connection.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(cnSelf) Then
                    cnSelf.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Runs inside the caller's transaction, which the caller must commit. Returns the
        ''' affected-row count from ExecuteNonQuery. NO is not among the inserted columns.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim params(6) As IDataParameter
            params(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
            params(1) = CreateHasSettedParameter("Name", entity.Meisyo)
            params(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            params(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' A KoshinBi left at Date.MinValue means no update date, so NULL is stored instead of
            ' that minimum value. TorokuBi gets no such check and is sent as it is.
            If entity.KoshinBi = Date.MinValue Then
                params(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        ''' <summary>
        ''' Every placeholder here has a parameter with the same base name created in the
        ''' transaction overload of Insert, seven in all.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("INSERT INTO 表紙登録_特記事項05 " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	位置,               " & vbNewLine)
                .Append("	名称,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	@Ichi,              " & vbNewLine)
                .Append("	@Name,            " & vbNewLine)
                .Append("	@DelFlg,          " & vbNewLine)
                .Append("	@TorokuBi,        " & vbNewLine)
                .Append("	@KoshinBi,        " & vbNewLine)
                .Append("	@TorokuUser,      " & vbNewLine)
                .Append("	@KoshinUser       " & vbNewLine)
                .Append(") " & vbNewLine)
            End With
            Return strSQL.ToString

        End Function

#End Region

#Region "Delete"

        ''' <summary>
        ''' Removes rows whose NO matches entity.No, ignoring the other entity fields. There is no
        ''' own-transaction wrapper, so the caller must supply an open transaction and commit it.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim params(0) As IDataParameter
            params(0) = CreateHasSettedParameter("@No", entity.No)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

        End Function

        Private Function CreateDeleteSQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("DELETE FROM 表紙登録_特記事項05 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#End Region

#Region "Delete2"

        ''' <summary>
        ''' Deletes by 位置 instead of NO, so every row at entity.Ichi is removed in one statement;
        ''' only Ichi is read from the entity.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim params(0) As IDataParameter
            params(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)

        End Function

        Private Function CreateDeleteSQL2() As String
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("DELETE FROM 表紙登録_特記事項05 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	位置 = @Ichi " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#End Region

#Region "Update"

        '更新に成功した場合、更新された件数が戻ります。
        Public Function Update(ByVal entity As entityMast) As Integer

            Dim cnSelf As IDbConnection
            Dim intRtn As Integer = 0

            ' Follows the same pattern as the single-argument Insert: commit on success, roll back
            ' and rethrow on failure, and dispose the transaction and connection in Finally.
            cnSelf = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cnSelf.Open()
                tran = cnSelf.BeginTransaction(IsolationLevel.ReadCommitted)

                intRtn = Update(tran, entity)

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

                If Not IsNothing(cnSelf) Then
                    cnSelf.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Matches on NO and leaves 登録日 and 登録ユーザ untouched, so registration data written by Insert
        ''' survives updates. Returns the affected-row count, which is 0 when no row has that NO.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            Dim params(5) As IDataParameter
            params(0) = CreateHasSettedParameter("No", entity.No)
            params(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
            params(2) = CreateHasSettedParameter("Name", entity.Meisyo)
            params(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' Applies the same Date.MinValue-to-NULL rule as Insert, so an update without a
            ' KoshinBi clears any stored 更新日.
            If entity.KoshinBi = Date.MinValue Then
                params(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function

        ''' <summary>
        ''' Only NO identifies the row, so 位置 itself can be changed by this statement.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("UPDATE 表紙登録_特記事項05           " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	位置          = @Ichi,            " & vbNewLine)
                .Append("	名称          = @Name,          " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO     = @No                   " & vbNewLine)
            End With
            Return strSQL.ToString
        End Function

#End Region

        ''' <summary>
        ''' Returns the NO value itself when a row with that NO exists, and the "" fallback given to
        ''' ConvNullToString when ExecuteScalar finds none, so the result tells the caller whether
        ''' the NO is present.
        ''' </summary>
        Public Function GetName(ByVal No As String) As String

            Dim strRtn As String
            Dim prmName As IDataParameter() = {
                CreateHasSettedParameter("@No", No)
                }

            strRtn = ConvNullToString(ExecuteScalar(GetConnection("1", "外堀", "", ConnectionType.SqlServer),
                    CommandType.Text,
                    CreateGetNameSQL(),
                    prmName), "")

            Return strRtn
        End Function

        ''' <summary>
        ''' Selects only NO, so ExecuteScalar's first-column result is the matched NO.
        ''' </summary>
        Private Function CreateGetNameSQL() As String

            Dim strSQL As New StringBuilder

            With strSQL
                .Append("SELECT NO FROM 表紙登録_特記事項05 " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With
            Return strSQL.ToString

        End Function

    End Class
End Namespace
