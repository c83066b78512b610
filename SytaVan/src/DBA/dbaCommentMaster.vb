' Reads and writes the estimate-line comment master table (見積明細コメントマスタ) through an ODBC connection
' that every method obtains from Helper.GetConnection with identical arguments. Each public query
' pairs with a private builder that returns its SQL text, and the select methods return Nothing
' rather than an empty result when no rows come back. Insert and Update each have an overload that
' opens a connection, runs a ReadCommitted transaction and then calls the overload that takes a
' transaction. Delete and Delete2 exist only in the transactional form, so the caller must supply
' an open transaction and commit it. The filtered search gathers its parameters while the SQL is
' being built and converts them to an array afterwards.
Imports SytaVan.Entity
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports System.Text

Namespace DBA
''' <summary>
''' Stateless data access class: no fields are kept between calls, and each call opens or receives
''' its own connection or transaction.
''' </summary>
Public Class dbaCommentMaster
    Inherits DataAccessBase


#Region "Listデータ Select処理"
    ''' <summary>
    ''' Returns every row of the table ordered by 位置, or Nothing when there is no DataSet, no first
    ''' table or zero rows, so callers test for Nothing rather than for an empty table.
    ''' </summary>
    Public Function SelectListData() As DataTable

        Dim ds As DataSet

        '2014.09.02 テストDB向け修正 
        ds = Helper.ExecuteDataset(Helper.GetConnection("1" _
                                    , "外堀" _
                                    , "" _
                                    , DbCommon.ConnectionType.ODBC) _
                                    , CommandType.Text _
                                    , Me.CreateListDataSQL() _
            )

        ' The three guards fold every empty outcome into Nothing; only a table holding at least
        ' one row is returned.
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Unfiltered Select *, so the returned columns and their order follow the table definition
    ''' rather than a fixed list.
    ''' </summary>
    Private Function CreateListDataSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積明細コメントマスタ " & vbCrLf)
            .Append("Order By " & vbCrLf)
            .Append("	位置 " & vbCrLf)
        End With

        Return sql.ToString

    End Function
#End Region

#Region "Listデータ Select処理"

    ''' <summary>
    ''' Filtered search over the same table. Arguments that are Nothing or empty strings add no
    ''' condition, except the delete flag, which is always applied. It returns Nothing when no row
    ''' matches.
    ''' </summary>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                     ByVal strTorokubiST As String, ByVal strTorokubiEN As String _
                             , ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String _
                            , ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

        Dim ds As DataSet
        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController
        Dim args(0 To 0) As IDataParameter
        ' The builder must run first because it fills ArySearch and clsParam by reference while it
        ' appends each condition. Without that, the conversion below would have no parameters to
        ' copy into args.
        Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)

        ' Copies the collected parameters into args, so the placeholders in sql and the parameters
        ' come from the same pass through the builder.
        clsParam.ConvArrayToParam(ArySearch, args)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1" _
                                    , "外堀" _
                                    , "" _
                                    , DbCommon.ConnectionType.ODBC) _
                                    , CommandType.Text _
                                    , sql _
                                    , args _
        )

        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' The WHERE clause opens with NO &lt;&gt; '', which lets every optional filter below begin
    ''' with AND. In VB a string compared with Nothing treats Nothing as "", so an empty string and
    ''' Nothing both skip a filter.
    ''' </summary>
    Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String _
                                , ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String _
                                , ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                , ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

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
            .Append("	見積明細コメントマスタ " & vbCrLf)

            .Append("Where " & vbCrLf)
            .Append("   (NO <> '')          " & vbCrLf)

            ' The name is matched as a substring: "abc" is sent as "%abc%".
            If strName <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	名称 like @strName  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            ' This condition is added on every call, so one search returns either deleted rows or
            ' non-deleted rows, never both.
            .Append(" AND " & vbCrLf)
            .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)


            ' The AND is written once, and then exactly one of the three branches below runs. A
            ' start value alone gives >=, an end value alone gives <=, and both give an inclusive
            ' range.
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                .Append(" AND " & vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders the date as yyyy/mm/dd text, so this is a string
                    ' comparison. Inputs must use the same zero-padded slash format, or the
                    ' ordering will not match calendar order.
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If
                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                    .Append("AND " & vbCrLf)
                    .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If


            ' Same three-way pattern as the registration date, applied to 更新日 with its own
            ' parameter names.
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


            ' Partial match on the registering user, wrapped in % like the name filter.
            If strTorokuUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")

            End If

            ' Partial match on the updating user.
            If strKoshinUser <> Nothing Then
                .Append(" AND " & vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")

            End If

            ' The ORDER BY follows every filter, so any new condition must be appended above this
            ' point.
            .Append("   ORDER BY       " & vbCrLf)
            .Append("            位置    " & vbCrLf)

        End With

        Return sql.ToString

    End Function

#End Region


#Region "Select処理"
    ''' <summary>
    ''' Looks up a row by exact 名称 and returns it as an entityMast, or Nothing when there is no
    ''' match. If several rows share the name, only the first one returned is used.
    ''' </summary>
    Public Function SelectUserData(ByVal Meisyo As String) As entityMast

        Dim paramName As IDataParameter _
                    = Helper.CreateHasSettedParameter("@Meisyo" _
                                                        , Meisyo)

        Dim ds As DataSet

        '2014.09.02 テストDB向け修正 
        ds = Helper.ExecuteDataset(Helper.GetConnection("1" _
                                    , "外堀" _
                                    , "" _
                                    , DbCommon.ConnectionType.ODBC) _
                                    , CommandType.Text _
                                    , Me.CreateUserDataSQL _
                                    , New IDataParameter() {paramName} _
        )

        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing

        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' Uses equality rather than LIKE, and names the table with the dbo schema, unlike the other
    ''' builders.
    ''' </summary>
    Private Function CreateUserDataSQL() As String

        Dim sql As New StringBuilder

        With sql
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
            .Append("	dbo.見積明細コメントマスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	名称 = @Meisyo " & vbCrLf)
        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Builds the entity from row 0 only. It needs at least one row, which SelectUserData
    ''' guarantees by returning Nothing first.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

        Dim entity As New entityMast
        Dim dr As DataRow

        With entity

            dr = dt.Rows(0)

            ' Null text columns become "" through ConvNullToString.
            .No = ConvNullToString(dr("No"), "")
            .Ichi = ConvNullToString(dr("位置"), "")
            .Meisyo = ConvNullToString(dr("名称"), "")
            ' A null date leaves the property unassigned. Otherwise the value is formatted as
            ' yyyy/MM/dd and parsed back with CDate, which drops the time of day: a time of 13:45
            ' comes back as midnight of the same day.
            If IsDBNull(dr("登録日")) = False Then
                .TorokuBi = CDate(ConvDateToString(dr("登録日"), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If
            If IsDBNull(dr("更新日")) = False Then
                .KoshinBi = CDate(ConvDateToString(dr("更新日"), "yyyy/MM/dd", CStr(Date.MinValue)))
            End If

            ' Maps the flag to 0 or 1. Null and a value matching "False" give 0, while "True" and
            ' any other value give 1.
            If IsDBNull(dr("削除フラグ")) = True Then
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

#End Region


#Region "Insert処理"

    ''' <summary>
    ''' Runs a single insert in its own connection and transaction, and returns the affected row
    ''' count from the transactional overload.
    ''' </summary>
    Public Function Insert(ByVal entity As entityMast) As Integer

        Dim intCnt As Integer = 0

        '2014.07.31 外堀用に修正
        Dim conx As IDbConnection _
            = Helper.GetConnection("1" _
                                , "外堀" _
                                , "" _
                                , DbCommon.ConnectionType.ODBC)
        Dim tran As IDbTransaction = Nothing

        Try
            ' Both tran assignments sit inside the Try, so a failure to open the connection or
            ' start the transaction still reaches Finally.
            conx.Open()

            tran = conx.BeginTransaction(IsolationLevel.ReadCommitted)
            intCnt = Me.Insert(tran, entity)
            tran.Commit()

        Catch excpt As Exception

            ' tran is still Nothing if Open or BeginTransaction failed, in which case there is
            ' nothing to roll back. Throw rethrows the original exception after the rollback.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw

        Finally
            ' The transaction is disposed before the connection that owns it.
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(conx) = False Then conx.Dispose()

        End Try

        Return intCnt

    End Function

    ''' <summary>
    ''' Inserts using the caller's transaction and does not commit. NO is not part of the column
    ''' list, so its value comes from the table itself. The seven parameters are kept in the same
    ''' order as the placeholders in CreateInsertSQL.
    ''' </summary>
    Public Function Insert(ByVal tran As System.Data.IDbTransaction _
                            , ByVal entity As entityMast) As Integer

        Dim args(6) As IDataParameter

        args(0) = Helper.CreateHasSettedParameter("Ichi" _
                                                    , entity.Ichi)

        args(1) = Helper.CreateHasSettedParameter("Name" _
                                                    , entity.Meisyo)

        args(2) = Helper.CreateHasSettedParameter("DelFlg" _
                                                    , entity.DelFlg)

        ' TorokuBi is sent as it is, with no null handling, unlike KoshinBi below.
        args(3) = Helper.CreateHasSettedParameter("TorokuBi" _
                                                    , entity.TorokuBi)

        ' Date.MinValue in KoshinBi means "no update date" and is stored as a database NULL.
        If entity.KoshinBi = Date.MinValue Then
            args(4) = Helper.CreateHasSettedParameter("KoshinBi" _
                                                        , DBNull.Value)
        Else
            args(4) = Helper.CreateHasSettedParameter("KoshinBi" _
                                                        , entity.KoshinBi)
        End If

        args(5) = Helper.CreateHasSettedParameter("TorokuUser" _
                                                    , entity.TorokuUser)

        args(6) = Helper.CreateHasSettedParameter("KoshinUser" _
                                                    , entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran _
                                      , CommandType.Text _
                                      , Me.CreateInsertSQL _
                                      , args)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list must stay aligned one to one with the args built in
    ''' Insert.
    ''' </summary>
    Private Function CreateInsertSQL() As String

        Dim sql As New StringBuilder

        With sql
            .Append("INSERT INTO 見積明細コメントマスタ " & vbCrLf)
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

        Return sql.ToString

    End Function

#End Region


#Region "Delete処理"

    ''' <summary>
    ''' Deletes by NO inside the caller's transaction and returns the affected row count. There is
    ''' no overload that manages its own connection.
    ''' </summary>
    Public Function Delete(tran As IDbTransaction, entity As entityMast) As Integer

        Dim args(0) As IDataParameter

        args(0) = Helper.CreateHasSettedParameter("@No" _
                                                    , entity.No)


        Return Helper.ExecuteNonQuery(tran _
                                      , CommandType.Text _
                                      , Me.CreateDeleteSQL _
                                      , args)

    End Function

    ''' <summary>
    ''' Matching on NO removes at most the rows carrying that one key value.
    ''' </summary>
    Private Function CreateDeleteSQL() As String

        Dim sql As New StringBuilder

        With sql

            .Append("DELETE FROM 見積明細コメントマスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)

        End With

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Deletes by position instead of NO. Every row whose 位置 equals entity.Ichi is removed, so the
    ''' count can be greater than one.
    ''' </summary>
    Public Function Delete2(tran As IDbTransaction, entity As entityMast) As Integer

        Dim args(0) As IDataParameter

        args(0) = Helper.CreateHasSettedParameter("@Ichi" _
                                                    , entity.Ichi)


        Return Helper.ExecuteNonQuery(tran _
                                      , CommandType.Text _
                                      , Me.CreateDeleteSQL2 _
                                      , args)

    End Function

    ''' <summary>
    ''' Deletes by 位置, the same column the list queries sort on.
    ''' </summary>
    Private Function CreateDeleteSQL2() As String

        Dim sql As New StringBuilder

        With sql

            .Append("DELETE FROM 見積明細コメントマスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	位置 = @Ichi " & vbCrLf)

        End With

        Return sql.ToString

    End Function

#End Region


#Region "Update処理"

    ''' <summary>
    ''' Same connection, transaction, rollback and dispose pattern as the self-contained Insert,
    ''' wrapped around the transactional Update.
    ''' </summary>
    Public Function Update(ByVal entity As entityMast) As Integer

        Dim intCnt As Integer = 0

        '2014.07.31 外堀用に修正
        Dim conx As IDbConnection _
            = Helper.GetConnection("1" _
                                , "外堀" _
                                , "" _
                                , DbCommon.ConnectionType.ODBC)
        Dim tran As IDbTransaction = Nothing

        Try
            conx.Open()

            tran = conx.BeginTransaction(IsolationLevel.ReadCommitted)
            intCnt = Me.Update(tran, entity)
            tran.Commit()

        Catch excpt As Exception

            ' Skipped when the transaction was never started, and the original exception is
            ' rethrown.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw

        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(conx) = False Then conx.Dispose()

        End Try

        Return intCnt

    End Function

    ''' <summary>
    ''' Updates the row whose NO matches, inside the caller's transaction. 登録日 and 登録ユーザ are not
    ''' written, so an update never changes who registered the row or when.
    ''' </summary>
    Public Function Update(ByVal tran As System.Data.IDbTransaction _
                           , ByVal entity As entityMast) As Integer

        Dim args(5) As IDataParameter

        args(0) = Helper.CreateHasSettedParameter("No" _
                                                    , entity.No)

        args(1) = Helper.CreateHasSettedParameter("Ichi" _
                                                    , entity.Ichi)

        args(2) = Helper.CreateHasSettedParameter("Name" _
                                                    , entity.Meisyo)

        args(3) = Helper.CreateHasSettedParameter("DelFlg" _
                                                    , entity.DelFlg)

        ' As in Insert, Date.MinValue writes NULL to 更新日.
        If entity.KoshinBi = Date.MinValue Then
            args(4) = Helper.CreateHasSettedParameter("KoshinBi" _
                                                        , DBNull.Value)
        Else
            args(4) = Helper.CreateHasSettedParameter("KoshinBi" _
                                                        , entity.KoshinBi)
        End If

        args(5) = Helper.CreateHasSettedParameter("KoshinUser" _
                                                    , entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran _
                                      , CommandType.Text _
                                      , Me.CreateUpdateSQL _
                                      , args)

    End Function

    ''' <summary>
    ''' The SET list names five columns and the WHERE clause uses No, matching the six args built in
    ''' Update.
    ''' </summary>
    Private Function CreateUpdateSQL() As String

        Dim sql As New StringBuilder

        With sql

            .Append("UPDATE 見積明細コメントマスタ           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	位置          = @Ichi,            " & vbCrLf)
            .Append("	名称          = @Name,          " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO     = @No                   " & vbCrLf)
        End With

        Return sql.ToString

    End Function
#End Region

    ''' <summary>
    ''' Runs a scalar query on the given NO. Because the query reads the NO column itself, the
    ''' result is that NO when the row exists: passing "12" yields "12". When no row matches, the
    ''' result converts to "".
    ''' </summary>
    Public Function GetName(ByVal No As String) As String

        Dim args(0) As IDataParameter

        args(0) = Helper.CreateHasSettedParameter("@No" _
                                                    , No)

        ' ConvNullToString turns a null scalar result into "", so the caller never receives
        ' Nothing.
        Dim Name As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1" _
                                                                                                      , "外堀" _
                                                                                                      , "" _
                                                                                                      , DbCommon.ConnectionType.ODBC) _
                                                                           , CommandType.Text _
                                                                           , CreateGetNameSQL() _
                                                                           , args) _
                                                        , "")

        Return Name

    End Function

    ''' <summary>
    ''' Selects only the key column, filtered by the same key.
    ''' </summary>
    Private Function CreateGetNameSQL() As String

        Dim sql As New StringBuilder

        With sql

            .Append("SELECT NO FROM 見積明細コメントマスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	NO = @No " & vbCrLf)

        End With

        Return sql.ToString

    End Function

End Class
End Namespace
