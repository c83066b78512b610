' Reads and writes rows of the 自動処理管理ファイル table over a SQL Server connection. Each SQL statement
' is built as plain text by a private Create...SQL function, and values are bound as named
' parameters. The search methods return a DataTable, or an entity filled by ConvertDataSetToEntity
' from the first row, and return Nothing when nothing matches. Insert, Update and Update2 each
' have a public overload that opens its own connection and ReadCommitted transaction, then calls
' the overload taking an IDbTransaction. Rows are addressed by ID and listed in 位置 order, which
' Update2 renumbers into an unbroken sequence.
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
''' <summary>
''' Declares no fields, so no state is shared between calls. Every method that opens its own
''' connection passes the same four arguments to Helper.GetConnection, so all of them reach the same
''' database; the methods taking an IDbTransaction use whatever connection that transaction belongs
''' to.
''' </summary>
Public Class dbaJidousyoriKanri
    Inherits MelleRa.DBA.DataAccessBase

    '**********************************************************************
    ' * @MethodName :"GetMaxID" 
    ' * @Summary    :テーブル[自動処理管理ファイル]最大値検索
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function GetMaxID() As Integer

        ' Runs the single-value query from GetMaxIDSQL and parses the result with CInt. The "0"
        ' given to Converter.ConvNullToString is the fallback for the NULL that Max(ID) returns
        ' when the table has no rows, so an empty table gives 0 rather than a failed conversion.
        Dim id As Integer = CInt(Converter.ConvNullToString(Helper.ExecuteScalar( _
                                                Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                CommandType.Text, _
                                                GetMaxIDSQL), "0"))

        ' Insert writes the ID taken from the entity and does not generate one, so this value is
        ' what a caller has available for choosing a new, unused ID.
        Return id

    End Function

    '**********************************************************************
    ' * @MethodName :"GetMaxIDSQL" 
    ' * @Summary    :テーブル[自動処理管理ファイル]最大値検索用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function GetMaxIDSQL() As String
        ' Max ignores NULL IDs and yields exactly one row with one column, which suits
        ' ExecuteScalar; the row holds NULL when the table is empty.
        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("Select " & vbCrLf)
            .Append("	Max(ID)    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	自動処理管理ファイル " & vbCrLf)
        End With
        Return sb.ToString

    End Function

    '**********************************************************************
    ' * @MethodName :"SelectListData" 
    ' * @Summary    :テーブル[自動処理管理ファイル]の一覧データ取得
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function SelectListData(ByVal strID As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As DataTable
        ' A strID that is not numeric leaves the parameter at 0 instead of failing in CDec.
        ' CreateListDataSQL still decides on the raw string, so strID "abc" adds "ID = @ID" with
        ' @ID = 0 and matches only rows whose ID is 0.
        Dim iID As Decimal = CDec(0)
        If (IsNumeric(strID)) Then
            iID = CDec(strID)
        End If

        Dim ds As DataSet

        ' All three parameters are bound on every call, even when CreateListDataSQL leaves the
        ' matching clause out of the statement, so the array always has exactly three entries.
        Dim params(2) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@ID", iID)
        ' The search texts are wrapped in % for the LIKE clauses, so they match anywhere in the
        ' column: strBunrui "A" becomes "%A%" and matches 分類 values such as "BAC". An empty text
        ' would become "%%", but in that case the clause is not added.
        params(1) = Helper.CreateHasSettedParameter("@Bunrui", "%" + strBunrui + "%")
        params(2) = Helper.CreateHasSettedParameter("@HinagataMeisyo", "%" + strHinagataMeisyo + "%")

        ' The raw strings, not the parameter values, go to CreateListDataSQL, because only
        ' emptiness decides which clauses appear; the values themselves reach the server through
        ' params.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strID, strHinagataMeisyo, strBunrui), params)

        ' Callers get Nothing, never an empty table, when the dataset is missing or the first
        ' table has no rows. Every caller must therefore test for Nothing before using the result.
        If Not IsNothing(ds) Then
            If IsNothing(ds.Tables(0)) Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        ' The rows come back in ascending 位置 order with every column of the table, because the
        ' query selects *.
        Return ds.Tables(0)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateListDataSQL" 
    ' * @Summary    :テーブル[自動処理管理ファイル]の一覧データ取得用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateListDataSQL(ByVal strID As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String) As String

        ' Also serves SelectUserData, which passes empty texts so that only the ID filter can
        ' apply.
        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	自動処理管理ファイル " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition is always present so that each optional filter below can start with
            ' "And" whatever combination of filters is used.
            .Append("	ID IS NOT NULL " & vbCrLf)
            ' Tests the raw string for emptiness and not for being numeric, so any non-empty strID
            ' adds the ID filter.
            If strID <> "" Then
                .Append("And " & vbCrLf)
                .Append("	ID = @ID " & vbCrLf)
            End If
            ' Uses LIKE, so the caller's parameter must already contain the % wildcards that
            ' SelectListData adds.
            If strBunrui <> "" Then
                .Append("And " & vbCrLf)
                .Append("	分類 like @Bunrui " & vbCrLf)
            End If
            If strHinagataMeisyo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	パターン名称 like @HinagataMeisyo " & vbCrLf)
            End If
            ' 位置 is the display order, and Update2 keeps it as the sequence 1, 2, 3 and so on.
            .Append("Order By " & vbCrLf)
            .Append("	位置   " & vbCrLf)
        End With
        Return sb.ToString

    End Function

    '**********************************************************************
    ' * @MethodName :"SelectListData2" 
    ' * @Summary    :テーブル[自動処理管理ファイル]の一覧データ取得
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :add 2013/01/17
    '**********************************************************************
    Public Function SelectListData2(ByVal strID As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String, ByVal strBiko As String) As DataTable

        ' Same conversion as in SelectListData: a non-numeric, non-empty strID filters on ID = 0.
        Dim iID As Decimal = CDec(0)
        If (IsNumeric(strID)) Then
            iID = CDec(strID)
        End If

        Dim ds As DataSet

        Dim params(3) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@ID", iID)
        ' Unlike SelectListData, the texts are bound unchanged, because CreateListDataSQL2
        ' compares with = and does not use LIKE.
        params(1) = Helper.CreateHasSettedParameter("@Bunrui", strBunrui)
        params(2) = Helper.CreateHasSettedParameter("@HinagataMeisyo", strHinagataMeisyo)
        params(3) = Helper.CreateHasSettedParameter("@Biko", strBiko)

        ' The Nothing checks below follow the same rules as SelectListData: a missing dataset or
        ' zero rows gives Nothing.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2(strID, strHinagataMeisyo, strBunrui, strBiko), params)

        If Not IsNothing(ds) Then
            If IsNothing(ds.Tables(0)) Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        Return ds.Tables(0)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateListDataSQL2" 
    ' * @Summary    :テーブル[自動処理管理ファイル]の一覧データ取得用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateListDataSQL2(ByVal strID As String, ByVal strHinagataMeisyo As String, ByVal strBunrui As String, ByVal strBiko As String) As String

        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	自動処理管理ファイル " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	ID IS NOT NULL " & vbCrLf)
            ' Each filter is added only for a non-empty argument, so an empty string means "any
            ' value" and cannot be used to search for rows whose column holds an empty string.
            If strID <> "" Then
                .Append("And " & vbCrLf)
                .Append("	ID = @ID " & vbCrLf)
            End If
            If strBunrui <> "" Then
                .Append("And " & vbCrLf)
                ' An exact match: "A" finds only rows whose 分類 is exactly "A", while
                ' SelectListData would also find "BAC".
                .Append("	分類 = @Bunrui " & vbCrLf)
            End If
            If strHinagataMeisyo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	パターン名称 = @HinagataMeisyo " & vbCrLf)
            End If
            ' 備考 is a filter that only this query offers.
            If strBiko <> "" Then
                .Append("And " & vbCrLf)
                .Append("	備考 = @Biko " & vbCrLf)
            End If
            .Append("Order By " & vbCrLf)
            .Append("	位置   " & vbCrLf)
        End With
        Return sb.ToString

    End Function

    '**********************************************************************
    ' * @MethodName :"SelectUserData" 
    ' * @Summary    :テーブル[自動処理管理ファイル]の単一データ取得
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function SelectUserData(ByVal strGyoNo As String) As SytaVan.Entity.entityJidousyoriKanri

        Dim ds As DataSet

        Dim params(0) As IDataParameter

        ' The ID is bound as the string the caller passed, with no numeric conversion, so the
        ' server does the comparison against the ID column.
        params(0) = Helper.CreateHasSettedParameter("@ID", strGyoNo)

        ' Reuses the list query with both text filters empty. An empty strGyoNo therefore drops
        ' the ID filter, every row matches, and the entity is built from the row with the lowest
        ' 位置.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strGyoNo, "", ""), params)

        If Not IsNothing(ds) Then
            If IsNothing(ds.Tables(0)) Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
        Else
            Return Nothing
        End If

        ' Only the first row of the table is mapped; when several rows share the ID, the one with
        ' the lowest 位置 wins.
        Return Me.ConvertDataSetToEntity(ds.Tables(0))

    End Function

    '**********************************************************************
    ' * @MethodName :"ConvertDataSetToEntity" 
    ' * @Summary    :取得データセットをEntityに変換
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function ConvertDataSetToEntity( _
                                    ByVal dt As DataTable) As SytaVan.Entity.entityJidousyoriKanri

        Dim entityData As SytaVan.Entity.entityJidousyoriKanri
        Dim tableData As DataRow
        entityData = New SytaVan.Entity.entityJidousyoriKanri()

        With entityData
            ' The caller must pass a table with at least one row. Both callers in this class have
            ' already returned Nothing for an empty table.
            tableData = dt.Rows(0)
            ' CInt and CBool parse the string that Converter.ConvNullToString returns. ID, 位置 and
            ' the flag columns mapped with a "" fallback need non-NULL values to convert.
            .ID = CInt(Converter.ConvNullToString(tableData("ID"), ""))
            .Ichi = CInt(Converter.ConvNullToString(tableData("位置"), ""))
            .PatternMei = Converter.ConvNullToString(tableData("パターン名称"), "")
            .Biko = Converter.ConvNullToString(tableData("備考"), "")
            .Bunrui = Converter.ConvNullToString(tableData("分類"), "")
            ' The flag columns are converted from their string form with CBool, so they must hold
            ' values that CBool accepts, such as True, False or a number.
            .ShiteikomokuJidohasse = CBool(Converter.ConvNullToString(tableData("指定項目自動発生"), ""))
            .ShizaiNarabikae = CBool(Converter.ConvNullToString(tableData("資材並び替え"), ""))
            .DoitsuShizaisyukei = CBool(Converter.ConvNullToString(tableData("同一資材集計"), ""))
            .KeisangyoSaikeisan = CBool(Converter.ConvNullToString(tableData("計算行再計算"), ""))
            .SyokeigyoHassei = CBool(Converter.ConvNullToString(tableData("小計行発生"), ""))
            .SyokeigyoMarume = CBool(Converter.ConvNullToString(tableData("小計行丸め"), ""))
            .Zentaikeimarume = CBool(Converter.ConvNullToString(tableData("全体計丸め"), ""))
            .KeisangyoKomokuZero = CBool(Converter.ConvNullToString(tableData("計算行項目金額ゼロ削除"), ""))
            .MeisaiNyuryokugamen = CBool(Converter.ConvNullToString(tableData("明細入力画面を離れる時に必ず実行する"), ""))
            ' The rounding digit and method settings and the 材工複合切替え value stay strings here and
            ' are written back unchanged as string parameters.
            .MitsumoriHasuketa = Converter.ConvNullToString(tableData("見積金端数調整桁"), "")
            .MitsumoriHasuhoho = Converter.ConvNullToString(tableData("見積金端数調整方法"), "")
            .ZaikoFukugoKirikae = Converter.ConvNullToString(tableData("材工複合切替え"), "")
            .GenkaHasuketa = Converter.ConvNullToString(tableData("原価金端数調整桁"), "")
            .GenkaHasuhoho = Converter.ConvNullToString(tableData("原価金端数調整方法"), "")
            .GenkakingakunoMarume = CBool(Converter.ConvNullToString(tableData("原価金額の丸め調整も行う"), ""))
            .ZaikoFukugoKirikae = Converter.ConvNullToString(tableData("材工複合切替え"), "")
            ' These two flags have "0" as the fallback, so a NULL in either column becomes False
            ' instead of failing in CBool.
            .ShiteikomokuSakujo = CBool(Converter.ConvNullToString(tableData("指定項目削除"), "0"))
            .KeiSakujo = CBool(Converter.ConvNullToString(tableData("計行削除"), "0"))

            ' The date is set only when the column holds a value, so a NULL leaves the entity's
            ' property as it was. Formatting with "yyyy/MM/dd" and parsing back with CDate keeps
            ' only the calendar day and drops any time of day.
            If Not IsDBNull(tableData("登録日")) Then
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(tableData("登録日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            If Not IsDBNull(tableData("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(tableData("更新日")), "yyyy/MM/dd", CStr(DateTime.MinValue)))
            End If
            ' The user columns are read as plain strings, with a NULL becoming an empty string
            ' through the "" fallback.
            .TorokuUser = Converter.ConvNullToString(tableData("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(tableData("更新ユーザ"), "")

            ' The spare columns 予備01 to 予備05 are copied as strings and written back by Insert,
            ' Update and Update3.
            .Yobi01 = Converter.ConvNullToString(tableData("予備01"), "")
            .Yobi02 = Converter.ConvNullToString(tableData("予備02"), "")
            .Yobi03 = Converter.ConvNullToString(tableData("予備03"), "")
            .Yobi04 = Converter.ConvNullToString(tableData("予備04"), "")
            .Yobi05 = Converter.ConvNullToString(tableData("予備05"), "")

        End With

        Return entityData

    End Function

    '**********************************************************************
    ' * @MethodName :"Insert" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ登録
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Insert( _
                        ByVal entity As SytaVan.Entity.entityJidousyoriKanri) As Integer

        ' Returns whatever the transactional Insert returns; the value stays 0 only if an
        ' exception is thrown, and in that case the exception propagates.
        Dim result As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            ' The connection is opened here and the transaction started on it, so the
            ' transactional overload below runs inside a unit of work that this method owns.
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            result = Me.Insert(tran, entity)

            ' The commit runs only after the insert has succeeded; any exception jumps to the
            ' Catch, so no partial write is committed.
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                ' tran is still Nothing if Open or BeginTransaction failed, so the rollback is
                ' attempted only when a transaction exists.
                tran.Rollback()
            End If
            ' A bare Throw rethrows the same exception with its original stack trace, so callers
            ' see the real cause of the failure.
            Throw
        Finally
            ' Disposal runs on both success and failure. The transaction is released before the
            ' connection that owns it.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return result

    End Function

    '**********************************************************************
    ' * @MethodName :"Insert" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ登録
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Insert( _
                    ByVal tran As IDbTransaction, _
                ByVal entity As SytaVan.Entity.entityJidousyoriKanri) As Integer

        ' 31 parameters, indexes 0 to 30, one for each placeholder in CreateInsertSQL. Adding a
        ' column means growing this array and adding the placeholder there.
        Dim params(30) As IDataParameter

        ' The ID is written exactly as the entity holds it, so the caller is responsible for
        ' choosing a value not already in use.
        params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei)
        params(3) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
        params(4) = Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
        params(5) = Helper.CreateHasSettedParameter("@ShiteikomokuJidohasse", entity.ShiteikomokuJidohasse)
        params(6) = Helper.CreateHasSettedParameter("@ShizaiNarabikae", entity.ShizaiNarabikae)
        params(7) = Helper.CreateHasSettedParameter("@DoitsuShizaisyukei", entity.DoitsuShizaisyukei)
        params(8) = Helper.CreateHasSettedParameter("@KeisangyoSaikeisan", entity.KeisangyoSaikeisan)
        params(9) = Helper.CreateHasSettedParameter("@SyokeigyoHassei", entity.SyokeigyoHassei)
        params(10) = Helper.CreateHasSettedParameter("@SyokeigyoMarume", entity.SyokeigyoMarume)
        params(11) = Helper.CreateHasSettedParameter("@Zentaikeimarume", entity.Zentaikeimarume)
        params(12) = Helper.CreateHasSettedParameter("@KeisangyoKomokuZero", entity.KeisangyoKomokuZero)
        params(13) = Helper.CreateHasSettedParameter("@MeisaiNyuryokugamen", entity.MeisaiNyuryokugamen)
        params(14) = Helper.CreateHasSettedParameter("@MitsumoriHasuketa", entity.MitsumoriHasuketa)
        params(15) = Helper.CreateHasSettedParameter("@MitsumoriHasuhoho", entity.MitsumoriHasuhoho)
        params(16) = Helper.CreateHasSettedParameter("@GenkaHasuketa", entity.GenkaHasuketa)
        params(17) = Helper.CreateHasSettedParameter("@GenkaHasuhoho", entity.GenkaHasuhoho)
        params(18) = Helper.CreateHasSettedParameter("@GenkakingakunoMarume", entity.GenkakingakunoMarume)
        params(19) = Helper.CreateHasSettedParameter("@ZaikoFukugoKirikae", entity.ZaikoFukugoKirikae)
        ' Date.MinValue is treated as "no date" and stored as NULL. This mirrors
        ' ConvertDataSetToEntity, which does not set the date when the column holds NULL.
        If entity.TorokuBi <> Date.MinValue Then
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        Else
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        End If

        If entity.KoshinBi <> Date.MinValue Then
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        Else
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        End If

        ' The remaining values are bound from the entity as they stand, without checks for empty
        ' strings.
        params(22) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(23) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        params(24) = Helper.CreateHasSettedParameter("@ShiteikomokuSakujo", entity.ShiteikomokuSakujo)
        params(25) = Helper.CreateHasSettedParameter("@KeiSakujo", entity.KeiSakujo)
        params(26) = Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01)
        params(27) = Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02)
        params(28) = Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03)
        params(29) = Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04)
        params(30) = Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05)


        ' Runs the INSERT on the caller's transaction and converts the value returned by
        ' ExecuteScalar with CInt; the caller owns the commit or rollback.
        Return CInt(Helper.ExecuteScalar(tran, _
                                        CommandType.Text, _
                                        CreateInsertSQL, params))

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateInsertSQL" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ登録用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateInsertSQL() As String

        Dim sb As New System.Text.StringBuilder()
        With sb
            ' The column list and the VALUES list are matched by position, not by name. The 31
            ' columns here must stay in the same order as the 31 placeholders below, even though
            ' the parameter array itself is bound by name.
            .Append("INSERT INTO 自動処理管理ファイル " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" ID,  " & vbCrLf)
            .Append(" 位置,  " & vbCrLf)
            .Append(" パターン名称,  " & vbCrLf)
            .Append(" 備考,  " & vbCrLf)
            .Append(" 分類,  " & vbCrLf)
            .Append(" 指定項目自動発生,  " & vbCrLf)
            .Append(" 資材並び替え,  " & vbCrLf)
            .Append(" 同一資材集計,  " & vbCrLf)
            .Append(" 計算行再計算,  " & vbCrLf)
            .Append(" 小計行発生,  " & vbCrLf)
            .Append(" 小計行丸め,  " & vbCrLf)
            .Append(" 全体計丸め,  " & vbCrLf)
            .Append(" 計算行項目金額ゼロ削除,  " & vbCrLf)
            .Append(" 明細入力画面を離れる時に必ず実行する,  " & vbCrLf)
            .Append(" 見積金端数調整桁,  " & vbCrLf)
            .Append(" 見積金端数調整方法,  " & vbCrLf)
            .Append(" 原価金端数調整桁,  " & vbCrLf)
            .Append(" 原価金端数調整方法,  " & vbCrLf)
            .Append(" 原価金額の丸め調整も行う,  " & vbCrLf)
            .Append(" 材工複合切替え,  " & vbCrLf)
            .Append(" 指定項目削除,  " & vbCrLf)
            .Append(" 計行削除,  " & vbCrLf)
            .Append(" 登録日,           " & vbCrLf)
            .Append(" 更新日,           " & vbCrLf)
            .Append(" 登録ユーザ,       " & vbCrLf)
            .Append(" 更新ユーザ,        " & vbCrLf)
            .Append(" 予備01,       " & vbCrLf)
            .Append(" 予備02,       " & vbCrLf)
            .Append(" 予備03,       " & vbCrLf)
            .Append(" 予備04,       " & vbCrLf)
            .Append(" 予備05       " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Same order as the column list above: the Nth placeholder fills the Nth column.
            .Append(" @ID,  " & vbCrLf)
            .Append(" @Ichi,  " & vbCrLf)
            .Append(" @PatternMei,  " & vbCrLf)
            .Append(" @Biko,  " & vbCrLf)
            .Append(" @Bunrui,  " & vbCrLf)
            .Append(" @ShiteikomokuJidohasse,  " & vbCrLf)
            .Append(" @ShizaiNarabikae,  " & vbCrLf)
            .Append(" @DoitsuShizaisyukei,  " & vbCrLf)
            .Append(" @KeisangyoSaikeisan,  " & vbCrLf)
            .Append(" @SyokeigyoHassei,  " & vbCrLf)
            .Append(" @SyokeigyoMarume,  " & vbCrLf)
            .Append(" @Zentaikeimarume,  " & vbCrLf)
            .Append(" @KeisangyoKomokuZero,  " & vbCrLf)
            .Append(" @MeisaiNyuryokugamen,  " & vbCrLf)
            .Append(" @MitsumoriHasuketa,  " & vbCrLf)
            .Append(" @MitsumoriHasuhoho,  " & vbCrLf)
            .Append(" @GenkaHasuketa,  " & vbCrLf)
            .Append(" @GenkaHasuhoho,  " & vbCrLf)
            .Append(" @GenkakingakunoMarume,  " & vbCrLf)
            .Append(" @ZaikoFukugoKirikae,  " & vbCrLf)
            .Append(" @ShiteikomokuSakujo,  " & vbCrLf)
            .Append(" @KeiSakujo,  " & vbCrLf)
            .Append(" @TorokuBi,        " & vbCrLf)
            .Append(" @KoshinBi,        " & vbCrLf)
            .Append(" @TorokuUser,      " & vbCrLf)
            .Append(" @KoshinUser,       " & vbCrLf)
            .Append(" @Yobi01,       " & vbCrLf)
            .Append(" @Yobi02,       " & vbCrLf)
            .Append(" @Yobi03,       " & vbCrLf)
            .Append(" @Yobi04,       " & vbCrLf)
            .Append(" @Yobi05        " & vbCrLf)
            .Append(")        " & vbCrLf)
        End With

        Return sb.ToString

    End Function

    '**********************************************************************
    ' * @MethodName :"Delete" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ削除
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Delete( _
                    ByVal tran As IDbTransaction, _
                    ByVal entity As SytaVan.Entity.entityJidousyoriKanri) As Integer

        ' Only the transactional form of Delete exists, so the caller must open the connection and
        ' transaction and commit them.
        Dim params(1) As IDataParameter

        ' The row is selected by ID alone. The @Ichi parameter is bound but is not referenced by
        ' CreateDeleteSQL, so every row with this ID is removed whatever its 位置.
        params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)

        ' Returns the count of rows deleted as reported by ExecuteNonQuery, so 0 means no row had
        ' this ID.
        Return Helper.ExecuteNonQuery(tran, _
                                        CommandType.Text, _
                                        CreateDeleteSQL, params)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateDeleteSQL" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ削除用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateDeleteSQL() As String

        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("DELETE FROM 自動処理管理ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Deleting a row leaves a gap in the 位置 sequence; Update2 closes it by renumbering.
            .Append("	ID = @ID " & vbCrLf)
        End With

        Return sb.ToString

    End Function

    ''**********************************************************************
    ' * @MethodName :"Update" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ更新
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Update( _
                    ByVal entity As SytaVan.Entity.entityJidousyoriKanri, _
                    ByVal blnKoshin As Boolean) As Integer

        ' Same connection and transaction handling as the first Insert overload; the blnKoshin
        ' flag is passed through unchanged.
        Dim result As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)


        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' A failure inside the update rolls the whole statement back, and the exception is
            ' rethrown to the caller.
            result = Me.Update(tran, entity, blnKoshin)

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

        Return result

    End Function

    '**********************************************************************
    ' * @MethodName :"Update" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ更新
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Update( _
                    ByVal tran As IDbTransaction, _
                    ByVal entity As SytaVan.Entity.entityJidousyoriKanri, _
                    ByVal blnKoshin As Boolean) As Integer

        ' The same 31 parameters as Insert. CreateUpdateSQL never references the 登録日 and 登録ユーザ
        ' values, and references 更新日 and 更新ユーザ only when blnKoshin is True.
        Dim params(30) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei)
        params(3) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
        params(4) = Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
        params(5) = Helper.CreateHasSettedParameter("@ShiteikomokuJidohasse", entity.ShiteikomokuJidohasse)
        params(6) = Helper.CreateHasSettedParameter("@ShizaiNarabikae", entity.ShizaiNarabikae)
        params(7) = Helper.CreateHasSettedParameter("@DoitsuShizaisyukei", entity.DoitsuShizaisyukei)
        params(8) = Helper.CreateHasSettedParameter("@KeisangyoSaikeisan", entity.KeisangyoSaikeisan)
        params(9) = Helper.CreateHasSettedParameter("@SyokeigyoHassei", entity.SyokeigyoHassei)
        params(10) = Helper.CreateHasSettedParameter("@SyokeigyoMarume", entity.SyokeigyoMarume)
        params(11) = Helper.CreateHasSettedParameter("@Zentaikeimarume", entity.Zentaikeimarume)
        params(12) = Helper.CreateHasSettedParameter("@KeisangyoKomokuZero", entity.KeisangyoKomokuZero)
        params(13) = Helper.CreateHasSettedParameter("@MeisaiNyuryokugamen", entity.MeisaiNyuryokugamen)
        params(14) = Helper.CreateHasSettedParameter("@MitsumoriHasuketa", entity.MitsumoriHasuketa)
        params(15) = Helper.CreateHasSettedParameter("@MitsumoriHasuhoho", entity.MitsumoriHasuhoho)
        params(16) = Helper.CreateHasSettedParameter("@GenkaHasuketa", entity.GenkaHasuketa)
        params(17) = Helper.CreateHasSettedParameter("@GenkaHasuhoho", entity.GenkaHasuhoho)
        params(18) = Helper.CreateHasSettedParameter("@GenkakingakunoMarume", entity.GenkakingakunoMarume)
        params(19) = Helper.CreateHasSettedParameter("@ZaikoFukugoKirikae", entity.ZaikoFukugoKirikae)
        ' The same Date.MinValue-to-NULL rule as Insert, so an unset date clears the column when
        ' that column is part of the SET list.
        If entity.TorokuBi <> Date.MinValue Then
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        Else
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        End If

        If entity.KoshinBi <> Date.MinValue Then
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        Else
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        End If

        params(22) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(23) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        params(24) = Helper.CreateHasSettedParameter("@ShiteikomokuSakujo", entity.ShiteikomokuSakujo)
        params(25) = Helper.CreateHasSettedParameter("@KeiSakujo", entity.KeiSakujo)
        params(26) = Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01)
        params(27) = Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02)
        params(28) = Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03)
        params(29) = Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04)
        params(30) = Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05)

        ' Returns the count of rows updated for this ID, which is 0 when no row has this ID.
        Return Helper.ExecuteNonQuery(tran, _
                                        CommandType.Text, _
                                        CreateUpdateSQL(blnKoshin), params)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateUpdateSQL" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ更新用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateUpdateSQL(ByVal blnKoshin As Boolean) As String

        ' 登録日 and 登録ユーザ never appear in this SET list, so an update never changes the registration
        ' date or the registering user.
        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("UPDATE 自動処理管理ファイル        " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' Every assignment except the last ends in a comma. That is why the optional block
            ' below can sit in the middle of the list without breaking the syntax.
            .Append(" 位置          = @Ichi, " & vbCrLf)
            .Append(" パターン名称         = @PatternMei, " & vbCrLf)
            .Append(" 備考         = @Biko, " & vbCrLf)
            .Append(" 分類             = @Bunrui, " & vbCrLf)
            .Append(" 指定項目自動発生   = @ShiteikomokuJidohasse,  " & vbCrLf)
            .Append(" 資材並び替え   = @ShizaiNarabikae,  " & vbCrLf)
            .Append(" 同一資材集計   = @DoitsuShizaisyukei,  " & vbCrLf)
            .Append(" 計算行再計算   = @KeisangyoSaikeisan,  " & vbCrLf)
            .Append(" 小計行発生   = @SyokeigyoHassei,  " & vbCrLf)
            .Append(" 小計行丸め   = @SyokeigyoMarume,  " & vbCrLf)
            .Append(" 全体計丸め   = @Zentaikeimarume,  " & vbCrLf)
            .Append(" 計算行項目金額ゼロ削除   = @KeisangyoKomokuZero,  " & vbCrLf)
            .Append(" 明細入力画面を離れる時に必ず実行する   = @MeisaiNyuryokugamen,  " & vbCrLf)
            .Append(" 見積金端数調整桁   = @MitsumoriHasuketa,  " & vbCrLf)
            .Append(" 見積金端数調整方法   = @MitsumoriHasuhoho,  " & vbCrLf)
            .Append(" 原価金端数調整桁   = @GenkaHasuketa,  " & vbCrLf)
            .Append(" 原価金端数調整方法   = @GenkaHasuhoho,  " & vbCrLf)
            .Append(" 原価金額の丸め調整も行う   = @GenkakingakunoMarume,  " & vbCrLf)
            .Append(" 指定項目削除   = @ShiteikomokuSakujo,  " & vbCrLf)
            .Append(" 計行削除   = @KeiSakujo,  " & vbCrLf)
            ' With blnKoshin False, the 更新日 and 更新ユーザ columns keep their stored values even if the
            ' entity carries new ones.
            If blnKoshin Then
                .Append(" 更新日        = @KoshinBi,      " & vbCrLf)
                .Append(" 更新ユーザ    = @KoshinUser,     " & vbCrLf)
            End If
            .Append(" 材工複合切替え   = @ZaikoFukugoKirikae,  " & vbCrLf)
            .Append(" 予備01    = @Yobi01,     " & vbCrLf)
            .Append(" 予備02    = @Yobi02,     " & vbCrLf)
            .Append(" 予備03    = @Yobi03,     " & vbCrLf)
            .Append(" 予備04    = @Yobi04,     " & vbCrLf)
            ' The last assignment has no comma; any column added after it must move the comma so
            ' the statement stays valid.
            .Append(" 予備05    = @Yobi05     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' ID is used only to find the row and is never assigned, so this method cannot change
            ' a row's ID.
            .Append("	ID              = @ID          " & vbCrLf)
        End With

        Return sb.ToString

    End Function

    ''**********************************************************************
    ' * @MethodName :"Update2" 
    ' * @Summary    :テーブル[自動処理管理ファイル]位置の振り直し
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Update2() As Integer

        ' Same connection and transaction wrapper as Insert and Update; the renumbering either
        ' completes for every row or is rolled back.
        Dim result As Integer = 0
        Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)


        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            result = Me.Update2(tran)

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

        Return result

    End Function

    '**********************************************************************
    ' * @MethodName :"Update2" 
    ' * @Summary    :テーブル[自動処理管理ファイル]位置の振り直し
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Public Function Update2( _
                    ByVal tran As IDbTransaction) As Integer
        ' Binds no parameters, because the renumbering statement covers the whole table and needs
        ' no input values.
        Return Helper.ExecuteNonQuery(tran, _
                                        CommandType.Text, _
                                        CreateUpdateSQL2)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateUpdateSQL2" 
    ' * @Summary    :テーブル[自動処理管理ファイル]位置の振り直し用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateUpdateSQL2() As String

        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("UPDATE 自動処理管理ファイル   " & vbCrLf)
            ' Gives every row its rank by current 位置. For example, the values 3, 7 and 10 become
            ' 1, 2 and 3, so relative order is kept and gaps are removed.
            .Append("SET    位置 = 新位置   " & vbCrLf)
            .Append("FROM   自動処理管理ファイル,   " & vbCrLf)
            .Append(" ( SELECT    " & vbCrLf)
            ' ROW_NUMBER numbers rows from 1 in ascending 位置 order. Rows that share a 位置 get
            ' distinct numbers in an order that SQL Server chooses.
            .Append("      ID,ROW_NUMBER() OVER (ORDER BY 位置 ) AS 新位置 ,位置   " & vbCrLf)
            .Append("      FROM 自動処理管理ファイル   " & vbCrLf)
            .Append(" ) AS 更新用   " & vbCrLf)
            ' The derived table is joined back on ID, so each row receives the rank computed for
            ' its own ID.
            .Append("WHERE 自動処理管理ファイル.ID = 更新用.ID  " & vbCrLf)
        End With

        Return sb.ToString

    End Function

    ''**********************************************************************
    ' * @MethodName :"Update3" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ更新
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[2013/01/21]
    '**********************************************************************
    Public Function Update3( _
                    ByVal tran As IDbTransaction, _
                    ByVal entity As SytaVan.Entity.entityJidousyoriKanri, _
                    ByVal blnKoshin As Boolean) As Integer

        ' Builds the same 31 parameters as Update, although CreateUpdateSQL3 references only 位置,
        ' パターン名称, 備考, 分類, ID and, when blnKoshin is True, 更新日 and 更新ユーザ.
        Dim params(30) As IDataParameter

        params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(1) = Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
        params(2) = Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei)
        params(3) = Helper.CreateHasSettedParameter("@Biko", entity.Biko)
        params(4) = Helper.CreateHasSettedParameter("@Bunrui", entity.Bunrui)
        params(5) = Helper.CreateHasSettedParameter("@ShiteikomokuJidohasse", entity.ShiteikomokuJidohasse)
        params(6) = Helper.CreateHasSettedParameter("@ShizaiNarabikae", entity.ShizaiNarabikae)
        params(7) = Helper.CreateHasSettedParameter("@DoitsuShizaisyukei", entity.DoitsuShizaisyukei)
        params(8) = Helper.CreateHasSettedParameter("@KeisangyoSaikeisan", entity.KeisangyoSaikeisan)
        params(9) = Helper.CreateHasSettedParameter("@SyokeigyoHassei", entity.SyokeigyoHassei)
        params(10) = Helper.CreateHasSettedParameter("@SyokeigyoMarume", entity.SyokeigyoMarume)
        params(11) = Helper.CreateHasSettedParameter("@Zentaikeimarume", entity.Zentaikeimarume)
        params(12) = Helper.CreateHasSettedParameter("@KeisangyoKomokuZero", entity.KeisangyoKomokuZero)
        params(13) = Helper.CreateHasSettedParameter("@MeisaiNyuryokugamen", entity.MeisaiNyuryokugamen)
        params(14) = Helper.CreateHasSettedParameter("@MitsumoriHasuketa", entity.MitsumoriHasuketa)
        params(15) = Helper.CreateHasSettedParameter("@MitsumoriHasuhoho", entity.MitsumoriHasuhoho)
        params(16) = Helper.CreateHasSettedParameter("@GenkaHasuketa", entity.GenkaHasuketa)
        params(17) = Helper.CreateHasSettedParameter("@GenkaHasuhoho", entity.GenkaHasuhoho)
        params(18) = Helper.CreateHasSettedParameter("@GenkakingakunoMarume", entity.GenkakingakunoMarume)
        params(19) = Helper.CreateHasSettedParameter("@ZaikoFukugoKirikae", entity.ZaikoFukugoKirikae)
        If entity.TorokuBi <> Date.MinValue Then
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        Else
            params(20) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        End If

        If entity.KoshinBi <> Date.MinValue Then
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        Else
            params(21) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        End If

        params(22) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        params(23) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        params(24) = Helper.CreateHasSettedParameter("@ShiteikomokuSakujo", entity.ShiteikomokuSakujo)
        params(25) = Helper.CreateHasSettedParameter("@KeiSakujo", entity.KeiSakujo)
        params(26) = Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01)
        params(27) = Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02)
        params(28) = Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03)
        params(29) = Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04)
        params(30) = Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05)

        ' Only the transactional form exists, so the caller must supply and commit the
        ' transaction; the value returned is the count of rows updated.
        Return Helper.ExecuteNonQuery(tran, _
                                        CommandType.Text, _
                                        CreateUpdateSQL3(blnKoshin), params)

    End Function

    '**********************************************************************
    ' * @MethodName :"CreateUpdateSQL3" 
    ' * @Summary    :テーブル[自動処理管理ファイル]データ更新用SQL
    ' * @Param      : []
    ' * @Return     :[]
    ' * @Remarks    :[]
    '**********************************************************************
    Private Function CreateUpdateSQL3(ByVal blnKoshin As Boolean) As String

        Dim sb As New System.Text.StringBuilder()
        With sb
            .Append("UPDATE 自動処理管理ファイル        " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' The optional columns come first and end in commas, so the fixed list that follows
            ' always completes the SET clause correctly.
            If blnKoshin Then
                .Append(" 更新日        = @KoshinBi,      " & vbCrLf)
                .Append(" 更新ユーザ    = @KoshinUser,     " & vbCrLf)
            End If
            .Append(" 位置          = @Ichi, " & vbCrLf)
            .Append(" パターン名称         = @PatternMei, " & vbCrLf)
            .Append(" 備考         = @Biko, " & vbCrLf)
            ' 分類 is the last assignment and has no comma. The flag, rounding, spare and
            ' registration columns are left untouched by this update.
            .Append(" 分類             = @Bunrui " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	ID              = @ID          " & vbCrLf)
        End With

        Return sb.ToString

    End Function
End Class
End Namespace
