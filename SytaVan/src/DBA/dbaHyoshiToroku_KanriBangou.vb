' Reads and writes the 表紙登録_管理番号 table on SQL Server through the MelleRa helper. Each query method
' builds its SQL text with a StringBuilder and runs it on a connection obtained with the same
' GetConnection arguments. Select methods return either the first result table or an entityMast
' built from its first row, and return Nothing when no row comes back. Insert and Update each have
' two overloads: one opens its own connection and ReadCommitted transaction, and the other runs
' inside a transaction the caller owns. Delete and Delete2 exist only in the transaction form, so
' the caller must open, commit and dispose. Search values always travel as parameters rather than
' being spliced into the SQL text.
Imports SytaVan.Entity

Namespace DBA
Public Class dbaHyoshiToroku_KanriBangou
    Inherits MelleRa.DBA.DataAccessBase

#Region "SelectListData"
  Public Function SelectListData() As DataTable
    Dim dst As DataSet

    ' Runs without parameters and returns every column of every row, ordered by 位置, so deleted
    ' rows are included too.
    dst = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

    '一件もデータが取得できなかった場合
    If IsNothing(dst) OrElse IsNothing(dst.Tables(0)) OrElse (dst.Tables(0).Rows.Count = 0) Then
      ' A query with no rows yields Nothing rather than an empty DataTable, so callers must test
      ' for Nothing before touching Rows.
      Return Nothing
    Else
      Return dst.Tables(0)
    End If
  End Function

  ''' <summary>
  ''' Builds the plain full-table listing used only by SelectListData.
  ''' </summary>
  Private Function CreateListDataSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("Select ").Append(vbNewLine)
      .Append("	*    ").Append(vbNewLine)
      .Append("From ").Append(vbNewLine)
      .Append("	表紙登録_管理番号 ").Append(vbNewLine)
      .Append("Order By ").Append(vbNewLine)
      .Append("	位置 ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function
#End Region

#Region "SelectListData2"
  ''' <summary>
  ''' Filtered listing: each string argument that is Nothing or empty drops its filter, while
  ''' bolDelFlg is always applied. The result therefore holds either only flagged rows or only
  ''' unflagged rows, never both. Like SelectListData, it returns Nothing when nothing matches.
  ''' </summary>
  Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
    Dim dst As DataSet
    'パラメータArrayList
    Dim ArySearch As New ArrayList

    'SearchParameter
    Dim clsParam As New MelleRa.ParamController
    Dim ary(0) As IDataParameter

    ' CreateListDataSQL2 appends each parameter to ArySearch in the same branch that writes its
    ' placeholder, so the SQL and the parameter list stay in step; the conversion into ary must
    ' therefore run after the SQL is built.
    Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, clsParam)
    'Paramaryに編集したSearchParameterを格納
    clsParam.ConvArrayToParam(ArySearch, ary)

    Dim con As IDbConnection
    con = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

    ' The same connection arguments as every other method in this class, with the collected
    ' parameters passed alongside the text.
    dst = MelleRa.DBA.Helper.ExecuteDataset(con, CommandType.Text, sql, ary)

    '一件もデータが取得できなかった場合
    If IsNothing(dst) OrElse IsNothing(dst.Tables(0)) OrElse (dst.Tables(0).Rows.Count = 0) Then
      Return Nothing
    Else
      Return dst.Tables(0)
    End If
  End Function


  ''' <summary>
  ''' Assembles the WHERE clause piece by piece and fills ArySearch through clsParam as a side
  ''' effect. The caller must pass a fresh list, because a reused list would carry stale parameters
  ''' into the next query.
  ''' </summary>
  Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiST As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("Select          ").Append(vbNewLine)
      .Append("	NO,          ").Append(vbNewLine)
      .Append("	位置,          ").Append(vbNewLine)
      .Append("	名称,        ").Append(vbNewLine)
      .Append("	削除フラグ,  ").Append(vbNewLine)
      .Append("	登録日,      ").Append(vbNewLine)
      .Append("	登録ユーザ,  ").Append(vbNewLine)
      .Append("	更新日,      ").Append(vbNewLine)
      .Append("	更新ユーザ   ").Append(vbNewLine)

      .Append("From ").Append(vbNewLine)
      .Append("	表紙登録_管理番号 ").Append(vbNewLine)

      'Where句
      .Append("Where ").Append(vbNewLine)
      ' _Where句のあとに、AND句で必ず追加される条件(NO<>'')

      .Append("   (NO <> '')          ").Append(vbNewLine)

      '名称      
      If strName <> Nothing Then
        ' In VB a string compared with Nothing is compared as the empty string, so both Nothing
        ' and "" skip this filter. The fixed NO <> '' condition written first lets this and every
        ' later clause start with AND. Wrapping the value in % turns the LIKE into a contains
        ' match, so searching for "A" finds any name holding an A.
        .Append(" AND ").Append(vbNewLine)
        .Append("	名称 like @strName  ").Append(vbNewLine)
        'SearchParameter追加
        clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
      End If

      .Append(" AND ").Append(vbNewLine)
      ' Always added, with no Nothing check, so the deletion flag narrows every search.
      .Append("  (削除フラグ = @bolDelFlg) ").Append(vbNewLine)
      clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

      '登録日
      If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
        ' The outer test guarantees at least one bound is set, so exactly one of the three inner
        ' branches below runs and the single AND above is always followed by a condition.
        .Append(" AND ").Append(vbNewLine)

        If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
          ' CONVERT style 111 renders the date as yyyy/mm/dd, and the comparison is then done on
          ' strings. Because the text is zero-padded and year-first, string order matches date
          ' order, which makes the bound inclusive to the whole day. Callers must pass bounds in
          ' that same slash-separated form, or the comparison will be wrong.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
        End If
        If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
        End If

        ' With both bounds set, the two comparisons are joined by AND inside one clause, giving an
        ' inclusive range; a start later than the end simply returns no rows.
        If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbNewLine)
          .Append("AND ").Append(vbNewLine)
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
          clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
        End If
      End If

      '更新日
      If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
        ' The same one-of-three scheme as the 登録日 block, applied to 更新日 with its own parameter
        ' names.
        .Append(" AND ").Append(vbNewLine)

        If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
        End If
        If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
        End If

        If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbNewLine)
          .Append("AND ").Append(vbNewLine)
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbNewLine)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
        End If
      End If

      '登録ユーザー 
      If strTorokuUser <> Nothing Then
        ' A contains match on the registering user, using the same % wrapping as the name filter.
        .Append(" AND ").Append(vbNewLine)
        .Append("	登録ユーザ like @strTorokuUser  ").Append(vbNewLine)
        'SearchParameter追加
        clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
      End If

      '更新ユーザー 
      If strKoshinUser <> Nothing Then
        .Append(" AND ").Append(vbNewLine)
        .Append("	更新ユーザ like @strKoshinUser  ").Append(vbNewLine)
        'SearchParameter追加
        clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
      End If

      'order by一覧の順番
      .Append("   ORDER BY       ").Append(vbNewLine)
      ' Results come back in 位置 order, the same order that SelectListData uses.
      .Append("            位置    ").Append(vbNewLine)

    End With

    Return sql.ToString
  End Function
#End Region

#Region "SelectData"
  ''' <summary>
  ''' Finds rows whose 名称 exactly equals Meisyo. If several rows share that name, only the first row
  ''' returned is converted, and Nothing is returned when none match.
  ''' </summary>
  Public Function SelectUserData(ByVal Meisyo As String) As entityMast
    Dim dst As DataSet

    Dim paramWHERE As IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

    dst = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL(), paramWHERE)

    '一件もデータが取得できなかった場合
    If IsNothing(dst) OrElse IsNothing(dst.Tables(0)) OrElse (dst.Tables(0).Rows.Count = 0) Then
      Return Nothing
    Else
      Return ConvertDataSetToEntity(dst.Tables(0))
    End If
  End Function

  Private Function CreateUserDataSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("Select           ").Append(vbNewLine)
      .Append("	NO,           ").Append(vbNewLine)
      .Append("	位置,           ").Append(vbNewLine)
      .Append("	名称,         ").Append(vbNewLine)
      .Append("	削除フラグ,   ").Append(vbNewLine)
      .Append("	登録日,       ").Append(vbNewLine)
      .Append("	登録ユーザ,   ").Append(vbNewLine)
      .Append("	更新日,       ").Append(vbNewLine)
      .Append("	更新ユーザ    ").Append(vbNewLine)
      .Append("From ").Append(vbNewLine)
      ' This query names the table with the dbo schema, while the other statements in this class
      ' use the bare table name.
      .Append("	dbo.表紙登録_管理番号 ").Append(vbNewLine)
      .Append("Where ").Append(vbNewLine)
      .Append("	名称 = @Meisyo ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function

  ''' <summary>
  ''' Copies the first row of dt into a new entityMast. dt must hold at least one row, which both
  ''' callers ensure before calling.
  ''' </summary>
  Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
    Dim entity As New entityMast

    Dim dr As DataRow
    With entity
      dr = dt.Rows(0)
      .No = EvmeFen.Converter.ConvNullToString(dr.Item("No"), "")
      .Ichi = EvmeFen.Converter.ConvNullToString(dr.Item("位置"), "")
      .Meisyo = EvmeFen.Converter.ConvNullToString(dr.Item("名称"), "")
      '未設定の場合は DBNull
      If IsDBNull(dr.Item("登録日")) = False Then
        ' The stored value is formatted as yyyy/MM/dd and parsed back, which drops the time of
        ' day, so a timestamp in the afternoon becomes midnight of the same day. When the column
        ' is DBNull, TorokuBi keeps the entity's default value.
        .TorokuBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
      End If
      '未設定の場合は DBNull
      If IsDBNull(dr.Item("更新日")) = False Then
        .KoshinBi = CDate(EvmeFen.Converter.ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
      End If
      ' DBNull maps to 0, a value equal to "False" maps to 0, and anything else, including "True",
      ' maps to 1.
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
      .TorokuUser = EvmeFen.Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
      .KoshinUser = EvmeFen.Converter.ConvNullToString(dr.Item("更新ユーザ"), "")
    End With
    Return entity
  End Function
#End Region

#Region "Insert"
  ''' <summary>
  ''' 新しいデータをDBに登録します。
  ''' </summary>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>登録された件数</returns>
  ''' <remarks></remarks>
  Public Overloads Function Insert(ByVal entity As entityMast) As Integer
    ' Self-contained overload: it opens a connection, starts a ReadCommitted transaction,
    ' delegates to the transactional overload and commits, so a caller gets a single committed
    ' insert.
    Dim con As IDbConnection
    Dim ret As Integer = 0

    'コネクション、トランザクション開始
    con = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
    Dim tran As IDbTransaction = Nothing

    Try
      con.Open()
      tran = con.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

      '登録
      ret = Insert(tran, entity)

      'コミット
      tran.Commit()

    Catch ex As Exception
      ' tran stays Nothing if Open or BeginTransaction throws, so the check prevents a second
      ' exception that would hide the first. Throw rethrows the original exception after the
      ' rollback.
      If IsNothing(tran) = False Then tran.Rollback()
      Throw
    Finally
      If IsNothing(tran) = False Then tran.Dispose()
      If IsNothing(con) = False Then con.Dispose()
    End Try

    Return ret
  End Function

  ''' <summary>
  ''' 新しいデータをDBに登録します。
  ''' </summary>
  ''' <param name="tran">処理に使用するトランザクション</param>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>登録された件数</returns>
  ''' <remarks></remarks>
  Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
    ' Seven values fill the seven placeholders of CreateInsertSQL, one for each listed column.
    Dim param(6) As IDataParameter
    param(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
    param(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
    param(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
    param(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
    ' An unset Date compares equal to Nothing, so a default KoshinBi is written as SQL NULL rather
    ' than as the minimum date. TorokuBi gets no such check.
    If entity.KoshinBi = Nothing Then
        param(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
    Else
        param(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
    End If
    param(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
    param(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
    Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), param)
  End Function

  Private Function CreateInsertSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      ' NO is not in the column list, so its value comes from the table's own definition rather
      ' than from the entity.
      .Append("INSERT INTO 表紙登録_管理番号 ").Append(vbNewLine)
      .Append("( ").Append(vbNewLine)
      .Append("	位置,               ").Append(vbNewLine)
      .Append("	名称,             ").Append(vbNewLine)
      .Append("	削除フラグ,       ").Append(vbNewLine)
      .Append("	登録日,           ").Append(vbNewLine)
      .Append("	更新日,           ").Append(vbNewLine)
      .Append("	登録ユーザ,       ").Append(vbNewLine)
      .Append("	更新ユーザ        ").Append(vbNewLine)
      .Append(") ").Append(vbNewLine)
      .Append("VALUES ").Append(vbNewLine)
      .Append("( ").Append(vbNewLine)
      .Append("	@Ichi,              ").Append(vbNewLine)
      .Append("	@Name,            ").Append(vbNewLine)
      .Append("	@DelFlg,          ").Append(vbNewLine)
      .Append("	@TorokuBi,        ").Append(vbNewLine)
      .Append("	@KoshinBi,        ").Append(vbNewLine)
      .Append("	@TorokuUser,      ").Append(vbNewLine)
      .Append("	@KoshinUser       ").Append(vbNewLine)
      .Append(") ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function
#End Region

#Region "Delete"
  ''' <summary>
  ''' 既存のデータをDBから削除します。
  ''' </summary>
  ''' <param name="tran">処理に使用するトランザクション</param>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>削除された件数</returns>
  ''' <remarks></remarks>
  Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
    ' Removes the row whose NO equals entity.No, inside the caller's transaction; the return value
    ' is the affected row count, which is 0 when no row matches.
    Dim param(0) As IDataParameter
    param(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No)
    Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), param)

  End Function

  Private Function CreateDeleteSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("DELETE FROM 表紙登録_管理番号 ").Append(vbNewLine)
      .Append("WHERE ").Append(vbNewLine)
      .Append("	NO = @No ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function
#End Region

#Region "Delete2"
  ''' <summary>
  ''' 既存のデータをDBから削除します。
  ''' </summary>
  ''' <param name="tran">処理に使用するトランザクション</param>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>削除された件数</returns>
  ''' <remarks></remarks>
  Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
    ' Deletes by 位置 instead of NO, so every row sharing entity.Ichi is removed and the returned
    ' count can exceed one.
    Dim param(0) As IDataParameter
    param(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
    Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), param)

  End Function

  Private Function CreateDeleteSQL2() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("DELETE FROM 表紙登録_管理番号 ").Append(vbNewLine)
      .Append("WHERE ").Append(vbNewLine)
      .Append("	位置 = @Ichi ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function
#End Region
#Region "Update"
  ''' <summary>
  ''' 既存のデータを更新します。
  ''' </summary>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>更新された件数</returns>
  ''' <remarks></remarks>
  Public Overloads Function Update(ByVal entity As entityMast) As Integer
    ' Same open, ReadCommitted transaction, delegate, commit and rollback-then-rethrow pattern as
    ' the self-contained Insert.
    Dim con As IDbConnection
    Dim ret As Integer = 0

    'コネクション、トランザクション開始
    con = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
    Dim tran As IDbTransaction = Nothing

    Try
      con.Open()

      tran = con.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

      '更新
      ret = Update(tran, entity)

      'コミット
      tran.Commit()

    Catch ex As Exception
      If IsNothing(tran) = False Then tran.Rollback()
      Throw
    Finally
      If IsNothing(tran) = False Then tran.Dispose()
      If IsNothing(con) = False Then con.Dispose()
    End Try

    Return ret
  End Function

  ''' <summary>
  ''' 既存のデータを更新します。
  ''' </summary>
  ''' <param name="tran">処理に使用するトランザクション</param>
  ''' <param name="entity">DBのデータを表現するEntityオブジェクト</param>
  ''' <returns>更新された件数</returns>
  ''' <remarks></remarks>
  Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
    ' Only six values are sent. 登録日 and 登録ユーザ are not part of the SET list, so they keep their
    ' stored values on update.
    Dim param(5) As IDataParameter
    param(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No)
    param(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
    param(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
    param(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
    ' As in Insert, a default KoshinBi is sent as NULL, so 更新日 is cleared rather than set to the
    ' minimum date.
    If entity.KoshinBi = Nothing Then
      param(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
    Else
      param(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
    End If
    param(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

    Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), param)
  End Function

  Private Function CreateUpdateSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      .Append("UPDATE 表紙登録_管理番号           ").Append(vbNewLine)
      .Append("SET ").Append(vbNewLine)
      .Append("	位置          = @Ichi,            ").Append(vbNewLine)
      .Append("	名称          = @Name,          ").Append(vbNewLine)
      .Append("	削除フラグ    = @DelFlg,        ").Append(vbNewLine)
      .Append("	更新日        = @KoshinBi,      ").Append(vbNewLine)
      .Append("	更新ユーザ    = @KoshinUser     ").Append(vbNewLine)
      .Append("WHERE ").Append(vbNewLine)
      ' The row is matched by NO, so an entity with an unknown NO updates nothing and the method
      ' returns 0.
      .Append("	NO     = @No                   ").Append(vbNewLine)
    End With

    Return sql.ToString
  End Function
#End Region

  ''' <summary>
  ''' Runs a scalar query for the row whose NO equals the argument and passes the result through
  ''' ConvNullToString with an empty-string default. Because the query selects NO itself, a found
  ''' row yields the same value that was passed in.
  ''' </summary>
  Public Function GetName(No As String) As String
    Dim param(0) As IDataParameter
    param(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)

    Dim name As String = EvmeFen.Converter.ConvNullToString(MelleRa.DBA.Helper.ExecuteScalar(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), param), "")
    Return name
  End Function

  Private Function CreateGetNameSQL() As String
    Dim sql As New System.Text.StringBuilder
    With sql
      ' The statement selects the NO column, not 名称, and filters on that same column.
      .Append("SELECT NO FROM 表紙登録_管理番号 ").Append(vbNewLine)
      .Append("WHERE ").Append(vbNewLine)
      .Append("	NO = @No ").Append(vbNewLine)
    End With
    Return sql.ToString
  End Function

End Class
End Namespace
