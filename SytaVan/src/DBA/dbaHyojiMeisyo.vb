' Reads and writes rows of the SQL Server table 表示名称テーブル2, which holds display settings per item
' keyed by SYSNO, 画面NO, コントロールNO and 項目NO, and also does one lookup in the table 表示名称テーブル. Each
' public operation pairs with a private builder that returns the SQL text, while the values travel
' separately as named parameters made by CreateHasSettedParameter. The search-style builders add a
' WHERE condition only for each non-empty key argument, so blank arguments widen the match. Most
' write operations come in two forms: one that opens a connection and a ReadCommitted transaction
' itself, and one that takes the caller's transaction so several writes can commit or roll back
' together. The row-returning reads give Nothing, not an empty result, when no row matches.
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports EvmeFen

Namespace DBA
  ''' <summary>
  ''' Data access for display-name settings. It inherits query execution, parameter creation and
  ''' connection lookup (ExecuteScalar, ExecuteDataset, ExecuteNonQuery, CreateHasSettedParameter,
  ''' GetConnection) from DataAccessBase and declares no fields of its own, so each call asks for
  ''' its connection anew.
  ''' </summary>
  Public Class dbaHyojiMeisyo
    Inherits MelleRa.DBA.DataAccessBase

    ''' <summary>
    ''' キー項目を指定して存在を確認する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <param name="ColName">対象のCol名称</param>
    ''' <returns>対象のキー項目が存在するか(存在する:True,存在しない:False)</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、Col名称</remarks>
    Public Function Exists(ByVal SysNo As String, _
                           ByVal DisplayNo As String, _
                           ByVal ControlNo As String, _
                           ByVal ItemNo As String, _
                           ByVal ColName As String) As Boolean

      ' All five parameters are built whatever their values. CreateExistsSQL decides which of them
      ' the WHERE text refers to, so the @names here must match the names used there exactly.
      Dim params(4) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", ItemNo)
      params(4) = CreateHasSettedParameter("@ColName", ColName)

      ' The raw arguments also go to the SQL builder so it can leave out blank keys. COUNT(*)
      ' yields one numeric row, which CInt turns into the integer compared below; a match on SysNo
      ' and DisplayNo alone may count several rows.
      Dim cnt As Integer = CInt(ExecuteScalar(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateExistsSQL(SysNo, DisplayNo, ControlNo, ItemNo, ColName), params))

      ' Any non-zero count gives True. With partial keys this reports whether at least one row
      ' matches, not whether exactly one exists.
      Return (cnt <> 0)

    End Function

    ''' <summary>
    ''' キー項目を指定して存在を確認するＳＱＬ文を作成する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <param name="ColName">対象のCol名称</param>
    ''' <returns>存在を確認するＳＱＬ文</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、Col名称</remarks>
    Private Function CreateExistsSQL(ByVal SysNo As String, _
                           ByVal DisplayNo As String, _
                           ByVal ControlNo As String, _
                           ByVal ItemNo As String, _
                           ByVal ColName As String) As String

      ' Collects one condition per non-empty argument, in fixed key order. In VB a Nothing string
      ' compares equal to "", so both Nothing and an empty string skip the condition.
      Dim alWhere As New ArrayList
      If SysNo <> "" Then
        alWhere.Add("SYSNO = @SysNo")
      End If
      If DisplayNo <> "" Then
        alWhere.Add("画面NO = @DisplayNo")
      End If
      If ControlNo <> "" Then
        alWhere.Add("コントロールNO = @ControlNo")
      End If
      If ItemNo <> "" Then
        alWhere.Add("項目NO = @ItemNo")
      End If
      If ColName <> "" Then
        alWhere.Add("COL名称 = @ColName")
      End If
      Dim sql As New StringBuilder
      With sql
        .Append("SELECT                  " & vbCrLf)
        .Append("   COUNT(*)             " & vbCrLf)
        .Append("FROM                    " & vbCrLf)
        .Append("   表示名称テーブル2    " & vbCrLf)

        ' With every argument blank, no WHERE is written and the count covers the whole table.
        ' Otherwise the conditions are joined by AND; for example SysNo "A" with ItemNo "3" and
        ' the rest blank gives WHERE SYSNO = @SysNo AND 項目NO = @ItemNo.
        If alWhere.Count <> 0 Then
          .Append("WHERE " & vbCrLf)
          For i As Integer = 0 To alWhere.Count - 1
            If i = 0 Then
              .Append(alWhere(i) & vbCrLf)
            Else
              ' AND is written before each condition after the first, so the text never ends with
              ' a dangling AND.
              .Append("AND " & vbCrLf)
              .Append(alWhere(i) & vbCrLf)
            End If
          Next
        End If

      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' レコードオブジェクトを取得する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <param name="Order">Order条件</param>
    ''' <returns>データーテーブルオブジェクト</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、Order条件</remarks>
    Public Function SelectListData(ByVal SysNo As String, _
                      ByVal DisplayNo As String, _
                      ByVal ControlNo As String, _
                      ByVal ItemNo As String, _
                      ByVal Order As String) As DataTable

      ' Only four parameters are built. The builder below is called with an empty ColName, so the
      ' text never refers to @ColName.
      Dim params(3) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", ItemNo)

      Dim dst As DataSet
      ' Order is handed to the builder as it is, and the ColName slot gets an empty string, which
      ' leaves the COL名称 condition out.
      dst = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(SysNo, DisplayNo, ControlNo, ItemNo, Order, ""), params)

      ' Each guard returns Nothing, so callers must test for Nothing rather than for an empty
      ' table. A query that matches no row gives Nothing, not a DataTable with zero rows.
      If IsNothing(dst) Then
        Return Nothing
      End If
      If IsNothing(dst.Tables(0)) Then
        Return Nothing
      End If
      If dst.Tables(0).Rows.Count = 0 Then
        Return Nothing
      End If

      ' Only the first table of the DataSet is used; the query selects from one table, so that
      ' table is its whole result.
      Return dst.Tables(0)

    End Function

    ''' <summary>
    ''' レコードオブジェクトを取得するＳＱＬ文を作成する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <param name="Order">Order条件</param>
    ''' <param name="ColName">Col名称(空の場合、Col名称による検索を行わない)</param>
    ''' <returns>レコードオブジェクトを取得するＳＱＬ文</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、Order条件、Col名称</remarks>
    Private Function CreateListDataSQL(ByVal SysNo As String, _
                              ByVal DisplayNo As String, _
                              ByVal ControlNo As String, _
                              ByVal ItemNo As String, _
                              ByVal Order As String, _
                              Optional ByVal ColName As String = "") As String


      ' Same blank-skipping rule as CreateExistsSQL. The optional ColName defaults to empty, so
      ' callers that leave it out never filter on COL名称.
      Dim alWhere As New ArrayList
      If SysNo <> "" Then
        alWhere.Add("SYSNO = @SysNo")
      End If
      If DisplayNo <> "" Then
        alWhere.Add("画面NO = @DisplayNo")
      End If
      If ControlNo <> "" Then
        alWhere.Add("コントロールNO = @ControlNo")
      End If
      If ItemNo <> "" Then
        alWhere.Add("項目NO = @ItemNo")
      End If
      If ColName <> "" Then
        alWhere.Add("COL名称 = @ColName")
      End If
      Dim sql As New StringBuilder
      With sql
        ' SELECT * returns every column, and ConvertDataSetToEntity reads them back by name, so
        ' the column names in the table and in that mapping must stay in step.
        .Append("Select               " & vbCrLf)
        .Append("	*                " & vbCrLf)
        .Append("From                 " & vbCrLf)
        .Append("	表示名称テーブル2 " & vbCrLf)

        If alWhere.Count <> 0 Then
          .Append("WHERE " & vbCrLf)
          For i As Integer = 0 To alWhere.Count - 1
            If i = 0 Then
              .Append(alWhere(i) & vbCrLf)
            Else
              .Append("AND " & vbCrLf)
              .Append(alWhere(i) & vbCrLf)
            End If
          Next
        End If

        ' The Order text is appended verbatim after ORDER BY, so it must be a valid column list
        ' such as 表示順, 項目NO. An empty string adds no ORDER BY, and SQL Server then returns rows in
        ' no guaranteed order.
        If Order <> "" Then
          .Append("Order By                 " & vbCrLf)
          .Append(Order & vbCrLf)
        End If

      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' ユーザーデータオブジェクトを取得する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <param name="ColName">Col名称</param>
    ''' <returns>表示名称エンティティーオブジェクト</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、Col名称</remarks>
    Public Function SelectUserData(ByVal SysNo As String, _
                                  ByVal DisplayNo As String, _
                                  ByVal ControlNo As String, _
                                  ByVal ItemNo As String, _
                                  ByVal ColName As String) As Entity.entityHyojiMeisyo

      ' Five parameters including @ColName. All are passed even when blank; the builder only
      ' refers to the non-blank ones.
      Dim params(4) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", ItemNo)
      params(4) = CreateHasSettedParameter("@ColName", ColName)

      Dim dst As DataSet
      ' Order is empty here, so no ORDER BY is added. With partial keys more than one row may
      ' match, and which row comes first is not fixed.
      dst = ExecuteDataset(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(SysNo, DisplayNo, ControlNo, ItemNo, "", ColName), params)

      ' Same rule as SelectListData: no DataSet, no table or no row all give Nothing.
      If IsNothing(dst) Then
        Return Nothing
      End If
      If IsNothing(dst.Tables(0)) Then
        Return Nothing
      End If
      If dst.Tables(0).Rows.Count = 0 Then
        Return Nothing
      End If

      ' Only the first returned row becomes the entity; any further matching rows are ignored.
      Return ConvertDataSetToEntity(dst.Tables(0))

    End Function

    ''' <summary>
    ''' データテーブルを表示名称エンティティーオブジェクトに変換する
    ''' </summary>
    ''' <param name="dt">対象のデーターテーブル</param>
    ''' <returns>表示名称エンティティーオブジェクト</returns>
    ''' <remarks>戻り値(表示名称エンティティーオブジェクト)</remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityHyojiMeisyo

      ' Maps the first row column by column. Text columns go through ConvNullToString with "" as
      ' the fallback, and the numeric and flag columns are then converted from that text.
      Dim entity As New Entity.entityHyojiMeisyo
      With dt.Rows(0)
        entity.SysNo = Converter.ConvNullToString(.Item("SYSNO"), "")
        entity.DisplayNo = Converter.ConvNullToString(.Item("画面NO"), "")
        entity.ControlNo = Converter.ConvNullToString(.Item("コントロールNO"), "")
        entity.ItemNo = Converter.ConvNullToString(.Item("項目NO"), "")
        entity.StandardItemName = Converter.ConvNullToString(.Item("標準項目名"), "")
        entity.IndicationItemName = Converter.ConvNullToString(.Item("表示項目名"), "")
        entity.ColName = Converter.ConvNullToString(.Item("Col名称"), "")
        ' 表示順, 列幅 and 高さ go through CInt, which parses the text and rounds any fraction to the
        ' nearest even whole number; for example "2.5" gives 2 and "3.5" gives 4.
        entity.IndicationOrder = CInt(Converter.ConvNullToString(.Item("表示順"), ""))
        ' 表示区分, 表示区分2, 必須 and 境界線 go through CBool, so the stored text must be a form CBool
        ' accepts, such as True or False, or a number where 0 means False.
        entity.IndicationDivision = CBool(Converter.ConvNullToString(.Item("表示区分"), ""))
        entity.IndicationDivision2 = CBool(Converter.ConvNullToString(.Item("表示区分2"), ""))
        entity.Essential = CBool(Converter.ConvNullToString(.Item("必須"), ""))
        entity.ColumnWidth = CInt(Converter.ConvNullToString(.Item("列幅"), ""))
        entity.RowHeight = CInt(Converter.ConvNullToString(.Item("高さ"), ""))
        ' CDec keeps a fractional font size; for example "10.5" stays 10.5, where CInt would round
        ' it.
        entity.FontSize = CDec(Converter.ConvNullToString(.Item("文字サイズ"), ""))
        entity.LineBorder = CBool(Converter.ConvNullToString(.Item("境界線"), ""))
        ' The remaining columns stay text on the entity, 文字数 included, with no conversion.
        entity.Comment = Converter.ConvNullToString(.Item("コメント"), "")
        entity.Syokichi = Converter.ConvNullToString(.Item("初期値"), "")
        entity.DataType = Converter.ConvNullToString(.Item("データ型"), "")
        entity.Length = Converter.ConvNullToString(.Item("文字数"), "")
        entity.Input = Converter.ConvNullToString(.Item("入力可"), "")
      End With


      Return entity

    End Function

    ''' <summary>
    ''' エンティティーの内容を新規保存します
    ''' </summary>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>追加した行数</returns>
    ''' <remarks>IN:表示名称エンティティー</remarks>
    Public Function Insert(ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' Self-contained wrapper. It opens the connection, starts one ReadCommitted transaction,
      ' lets the transaction overload do the work, and commits only after that returns.
      Dim cnt As Integer = 0
      Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
      ' Starts as Nothing so the Catch and Finally blocks can tell whether BeginTransaction was
      ' reached; if cn.Open fails there is nothing to roll back.
      Dim tran As IDbTransaction = Nothing
      Try
        cn.Open()
        ' ReadCommitted means statements in this transaction do not read changes that other
        ' transactions have not yet committed.
        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
        cnt = Insert(tran, entity)
        tran.Commit()
      Catch ex As Exception
        ' Rolls back only if a transaction exists. The bare Throw then rethrows the original
        ' exception with its stack trace, so callers see the real failure and no partial insert is
        ' kept.
        If Not IsNothing(tran) Then
          tran.Rollback()
        End If
        Throw
      Finally
        ' Runs on success and failure alike. The transaction is disposed before its connection,
        ' and only after Commit or Rollback has run.
        If Not IsNothing(tran) Then
          tran.Dispose()
        End If

        If Not IsNothing(cn) Then
          cn.Dispose()
        End If
      End Try

      ' The affected-row count from ExecuteNonQuery; one inserted row gives 1.
      Return cnt

    End Function

    ''' <summary>
    ''' エンティティーの内容を新規保存します
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>追加した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト,表示名称エンティティー</remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' Twenty parameters, indices 0 to 19, one per column in CreateInsertSQL. Their names must
      ' match the @names in that text exactly, or the insert fails.
      Dim params(19) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", entity.SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", entity.DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", entity.ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", entity.ItemNo)
      params(4) = CreateHasSettedParameter("@StandardItemName", entity.StandardItemName)
      params(5) = CreateHasSettedParameter("@IndicationItemName", entity.IndicationItemName)
      params(6) = CreateHasSettedParameter("@ColName", entity.ColName)
      params(7) = CreateHasSettedParameter("@IndicationOrder", entity.IndicationOrder)
      params(8) = CreateHasSettedParameter("@IndicationDivision", entity.IndicationDivision)
      params(9) = CreateHasSettedParameter("@IndicationDivision2", entity.IndicationDivision2)
      params(10) = CreateHasSettedParameter("@Essential", entity.Essential)
      params(11) = CreateHasSettedParameter("@ColumnWidth", entity.ColumnWidth)
      params(12) = CreateHasSettedParameter("@RowHeight", entity.RowHeight)
      params(13) = CreateHasSettedParameter("@FontSize", entity.FontSize)
      params(14) = CreateHasSettedParameter("@LineBorder", entity.LineBorder)
      params(15) = CreateHasSettedParameter("@Comment", entity.Comment)
      params(16) = CreateHasSettedParameter("@Syokichi", entity.Syokichi)
      params(17) = CreateHasSettedParameter("@DataType", entity.DataType)
      params(18) = CreateHasSettedParameter("@Length", entity.Length)
      params(19) = CreateHasSettedParameter("@Input", entity.Input)

      ' Runs on the caller's transaction, so nothing is committed here; the caller decides when to
      ' commit or roll back.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

    End Function

    ''' <summary>
    ''' エンティティーの内容を新規保存するＳＱＬ文を作成します
    ''' </summary>
    ''' <returns>新規保存するＳＱＬ文</returns>
    ''' <remarks>戻り値(新規保存するＳＱＬ文)</remarks>
    Private Function CreateInsertSQL() As String

      ' Fixed text with no branches. All twenty columns are listed in the same order as their
      ' parameters, so adding a column means adding it in both lists and adding a parameter.
      Dim sql As New StringBuilder
      With sql
        .Append("INSERT INTO 表示名称テーブル2 " & vbCrLf)
        .Append("( " & vbCrLf)
        .Append("	SYSNO, " & vbCrLf)
        .Append("	画面NO, " & vbCrLf)
        .Append("	コントロールNO, " & vbCrLf)
        .Append("	項目NO, " & vbCrLf)
        .Append("	標準項目名, " & vbCrLf)
        .Append("	表示項目名, " & vbCrLf)
        .Append("	COL名称, " & vbCrLf)
        .Append("	表示順, " & vbCrLf)
        .Append("	表示区分, " & vbCrLf)
        .Append("	表示区分2, " & vbCrLf)
        .Append("	必須, " & vbCrLf)
        .Append("	列幅, " & vbCrLf)
        .Append("	高さ, " & vbCrLf)
        .Append("	文字サイズ, " & vbCrLf)
        .Append("	境界線, " & vbCrLf)
        .Append("	コメント, " & vbCrLf)
        .Append("	初期値, " & vbCrLf)
        .Append("	データ型, " & vbCrLf)
        .Append("	文字数, " & vbCrLf)
        .Append("	入力可 " & vbCrLf)
        .Append(") " & vbCrLf)
        .Append("VALUES " & vbCrLf)
        .Append("( " & vbCrLf)
        .Append("	@SysNo, " & vbCrLf)
        .Append("	@DisplayNo, " & vbCrLf)
        .Append("	@ControlNo, " & vbCrLf)
        .Append("	@ItemNo, " & vbCrLf)
        .Append("	@StandardItemName, " & vbCrLf)
        .Append("	@IndicationItemName, " & vbCrLf)
        .Append("	@ColName, " & vbCrLf)
        .Append("	@IndicationOrder, " & vbCrLf)
        .Append("	@IndicationDivision, " & vbCrLf)
        .Append("	@IndicationDivision2, " & vbCrLf)
        .Append("	@Essential, " & vbCrLf)
        .Append("	@ColumnWidth, " & vbCrLf)
        .Append("	@RowHeight, " & vbCrLf)
        .Append("	@FontSize, " & vbCrLf)
        .Append("	@LineBorder, " & vbCrLf)
        .Append("	@Comment, " & vbCrLf)
        .Append("	@Syokichi, " & vbCrLf)
        .Append("	@DataType, " & vbCrLf)
        .Append("	@Length, " & vbCrLf)
        .Append("	@Input " & vbCrLf)
        .Append(") " & vbCrLf)
      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新します
    ''' </summary>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:表示名称エンティティー</remarks>
    Public Function Update(ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' Same open, begin, commit, roll back and dispose pattern as the wrapper Insert, around the
      ' full-row Update.
      Dim cnt As Integer = 0
      Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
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
    ''' エンティティーの内容を更新します
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト、表示名称エンティティー</remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' All twenty parameters are built, though CreateUpdateSQL refers only to the seventeen from
      ' @SysNo to @Syokichi.
      Dim params(19) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", entity.SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", entity.DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", entity.ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", entity.ItemNo)
      params(4) = CreateHasSettedParameter("@StandardItemName", entity.StandardItemName)
      params(5) = CreateHasSettedParameter("@IndicationItemName", entity.IndicationItemName)
      params(6) = CreateHasSettedParameter("@ColName", entity.ColName)
      params(7) = CreateHasSettedParameter("@IndicationOrder", entity.IndicationOrder)
      params(8) = CreateHasSettedParameter("@IndicationDivision", entity.IndicationDivision)
      params(9) = CreateHasSettedParameter("@IndicationDivision2", entity.IndicationDivision2)
      params(10) = CreateHasSettedParameter("@Essential", entity.Essential)
      params(11) = CreateHasSettedParameter("@ColumnWidth", entity.ColumnWidth)
      params(12) = CreateHasSettedParameter("@RowHeight", entity.RowHeight)
      params(13) = CreateHasSettedParameter("@FontSize", entity.FontSize)
      params(14) = CreateHasSettedParameter("@LineBorder", entity.LineBorder)
      params(15) = CreateHasSettedParameter("@Comment", entity.Comment)
      params(16) = CreateHasSettedParameter("@Syokichi", entity.Syokichi)
      params(17) = CreateHasSettedParameter("@DataType", entity.DataType)
      params(18) = CreateHasSettedParameter("@Length", entity.Length)
      params(19) = CreateHasSettedParameter("@Input", entity.Input)

      ' The four key values appear in both SET and WHERE, so a matched row keeps its keys. The
      ' count is 0 when no row has that key.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新するＳＱＬ文を作成します
    ''' </summary>
    ''' <returns>更新するＳＱＬ文</returns>
    ''' <remarks>戻り値(更新するＳＱＬ文)</remarks>
    Private Function CreateUpdateSQL() As String

      ' SET stops at 初期値, so データ型, 文字数 and 入力可 are left unchanged by this statement;
      ' CreateUpdateSQL3 is the variant that writes them as well.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE 表示名称テーブル2 " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append("	SYSNO = @SysNo, " & vbCrLf)
        .Append("	画面NO = @DisplayNo, " & vbCrLf)
        .Append("	コントロールNO = @ControlNo, " & vbCrLf)
        .Append("	項目NO = @ItemNo, " & vbCrLf)
        .Append("	標準項目名 = @StandardItemName, " & vbCrLf)
        .Append("	表示項目名 = @IndicationItemName, " & vbCrLf)
        .Append("	COL名称 = @ColName, " & vbCrLf)
        .Append("	表示順 = @IndicationOrder, " & vbCrLf)
        .Append("	表示区分 = @IndicationDivision,  " & vbCrLf)
        .Append("	表示区分2 = @IndicationDivision2,  " & vbCrLf)
        .Append("	必須 = @Essential,  " & vbCrLf)
        .Append("	列幅 = @ColumnWidth,  " & vbCrLf)
        .Append("	高さ = @RowHeight,  " & vbCrLf)
        .Append("	文字サイズ = @FontSize,  " & vbCrLf)
        .Append("	境界線 = @LineBorder,  " & vbCrLf)
        .Append("	コメント = @Comment,  " & vbCrLf)
        .Append("	初期値 = @Syokichi  " & vbCrLf)
        .Append("WHERE " & vbCrLf)
        ' Matches on the full four-part key, so only rows with exactly that SYSNO, 画面NO, コントロールNO
        ' and 項目NO are changed.
        .Append("	SYSNO = @SysNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	画面NO = @DisplayNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	コントロールNO = @ControlNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	項目NO = @ItemNo " & vbCrLf)
      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新します
    ''' </summary>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:表示名称エンティティー</remarks>
    Public Function Update2(ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' Same transaction wrapper as Insert and Update, this time calling the Update2 overload.
      Dim cnt As Integer = 0
      Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
      Dim tran As IDbTransaction = Nothing
      Try

        cn.Open()
        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
        cnt = Update2(tran, entity)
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
    ''' エンティティーの内容を更新します
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト、表示名称エンティティー</remarks>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' All twenty parameters are built, but CreateUpdateSQL2 refers only to @IndicationItemName,
      ' @IndicationDivision2, @SysNo, @DisplayNo and @StandardItemName.
      Dim params(19) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", entity.SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", entity.DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", entity.ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", entity.ItemNo)
      params(4) = CreateHasSettedParameter("@StandardItemName", entity.StandardItemName)
      params(5) = CreateHasSettedParameter("@IndicationItemName", entity.IndicationItemName)
      params(6) = CreateHasSettedParameter("@ColName", entity.ColName)
      params(7) = CreateHasSettedParameter("@IndicationOrder", entity.IndicationOrder)
      params(8) = CreateHasSettedParameter("@IndicationDivision", entity.IndicationDivision)
      params(9) = CreateHasSettedParameter("@IndicationDivision2", entity.IndicationDivision2)
      params(10) = CreateHasSettedParameter("@Essential", entity.Essential)
      params(11) = CreateHasSettedParameter("@ColumnWidth", entity.ColumnWidth)
      params(12) = CreateHasSettedParameter("@RowHeight", entity.RowHeight)
      params(13) = CreateHasSettedParameter("@FontSize", entity.FontSize)
      params(14) = CreateHasSettedParameter("@LineBorder", entity.LineBorder)
      params(15) = CreateHasSettedParameter("@Comment", entity.Comment)
      params(16) = CreateHasSettedParameter("@Syokichi", entity.Syokichi)
      params(17) = CreateHasSettedParameter("@DataType", entity.DataType)
      params(18) = CreateHasSettedParameter("@Length", entity.Length)
      params(19) = CreateHasSettedParameter("@Input", entity.Input)

      ' The count can be greater than 1, because the WHERE in CreateUpdateSQL2 does not include
      ' コントロールNO or 項目NO.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), params)

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新するＳＱＬ文を作成します
    ''' </summary>
    ''' <returns>更新するＳＱＬ文</returns>
    ''' <remarks>戻り値(更新するＳＱＬ文)</remarks>
    Private Function CreateUpdateSQL2() As String

      ' Changes only the display name and 表示区分2. Rows are chosen by SYSNO, 画面NO and 標準項目名, so
      ' every item on that screen that shares the standard name is updated at once; two controls
      ' on one screen that both have 標準項目名 "X" both get the new display name.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE 表示名称テーブル2 " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append("	表示項目名 = @IndicationItemName, " & vbCrLf)
        .Append("	表示区分2 = @IndicationDivision2  " & vbCrLf)
        .Append("WHERE " & vbCrLf)
        .Append("	SYSNO = @SysNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	画面NO = @DisplayNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	標準項目名 = @StandardItemName " & vbCrLf)
      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新します
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト、表示名称エンティティー</remarks>
    Public Function Update3(ByVal tran As IDbTransaction, ByVal entity As Entity.entityHyojiMeisyo) As Integer


      ' Update3 has no wrapper overload, so it must run inside a transaction that the caller opens
      ' and commits.
      Dim params(19) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", entity.SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", entity.DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", entity.ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", entity.ItemNo)
      params(4) = CreateHasSettedParameter("@StandardItemName", entity.StandardItemName)
      params(5) = CreateHasSettedParameter("@IndicationItemName", entity.IndicationItemName)
      params(6) = CreateHasSettedParameter("@ColName", entity.ColName)
      params(7) = CreateHasSettedParameter("@IndicationOrder", entity.IndicationOrder)
      params(8) = CreateHasSettedParameter("@IndicationDivision", entity.IndicationDivision)
      params(9) = CreateHasSettedParameter("@IndicationDivision2", entity.IndicationDivision2)
      params(10) = CreateHasSettedParameter("@Essential", entity.Essential)
      params(11) = CreateHasSettedParameter("@ColumnWidth", entity.ColumnWidth)
      params(12) = CreateHasSettedParameter("@RowHeight", entity.RowHeight)
      params(13) = CreateHasSettedParameter("@FontSize", entity.FontSize)
      params(14) = CreateHasSettedParameter("@LineBorder", entity.LineBorder)
      params(15) = CreateHasSettedParameter("@Comment", entity.Comment)
      params(16) = CreateHasSettedParameter("@Syokichi", entity.Syokichi)
      params(17) = CreateHasSettedParameter("@DataType", entity.DataType)
      params(18) = CreateHasSettedParameter("@Length", entity.Length)
      params(19) = CreateHasSettedParameter("@Input", entity.Input)

      ' The number of rows with the given four-part key that were rewritten; 0 means no such row
      ' exists.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(), params)

    End Function

    ''' <summary>
    ''' エンティティーの内容を更新するＳＱＬ文を作成します
    ''' </summary>
    ''' <returns>更新するＳＱＬ文</returns>
    ''' <remarks>戻り値(更新するＳＱＬ文)</remarks>
    Private Function CreateUpdateSQL3() As String

      ' Like CreateUpdateSQL, but SET covers all twenty columns, including データ型, 文字数 and 入力可, with
      ' the same four-part key in WHERE.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE 表示名称テーブル2 " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append("	SYSNO = @SysNo, " & vbCrLf)
        .Append("	画面NO = @DisplayNo, " & vbCrLf)
        .Append("	コントロールNO = @ControlNo, " & vbCrLf)
        .Append("	項目NO = @ItemNo, " & vbCrLf)
        .Append("	標準項目名 = @StandardItemName, " & vbCrLf)
        .Append("	表示項目名 = @IndicationItemName, " & vbCrLf)
        .Append("	COL名称 = @ColName, " & vbCrLf)
        .Append("	表示順 = @IndicationOrder, " & vbCrLf)
        .Append("	表示区分 = @IndicationDivision,  " & vbCrLf)
        .Append("	表示区分2 = @IndicationDivision2,  " & vbCrLf)
        .Append("	必須 = @Essential,  " & vbCrLf)
        .Append("	列幅 = @ColumnWidth,  " & vbCrLf)
        .Append("	高さ = @RowHeight,  " & vbCrLf)
        .Append("	文字サイズ = @FontSize,  " & vbCrLf)
        .Append("	境界線 = @LineBorder,  " & vbCrLf)
        .Append("	コメント = @Comment,  " & vbCrLf)
        .Append("	初期値 = @Syokichi,  " & vbCrLf)
        .Append("	データ型 = @DataType,  " & vbCrLf)
        .Append("	文字数 = @Length,  " & vbCrLf)
        .Append("	入力可 = @Input  " & vbCrLf)
        .Append("WHERE " & vbCrLf)
        .Append("	SYSNO = @SysNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	画面NO = @DisplayNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	コントロールNO = @ControlNo " & vbCrLf)
        .Append("AND   " & vbCrLf)
        .Append("	項目NO = @ItemNo " & vbCrLf)
      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' 表示順の更新をする
    ''' </summary>
    ''' <returns>影響を及ぼした行数</returns>
    ''' <remarks>戻り値(影響を及ぼした行数)</remarks>
    Public Function UpdateDisplayOrder() As Integer
      ' Same wrapper pattern. The whole renumbering is one statement inside one transaction, so it
      ' either applies to every group or to none.
      Dim cnt As Integer = 0
      Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
      Dim tran As IDbTransaction = Nothing
      Try

        cn.Open()
        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
        cnt = UpdateDisplayOrder(tran)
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
    ''' 表示順の更新をする
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト</remarks>
    Public Function UpdateDisplayOrder(ByVal tran As IDbTransaction) As Integer

      ' No parameters are passed: the statement renumbers the whole table, not a single group.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateDisplayOrderSQL())

    End Function

    ''' <summary>
    ''' 表示順を更新するＳＱＬ文を作成します
    ''' </summary>
    ''' <returns>更新するＳＱＬ文</returns>
    ''' <remarks>戻り値(更新するＳＱＬ文)</remarks>
    Private Function CreateUpdateDisplayOrderSQL() As String

      ' Renumbers 表示順 as 0, 1, 2, … within each SYSNO/画面NO/コントロールNO group. It keeps the current
      ' relative order and breaks ties by 項目NO. For example, a group whose (表示順, 項目NO) pairs are
      ' (5,"B"), (5,"A") and (9,"C") becomes A=0, B=1, C=2, which closes gaps and removes
      ' duplicates.
      Dim sql As New StringBuilder
      With sql
        .Append(" UPDATE 表示名称テーブル2 " & vbCrLf)
        ' UPDATE … FROM with a joined subquery is SQL Server syntax, which fits the SqlServer
        ' connection type requested throughout the class.
        .Append(" SET 表示名称テーブル2.表示順 = TBL2.連番 " & vbCrLf)
        .Append(" FROM 表示名称テーブル2 " & vbCrLf)
        .Append("   INNER JOIN " & vbCrLf)
        .Append("       (SELECT " & vbCrLf)
        ' ROW_NUMBER starts at 1, so subtracting 1 makes the first item of each group 0.
        .Append("               ROW_NUMBER() OVER (PARTITION BY SYSNO, 画面NO, コントロールNO ORDER BY 表示順,項目NO) -1 AS 連番, " & vbCrLf)
        .Append("               SYSNO, " & vbCrLf)
        .Append("               画面NO, " & vbCrLf)
        .Append("               コントロールNO, " & vbCrLf)
        .Append("               項目NO " & vbCrLf)
        .Append("        FROM " & vbCrLf)
        .Append("               表示名称テーブル2) AS TBL2 " & vbCrLf)
        ' The join matches all four key columns, so each row receives the number that the subquery
        ' computed for that same row.
        .Append("   ON 表示名称テーブル2.SYSNO = TBL2.SYSNO AND  " & vbCrLf)
        .Append("      表示名称テーブル2.画面NO = TBL2.画面NO And " & vbCrLf)
        .Append("      表示名称テーブル2.コントロールNO = TBL2.コントロールNO And " & vbCrLf)
        .Append("      表示名称テーブル2.項目NO = TBL2.項目NO " & vbCrLf)
      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' キー項目を指定して１レコードを削除する
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">表示名称エンティティー</param>
    ''' <returns>更新した行数</returns>
    ''' <remarks>IN:トランザクションオブジェクト、表示名称エンティティー</remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityHyojiMeisyo) As Integer

      ' Delete only takes a caller's transaction; there is no self-contained overload. The key
      ' values come from the entity, and its other properties are not used.
      Dim params(4) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@SysNo", entity.SysNo)
      params(1) = CreateHasSettedParameter("@DisplayNo", entity.DisplayNo)
      params(2) = CreateHasSettedParameter("@ControlNo", entity.ControlNo)
      params(3) = CreateHasSettedParameter("@ItemNo", entity.ItemNo)

      ' The same four values go to the builder so it can leave out blank keys. The count returned
      ' is the number of rows removed.
      Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.SysNo, entity.DisplayNo, _
                             entity.ControlNo, entity.ItemNo), params)

    End Function

    ''' <summary>
    ''' キー項目を指定して１レコードを削除するＳＱＬ文を作成する
    ''' </summary>
    ''' <param name="SysNo">対象のシステムＮＯ</param>
    ''' <param name="DisplayNo">対象の画面ＮＯ</param>
    ''' <param name="ControlNo">対象のコントロールＮＯ</param>
    ''' <param name="ItemNo">対象の項目ＮＯ</param>
    ''' <returns>１レコードを削除するＳＱＬ文</returns>
    ''' <remarks>IN:システムNo、画面No、コントロールNo、項目NO、</remarks>
    Private Function CreateDeleteSQL(ByVal SysNo As String, _
                            ByVal DisplayNo As String, _
                            ByVal ControlNo As String, _
                            ByVal ItemNo As String) As String

      ' Blank keys are skipped, so the delete widens with each blank value. SysNo and DisplayNo
      ' alone remove every row of that screen, and with all four blank no WHERE is written, so
      ' every row of the table is removed.
      Dim alWhere As New ArrayList
      If SysNo <> "" Then
        alWhere.Add("SYSNO = @SysNo")
      End If
      If DisplayNo <> "" Then
        alWhere.Add("画面NO = @DisplayNo")
      End If
      If ControlNo <> "" Then
        alWhere.Add("コントロールNO = @ControlNo")
      End If
      If ItemNo <> "" Then
        alWhere.Add("項目NO = @ItemNo")
      End If
      Dim sql As New StringBuilder
      With sql
        .Append("DELETE FROM 表示名称テーブル2 " & vbCrLf)

        If alWhere.Count <> 0 Then
          .Append("WHERE " & vbCrLf)
          For i As Integer = 0 To alWhere.Count - 1
            If i = 0 Then
              .Append(alWhere(i) & vbCrLf)
            Else
              .Append("AND " & vbCrLf)
              .Append(alWhere(i) & vbCrLf)
            End If
          Next
        End If

      End With

      Return sql.ToString()

    End Function

    ''' <summary>
    ''' 古い表示名称を取得する
    ''' </summary>
    ''' <param name="FormName">対象のフォーム名</param>
    ''' <param name="ControlName">対象のコントロール名</param>
    ''' <param name="IndexPosition">対象のインデックス</param>
    ''' <param name="ColumnPosition">対象のカラム位置</param>
    ''' <param name="RowPosition">対象のロウ位置</param>
    ''' <returns>古い表示名称</returns>
    ''' <remarks>IN:フォーム名,コントロール名,インデックス,カラム位置,ロウ位置</remarks>
    Public Function SelectNameOld(ByVal FormName As String, _
                                  ByVal ControlName As String, _
                                  ByVal IndexPosition As String, _
                                  ByVal ColumnPosition As String, _
                                  ByVal RowPosition As String) As String

      ' All five values are always used by the query text; unlike the key searches above, nothing
      ' is skipped when a value is blank.
      Dim params(4) As System.Data.IDataParameter
      params(0) = CreateHasSettedParameter("@FormName", FormName)
      params(1) = CreateHasSettedParameter("@ControlName", ControlName)
      params(2) = CreateHasSettedParameter("@IndexPosition", IndexPosition)
      params(3) = CreateHasSettedParameter("@ColumnPosition", ColumnPosition)
      params(4) = CreateHasSettedParameter("@RowPosition", RowPosition)

      Dim Name As String

      ' Reads from the other table, 表示名称テーブル, with the same connection arguments as the rest of
      ' the class, and converts the scalar result with CStr.
      Name = CStr(ExecuteScalar(GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateSelectNameOldSQL(), params))

      Return Name

    End Function

    ''' <summary>
    ''' 古い表示名称を取得するＳＱＬ文を作成する
    ''' </summary>
    ''' <returns>古い表示名称を取得するＳＱＬ文</returns>
    ''' <remarks>戻り値(古い表示名称を取得するＳＱＬ文)</remarks>
    Private Function CreateSelectNameOldSQL() As String

      ' Keyed by form name, control name, index, column position and row position, a different key
      ' shape from the SYSNO/画面NO scheme used everywhere else in the class. All five conditions
      ' are equalities joined by AND.
      Dim sql As New StringBuilder
      With sql
        .Append("SELECT 名称 FROM 表示名称テーブル " & vbCrLf)
        .Append("WHERE " & vbCrLf)
        .Append("   ((フォーム名 = @FormName) AND " & vbCrLf)
        .Append("   (コントロール名 = @ControlName) AND (インデックス = @IndexPosition) AND " & vbCrLf)
        .Append("   (カラム位置 = @ColumnPosition) AND (ロウ位置 = @RowPosition))" & vbCrLf)
      End With

      Return sql.ToString()

    End Function

  End Class
End Namespace
