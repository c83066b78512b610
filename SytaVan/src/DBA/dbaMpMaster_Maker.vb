' Reads and writes rows of the メーカーマスタ table over the MPマスタ SQL Server connection. Each public
' method gets its SQL text from a private builder, attaches parameters, and passes both to
' MelleRa.DBA.Helper. Reads open their own connection and return Nothing, not an empty table, when
' no rows come back; the name lookup also maps the first row into an entityMast. Writes run inside
' a transaction the caller owns, except the one-argument Update, which opens, commits or rolls
' back its own transaction around the two-argument form. GetName returns the NO itself when a row
' has it, which serves the duplicate check.
Imports SytaVan.Entity
Imports System.Data
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen.Converter
Imports EvmeFen.ValueChecker

Namespace DBA
''' <summary>
''' Keeps no fields, so every call builds its SQL and parameters from scratch and instances can be
''' shared between callers.
''' </summary>
Public Class dbaMpMaster_Maker
  Inherits MelleRa.DBA.DataAccessBase


  ''' <summary>
  ''' リストデータ
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
	Public Function SelectListData() As DataTable

		' Stays unset unless a populated first table comes back; every other path returns Nothing
		' before dt is read.
		Dim dt As DataTable
		Dim ds As DataSet

    '--------------------------
    'SELECT文の生成
    '--------------------------
    Dim sql As String = CreateListDataSQL()

    '-----------------------
    'SQLの実行
    '-----------------------
    Dim db As MelleRa.DBA.Helper
    ' Every read and the self-transacting Update pass these same GetConnection arguments, so
    ' pointing the class at another database means changing each call.
    ds = db.ExecuteDataset(db.GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, sql)

		'----------------------------
		'データテーブルインスタンス化
		'----------------------------
		If Not IsNothing(ds) Then
			' Reaching this check needs a non-Nothing DataSet; only the first table of the result
			' is ever inspected.
			If Not IsNothing(ds.Tables(0)) Then
				' A query that succeeds but matches no rows gives Nothing here, so callers must
				' test for Nothing rather than for an empty table.
				If ds.Tables(0).Rows.Count <> 0 Then
					dt = ds.Tables(0)
				Else
					Return Nothing
				End If
			Else
				Return Nothing
			End If
		Else
			Return Nothing
		End If

		Return dt

	End Function

  ''' <summary>
  ''' LIST用データSELECT文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateListDataSQL() As String
    Dim sql As New StringBuilder
    With sql
      .Append("Select ").Append(vbCrLf)
      .Append("	*    ").Append(vbCrLf)
      .Append("From ").Append(vbCrLf)
      ' Unfiltered read of every column and every row, including rows whose 削除フラグ is set.
      .Append("	メーカーマスタ ").Append(vbCrLf)
      .Append("Order By ").Append(vbCrLf)
      ' Rows come back ordered by 位置, the same ordering SelectListData2 applies.
      .Append("	位置 ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function

  ''' <summary>
  ''' リストデータ２
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function SelectListData2(ByVal strName As String, _
                                  ByVal bolDelFlg As Boolean, _
                                  ByVal strTorokubiST As String, _
                                  ByVal strTorokubiEN As String, _
                                  ByVal strKoshinbiST As String, _
                                  ByVal strKoshinbiEN As String, _
                                  ByVal strTorokuUser As String, _
                                  ByVal strKoshinUser As String _
                                  ) As DataTable

    Dim dt As DataTable
    Dim ds As DataSet

    ' Receives one parameter for each placeholder CreateListDataSQL2 appends, so the SQL and its
    ' parameters stay in step however many filters end up active.
    Dim ArySearch As New ArrayList
    Dim conv As New MelleRa.ParamController

    ' Handed to ConvArrayToParam together with the filled list before the query runs.
    Dim params(0) As IDataParameter

    '--------------------------
    'SELECT文の生成
    '--------------------------
    Dim sql As String = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, conv)

    ' Must follow CreateListDataSQL2, because ArySearch only holds parameters once the SQL has
    ' been built; calling it first would send a query whose placeholders have no values.
    conv.ConvArrayToParam(ArySearch, params)

    '-----------------------
    'SQLの実行
    '-----------------------
    Dim db As MelleRa.DBA.Helper
    ' Runs the filtered query with the converted parameters and the same connection arguments as
    ' SelectListData.
    ds = db.ExecuteDataset(db.GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, params)

    '----------------------------
    'データテーブルインスタンス化
    '----------------------------
    If Not IsNothing(ds) Then
      If Not IsNothing(ds.Tables(0)) Then
        ' As in SelectListData, a search matching nothing returns Nothing rather than an empty
        ' table.
        If ds.Tables(0).Rows.Count <> 0 Then
          dt = ds.Tables(0)
        Else
          Return Nothing
        End If
      Else
        Return Nothing
      End If
    Else
      Return Nothing
    End If

    Return dt

  End Function

  ''' <summary>
  ''' LIST用データSELECT文生成
  ''' </summary>
  ''' <returns></returns>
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
                                      ByRef clsParam As MelleRa.ParamController _
                                     ) As String
    Dim sql As New StringBuilder
    With sql
      ' Column list is the same as in CreateUserDataSQL, so callers can read either result with
      ' the same column names.
      .Append("Select          ").Append(vbCrLf)
      .Append("	NO,          ").Append(vbCrLf)
      .Append("	位置,          ").Append(vbCrLf)
      .Append("	メーカー名,        ").Append(vbCrLf)
      .Append("	削除フラグ,  ").Append(vbCrLf)
      .Append("	登録日,      ").Append(vbCrLf)
      .Append("	登録ユーザ,  ").Append(vbCrLf)
      .Append("	更新日,      ").Append(vbCrLf)
      .Append("	更新ユーザ   ").Append(vbCrLf)
      .Append("From ").Append(vbCrLf)
      .Append("	メーカーマスタ ").Append(vbCrLf)
      .Append("Where ").Append(vbCrLf)
      ' This base condition lets every optional filter below begin with AND. It also excludes rows
      ' whose NO is empty, and rows where NO is NULL, since NULL <> '' is not true.
      .Append("   (NO <> '')          ").Append(vbCrLf)

      ' In VB comparing a String with Nothing treats Nothing as "", so both Nothing and an empty
      ' string leave the name filter out.
      If strName <> Nothing Then
        .Append(" AND ").Append(vbCrLf)
        .Append("	メーカー名 like @strName  ").Append(vbCrLf)
        ' The value is wrapped in % on both sides, so a search for "abc" becomes "%abc%" and
        ' matches any name containing abc.
        clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
      End If

      .Append(" AND ").Append(vbCrLf)
      ' Always applied, so the list never mixes deleted and live rows; False returns only rows
      ' whose flag equals False.
      .Append("  (削除フラグ = @bolDelFlg) ").Append(vbCrLf)
      clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

      '登録日
      If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
        ' One AND is written for the date pair. The three inner branches are mutually exclusive,
        ' so exactly one predicate follows it when either bound is given.
        .Append(" AND ").Append(vbCrLf)
        '開始日のみ入力の場合
        If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
          ' Style 111 renders the date as yyyy/mm/dd text, and the comparison is between strings.
          ' The parameter must use the same zero-padded yyyy/MM/dd form for ordering to be
          ' correct, and any time of day is ignored.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
        End If
        '終了日のみ入力の場合
        If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
          ' Because only the date part is compared, a row registered at any time on the end day
          ' still matches; the end bound is inclusive.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
        End If
        '開始日・終了日両方入力の場合
        If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
          ' With both bounds given, the range is inclusive at both ends at day granularity, and
          ' both parameters are attached below.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbCrLf)
          .Append("AND ").Append(vbCrLf)
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
          clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
        End If
      End If

      '更新日
      If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
        ' Same three-way pattern as the 登録日 block, applied to 更新日 with its own parameter names.
        .Append(" AND ").Append(vbCrLf)
        '開始日のみ入力の場合
        If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
          ' Lower bound only on update date, compared as yyyy/mm/dd text like the registration
          ' filter.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
        End If
        '終了日のみ入力の場合
        If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
          ' Upper bound only; inclusive for the whole end day for the same reason as 登録日.
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
        End If
        '開始日・終了日両方入力の場合
        If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbCrLf)
          .Append("AND ").Append(vbCrLf)
          .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbCrLf)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
          clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
        End If
      End If

      ' Partial match on the registering user, skipped when the argument is Nothing or empty.
      If strTorokuUser <> Nothing Then
        .Append(" AND ").Append(vbCrLf)
        .Append("	登録ユーザ like @strTorokuUser  ").Append(vbCrLf)
        clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
      End If

      ' Partial match on the updating user, built the same way as the registering-user filter.
      If strKoshinUser <> Nothing Then
        .Append(" AND ").Append(vbCrLf)
        .Append("	更新ユーザ like @strKoshinUser  ").Append(vbCrLf)
        clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
      End If

      ' ORDER BY follows every optional filter, so any new condition must be appended above this
      ' line.
      .Append("   ORDER BY       ").Append(vbCrLf)
      .Append("            位置    ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function


  ''' <summary>
	''' データを取得
	''' </summary>
	''' <param name="Meisyo">名称</param>
	''' <returns></returns>
	''' <remarks></remarks>
  Public Function SelectUserData(ByVal Meisyo As String) As entityMast

    Dim dt As DataTable
    Dim ds As DataSet

		'パラメーター設定
		Dim params(0) As IDataParameter
    ' The name is passed as a parameter and matched exactly, not as a partial like pattern.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)

    '--------------------------
    'SELECT文の生成
    '--------------------------
    Dim sql As String = CreateUserDataSQL()

    '-----------------------
    'SQLの実行
    '-----------------------
    Dim db As MelleRa.DBA.Helper
    ' Uses the same connection arguments as the list reads, on a connection separate from any
    ' caller transaction.
    ds = db.ExecuteDataset(db.GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, params)

    '----------------------------
    'データテーブルインスタンス化
    '----------------------------
    If Not IsNothing(ds) Then
      If Not IsNothing(ds.Tables(0)) Then
        If ds.Tables(0).Rows.Count <> 0 Then
          ' Only a non-empty first table is passed on, which ConvertDataSetToEntity needs because
          ' it reads row 0 without checking.
          dt = ds.Tables(0)
        Else
          Return Nothing
        End If
      Else
        Return Nothing
      End If
    Else
      Return Nothing
    End If

    '-------------------------
    'Entityに変換
    '-------------------------
    Return ConvertDataSetToEntity(dt)

  End Function

  ''' <summary>
  ''' データ取得用SELECT文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
	Private Function CreateUserDataSQL() As String
    Dim sql As New StringBuilder
    With sql
      .Append("Select           ").Append(vbCrLf)
      .Append("	NO,           ").Append(vbCrLf)
      .Append("	位置,           ").Append(vbCrLf)
      .Append("	メーカー名,         ").Append(vbCrLf)
      .Append("	削除フラグ,   ").Append(vbCrLf)
      .Append("	登録日,       ").Append(vbCrLf)
      .Append("	登録ユーザ,   ").Append(vbCrLf)
      .Append("	更新日,       ").Append(vbCrLf)
      .Append("	更新ユーザ    ").Append(vbCrLf)
      .Append("From ").Append(vbCrLf)
      ' Selects the same columns as the filtered list query, with the table qualified by dbo.
      .Append("	dbo.メーカーマスタ ").Append(vbCrLf)
      .Append("Where ").Append(vbCrLf)
      ' Exact equality, unlike the like filter in CreateListDataSQL2, so a name that differs only
      ' in extra characters is not found.
      .Append("	メーカー名 = @Meisyo ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function

  ''' <summary>
  ''' Entityへ変換
  ''' </summary>
  ''' <param name="dt">データテーブル</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

    '--------------------------
    'データテーブルから１行取り出し→固定マスタに反映
    '--------------------------
    Dim entity As New entityMast
    Dim row As DataRow

    With entity
      ' Only the first row is used. If several rows share the name, which one is taken is not
      ' fixed, because the query has no ORDER BY.
      row = dt.Rows.Item(0)
      .No = ConvNullToString(row("No"), "")
      .Ichi = ConvNullToString(row("位置"), "")
      .Meisyo = ConvNullToString(row("メーカー名"), "")
      If IsDBNull(row("登録日")) = False Then
        ' Dates are stored on the entity as yyyy/MM/dd text; a NULL column leaves TorokuBi at
        ' whatever value a new entityMast holds.
        .TorokuBi = ConvDateToString(row("登録日"), "yyyy/MM/dd", CStr(DateTime.MinValue))
      End If
      ' Same handling for the update date; a NULL 更新日 leaves KoshinBi untouched.
      If IsDBNull(row("更新日")) = False Then
        .KoshinBi = ConvDateToString(row("更新日"), "yyyy/MM/dd", CStr(DateTime.MinValue))
      End If
      ' A NULL flag maps to 0, the same as an explicit False.
      If IsDBNull(row("削除フラグ")) = True Then
        .DelFlg = 0
      Else
        ' The value is compared against the strings "False" and "True", so the column value must
        ' match one of those texts to be recognised.
        Select Case row("削除フラグ")
          Case "False"
            .DelFlg = 0
          Case "True"
            .DelFlg = 1
          Case Else
            ' Any other non-null value also maps to 1, so only a value matching "False" or a NULL
            ' yields 0.
            .DelFlg = 1
        End Select
      End If
      .TorokuUser = ConvNullToString(row("登録ユーザ"), "")
      .KoshinUser = ConvNullToString(row("更新ユーザ"), "")
    End With

    Return entity
  End Function

  ''' <summary>
  ''' データの挿入
  ''' </summary>
  ''' <param name="tran">トランザクション</param>
  ''' <param name="entity">固定マスタ</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

    '--------------------------
    'パラメーターの設定
    '--------------------------
    Dim params(6) As IDataParameter
    ' Parameter names here omit the @ used in CreateInsertSQL, and the array order need not match
    ' the column order, since placeholders are bound by name.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
    params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
    params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
    params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
    ' An unset update date is sent as DBNull, so the column stores NULL instead of an empty value.
    If entity.KoshinBi = Nothing Then
        params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
    Else
        params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
    End If
    params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
    params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

    '--------------------------
    'SQL文の生成
    '--------------------------
    Dim sql As String = CreateInsertSQL()

    '--------------------------
    'SQL文の発行
    '--------------------------
    Dim db As MelleRa.DBA.Helper
    ' Runs on the caller's transaction and returns ExecuteNonQuery's result; committing or rolling
    ' back is left to the caller.
    Return db.ExecuteNonQuery(tran, CommandType.Text, sql, params)

  End Function

  ''' <summary>
  ''' データの挿入用SQL文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateInsertSQL() As String
    Dim sql As New StringBuilder
    With sql
      ' NO is not in the column list, so its value on insert is left to the table definition.
      .Append("INSERT INTO メーカーマスタ ").Append(vbCrLf)
      .Append("( ").Append(vbCrLf)
      .Append("	位置,               ").Append(vbCrLf)
      .Append("	メーカー名,             ").Append(vbCrLf)
      .Append("	削除フラグ,       ").Append(vbCrLf)
      .Append("	登録日,           ").Append(vbCrLf)
      .Append("	更新日,           ").Append(vbCrLf)
      .Append("	登録ユーザ,       ").Append(vbCrLf)
      .Append("	更新ユーザ        ").Append(vbCrLf)
      .Append(") ").Append(vbCrLf)
      .Append("VALUES ").Append(vbCrLf)
      .Append("( ").Append(vbCrLf)
      .Append("	@Ichi,              ").Append(vbCrLf)
      .Append("	@Name,            ").Append(vbCrLf)
      .Append("	@DelFlg,          ").Append(vbCrLf)
      .Append("	@TorokuBi,        ").Append(vbCrLf)
      .Append("	@KoshinBi,        ").Append(vbCrLf)
      .Append("	@TorokuUser,      ").Append(vbCrLf)
      .Append("	@KoshinUser       ").Append(vbCrLf)
      .Append(") ").Append(vbCrLf)
    End With
    Return sql.ToString
  End Function


  ''' <summary>
  ''' データの削除
  ''' </summary>
  ''' <param name="tran">トランザクション</param>
  ''' <param name="entity">固定マスタ</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

    '--------------------------
    'パラメーターの設定
    '--------------------------
    Dim params(0) As IDataParameter
    ' Deletes by NO, the same key the two-argument Update uses in its WHERE clause.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No)

    '--------------------------
    'SQL文の生成
    '--------------------------
    Dim sql As String = CreateDeleteSQL()

    '--------------------------
    'SQL文の発行
    '--------------------------
    Dim db As MelleRa.DBA.Helper
    ' Runs inside the caller's transaction like Insert; the returned value comes straight from
    ' ExecuteNonQuery.
    Return db.ExecuteNonQuery(tran, CommandType.Text, sql, params)

  End Function

  ''' <summary>
  ''' データの削除用SQL文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateDeleteSQL() As String
    Dim sql As New StringBuilder
    With sql
      .Append("DELETE FROM メーカーマスタ ").Append(vbCrLf)
      .Append("WHERE ").Append(vbCrLf)
      .Append("	NO = @No ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function

  ''' <summary>
  ''' データの削除
  ''' </summary>
  ''' <param name="tran">トランザクション</param>
  ''' <param name="entity">固定マスタ</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

    '--------------------------
    'パラメーターの設定
    '--------------------------
    Dim params(0) As IDataParameter
    ' Only entity.Ichi is read; the other fields of the entity play no part in this delete.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

    '--------------------------
    'SQL文の生成
    '--------------------------
    Dim sql As String = CreateDeleteSQL2()

    '--------------------------
    'SQL文の発行
    '--------------------------
    Dim db As MelleRa.DBA.Helper
    Return db.ExecuteNonQuery(tran, CommandType.Text, sql, params)

  End Function

  ''' <summary>
  ''' データの削除用SQL文生成（位置指定）
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateDeleteSQL2() As String
    Dim sql As New StringBuilder
    With sql
      .Append("DELETE FROM メーカーマスタ ").Append(vbCrLf)
      .Append("WHERE ").Append(vbCrLf)
      ' Matches on 位置 alone, so every row sharing that position is removed, not just one.
      .Append("	位置 = @Ichi ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function


  ''' <summary>
  ''' データの全削除
  ''' </summary>
  ''' <param name="tran">トランザクション</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function DeleteALL(ByVal tran As IDbTransaction) As Integer

    ' Takes no parameters, and the statement has no WHERE clause.
    Dim sql As String = CreateDeleteSQL_ALL()

    '--------------------------
    'SQL文の発行
    '--------------------------
    Dim db As MelleRa.DBA.Helper
    ' Empties the whole table inside the caller's transaction, so a rollback there restores every
    ' row.
    Return db.ExecuteNonQuery(tran, CommandType.Text, sql)

  End Function

  ''' <summary>
  ''' データの全削除用SQL文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateDeleteSQL_ALL() As String
    Dim sql As New StringBuilder
    With sql
      .Append("DELETE FROM メーカーマスタ ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function

  ''' <summary>
  ''' 更新処理（トランザクション生成してます）
  ''' </summary>
  ''' <param name="entity">固定マスタ</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Update(ByVal entity As entityMast) As Integer

    Dim ret As Integer = 0

    'DBコネクションオープン
    Dim db As MelleRa.DBA.Helper
    ' The connection comes from the same GetConnection call as the reads and is opened only inside
    ' the Try, so a failed Open still reaches the Finally.
    Dim cn As IDbConnection = db.GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
    Dim tran As IDbTransaction = Nothing
    Try
      ' Order matters: open, begin a ReadCommitted transaction, run the two-argument Update, then
      ' commit; ret keeps the rows-affected value only if every step succeeds.
      cn.Open()

      'トランザクションの開始
      tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

      '更新処理
      ret = Update(tran, entity)


      'コミット
      tran.Commit()

    Catch ex As Exception
      ' If Open or BeginTransaction fails, tran is still Nothing and there is nothing to roll
      ' back.
      If Not IsNothing(tran) Then
        tran.Rollback()
      End If
      ' Throw without an argument rethrows the original exception with its stack, after the
      ' rollback.
      Throw
    Finally
      ' Disposal runs on success and failure alike; the transaction is released before its
      ' connection.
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
  ''' 更新処理
  ''' </summary>
  ''' <param name="tran">トランザクション</param>
  ''' <param name="entity">固定マスタ</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

    '--------------------------
    'パラメーターの設定
    '--------------------------
    Dim params(5) As IDataParameter
    ' 登録日 and 登録ユーザ are not parameters here, so an update never changes the registration data.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No)
    params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
    params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
    params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
    ' As in Insert, an unset update date is written as NULL rather than as an empty value.
    If entity.KoshinBi = Nothing Then
      params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", System.DBNull.Value)
    Else
      params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
    End If
    params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

    '--------------------------
    'SQL文の生成
    '--------------------------
    Dim sql As String = CreateUpdateSQL()

    '--------------------------
    'SQL文の発行
    '--------------------------
    Dim db As MelleRa.DBA.Helper
    ' Row selection is by NO; the result is whatever ExecuteNonQuery returns for the statement on
    ' the caller's transaction.
    Return db.ExecuteNonQuery(tran, CommandType.Text, sql, params)

  End Function

  ''' <summary>
  ''' 更新用SQL文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateUpdateSQL() As String
    Dim sql As New StringBuilder
    With sql
      .Append("UPDATE メーカーマスタ           ").Append(vbCrLf)
      .Append("SET ").Append(vbCrLf)
      ' Overwrites position, name, flag and update stamp together, so callers must pass the
      ' current values for any field they do not mean to change.
      .Append("	位置          = @Ichi,            ").Append(vbCrLf)
      .Append("	メーカー名          = @Name,          ").Append(vbCrLf)
      .Append("	削除フラグ    = @DelFlg,        ").Append(vbCrLf)
      .Append("	更新日        = @KoshinBi,      ").Append(vbCrLf)
      .Append("	更新ユーザ    = @KoshinUser     ").Append(vbCrLf)
      .Append("WHERE ").Append(vbCrLf)
      ' If no row has this NO, the statement changes nothing and raises no error by itself.
      .Append("	NO     = @No                   ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function


#Region "--重複チェック--"

  ''' <summary>
	''' 名称取得
	''' </summary>
  ''' <param name="No">No</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetName(ByVal No As String) As String

    '------------------------
    'パラメーター設定
    '------------------------
    Dim params(0) As IDataParameter
    ' The NO being checked is passed as a parameter and compared exactly.
    params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)

    '------------------------
    'SQL文の生成
    '------------------------
    Dim sql As String = CreateGetNameSQL()

    '------------------------
    'SQL文の発行
    '------------------------
    Dim db As MelleRa.DBA.Helper
    ' ExecuteScalar yields the first column of the first row. With no match it gives no value,
    ' which ConvNullToString turns into "", so a non-empty result means the NO is already taken.
    Dim val As Object = db.ExecuteScalar(db.GetConnection("1", "MPマスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, params)
    Dim ret As String = ConvNullToString(val, "")
    Return ret

  End Function

  ''' <summary>
  ''' 名称取得用SQL文生成
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CreateGetNameSQL() As String
    Dim sql As New StringBuilder
    With sql
      ' Selects NO itself, not メーカー名, so the returned text is the key echoed back, which is all
      ' the duplicate check needs.
      .Append("SELECT NO FROM メーカーマスタ ").Append(vbCrLf)
      .Append("WHERE ").Append(vbCrLf)
      .Append("	NO = @No ").Append(vbCrLf)
    End With

    Return sql.ToString
  End Function

#End Region

End Class
End Namespace
