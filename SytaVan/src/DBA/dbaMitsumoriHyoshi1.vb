Option Explicit On

Imports System.Text

Imports MelleRa.DBA
Imports EvmeFen

Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' 見積表紙データ１テーブルアクセスクラス
''' </summary>
''' <remarks></remarks>
Public Class dbaMitsumoriHyoshi1
    Inherits MelleRa.DBA.DataAccessBase

#Region "SelectListData"
    ''' <summary>
    ''' 見積表紙データ１テーブルから対象レコードを取得
    ''' </summary>
    ''' <param name="strMitsumoriNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable

        ' Returns every estimate when strMitsumoriNo is empty or Nothing, otherwise the rows with
        ' that number, ordered by 見積番号.
        Dim Params(0) As IDataParameter
        ' The dataset is only assigned once ExecuteDataset returns, and only its first table is
        ' read below.
        Dim ds As DataSet

        ' The parameter is built even when strMitsumoriNo is empty. In that case CreateListDataSQL
        ' leaves @MitsumoriNo out of the statement, so one array serves both query shapes.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    strMitsumoriNo)

        'データセット取得
        ds = Helper.ExecuteDataset(
                Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text,
                CreateListDataSQL(strMitsumoriNo), Params)

        ' A Nothing dataset is passed on as Nothing. That is the same result as a query that finds
        ' no rows, so a caller cannot tell the two cases apart from the return value alone.
        If IsNothing(ds) Then
            Return Nothing
        End If

        ' An empty result gives Nothing, not an empty table, so callers must check for Nothing
        ' before reading rows.
        If IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        ' The table is returned as it came from the dataset. Its columns are those of "Select *",
        ' so they follow the table's own definition rather than any column list in this class.
        Return ds.Tables(0)

    End Function

    Private Function CreateListDataSQL(ByVal strMitsumoriNo As String) As String

        ' Each fragment ends with vbCrLf, so the SQL text has one clause per line. The server
        ' ignores the line breaks and the padding spaces.
        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("Select " & vbCrLf)
            ' Select * returns every column, and ConvertDataSetToEntity then reads them by name. A
            ' column it reads that the table lacks makes dr(...) throw there, not here.
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積表紙データ１ " & vbCrLf)
            ' The Where clause always holds at least the 見積番号 <> '' condition, so the optional
            ' condition below can always be joined with And.
            .Append("Where " & vbCrLf)
            ' Rows with an empty number are never returned. NULL numbers are excluded too, since
            ' NULL <> '' is not true in SQL.
            .Append("	見積番号 <> '' " & vbCrLf)
            ' In VB a Nothing string equals "", so both Nothing and "" select every estimate.
            If strMitsumoriNo <> "" Then
                ' Only the placeholder goes into the text. The number itself is bound through the
                ' parameter built in the calling method, so its characters never become part of
                ' the SQL.
                .Append("And " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
            End If

            'ORDER BY
            .Append("Order By            " & vbCrLf)
            ' Ordering by 見積番号 decides which row comes first. That row is the only one
            ' ConvertDataSetToEntity reads when no number is given.
            .Append("	見積番号         " & vbCrLf)

        End With

        ' The returned text depends only on whether strMitsumoriNo is empty, never on its value.
        Return sbSQL.ToString()

    End Function
#End Region

#Region "SelectDataEntity"
    ''' <summary>
    ''' 見積表紙データ１テーブルから対象レコードを取得
    ''' </summary>
    ''' <param name="strMitsumoriNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As entityMitsumoriHyoshi1

        ' Returns Nothing when no row matches. With an empty or Nothing number, it maps the first
        ' of all estimates ordered by number.
        Dim Params(0) As IDataParameter
        ' Filled the same way as in SelectListData. Only the handling of the result differs.
        Dim ds As DataSet

        ' This method uses the same parameter and the same SQL builder as SelectListData, so both
        ' methods select the same rows for the same number.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    strMitsumoriNo)

        'データセット取得
        ds = Helper.ExecuteDataset(
                Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text,
                CreateListDataSQL(strMitsumoriNo), Params)

        ' A Nothing dataset and an empty result both give Nothing here. Callers must check for
        ' Nothing before reading any property.
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        ' Only the table is handed on. ConvertDataSetToEntity maps its first row and ignores any
        ' others.
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function


    ''' <summary>
    ''' Maps one row of the Select * result onto a new entity. Text columns become "" when null. The
    ''' 明細 display and condition flags go through CBool with "0" as the null default. The flag
    ''' columns further down are matched against "False" and "True" in a Select Case. The caller
    ''' must pass a table with at least one row, which SelectDataEntity checks through Rows.Count
    ''' before calling.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriHyoshi1
        ' A new entity is created on each call, so separate reads never share state.
        Dim entity As New entityMitsumoriHyoshi1

        ' Inside this With block each leading dot assigns a property of entity, while the values
        ' come from dr.
        With entity
            ' Only the first row is read. With an empty strMitsumoriNo, that is the estimate with
            ' the lowest number.
            Dim dr As DataRow = dt.Rows(0)

            ' The second argument is the value used for a null column. With "" here, a null number
            ' and an empty one read the same.
            .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")
            .PaternName = Converter.ConvNullToString(dr("パターン名称"), "")
            .Biko = Converter.ConvNullToString(dr("備考"), "")
            .InputFlg = Converter.ConvNullToString(dr("入力方法フラグ"), "")
            .FukugoFlg = Converter.ConvNullToString(dr("複合入力フラグ"), "")
            ' The material code is kept as text, so its stored form is carried through unchanged.
            .ShizaiCD = Converter.ConvNullToString(dr("使用資材マスタCD"), "")
            ' A null flag reads as "0", which CBool turns into False.
            .MeisaiSyosai = CBool(Converter.ConvNullToString(dr("明細詳細表示"), "0"))
            .MeisaiCard = CBool(Converter.ConvNullToString(dr("明細カード表示"), "0"))
            .MeisaiJyoken1 = CBool(Converter.ConvNullToString(dr("明細条件1"), "0"))
            .MeisaiJyoken2 = CBool(Converter.ConvNullToString(dr("明細条件2"), "0"))
            .MeisaiJyoken3 = CBool(Converter.ConvNullToString(dr("明細条件3"), "0"))
            .MeisaiJyoken4 = CBool(Converter.ConvNullToString(dr("明細条件4"), "0"))
            .MeisaiJyoken5 = CBool(Converter.ConvNullToString(dr("明細条件5"), "0"))
            .MeisaiJyoken6 = CBool(Converter.ConvNullToString(dr("明細条件6"), "0"))
            .MeisaiJyoken7 = CBool(Converter.ConvNullToString(dr("明細条件7"), "0"))
            .MeisaiJyoken8 = CBool(Converter.ConvNullToString(dr("明細条件8"), "0"))
            .MeisaiJyoken9 = CBool(Converter.ConvNullToString(dr("明細条件9"), "0"))
            ' 分類 is carried as plain text with "" for null. Nothing here checks its value.
            .Bunrui = Converter.ConvNullToString(dr("分類"), "")
            ' A null code reads as 0. Text that is not a whole number makes CInt throw.
            .JisyaCD = CInt(Converter.ConvNullToString(dr("自社コード"), "0"))

            ' A null date leaves the property at the entity's initial value. The format keeps only
            ' the date and drops any time of day.
            If Not IsDBNull(dr("登録日")) Then
                ' The IsDBNull test above means this call only ever receives a non-null value on
                ' this path.
                .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", CStr(Date.MinValue))
            End If
            ' The same rule as for 登録日 applies: KoshinBi is assigned only when the column holds a
            ' value.
            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", CStr(Date.MinValue))
            End If

            ' Both user columns are plain text, and null becomes "".
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
            ' Any non-null value other than "False" counts as True, so only "False" and null read
            ' as False. The flag columns below follow the same rule.
            If IsDBNull(dr("削除フラグ")) Then
                .DelFlg = False
            Else
                ' dr("削除フラグ") is an Object, so each Case compares that object with a string at run
                ' time.
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = False
                    Case "True"
                        .DelFlg = True
                    Case Else
                        .DelFlg = True
                End Select
            End If

            ' 優先物価単価 is kept as text. Insert, Update and Update8 send it back as that same text.
            .YusenBukkaTanka = Converter.ConvNullToString(dr("優先物価単価"), "")
            ' A null code reads as 0, not Decimal.MinValue, so saving this entity through Insert
            ' writes 0 rather than NULL. Text that is not a number makes CDec throw.
            .KensetsuBukkaRirekiCode = CDec(Converter.ConvNullToString(dr("建設物価履歴コード"), "0"))
            .SekisanShiryoRirekiCode = CDec(Converter.ConvNullToString(dr("積算資料履歴コード"), "0"))
            If IsDBNull(dr("工種番号自動")) Then
                .KosyuNoJido = False
            Else
                Select Case dr("工種番号自動")
                    Case "False"
                        .KosyuNoJido = False
                    Case "True"
                        .KosyuNoJido = True
                    Case Else
                        .KosyuNoJido = True
                End Select
            End If
            ' 工種番号パターン is read between 工種番号自動 and the 工種番号対象 flags. Its position here has no
            ' effect, because every column is read by name.
            .KosyuNoPattern = Converter.ConvNullToString(dr("工種番号パターン"), "")
            If IsDBNull(dr("工種番号対象1")) Then
                .KosyuNoTaisyo1 = False
            Else
                Select Case dr("工種番号対象1")
                    Case "False"
                        .KosyuNoTaisyo1 = False
                    Case "True"
                        .KosyuNoTaisyo1 = True
                    Case Else
                        .KosyuNoTaisyo1 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象2")) Then
                .KosyuNoTaisyo2 = False
            Else
                Select Case dr("工種番号対象2")
                    Case "False"
                        .KosyuNoTaisyo2 = False
                    Case "True"
                        .KosyuNoTaisyo2 = True
                    Case Else
                        .KosyuNoTaisyo2 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象3")) Then
                .KosyuNoTaisyo3 = False
            Else
                Select Case dr("工種番号対象3")
                    Case "False"
                        .KosyuNoTaisyo3 = False
                    Case "True"
                        .KosyuNoTaisyo3 = True
                    Case Else
                        .KosyuNoTaisyo3 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象4")) Then
                .KosyuNoTaisyo4 = False
            Else
                Select Case dr("工種番号対象4")
                    Case "False"
                        .KosyuNoTaisyo4 = False
                    Case "True"
                        .KosyuNoTaisyo4 = True
                    Case Else
                        .KosyuNoTaisyo4 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象5")) Then
                .KosyuNoTaisyo5 = False
            Else
                Select Case dr("工種番号対象5")
                    Case "False"
                        .KosyuNoTaisyo5 = False
                    Case "True"
                        .KosyuNoTaisyo5 = True
                    Case Else
                        .KosyuNoTaisyo5 = True
                End Select
            End If
            .KosyuNoTaisyo6 = CBool(Converter.ConvNullToString(dr("工種番号対象6"), "0"))
            ' Null and "False" give 0, and any other value gives 1.
            If IsDBNull(dr("工種番号対象6")) Then
                .KosyuNoTaisyo6 = 0
            Else
                Select Case dr("工種番号対象6")
                    Case "False"
                        .KosyuNoTaisyo6 = 0
                    Case "True"
                        .KosyuNoTaisyo6 = 1
                    Case Else
                        .KosyuNoTaisyo6 = 1
                End Select
            End If
            If IsDBNull(dr("工種番号対象7")) Then
                .KosyuNoTaisyo7 = False
            Else
                Select Case dr("工種番号対象7")
                    Case "False"
                        .KosyuNoTaisyo7 = False
                    Case "True"
                        .KosyuNoTaisyo7 = True
                    Case Else
                        .KosyuNoTaisyo7 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象8")) Then
                .KosyuNoTaisyo8 = False
            Else
                Select Case dr("工種番号対象8")
                    Case "False"
                        .KosyuNoTaisyo8 = False
                    Case "True"
                        .KosyuNoTaisyo8 = True
                    Case Else
                        .KosyuNoTaisyo8 = True
                End Select
            End If
            If IsDBNull(dr("工種番号対象9")) Then
                .KosyuNoTaisyo9 = False
            Else
                Select Case dr("工種番号対象9")
                    Case "False"
                        .KosyuNoTaisyo9 = False
                    Case "True"
                        .KosyuNoTaisyo9 = True
                    Case Else
                        .KosyuNoTaisyo9 = True
                End Select
            End If
            ' The fourteen rounding columns from here down, together with the two 見積金額 rounding
            ' columns below, are read as text with "" for null. Nothing in this method checks that
            ' a digit or method value is valid.
            .GenkaSuryoHasuuCyoseiKeta = Converter.ConvNullToString(dr("原価数量端数調整桁"), "")
            .GenkaSuryoHasuuCyoseiHoho = Converter.ConvNullToString(dr("原価数量端数調整方法"), "")
            .MitsumoriSuryoHasuuCyoseiKeta = Converter.ConvNullToString(dr("見積数量端数調整桁"), "")
            .MitsumoriSuryoHasuuCyoseiHoho = Converter.ConvNullToString(dr("見積数量端数調整方法"), "")
            .GenkaHasuuCyoseiKeta = Converter.ConvNullToString(dr("原価端数調整桁"), "")
            .GenkaHasuuCyoseiHoho = Converter.ConvNullToString(dr("原価端数調整方法"), "")
            .MitsumoriHasuuCyoseiKeta = Converter.ConvNullToString(dr("見積端数調整桁"), "")
            .MitsumoriHasuuCyoseiHoho = Converter.ConvNullToString(dr("見積端数調整方法"), "")
            .GenkaKingakuHasuuCyoseiKeta = Converter.ConvNullToString(dr("原価金額端数調整桁"), "")
            .GenkaKingakuHasuuCyoseiHoho = Converter.ConvNullToString(dr("原価金額端数調整方法"), "")
            .SokatsuHasuuCyoseiKeta = Converter.ConvNullToString(dr("総括端数調整桁"), "")
            .SokatsuHasuuCyoseiHoho = Converter.ConvNullToString(dr("総括端数調整方法"), "")
            .SyohiZeiHasuuCyoseiKeta = Converter.ConvNullToString(dr("消費税端数調整桁"), "")
            .SyohiZeiHasuuCyoseiHoho = Converter.ConvNullToString(dr("消費税端数調整方法"), "")
            ' Both decimal-display flags use the same null-is-False Select Case as 削除フラグ, not the
            ' CBool path used for the 明細 flags.
            If IsDBNull(dr("数量小数点以下表示")) Then
                .SuryoSyosutenIkaHyoji = False
            Else
                Select Case dr("数量小数点以下表示")
                    Case "False"
                        .SuryoSyosutenIkaHyoji = False
                    Case "True"
                        .SuryoSyosutenIkaHyoji = True
                    Case Else
                        .SuryoSyosutenIkaHyoji = True
                End Select
            End If
            If IsDBNull(dr("単価小数点以下表示")) Then
                .TankaSyosutenIkaHyoji = False
            Else
                Select Case dr("単価小数点以下表示")
                    Case "False"
                        .TankaSyosutenIkaHyoji = False
                    Case "True"
                        .TankaSyosutenIkaHyoji = True
                    Case Else
                        .TankaSyosutenIkaHyoji = True
                End Select
            End If
            ' Both initial-value columns come through as text, with "" when the column is null.
            .CyubunruiCodeSyokichi = Converter.ConvNullToString(dr("中分類コード初期値"), "")
            .RoumuKubunSyokichi = Converter.ConvNullToString(dr("労務区分初期値"), "")
            .MitsumoriKingakuHasuuCyoseiKeta = Converter.ConvNullToString(dr("見積金額端数調整桁"), "")
            .MitsumoriKingakuHasuuCyoseiHoho = Converter.ConvNullToString(dr("見積金額端数調整方法"), "")
            ' Reading this column lets a caller change it on the entity and save it through
            ' Update7. The saving path matters, because the other write methods of the entity do
            ' not send it. A null column arrives here as "".
            .JidosyoriPatternID = Converter.ConvNullToString(dr("自動処理パターンID"), "")

        End With

        ' The entity now holds values from the first row only. Every property read above has been
        ' assigned either its column's value or the null default chosen for it.
        Return entity

    End Function
#End Region

#Region "Insert"
    ''' <summary>
    ''' 見積表紙データ１テーブルにデータをインサート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Runs the insert on its own connection and ReadCommitted transaction and returns the row
        ' count. Use the overload that takes a transaction to combine the insert with other
        ' writes.
        Dim Connection As IDbConnection
        ' ret stays 0 if an exception escapes, but that exception is rethrown, so 0 is never
        ' returned for a failure.
        Dim ret As Integer = 0

        ' The same GetConnection arguments appear in every method of this class that opens its own
        ' connection. Pointing this class at another database means changing each of them.
        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        ' Tran is declared outside the Try and starts as Nothing, so the Catch and Finally blocks
        ' can test whether BeginTransaction was ever reached.
        Dim Tran As IDbTransaction = Nothing

        Try
            ' Open is inside the Try, so a failed open still reaches Finally and the connection is
            ' disposed.
            Connection.Open()
            ' The inner overload receives only Tran. Its command therefore runs on the
            ' transaction's connection, which is the one opened here.
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Insert(Tran, entity)

            ' The commit comes only after the insert returns, so a failure leaves no partial row
            ' behind.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                ' Tran is still Nothing when Open or BeginTransaction failed, so there is nothing
                ' to roll back. Throw then rethrows with the original stack trace.
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            ' Finally runs on success and on failure. The transaction is disposed before the
            ' connection that owns it.
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            ' Disposing the connection closes it, also after a failed transaction.
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try


        ' ret holds the affected-row count from the inner overload. CreateInsertSQL inserts a
        ' single row with INSERT ... VALUES, so a successful call returns 1 unless the database
        ' reports counts differently.
        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルにデータをインサート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Parameters are matched to the SQL by their @ names, so the array order need not follow
        ' the column order in CreateInsertSQL. 自動処理パターンID is not among the inserted columns; in
        ' this class only Update7 and CopyData write it.
        Dim Params(57) As IDataParameter

        ' Only the two dates and the two history codes have a NULL path below. Every other
        ' property is passed exactly as the entity holds it.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@PaternName",
                                    entity.PaternName)
        Params(2) = Helper.CreateHasSettedParameter(
                                    "@Biko",
                                    entity.Biko)
        Params(3) = Helper.CreateHasSettedParameter(
                                    "@InputFlg",
                                    entity.InputFlg)
        Params(4) = Helper.CreateHasSettedParameter(
                                    "@FukugoFlg",
                                    entity.FukugoFlg)
        Params(5) = Helper.CreateHasSettedParameter(
                                    "@ShizaiCD",
                                    entity.ShizaiCD)
        ' The Boolean properties are passed as they stand. ConvertDataSetToEntity reads them back
        ' through CBool or through the "True"/"False" match, depending on the column.
        Params(6) = Helper.CreateHasSettedParameter(
                                    "@MeisaiSyosai",
                                    entity.MeisaiSyosai)
        Params(7) = Helper.CreateHasSettedParameter(
                                    "@MeisaiCard",
                                    entity.MeisaiCard)
        Params(8) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken1",
                                    entity.MeisaiJyoken1)
        Params(9) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken2",
                                    entity.MeisaiJyoken2)
        Params(10) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken3",
                                    entity.MeisaiJyoken3)
        Params(11) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken4",
                                    entity.MeisaiJyoken4)
        Params(12) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken5",
                                    entity.MeisaiJyoken5)
        Params(13) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken6",
                                    entity.MeisaiJyoken6)
        Params(14) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken7",
                                    entity.MeisaiJyoken7)
        Params(15) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken8",
                                    entity.MeisaiJyoken8)
        Params(16) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken9",
                                    entity.MeisaiJyoken9)
        Params(17) = Helper.CreateHasSettedParameter(
                                    "@Bunrui",
                                    entity.Bunrui)
        Params(18) = Helper.CreateHasSettedParameter(
                                    "@JisyaCD",
                                    entity.JisyaCD)
        ' Comparing with Nothing is true when the property holds its type's default value. For a
        ' String this includes an empty string, and either case writes NULL.
        If entity.TorokuBi = Nothing Then
            ' DBNull.Value is passed rather than Nothing, so the parameter carries an explicit
            ' NULL for the column.
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        DBNull.Value)
        Else
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        entity.TorokuBi)
        End If

        ' The same test is applied to 更新日, so a new row can be inserted with both dates NULL.
        If entity.KoshinBi = Nothing Then
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        DBNull.Value)
        Else
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        entity.KoshinBi)
        End If
        Params(21) = Helper.CreateHasSettedParameter(
                                    "@TorokuUser",
                                    entity.TorokuUser)
        Params(22) = Helper.CreateHasSettedParameter(
                                    "@KoshinUser",
                                    entity.KoshinUser)
        ' DelFlg is written as the entity holds it, so a new row starts flagged as deleted only if
        ' the caller set DelFlg.
        Params(23) = Helper.CreateHasSettedParameter(
                                    "@DelFlg",
                                    entity.DelFlg)
        Params(24) = Helper.CreateHasSettedParameter(
                                    "@YusenBukkaTanka",
                                    entity.YusenBukkaTanka)
        ' Decimal.MinValue marks a code with no value and is written as NULL.
        If entity.KensetsuBukkaRirekiCode = Decimal.MinValue Then
            Params(25) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        DBNull.Value)
        Else
            ' Any other value, including 0, is stored as given.
            Params(25) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        entity.KensetsuBukkaRirekiCode)
        End If
        If entity.SekisanShiryoRirekiCode = Decimal.MinValue Then
            Params(26) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        DBNull.Value)
        Else
            Params(26) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        entity.SekisanShiryoRirekiCode)
        End If
        Params(27) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoJido",
                                    entity.KosyuNoJido)
        Params(28) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo1",
                                    entity.KosyuNoTaisyo1)
        Params(29) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo2",
                                    entity.KosyuNoTaisyo2)
        Params(30) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo3",
                                    entity.KosyuNoTaisyo3)
        Params(31) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo4",
                                    entity.KosyuNoTaisyo4)
        Params(32) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo5",
                                    entity.KosyuNoTaisyo5)
        ' ConvertDataSetToEntity fills KosyuNoTaisyo6 with 0 or 1 rather than False or True. That
        ' value is passed here as it stands.
        Params(33) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo6",
                                    entity.KosyuNoTaisyo6)
        Params(34) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo7",
                                    entity.KosyuNoTaisyo7)
        Params(35) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo8",
                                    entity.KosyuNoTaisyo8)
        Params(36) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo9",
                                    entity.KosyuNoTaisyo9)
        ' The rounding digit and method texts are passed unchanged, with no check on their
        ' content.
        Params(37) = Helper.CreateHasSettedParameter(
                                    "@GenkaSuryoHasuuCyoseiKeta",
                                    entity.GenkaSuryoHasuuCyoseiKeta)
        Params(38) = Helper.CreateHasSettedParameter(
                                    "@GenkaSuryoHasuuCyoseiHoho",
                                    entity.GenkaSuryoHasuuCyoseiHoho)
        Params(39) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriSuryoHasuuCyoseiKeta",
                                    entity.MitsumoriSuryoHasuuCyoseiKeta)
        Params(40) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriSuryoHasuuCyoseiHoho",
                                    entity.MitsumoriSuryoHasuuCyoseiHoho)
        Params(41) = Helper.CreateHasSettedParameter(
                                    "@GenkaHasuuCyoseiKeta",
                                    entity.GenkaHasuuCyoseiKeta)
        Params(42) = Helper.CreateHasSettedParameter(
                                    "@GenkaHasuuCyoseiHoho",
                                    entity.GenkaHasuuCyoseiHoho)
        Params(43) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriHasuuCyoseiKeta",
                                    entity.MitsumoriHasuuCyoseiKeta)
        Params(44) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriHasuuCyoseiHoho",
                                    entity.MitsumoriHasuuCyoseiHoho)
        Params(45) = Helper.CreateHasSettedParameter(
                                    "@GenkaKingakuHasuuCyoseiKeta",
                                    entity.GenkaKingakuHasuuCyoseiKeta)
        Params(46) = Helper.CreateHasSettedParameter(
                                    "@GenkaKingakuHasuuCyoseiHoho",
                                    entity.GenkaKingakuHasuuCyoseiHoho)
        Params(47) = Helper.CreateHasSettedParameter(
                                    "@SokatsuHasuuCyoseiKeta",
                                    entity.SokatsuHasuuCyoseiKeta)
        Params(48) = Helper.CreateHasSettedParameter(
                                    "@SokatsuHasuuCyoseiHoho",
                                    entity.SokatsuHasuuCyoseiHoho)
        Params(49) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiKeta",
                                    entity.SyohiZeiHasuuCyoseiKeta)
        Params(50) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiHoho",
                                    entity.SyohiZeiHasuuCyoseiHoho)
        Params(51) = Helper.CreateHasSettedParameter(
                                    "@SuryoSyosutenIkaHyoji",
                                    entity.SuryoSyosutenIkaHyoji)
        Params(52) = Helper.CreateHasSettedParameter(
                                    "@TankaSyosutenIkaHyoji",
                                    entity.TankaSyosutenIkaHyoji)
        Params(53) = Helper.CreateHasSettedParameter(
                                    "@CyubunruiCodeSyokichi",
                                    entity.CyubunruiCodeSyokichi)
        Params(54) = Helper.CreateHasSettedParameter(
                                    "@RoumuKubunSyokichi",
                                    entity.RoumuKubunSyokichi)
        Params(55) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriKingakuHasuuCyoseiKeta",
                                    entity.MitsumoriKingakuHasuuCyoseiKeta)
        Params(56) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriKingakuHasuuCyoseiHoho",
                                    entity.MitsumoriKingakuHasuuCyoseiHoho)
        ' Every index from 0 to 57 is assigned, so the array has no empty slots when it reaches
        ' ExecuteNonQuery.
        Params(57) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoPattern",
                                    entity.KosyuNoPattern)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateInsertSQL(), Params)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list pair up by position, so a new column needs its parameter
    ''' at the same place in both lists.
    ''' </summary>
    Private Function CreateInsertSQL() As String

        ' The statement lists 58 columns and 58 placeholders, one for each parameter built in
        ' Insert.
        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("INSERT INTO 見積表紙データ１ " & vbCrLf)
            .Append("( " & vbCrLf)
            ' 見積番号 comes from the entity. Nothing in this class checks beforehand whether that
            ' number already exists.
            .Append("	見積番号,         " & vbCrLf)
            .Append("	パターン名称,     " & vbCrLf)
            .Append("	備考,             " & vbCrLf)
            .Append("	入力方法フラグ,   " & vbCrLf)
            .Append("	複合入力フラグ,   " & vbCrLf)
            .Append("	使用資材マスタCD, " & vbCrLf)
            .Append("	明細詳細表示,     " & vbCrLf)
            .Append("	明細カード表示,   " & vbCrLf)
            .Append("	明細条件1,        " & vbCrLf)
            .Append("	明細条件2,        " & vbCrLf)
            .Append("	明細条件3,        " & vbCrLf)
            .Append("	明細条件4,        " & vbCrLf)
            .Append("	明細条件5,        " & vbCrLf)
            .Append("	明細条件6,        " & vbCrLf)
            .Append("	明細条件7,        " & vbCrLf)
            .Append("	明細条件8,        " & vbCrLf)
            .Append("	明細条件9,        " & vbCrLf)
            .Append("	分類,             " & vbCrLf)
            .Append("	自社コード,       " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ,       " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	優先物価単価,       " & vbCrLf)
            .Append("	建設物価履歴コード,       " & vbCrLf)
            .Append("	積算資料履歴コード,       " & vbCrLf)
            .Append("	工種番号自動,       " & vbCrLf)
            .Append("	工種番号対象1,       " & vbCrLf)
            .Append("	工種番号対象2,       " & vbCrLf)
            .Append("	工種番号対象3,       " & vbCrLf)
            .Append("	工種番号対象4,       " & vbCrLf)
            .Append("	工種番号対象5,       " & vbCrLf)
            .Append("	工種番号対象6,       " & vbCrLf)
            .Append("	工種番号対象7,       " & vbCrLf)
            .Append("	工種番号対象8,       " & vbCrLf)
            .Append("	工種番号対象9,       " & vbCrLf)
            .Append("	原価数量端数調整桁,       " & vbCrLf)
            .Append("	原価数量端数調整方法,       " & vbCrLf)
            .Append("	見積数量端数調整桁,       " & vbCrLf)
            .Append("	見積数量端数調整方法,       " & vbCrLf)
            .Append("	原価端数調整桁,       " & vbCrLf)
            .Append("	原価端数調整方法,       " & vbCrLf)
            .Append("	見積端数調整桁,       " & vbCrLf)
            .Append("	見積端数調整方法,       " & vbCrLf)
            .Append("	原価金額端数調整桁,       " & vbCrLf)
            .Append("	原価金額端数調整方法,       " & vbCrLf)
            ' In this column list the 見積金額 pair comes before the 総括 pair. The VALUES list puts
            ' @MitsumoriKingakuHasuuCyoseiKeta and @MitsumoriKingakuHasuuCyoseiHoho at the same
            ' position.
            .Append("	見積金額端数調整桁,       " & vbCrLf)
            .Append("	見積金額端数調整方法,       " & vbCrLf)
            .Append("	総括端数調整桁,       " & vbCrLf)
            .Append("	総括端数調整方法,       " & vbCrLf)
            .Append("	消費税端数調整桁,       " & vbCrLf)
            .Append("	消費税端数調整方法,       " & vbCrLf)
            .Append("	数量小数点以下表示,       " & vbCrLf)
            .Append("	単価小数点以下表示,       " & vbCrLf)
            .Append("	中分類コード初期値,       " & vbCrLf)
            .Append("	労務区分初期値,       " & vbCrLf)
            ' 工種番号パターン is the last column and so has no trailing comma. A column added after it
            ' needs a comma added here.
            .Append("	工種番号パターン      " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@MitsumoriNo,     " & vbCrLf)
            .Append("	@PaternName,      " & vbCrLf)
            .Append("	@Biko,            " & vbCrLf)
            .Append("	@InputFlg,        " & vbCrLf)
            .Append("	@FukugoFlg,       " & vbCrLf)
            .Append("	@ShizaiCD,        " & vbCrLf)
            .Append("	@MeisaiSyosai,    " & vbCrLf)
            .Append("	@MeisaiCard,      " & vbCrLf)
            .Append("	@MeisaiJyoken1,   " & vbCrLf)
            .Append("	@MeisaiJyoken2,   " & vbCrLf)
            .Append("	@MeisaiJyoken3,   " & vbCrLf)
            .Append("	@MeisaiJyoken4,   " & vbCrLf)
            .Append("	@MeisaiJyoken5,   " & vbCrLf)
            .Append("	@MeisaiJyoken6,   " & vbCrLf)
            .Append("	@MeisaiJyoken7,   " & vbCrLf)
            .Append("	@MeisaiJyoken8,   " & vbCrLf)
            .Append("	@MeisaiJyoken9,   " & vbCrLf)
            .Append("	@Bunrui,          " & vbCrLf)
            .Append("	@JisyaCD,         " & vbCrLf)
            .Append("	@TorokuBi,        " & vbCrLf)
            .Append("	@KoshinBi,        " & vbCrLf)
            .Append("	@TorokuUser,      " & vbCrLf)
            .Append("	@KoshinUser,      " & vbCrLf)
            .Append("	@DelFlg,          " & vbCrLf)
            .Append("	@YusenBukkaTanka,      " & vbCrLf)
            .Append("	@KensetsuBukkaRirekiCode,      " & vbCrLf)
            .Append("	@SekisanShiryoRirekiCode,      " & vbCrLf)
            .Append("	@KosyuNoJido,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo1,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo2,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo3,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo4,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo5,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo6,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo7,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo8,      " & vbCrLf)
            .Append("	@KosyuNoTaisyo9,      " & vbCrLf)
            .Append("	@GenkaSuryoHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@GenkaSuryoHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@MitsumoriSuryoHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@MitsumoriSuryoHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@GenkaHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@GenkaHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@MitsumoriHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@MitsumoriHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@GenkaKingakuHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@GenkaKingakuHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@MitsumoriKingakuHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@MitsumoriKingakuHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@SokatsuHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@SokatsuHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@SyohiZeiHasuuCyoseiKeta,      " & vbCrLf)
            .Append("	@SyohiZeiHasuuCyoseiHoho,      " & vbCrLf)
            .Append("	@SuryoSyosutenIkaHyoji,      " & vbCrLf)
            .Append("	@TankaSyosutenIkaHyoji,      " & vbCrLf)
            .Append("	@CyubunruiCodeSyokichi,      " & vbCrLf)
            .Append("	@RoumuKubunSyokichi,      " & vbCrLf)
            ' The last placeholder likewise has no comma, and it must stay paired with 工種番号パターン.
            .Append("	@KosyuNoPattern      " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        ' The text is the same on every call, because no part of it depends on the entity.
        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        ' ret stays 0 only if the inner Update throws, and that exception is rethrown.
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update(Tran, entity)

            ' Commit runs once the inner Update returns. A count of 0, meaning no row has the
            ' 見積番号, still commits, because no exception is raised for it.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Every column in CreateUpdateSQL is overwritten from the entity, including 登録日 and 登録ユーザ.
        ' The entity should therefore hold the whole stored record, for example one read through
        ' SelectDataEntity, or an unfilled property overwrites the stored value. 自動処理パターンID is not
        ' in the SET list and keeps its value.
        Dim Params(57) As IDataParameter

        ' This one parameter both finds the row and is written back to 見積番号.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@PaternName",
                                    entity.PaternName)
        Params(2) = Helper.CreateHasSettedParameter(
                                    "@Biko",
                                    entity.Biko)
        Params(3) = Helper.CreateHasSettedParameter(
                                    "@InputFlg",
                                    entity.InputFlg)
        Params(4) = Helper.CreateHasSettedParameter(
                                    "@FukugoFlg",
                                    entity.FukugoFlg)
        Params(5) = Helper.CreateHasSettedParameter(
                                    "@ShizaiCD",
                                    entity.ShizaiCD)
        Params(6) = Helper.CreateHasSettedParameter(
                                    "@MeisaiSyosai",
                                    entity.MeisaiSyosai)
        Params(7) = Helper.CreateHasSettedParameter(
                                    "@MeisaiCard",
                                    entity.MeisaiCard)
        Params(8) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken1",
                                    entity.MeisaiJyoken1)
        Params(9) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken2",
                                    entity.MeisaiJyoken2)
        Params(10) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken3",
                                    entity.MeisaiJyoken3)
        Params(11) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken4",
                                    entity.MeisaiJyoken4)
        Params(12) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken5",
                                    entity.MeisaiJyoken5)
        Params(13) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken6",
                                    entity.MeisaiJyoken6)
        Params(14) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken7",
                                    entity.MeisaiJyoken7)
        Params(15) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken8",
                                    entity.MeisaiJyoken8)
        Params(16) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken9",
                                    entity.MeisaiJyoken9)
        Params(17) = Helper.CreateHasSettedParameter(
                                    "@Bunrui",
                                    entity.Bunrui)
        Params(18) = Helper.CreateHasSettedParameter(
                                    "@JisyaCD",
                                    entity.JisyaCD)
        ' The same Nothing test as in Insert applies here. It has a harder effect on this path: an
        ' entity whose TorokuBi equals Nothing overwrites the stored 登録日 with NULL.
        If entity.TorokuBi = Nothing Then
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        DBNull.Value)
        Else
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        entity.TorokuBi)
        End If
        ' Likewise, a KoshinBi equal to Nothing clears the stored 更新日.
        If entity.KoshinBi = Nothing Then
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        DBNull.Value)
        Else
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        entity.KoshinBi)
        End If
        Params(21) = Helper.CreateHasSettedParameter(
                                    "@TorokuUser",
                                    entity.TorokuUser)
        Params(22) = Helper.CreateHasSettedParameter(
                                    "@KoshinUser",
                                    entity.KoshinUser)
        ' Writing DelFlg here means a full Update can also set or clear the deleted flag, not only
        ' Update2.
        Params(23) = Helper.CreateHasSettedParameter(
                                    "@DelFlg",
                                    entity.DelFlg)
        Params(24) = Helper.CreateHasSettedParameter(
                                    "@YusenBukkaTanka",
                                    entity.YusenBukkaTanka)
        ' Decimal.MinValue marks a code with no value and is written as NULL, as in Insert.
        If entity.KensetsuBukkaRirekiCode = Decimal.MinValue Then
            Params(25) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        DBNull.Value)
        Else
            Params(25) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        entity.KensetsuBukkaRirekiCode)
        End If
        ' A SekisanShiryoRirekiCode of 0 is stored as 0. Only Decimal.MinValue becomes NULL.
        If entity.SekisanShiryoRirekiCode = Decimal.MinValue Then
            Params(26) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        DBNull.Value)
        Else
            Params(26) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        entity.SekisanShiryoRirekiCode)
        End If
        Params(27) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoJido",
                                    entity.KosyuNoJido)
        Params(28) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo1",
                                    entity.KosyuNoTaisyo1)
        Params(29) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo2",
                                    entity.KosyuNoTaisyo2)
        Params(30) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo3",
                                    entity.KosyuNoTaisyo3)
        Params(31) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo4",
                                    entity.KosyuNoTaisyo4)
        Params(32) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo5",
                                    entity.KosyuNoTaisyo5)
        Params(33) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo6",
                                    entity.KosyuNoTaisyo6)
        Params(34) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo7",
                                    entity.KosyuNoTaisyo7)
        Params(35) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo8",
                                    entity.KosyuNoTaisyo8)
        Params(36) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoTaisyo9",
                                    entity.KosyuNoTaisyo9)
        Params(37) = Helper.CreateHasSettedParameter(
                                    "@GenkaSuryoHasuuCyoseiKeta",
                                    entity.GenkaSuryoHasuuCyoseiKeta)
        Params(38) = Helper.CreateHasSettedParameter(
                                    "@GenkaSuryoHasuuCyoseiHoho",
                                    entity.GenkaSuryoHasuuCyoseiHoho)
        Params(39) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriSuryoHasuuCyoseiKeta",
                                    entity.MitsumoriSuryoHasuuCyoseiKeta)
        Params(40) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriSuryoHasuuCyoseiHoho",
                                    entity.MitsumoriSuryoHasuuCyoseiHoho)
        Params(41) = Helper.CreateHasSettedParameter(
                                    "@GenkaHasuuCyoseiKeta",
                                    entity.GenkaHasuuCyoseiKeta)
        Params(42) = Helper.CreateHasSettedParameter(
                                    "@GenkaHasuuCyoseiHoho",
                                    entity.GenkaHasuuCyoseiHoho)
        Params(43) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriHasuuCyoseiKeta",
                                    entity.MitsumoriHasuuCyoseiKeta)
        Params(44) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriHasuuCyoseiHoho",
                                    entity.MitsumoriHasuuCyoseiHoho)
        Params(45) = Helper.CreateHasSettedParameter(
                                    "@GenkaKingakuHasuuCyoseiKeta",
                                    entity.GenkaKingakuHasuuCyoseiKeta)
        Params(46) = Helper.CreateHasSettedParameter(
                                    "@GenkaKingakuHasuuCyoseiHoho",
                                    entity.GenkaKingakuHasuuCyoseiHoho)
        Params(47) = Helper.CreateHasSettedParameter(
                                    "@SokatsuHasuuCyoseiKeta",
                                    entity.SokatsuHasuuCyoseiKeta)
        Params(48) = Helper.CreateHasSettedParameter(
                                    "@SokatsuHasuuCyoseiHoho",
                                    entity.SokatsuHasuuCyoseiHoho)
        Params(49) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiKeta",
                                    entity.SyohiZeiHasuuCyoseiKeta)
        Params(50) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiHoho",
                                    entity.SyohiZeiHasuuCyoseiHoho)
        Params(51) = Helper.CreateHasSettedParameter(
                                    "@SuryoSyosutenIkaHyoji",
                                    entity.SuryoSyosutenIkaHyoji)
        Params(52) = Helper.CreateHasSettedParameter(
                                    "@TankaSyosutenIkaHyoji",
                                    entity.TankaSyosutenIkaHyoji)
        Params(53) = Helper.CreateHasSettedParameter(
                                    "@CyubunruiCodeSyokichi",
                                    entity.CyubunruiCodeSyokichi)
        Params(54) = Helper.CreateHasSettedParameter(
                                    "@RoumuKubunSyokichi",
                                    entity.RoumuKubunSyokichi)
        Params(55) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriKingakuHasuuCyoseiKeta",
                                    entity.MitsumoriKingakuHasuuCyoseiKeta)
        Params(56) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriKingakuHasuuCyoseiHoho",
                                    entity.MitsumoriKingakuHasuuCyoseiHoho)
        ' All 58 slots are assigned, the same set as in Insert.
        Params(57) = Helper.CreateHasSettedParameter(
                                    "@KosyuNoPattern",
                                    entity.KosyuNoPattern)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL(), Params)

    End Function

    ''' <summary>
    ''' Builds an UPDATE that sets the same 58 columns Insert lists and matches the row on 見積番号.
    ''' </summary>
    Private Function CreateUpdateSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' 見積番号 is both set and matched through the same parameter, so this statement never
            ' changes the number of a row.
            .Append(" 見積番号         = @MitsumoriNo,    " & vbCrLf)
            .Append(" パターン名称     = @PaternName,     " & vbCrLf)
            .Append(" 備考             = @Biko,           " & vbCrLf)
            .Append(" 入力方法フラグ   = @InputFlg,       " & vbCrLf)
            .Append(" 複合入力フラグ   = @FukugoFlg,      " & vbCrLf)
            .Append(" 使用資材マスタCD = @ShizaiCD,       " & vbCrLf)
            .Append(" 明細詳細表示     = @MeisaiSyosai,   " & vbCrLf)
            .Append(" 明細カード表示   = @MeisaiCard,     " & vbCrLf)
            .Append(" 明細条件1        = @MeisaiJyoken1,  " & vbCrLf)
            .Append(" 明細条件2        = @MeisaiJyoken2,  " & vbCrLf)
            .Append(" 明細条件3        = @MeisaiJyoken3,  " & vbCrLf)
            .Append(" 明細条件4        = @MeisaiJyoken4,  " & vbCrLf)
            .Append(" 明細条件5        = @MeisaiJyoken5,  " & vbCrLf)
            .Append(" 明細条件6        = @MeisaiJyoken6,  " & vbCrLf)
            .Append(" 明細条件7        = @MeisaiJyoken7,  " & vbCrLf)
            .Append(" 明細条件8        = @MeisaiJyoken8,  " & vbCrLf)
            .Append(" 明細条件9        = @MeisaiJyoken9,  " & vbCrLf)
            .Append(" 分類             = @Bunrui,         " & vbCrLf)
            .Append(" 自社コード       = @JisyaCD,        " & vbCrLf)
            .Append(" 登録日           = @TorokuBi,       " & vbCrLf)
            .Append(" 更新日           = @KoshinBi,       " & vbCrLf)
            .Append(" 登録ユーザ       = @TorokuUser,     " & vbCrLf)
            .Append(" 更新ユーザ       = @KoshinUser,     " & vbCrLf)
            .Append(" 削除フラグ       = @DelFlg,         " & vbCrLf)
            .Append(" 優先物価単価     = @YusenBukkaTanka,          " & vbCrLf)
            .Append(" 建設物価履歴コード   = @KensetsuBukkaRirekiCode,          " & vbCrLf)
            .Append(" 積算資料履歴コード   = @SekisanShiryoRirekiCode,          " & vbCrLf)
            .Append(" 工種番号自動         = @KosyuNoJido,          " & vbCrLf)
            .Append(" 工種番号対象1        = @KosyuNoTaisyo1,          " & vbCrLf)
            .Append(" 工種番号対象2        = @KosyuNoTaisyo2,          " & vbCrLf)
            .Append(" 工種番号対象3        = @KosyuNoTaisyo3,          " & vbCrLf)
            .Append(" 工種番号対象4        = @KosyuNoTaisyo4,          " & vbCrLf)
            .Append(" 工種番号対象5        = @KosyuNoTaisyo5,          " & vbCrLf)
            .Append(" 工種番号対象6        = @KosyuNoTaisyo6,          " & vbCrLf)
            .Append(" 工種番号対象7        = @KosyuNoTaisyo7,          " & vbCrLf)
            .Append(" 工種番号対象8        = @KosyuNoTaisyo8,          " & vbCrLf)
            .Append(" 工種番号対象9        = @KosyuNoTaisyo9,          " & vbCrLf)
            .Append(" 原価数量端数調整桁   = @GenkaSuryoHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 原価数量端数調整方法 = @GenkaSuryoHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 見積数量端数調整桁   = @MitsumoriSuryoHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 見積数量端数調整方法 = @MitsumoriSuryoHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 原価端数調整桁       = @GenkaHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 原価端数調整方法     = @GenkaHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 見積端数調整桁       = @MitsumoriHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 見積端数調整方法     = @MitsumoriHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 原価金額端数調整桁   = @GenkaKingakuHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 原価金額端数調整方法 = @GenkaKingakuHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 見積金額端数調整桁   = @MitsumoriKingakuHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 見積金額端数調整方法 = @MitsumoriKingakuHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 総括端数調整桁       = @SokatsuHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 総括端数調整方法     = @SokatsuHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 消費税端数調整桁     = @SyohiZeiHasuuCyoseiKeta,          " & vbCrLf)
            .Append(" 消費税端数調整方法   = @SyohiZeiHasuuCyoseiHoho,          " & vbCrLf)
            .Append(" 数量小数点以下表示   = @SuryoSyosutenIkaHyoji,          " & vbCrLf)
            .Append(" 単価小数点以下表示   = @TankaSyosutenIkaHyoji,          " & vbCrLf)
            .Append(" 中分類コード初期値   = @CyubunruiCodeSyokichi,          " & vbCrLf)
            .Append(" 労務区分初期値       = @RoumuKubunSyokichi,          " & vbCrLf)
            ' The last assignment has no trailing comma. A column added after it needs one here.
            .Append(" 工種番号パターン     = @KosyuNoPattern          " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            ' The row is matched only on 見積番号. If no row has the number, nothing changes and the
            ' count is 0 without an error.
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update2"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update2(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update2(Tran, entity)

            ' As in Update, a count of 0 still commits.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update2(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Flags or unflags the row as deleted and stamps 更新日 and 更新ユーザ. No other column changes. A
        ' row flagged here is what Delete removes.
        Dim Params(7) As IDataParameter

        ' The number chooses the row and is not written to any column.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        ' As in Insert, a property equal to Nothing writes NULL to 更新日.
        If entity.KoshinBi = Nothing Then
            Params(1) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        DBNull.Value)
        Else
            Params(1) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        entity.KoshinBi)
        End If
        Params(2) = Helper.CreateHasSettedParameter(
                                    "@KoshinUser",
                                    entity.KoshinUser)
        ' The flag is sent as the entity's Boolean. The stored result is what CreateDeleteSQL
        ' later compares with 'True'.
        Params(3) = Helper.CreateHasSettedParameter(
                                    "@DelFlg",
                                    entity.DelFlg)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL2(), Params)

    End Function

    ''' <summary>
    ''' Sets three columns only. 登録日, 登録ユーザ and all settings keep their stored values.
    ''' </summary>
    Private Function CreateUpdateSQL2() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
            .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
            ' The last assignment has no trailing comma.
            .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号          =  @MitsumoriNo        " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update4"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update4(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update4(Tran, entity)

            ' As in Update, a count of 0 still commits.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update4(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        Dim Params(23) As IDataParameter

        ' Only the row-matching number and the parameters whose names occur in CreateUpdateSQL4
        ' affect the stored row.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        ' 複合入力フラグ is a text property on read and is sent as text.
        Params(4) = Helper.CreateHasSettedParameter(
                                    "@FukugoFlg",
                                    entity.FukugoFlg)
        ' The flags are sent as the entity holds them. Only 明細カード表示 and 明細条件1 to 4 reach the
        ' table.
        Params(5) = Helper.CreateHasSettedParameter(
                                    "@MeisaiCard",
                                    entity.MeisaiCard)
        Params(8) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken1",
                                    entity.MeisaiJyoken1)
        Params(9) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken2",
                                    entity.MeisaiJyoken2)
        Params(10) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken3",
                                    entity.MeisaiJyoken3)
        Params(11) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken4",
                                    entity.MeisaiJyoken4)
        Params(12) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken5",
                                    entity.MeisaiJyoken5)
        Params(13) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken6",
                                    entity.MeisaiJyoken6)
        Params(14) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken7",
                                    entity.MeisaiJyoken7)
        Params(15) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken8",
                                    entity.MeisaiJyoken8)
        Params(16) = Helper.CreateHasSettedParameter(
                                    "@MeisaiJyoken9",
                                    entity.MeisaiJyoken9)
        If entity.TorokuBi = Nothing Then
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        DBNull.Value)
        Else
            Params(19) = Helper.CreateHasSettedParameter(
                                        "@TorokuBi",
                                        entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        DBNull.Value)
        Else
            Params(20) = Helper.CreateHasSettedParameter(
                                        "@KoshinBi",
                                        entity.KoshinBi)
        End If
        Params(21) = Helper.CreateHasSettedParameter(
                                    "@TorokuUser",
                                    entity.TorokuUser)
        Params(22) = Helper.CreateHasSettedParameter(
                                    "@KoshinUser",
                                    entity.KoshinUser)
        Params(23) = Helper.CreateHasSettedParameter(
                                    "@DelFlg",
                                    entity.DelFlg)
        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL4(), Params)

    End Function

    ''' <summary>
    ''' Only these six columns change. The entity's 明細条件5 to 9, its dates and its users are not
    ''' written by this statement.
    ''' </summary>
    Private Function CreateUpdateSQL4() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 複合入力フラグ   = @FukugoFlg,      " & vbCrLf)
            .Append(" 明細カード表示   = @MeisaiCard,      " & vbCrLf)
            .Append(" 明細条件1        = @MeisaiJyoken1,  " & vbCrLf)
            .Append(" 明細条件2        = @MeisaiJyoken2,  " & vbCrLf)
            .Append(" 明細条件3        = @MeisaiJyoken3,  " & vbCrLf)
            ' The last assignment, 明細条件4, has no trailing comma.
            .Append(" 明細条件4        = @MeisaiJyoken4  " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update5"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update5(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update5(Tran, entity)

            ' As in Update, a count of 0 still commits.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update5(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Changes only the consumption tax rounding digit and method of one estimate.
        Dim Params(2) As IDataParameter

        ' The number chooses the row. The other two values go only into the two consumption tax
        ' rounding columns.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiHoho",
                                    entity.SyohiZeiHasuuCyoseiHoho)
        Params(2) = Helper.CreateHasSettedParameter(
                                    "@SyohiZeiHasuuCyoseiKeta",
                                    entity.SyohiZeiHasuuCyoseiKeta)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL5(), Params)

    End Function

    ''' <summary>
    ''' The other rounding pairs and all remaining columns of the row are untouched.
    ''' </summary>
    Private Function CreateUpdateSQL5() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' Digit and method are written together, so they change as a pair in one statement.
            .Append(" 消費税端数調整桁   = @SyohiZeiHasuuCyoseiKeta,     " & vbCrLf)
            .Append(" 消費税端数調整方法 = @SyohiZeiHasuuCyoseiHoho      " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update6"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update6(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update6(Tran, entity)

            ' As in Update, a count of 0 still commits.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update6(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Changes only 使用資材マスタCD of one estimate.
        Dim Params(1) As IDataParameter

        ' The number chooses the row. Only ShizaiCD is written.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@ShizaiCD",
                                    entity.ShizaiCD)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL6(), Params)

    End Function

    ''' <summary>
    ''' Matches on 見積番号 and sets a single column, so no other column of the row changes.
    ''' </summary>
    Private Function CreateUpdateSQL6() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 使用資材マスタCD   = @ShizaiCD     " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update7"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update7(ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Follows the same pattern as Insert: its own connection and transaction, a rollback and
        ' rethrow on failure, and the row count returned.
        Dim Connection As IDbConnection
        Dim ret As Integer = 0

        Connection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)

        Dim Tran As IDbTransaction = Nothing

        Try
            Connection.Open()
            Tran = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

            '処理実行
            ret = Update7(Tran, entity)

            ' As in Update, a count of 0 still commits.
            Tran.Commit()
        Catch ex As Exception
            '異常終了した場合、ロールバック
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            '呼び元にさらに例外を渡す
            Throw
        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Connection) Then
                Connection.Dispose()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update7(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Apart from CopyData, this is the only place in this class that writes 自動処理パターンID; Insert
        ' and Update leave it alone.
        Dim Params(1) As IDataParameter

        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        ' The value is sent as the entity holds it. An entity read through SelectDataEntity
        ' carries "" where the column was null, and that "" is what this call writes back.
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@JidosyoriPatternID",
                                    entity.JidosyoriPatternID)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL7(), Params)

    End Function

    ''' <summary>
    ''' Sets only 自動処理パターンID for the matching 見積番号.
    ''' </summary>
    Private Function CreateUpdateSQL7() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 自動処理パターンID   = @JidosyoriPatternID     " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Update8"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update8(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' There is no overload that opens its own connection, so the caller must supply the
        ' transaction. Only the preferred price and both history codes change.
        Dim Params(3) As IDataParameter

        ' The number chooses the row. The remaining parameters fill the three price columns.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@YusenBukkaTanka",
                                    entity.YusenBukkaTanka)
        ' The same Decimal.MinValue rule as in Insert and Update turns an unset history code into
        ' NULL.
        If entity.KensetsuBukkaRirekiCode = Decimal.MinValue Then
            Params(2) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        DBNull.Value)
        Else
            Params(2) = Helper.CreateHasSettedParameter(
                                        "@KensetsuBukkaRirekiCode",
                                        entity.KensetsuBukkaRirekiCode)
        End If
        If entity.SekisanShiryoRirekiCode = Decimal.MinValue Then
            Params(3) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        DBNull.Value)
        Else
            Params(3) = Helper.CreateHasSettedParameter(
                                        "@SekisanShiryoRirekiCode",
                                        entity.SekisanShiryoRirekiCode)
        End If

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateSQL8(), Params)

    End Function

    ''' <summary>
    ''' Sets the preferred price and both history codes together, so all three change in one
    ''' statement or not at all.
    ''' </summary>
    Private Function CreateUpdateSQL8() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 優先物価単価     = @YusenBukkaTanka,          " & vbCrLf)
            .Append(" 建設物価履歴コード   = @KensetsuBukkaRirekiCode,          " & vbCrLf)
            .Append(" 積算資料履歴コード   = @SekisanShiryoRirekiCode          " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Delete0"
    ''' <summary>
    ''' 対象データをデータベースから物理削除
    ''' (トランザクション)
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete0(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Removes the estimate's row unconditionally inside the caller's transaction.
        Dim Params(2) As IDataParameter

        ' Only the number is needed to choose the row to remove.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateDeleteSQL0(), Params)

    End Function

    ''' <summary>
    ''' Matches on 見積番号 alone. With no matching row the count is 0 and no error is raised.
    ''' </summary>
    Private Function CreateDeleteSQL0() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' Removes the row whatever its 削除フラグ holds, unlike CreateDeleteSQL.
            .Append("DELETE FROM 見積表紙データ１ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	見積番号   = @MitsumoriNo " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' 対象データをデータベースから物理削除
    ''' (トランザクション)
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction,
                           ByVal entity As entityMitsumoriHyoshi1) As Integer

        ' Removes the row only if it was flagged as deleted beforehand; otherwise the returned
        ' count is 0.
        Dim Params(2) As IDataParameter

        ' Only the number is passed. The flag condition is fixed in the SQL text rather than taken
        ' from entity.DelFlg.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    entity.MitsumoriNo)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateDeleteSQL(), Params)

    End Function

    ''' <summary>
    ''' Builds the conditional delete. The two conditions must both hold for a row to be removed.
    ''' </summary>
    Private Function CreateDeleteSQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("DELETE FROM 見積表紙データ１ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' The row is chosen by number first, and the flag condition below then narrows the
            ' match.
            .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
            .Append(" AND " & vbCrLf)
            ' Only a row whose 削除フラグ is already True is removed. A row not yet flagged, for
            ' example through Update2, stays, and the count is 0.
            .Append("	削除フラグ = 'True'       " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "CopyData"
    ''' <summary>
    ''' データコピー処理
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="strSMitsumoriNo"></param>
    ''' <param name="strDMitsumoriNo"></param>
    ''' <param name="strMachine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyData(ByVal tran As IDbTransaction,
                             ByVal strSMitsumoriNo As String,
                             ByVal strDMitsumoriNo As String,
                             ByVal strMachine As String) As Integer

        ' Copies one estimate's cover row under strDMitsumoriNo inside the caller's transaction
        ' and returns the affected row count.
        Dim Params(2) As IDataParameter

        ' The source number selects the row to copy.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@SMitsumoriNo",
                                    strSMitsumoriNo)
        ' The destination number replaces 見積番号 in the copied row. Nothing in this method checks
        ' whether it is already in use.
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@DMitsumoriNo",
                                    strDMitsumoriNo)
        Params(2) = Helper.CreateHasSettedParameter(
                                    "@Machine",
                                    strMachine)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateCopySQL(), Params)

    End Function

    ''' <summary>
    ''' The SELECT list feeds the INSERT by position because no column list is given. It must
    ''' therefore name every column of 見積表紙データ１ in the table's own order. Adding, dropping or
    ''' reordering a table column without changing this list makes the copy fail or moves values
    ''' into the wrong columns.
    ''' </summary>
    Private Function CreateCopySQL() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' The new row goes into the same table the SELECT reads from. Source and copy are
            ' therefore rows of one table within the caller's transaction.
            .Append("INSERT INTO 見積表紙データ１ " & vbCrLf)
            .Append(" SELECT              " & vbCrLf)
            ' The new number replaces the source number. Every other value except the two dates is
            ' taken from the source row, including 登録ユーザ, 更新ユーザ, 削除フラグ and 自動処理パターンID.
            .Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
            .Append("	パターン名称,     " & vbCrLf)
            .Append("	備考,             " & vbCrLf)
            .Append("	入力方法フラグ,   " & vbCrLf)
            .Append("	複合入力フラグ,   " & vbCrLf)
            .Append("	使用資材マスタCD, " & vbCrLf)
            .Append("	明細詳細表示,     " & vbCrLf)
            .Append("	明細カード表示,   " & vbCrLf)
            .Append("	明細条件1,        " & vbCrLf)
            .Append("	明細条件2,        " & vbCrLf)
            .Append("	明細条件3,        " & vbCrLf)
            .Append("	明細条件4,        " & vbCrLf)
            .Append("	明細条件5,        " & vbCrLf)
            .Append("	明細条件6,        " & vbCrLf)
            .Append("	明細条件7,        " & vbCrLf)
            .Append("	明細条件8,        " & vbCrLf)
            .Append("	明細条件9,        " & vbCrLf)
            .Append("	分類,             " & vbCrLf)
            .Append("	自社コード,       " & vbCrLf)
            .Append("	優先物価単価,       " & vbCrLf)
            .Append("	建設物価履歴コード,       " & vbCrLf)
            .Append("	積算資料履歴コード,       " & vbCrLf)
            .Append("	工種番号自動,       " & vbCrLf)
            ' In this list 工種番号パターン follows 工種番号自動. Insert places it last, and that order does not
            ' apply here, because this statement fills columns by position.
            .Append("	工種番号パターン,      " & vbCrLf)
            .Append("	工種番号対象1,       " & vbCrLf)
            .Append("	工種番号対象2,       " & vbCrLf)
            .Append("	工種番号対象3,       " & vbCrLf)
            .Append("	工種番号対象4,       " & vbCrLf)
            .Append("	工種番号対象5,       " & vbCrLf)
            .Append("	工種番号対象6,       " & vbCrLf)
            .Append("	工種番号対象7,       " & vbCrLf)
            .Append("	工種番号対象8,       " & vbCrLf)
            .Append("	工種番号対象9,       " & vbCrLf)
            .Append("	原価数量端数調整桁,       " & vbCrLf)
            .Append("	原価数量端数調整方法,       " & vbCrLf)
            .Append("	見積数量端数調整桁,       " & vbCrLf)
            .Append("	見積数量端数調整方法,       " & vbCrLf)
            .Append("	原価端数調整桁,       " & vbCrLf)
            .Append("	原価端数調整方法,       " & vbCrLf)
            .Append("	見積端数調整桁,       " & vbCrLf)
            .Append("	見積端数調整方法,       " & vbCrLf)
            .Append("	原価金額端数調整桁,       " & vbCrLf)
            .Append("	原価金額端数調整方法,       " & vbCrLf)
            .Append("	見積金額端数調整桁,       " & vbCrLf)
            .Append("	見積金額端数調整方法,       " & vbCrLf)
            .Append("	総括端数調整桁,       " & vbCrLf)
            .Append("	総括端数調整方法,       " & vbCrLf)
            .Append("	消費税端数調整桁,       " & vbCrLf)
            .Append("	消費税端数調整方法,       " & vbCrLf)
            .Append("	数量小数点以下表示,       " & vbCrLf)
            .Append("	単価小数点以下表示,       " & vbCrLf)
            .Append("	中分類コード初期値,       " & vbCrLf)
            .Append("	労務区分初期値,       " & vbCrLf)
            ' Both dates get the server time of the copy, not the dates of the source row.
            .Append("	GETDATE() 登録日,           " & vbCrLf)
            ' Because GETDATE() is evaluated in the one statement, both dates of the copy get the
            ' same server time.
            .Append("	GETDATE() 更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            .Append("	更新ユーザ,       " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	自動処理パターンID       " & vbCrLf)
            ' The alias only names the source table in FROM. The unqualified columns above still
            ' resolve to it.
            .Append("  FROM   見積表紙データ１ AS 見積表紙データ " & vbCrLf)
            ' If no row has the source number, nothing is inserted and the returned count is 0.
            .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

#Region "UpdateValue"
    ''' <summary>
    ''' 見積表紙データ１テーブルの対象データをアップデート
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="strMitsumoriNo"></param>
    ''' <param name="strColumn"></param>
    ''' <param name="objValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateValue(ByVal tran As IDbTransaction,
                           ByVal strMitsumoriNo As String,
                           ByVal strColumn As String,
                           ByVal objValue As Object) As Integer

        ' Sets the single column named by strColumn to objValue for one estimate. The value
        ' travels as a parameter; only the column name is written into the SQL text.
        Dim Params(1) As IDataParameter

        ' The number chooses the row. It goes into its own parameter, separate from the value.
        Params(0) = Helper.CreateHasSettedParameter(
                                    "@MitsumoriNo",
                                    strMitsumoriNo)
        ' objValue is passed into the parameter as the caller supplies it, with no conversion in
        ' this method.
        Params(1) = Helper.CreateHasSettedParameter(
                                    "@Value",
                                    objValue)

        '処理実行
        Return Helper.ExecuteNonQuery(
                  tran, CommandType.Text,
                  CreateUpdateValueSQL(strColumn), Params)

    End Function

    ''' <summary>
    ''' Builds an UPDATE for one column, chosen by the caller, matched on 見積番号. The statement text
    ''' changes with strColumn, unlike every other builder in this class.
    ''' </summary>
    Private Function CreateUpdateValueSQL(ByVal strColumn As String) As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("UPDATE 見積表紙データ１ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' Doubling each ] keeps the whole name inside one bracketed identifier, so a]b becomes
            ' [a]]b]. The name must still match an existing column, or the statement fails.
            .Append(" [" & Replace(strColumn, "]", "]]") & "] = @Value     " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            ' Only the row with this 見積番号 changes. If no row has it, the count is 0 and no error
            ' is raised.
            .Append("	見積番号       = @MitsumoriNo     " & vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function
#End Region

End Class
End Namespace
