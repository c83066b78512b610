Imports MelleRa.DBA.Helper
Imports EvmeFen.Converter
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Data access for Re見積表紙データ１, keyed on 見積番号. Each Insert and Update method has two overloads.
    ''' One opens its own connection and transaction. The other runs in a transaction the caller
    ''' owns. Delete and CopyData have only the caller-transaction form.
    ''' </summary>
    Public Class dbaReMitsumoriHyoshi1
        Inherits MelleRa.DBA.DataAccessBase

#Region "SELECT（ALL）"
        ''' <summary>
        ''' データリスト取得
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns>データテーブル</returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable
            ' The parameter is always created, but the SQL refers to it only when strMitsumoriNo
            ' is not empty.
            Dim sqlParams(0) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            'データセットを返す
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                                CreateListDataSQL(strMitsumoriNo), sqlParams)
            '
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                'データが無い場合
                Return Nothing
            Else
                'データが在る場合
                Return ds.Tables(0)
            End If
        End Function
        ''' <summary>
        ''' データリストSQL（ALL）
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String) As String
            ' The SQL text is assembled piece by piece, with vbCrLf and vbTab added only for
            ' layout. SQL Server ignores that whitespace, so moving or dropping these breaks would
            ' not change the query, but every keyword still needs a space or line break between it
            ' and the next word.
            Dim builder As New System.Text.StringBuilder

            With builder
                ' Select * returns every column of the table. ConvertDataSetToEntity then reads
                ' columns by name, so a column it asks for that the table lacks makes the DataRow
                ' indexer throw ArgumentException when a single entity is built.
                .Append("Select ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("* ")
                .Append(vbCrLf)
                .Append("From ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' All reads, inserts, updates and deletes in this class go against this table.
                ' CopyData reads from it but writes into 見積表紙データ１ instead.
                .Append("Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("Where ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Rows with an empty number are always left out. Rows with a NULL number are left
                ' out too, because NULL <> '' is never true.
                .Append("見積番号 <> '' ")
                .Append(vbCrLf)
                ' An empty number lists every record. A non-empty number narrows the list through
                ' @MitsumoriNo, so the text is never spliced into the SQL.
                If strMitsumoriNo <> "" Then
                    ' Worked example: for strMitsumoriNo "A001" the finished text reads Select *
                    ' From Re見積表紙データ１ Where 見積番号 <> '' And 見積番号 = @MitsumoriNo Order By 見積番号, with
                    ' @MitsumoriNo bound to "A001". For "" the And block is skipped and the same
                    ' parameter is sent but never referenced.
                    .Append("And ")
                    .Append(vbCrLf)
                    .Append(vbTab)
                    .Append("見積番号 = @MitsumoriNo ")
                    .Append(vbCrLf)
                End If
                ' Sorting by number keeps the list order stable, and it fixes which row
                ' SelectDataEntity takes when several rows match.
                .Append("Order By            ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積番号         ")
                .Append(vbCrLf)
            End With
            ' The same string is reused by SelectListData and SelectDataEntity, so a change to the
            ' filter or the ordering affects both the list and the single-record read.
            Return builder.ToString
        End Function
#End Region


#Region "SELECT（１件）"
        ''' <summary>
        ''' データエンティティ取得
        ''' </summary>
        ''' <param name="strMitsumoriNo">見積番号</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As Entity.entityMitsumoriHyoshi1
            ' A one-slot array, built the same way as in SelectListData. The single @MitsumoriNo
            ' parameter is sent whether or not CreateListDataSQL includes the number filter.
            Dim sqlParams(0) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

            'データセットを返す
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                               CreateListDataSQL(strMitsumoriNo), sqlParams)

            ' With an empty number, the list SQL carries no number filter. This method then
            ' returns the record with the lowest 見積番号 rather than Nothing.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                'データが無い場合
                Return Nothing
            Else
                ' The entity is built from row 0 of the result, which is ordered by 見積番号.
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If
        End Function
        ''' <summary>
        ''' データセットをエンティティに変換する
        ''' </summary>
        ''' <param name="dt">データセット</param>
        ''' <returns>先頭行のエンティティを返す</returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMitsumoriHyoshi1
            ' Only the first row of the table is read. Any further rows are ignored.
            Dim entity1 As New entityMitsumoriHyoshi1
            ' Every field is read by column name from row 0. The caller must pass a table with at
            ' least one row, or dt.Rows(0) throws. SelectDataEntity guarantees this by returning
            ' Nothing for an empty result before calling here.
            With entity1
                ' Text columns that are NULL come back as "", so the entity never holds Nothing
                ' for these fields.
                .MitsumoriNo = ConvNullToString(dt.Rows(0)("見積番号"), "")                           '見積番号
                .PaternName = ConvNullToString(dt.Rows(0)("パターン名称"), "")                       'パターン名称
                .Biko = ConvNullToString(dt.Rows(0)("備考"), "")                                     '備考
                .InputFlg = ConvNullToString(dt.Rows(0)("入力方法フラグ"), "")                       '入力方法フラグ
                .FukugoFlg = ConvNullToString(dt.Rows(0)("複合入力フラグ"), "")                     '複合入力フラグ
                ' Codes such as 使用資材マスタCD are kept as text, so leading zeros or letters in the
                ' stored value pass through unchanged.
                .ShizaiCD = ConvNullToString(dt.Rows(0)("使用資材マスタCD"), "")                     '使用資材マスタCD
                ' CInt(CBool(...)) turns a true value into -1, which is True in VB, and a false
                ' value into 0. A NULL column reads as "0" and also gives 0. Text that is neither
                ' a boolean word nor a number throws InvalidCastException.
                .MeisaiSyosai = CInt(CBool(ConvNullToString(dt.Rows(0)("明細詳細表示"), "0")))       '明細詳細表示
                ' 明細カード表示 and 明細条件1 to 9 follow the same CInt(CBool(...)) rule as 明細詳細表示. A stored
                ' true value therefore gives -1 in these fields, whereas the Select Case blocks
                ' further down give 1 for true.
                .MeisaiCard = CInt(CBool(ConvNullToString(dt.Rows(0)("明細カード表示"), "0")))       '明細カード表示
                .MeisaiJyoken1 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件1"), "0")))         '明細条件1
                .MeisaiJyoken2 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件2"), "0")))         '明細条件2
                .MeisaiJyoken3 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件3"), "0")))         '明細条件3
                .MeisaiJyoken4 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件4"), "0")))         '明細条件4
                .MeisaiJyoken5 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件5"), "0")))         '明細条件5
                .MeisaiJyoken6 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件6"), "0")))         '明細条件6
                .MeisaiJyoken7 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件7"), "0")))         '明細条件7
                .MeisaiJyoken8 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件8"), "0")))         '明細条件8
                .MeisaiJyoken9 = CInt(CBool(ConvNullToString(dt.Rows(0)("明細条件9"), "0")))         '明細条件9
                ' 分類 is kept as text with "" for NULL, like the other string columns.
                .Bunrui = ConvNullToString(dt.Rows(0)("分類"), "")                                 '分類

                ' A NULL column reads as "0" and becomes 0. Non-numeric text in the column makes
                ' CType throw instead of returning a default.
                .JisyaCD = CType(ConvNullToString(dt.Rows(0)("自社コード"), "0"), Integer)         '自社コード

                ' A NULL date leaves TorokuBi at the default Date. Insert and Update write that
                ' default back as NULL, so NULL survives a read followed by a write.
                If Not IsDBNull(dt.Rows(0)("登録日")) Then                                       '登録日
                    ' Formatting to "yyyy/MM/dd" and parsing the result back drops the time of
                    ' day. A stored 14:30 comes back as midnight of the same day.
                    .TorokuBi = CDate(ConvDateToString(CDate(dt.Rows(0)("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' 更新日 is handled like 登録日. A value such as 2:05 PM on a given day becomes midnight
                ' of that day, and NULL leaves KoshinBi at the default Date, which Insert, Update,
                ' Update2 and Update4 then send back as NULL.
                If Not IsDBNull(dt.Rows(0)("更新日")) Then                                        '更新日
                    .KoshinBi = CDate(ConvDateToString(CDate(dt.Rows(0)("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' The two user columns come back as "" when NULL. They are written back as that
                ' empty string, not as NULL, by Insert and Update.
                .TorokuUser = ConvNullToString(dt.Rows(0)("登録ユーザ"), "")                          '登録ユーザ
                .KoshinUser = ConvNullToString(dt.Rows(0)("更新ユーザ"), "")                          '更新ユーザ
                ' A NULL delete flag reads as not deleted (0). Any value other than "False" reads
                ' as deleted (1).
                If IsDBNull(dt.Rows(0)("削除フラグ")) Then                                         '削除フラグ
                    ' 0 here matches the value the "False" branch gives, so a missing flag and an
                    ' explicit false cannot be told apart in the entity.
                    .DelFlg = 0
                Else
                    ' The column value is compared with the strings "False" and "True". Anything
                    ' that matches neither falls into Case Else and counts as set (1).
                    Select Case dt.Rows(0)("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                ' 優先物価単価 is read as text, with "" for NULL, and is written back unchanged as a
                ' string parameter.
                .YusenBukkaTanka = ConvNullToString(dt.Rows(0)("優先物価単価"), "")                     '優先物価単価

                ' A NULL column reads as "0" and becomes 0 here, not Decimal.MinValue. A record
                ' that is read and then inserted again therefore stores 0 for this code rather
                ' than NULL.
                .KensetsuBukkaRirekiCode = CType(ConvNullToString(dt.Rows(0)("建設物価履歴コード"), "0"), Decimal)         '建設物価履歴コード

                ' 積算資料履歴コード follows the same rule as 建設物価履歴コード: NULL becomes 0, and non-numeric
                ' text throws.
                .SekisanShiryoRirekiCode = CType(ConvNullToString(dt.Rows(0)("積算資料履歴コード"), "0"), Decimal)         '積算資料履歴コード

                ' Same rule as 削除フラグ: NULL gives 0, "False" gives 0, and anything else gives 1.
                If IsDBNull(dt.Rows(0)("工種番号自動")) Then                                         '工種番号自動
                    .KosyuNoJido = 0
                Else
                    Select Case dt.Rows(0)("工種番号自動")
                        Case "False"
                            .KosyuNoJido = 0
                        Case "True"
                            .KosyuNoJido = 1
                        Case Else
                            .KosyuNoJido = 1
                    End Select
                End If

                ' 工種番号パターン is plain text with "" for NULL. In the Re table it is the last column
                ' of CreateInsertSQL, but in CreateCopySQL it sits right after 工種番号自動.
                .KosyuNoPattern = ConvNullToString(dt.Rows(0)("工種番号パターン"), "")                     '工種番号パターン

                ' Same rule as 削除フラグ for each of 工種番号対象1 to 9: NULL or "False" gives 0, and
                ' anything else gives 1.
                If IsDBNull(dt.Rows(0)("工種番号対象1")) Then                                         '工種番号対象1
                    ' 工種番号対象1 to 5 and 7 to 9 each use the same three-way Select Case, so any
                    ' change to the rule has to be repeated in every block.
                    .KosyuNoTaisyo1 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象1")
                        Case "False"
                            .KosyuNoTaisyo1 = 0
                        Case "True"
                            .KosyuNoTaisyo1 = 1
                        Case Else
                            .KosyuNoTaisyo1 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象2")) Then                                         '工種番号対象2
                    .KosyuNoTaisyo2 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象2")
                        Case "False"
                            .KosyuNoTaisyo2 = 0
                        Case "True"
                            .KosyuNoTaisyo2 = 1
                        Case Else
                            .KosyuNoTaisyo2 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象3")) Then                                         '工種番号対象3
                    .KosyuNoTaisyo3 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象3")
                        Case "False"
                            .KosyuNoTaisyo3 = 0
                        Case "True"
                            .KosyuNoTaisyo3 = 1
                        Case Else
                            .KosyuNoTaisyo3 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象4")) Then                                         '工種番号対象4
                    .KosyuNoTaisyo4 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象4")
                        Case "False"
                            .KosyuNoTaisyo4 = 0
                        Case "True"
                            .KosyuNoTaisyo4 = 1
                        Case Else
                            .KosyuNoTaisyo4 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象5")) Then                                         '工種番号対象5
                    .KosyuNoTaisyo5 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象5")
                        Case "False"
                            .KosyuNoTaisyo5 = 0
                        Case "True"
                            .KosyuNoTaisyo5 = 1
                        Case Else
                            .KosyuNoTaisyo5 = 1
                    End Select
                End If

                .KosyuNoTaisyo6 = CInt(CBool(ConvNullToString(dt.Rows(0)("工種番号対象6"), "0")))                     '工種番号対象6

                ' This block sets KosyuNoTaisyo6 by the same NULL, "False" or other rule as the
                ' neighbouring 工種番号対象 columns, and its result is the value the entity keeps.
                If IsDBNull(dt.Rows(0)("工種番号対象6")) Then                                         '工種番号対象6
                    .KosyuNoTaisyo6 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象6")
                        Case "False"
                            .KosyuNoTaisyo6 = 0
                        Case "True"
                            .KosyuNoTaisyo6 = 1
                        Case Else
                            .KosyuNoTaisyo6 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象7")) Then                                         '工種番号対象7
                    .KosyuNoTaisyo7 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象7")
                        Case "False"
                            .KosyuNoTaisyo7 = 0
                        Case "True"
                            .KosyuNoTaisyo7 = 1
                        Case Else
                            .KosyuNoTaisyo7 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象8")) Then                                         '工種番号対象8
                    .KosyuNoTaisyo8 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象8")
                        Case "False"
                            .KosyuNoTaisyo8 = 0
                        Case "True"
                            .KosyuNoTaisyo8 = 1
                        Case Else
                            .KosyuNoTaisyo8 = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("工種番号対象9")) Then                                         '工種番号対象9
                    .KosyuNoTaisyo9 = 0
                Else
                    Select Case dt.Rows(0)("工種番号対象9")
                        Case "False"
                            .KosyuNoTaisyo9 = 0
                        Case "True"
                            .KosyuNoTaisyo9 = 1
                        Case Else
                            .KosyuNoTaisyo9 = 1
                    End Select
                End If

                ' The rounding settings come in pairs: a 桁 (digit) column and a 方法 (method) column
                ' for each of 原価数量, 見積数量, 原価, 見積, 原価金額, 見積金額, 総括 and 消費税. All of them are read as
                ' text with "" for NULL, and no conversion or range check is done here.
                .GenkaSuryoHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("原価数量端数調整桁"), "")                     '原価数量端数調整桁

                .GenkaSuryoHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("原価数量端数調整方法"), "")                     '原価数量端数調整方法

                .MitsumoriSuryoHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("見積数量端数調整桁"), "")                     '見積数量端数調整桁

                .MitsumoriSuryoHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("見積数量端数調整方法"), "")                     '見積数量端数調整方法

                .GenkaHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("原価端数調整桁"), "")                     '原価端数調整桁

                .GenkaHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("原価端数調整方法"), "")                     '原価端数調整方法

                .MitsumoriHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("見積端数調整桁"), "")                     '見積端数調整桁

                .MitsumoriHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("見積端数調整方法"), "")                     '見積端数調整方法

                .GenkaKingakuHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("原価金額端数調整桁"), "")                     '原価金額端数調整桁

                .GenkaKingakuHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("原価金額端数調整方法"), "")                     '原価金額端数調整方法

                .SokatsuHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("総括端数調整桁"), "")                     '総括端数調整桁

                .SokatsuHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("総括端数調整方法"), "")                     '総括端数調整方法

                ' The 消費税 pair is the one that Update5 can change on its own without writing the
                ' rest of the record.
                .SyohiZeiHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("消費税端数調整桁"), "")                     '消費税端数調整桁

                .SyohiZeiHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("消費税端数調整方法"), "")                     '消費税端数調整方法

                ' Same rule as 削除フラグ: NULL or "False" gives 0, and anything else gives 1.
                If IsDBNull(dt.Rows(0)("数量小数点以下表示")) Then                                         '数量小数点以下表示
                    ' 0 matches the "False" branch, so NULL and false look the same in the entity.
                    .SuryoSyosutenIkaHyoji = 0
                Else
                    Select Case dt.Rows(0)("数量小数点以下表示")
                        Case "False"
                            .SuryoSyosutenIkaHyoji = 0
                        Case "True"
                            .SuryoSyosutenIkaHyoji = 1
                        Case Else
                            .SuryoSyosutenIkaHyoji = 1
                    End Select
                End If

                If IsDBNull(dt.Rows(0)("単価小数点以下表示")) Then                                         '単価小数点以下表示
                    ' 単価小数点以下表示 uses the same NULL, "False" or other rule as 数量小数点以下表示 above.
                    .TankaSyosutenIkaHyoji = 0
                Else
                    Select Case dt.Rows(0)("単価小数点以下表示")
                        Case "False"
                            .TankaSyosutenIkaHyoji = 0
                        Case "True"
                            .TankaSyosutenIkaHyoji = 1
                        Case Else
                            .TankaSyosutenIkaHyoji = 1
                    End Select
                End If


                ' The two 初期値 columns are plain text with "" for NULL.
                .CyubunruiCodeSyokichi = ConvNullToString(dt.Rows(0)("中分類コード初期値"), "")                     '中分類コード初期値

                .RoumuKubunSyokichi = ConvNullToString(dt.Rows(0)("労務区分初期値"), "")                     '労務区分初期値

                ' The 見積金額 rounding pair is read last here, but in the insert, update and copy SQL
                ' it sits right after the 原価金額 pair. The order of reads does not matter because
                ' each read is by column name.
                .MitsumoriKingakuHasuuCyoseiKeta = ConvNullToString(dt.Rows(0)("見積金額端数調整桁"), "")                     '見積金額端数調整桁

                .MitsumoriKingakuHasuuCyoseiHoho = ConvNullToString(dt.Rows(0)("見積金額端数調整方法"), "")                     '見積金額端数調整方法
            End With
            ' The returned entity is newly created on each call, so the caller may change it
            ' freely before passing it to Insert or one of the Update methods.
            Return entity1
        End Function
#End Region

#Region "INSERT"
        ''' <summary>
        ''' データの追加（１件）
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' count holds the value from the transaction overload. It is returned only when the
            ' commit succeeds, because any failure rethrows before the Return is reached.
            Dim count As Integer = 0
            ' Each public call without a transaction builds its own connection with the same
            ' arguments. Two such calls therefore run on separate connections and separate
            ' transactions and cannot be rolled back together.
            Dim conn As IDbConnection = GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim sqlTran As IDbTransaction = Nothing
            Try
                ' The connection must be open before BeginTransaction can be called on it. If Open
                ' throws, sqlTran is still Nothing, so the Catch block skips Rollback.
                conn.Open()
                ' This overload wraps the single insert in its own ReadCommitted transaction. A
                ' caller that needs several statements to commit together uses the overload that
                ' takes tran.
                sqlTran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This calls the overload that takes tran, which builds the 58 parameters and runs
                ' CreateInsertSQL inside the transaction just begun.
                count = Insert(sqlTran, entity)
                ' Commit is reached only if the insert returned without throwing. A duplicate key
                ' or constraint error from the database goes to the Catch block instead.
                sqlTran.Commit()
            Catch ex As Exception
                '失敗
                If Not IsNothing(sqlTran) Then sqlTran.Rollback()
                ' Throw with no argument rethrows the original exception after the rollback,
                ' keeping its stack trace.
                Throw
            Finally
                ' Runs on success and on failure. If Open or BeginTransaction failed, sqlTran is
                ' still Nothing, so only the connection is disposed.
                If Not IsNothing(sqlTran) Then sqlTran.Dispose()
                ' Disposing the connection closes it. The transaction is disposed first, so it is
                ' released before the connection it belongs to.
                If Not IsNothing(conn) Then conn.Dispose()
            End Try
            ' The Integer from ExecuteNonQuery passes through unchanged. For a single-row insert
            ' that succeeded, this is the number of rows the database reports for the statement.
            Return count
        End Function
        ''' <summary>
        ''' データの追加（１件）
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Parameters are bound by name, so their order in this array does not have to follow
            ' the column order in CreateInsertSQL. The array has 58 slots, indexes 0 to 57.
            Dim sqlParams(57) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' Each parameter name here must appear with the same spelling as a placeholder in
            ' CreateInsertSQL. A placeholder that has no parameter with its name makes the
            ' statement fail when it runs.
            sqlParams(1) = CreateHasSettedParameter("@PaternName", entity.PaternName)
            sqlParams(2) = CreateHasSettedParameter("@Biko", entity.Biko)
            sqlParams(3) = CreateHasSettedParameter("@InputFlg", entity.InputFlg)
            sqlParams(4) = CreateHasSettedParameter("@FukugoFlg", entity.FukugoFlg)
            sqlParams(5) = CreateHasSettedParameter("@ShizaiCD", entity.ShizaiCD)
            ' MeisaiSyosai and the other 明細 values go out as the integers the entity holds. An
            ' entity built by ConvertDataSetToEntity holds -1 or 0 in these fields.
            sqlParams(6) = CreateHasSettedParameter("@MeisaiSyosai", entity.MeisaiSyosai)
            sqlParams(7) = CreateHasSettedParameter("@MeisaiCard", entity.MeisaiCard)
            sqlParams(8) = CreateHasSettedParameter("@MeisaiJyoken1", entity.MeisaiJyoken1)
            sqlParams(9) = CreateHasSettedParameter("@MeisaiJyoken2", entity.MeisaiJyoken2)
            sqlParams(10) = CreateHasSettedParameter("@MeisaiJyoken3", entity.MeisaiJyoken3)
            sqlParams(11) = CreateHasSettedParameter("@MeisaiJyoken4", entity.MeisaiJyoken4)
            sqlParams(12) = CreateHasSettedParameter("@MeisaiJyoken5", entity.MeisaiJyoken5)
            sqlParams(13) = CreateHasSettedParameter("@MeisaiJyoken6", entity.MeisaiJyoken6)
            sqlParams(14) = CreateHasSettedParameter("@MeisaiJyoken7", entity.MeisaiJyoken7)
            sqlParams(15) = CreateHasSettedParameter("@MeisaiJyoken8", entity.MeisaiJyoken8)
            sqlParams(16) = CreateHasSettedParameter("@MeisaiJyoken9", entity.MeisaiJyoken9)
            sqlParams(17) = CreateHasSettedParameter("@Bunrui", entity.Bunrui)
            ' JisyaCD is an Integer on the entity, so it is sent as a number. An entity that was
            ' never filled sends 0, not NULL.
            sqlParams(18) = CreateHasSettedParameter("@JisyaCD", entity.JisyaCD)
            ' #12:00:00 AM# equals the default Date value, so a date that was never set is written
            ' as NULL instead of a year-1 date.
            If entity.TorokuBi = #12:00:00 AM# Then                                                     '登録日
                ' DBNull.Value makes the column NULL. Passing the default Date itself would try to
                ' store year 1, which SQL Server datetime columns reject.
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                ' A set date is written with whatever time part the entity carries. A date that
                ' came from ConvertDataSetToEntity has its time at midnight.
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = #12:00:00 AM# Then                                                     '更新日
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            ' User names are written exactly as held on the entity. An empty string is stored as
            ' "", not as NULL.
            sqlParams(21) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            sqlParams(22) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is sent as the entity's integer, which ConvertDataSetToEntity sets to 0 or 1.
            sqlParams(23) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            ' 優先物価単価 is sent as the entity's string with no NULL mapping, so "" is stored as an
            ' empty string.
            sqlParams(24) = CreateHasSettedParameter("@YusenBukkaTanka", entity.YusenBukkaTanka)                '優先物価単価

            ' Decimal.MinValue means "no code" and is written as NULL. A value of 0 is written as
            ' 0.
            If entity.KensetsuBukkaRirekiCode = Decimal.MinValue Then                                           '建設物価履歴コード
                ' With these two rules, the entity keeps three states apart: Decimal.MinValue
                ' gives NULL, 0 gives 0, and any other value is stored as it is.
                sqlParams(25) = CreateHasSettedParameter("@KensetsuBukkaRirekiCode", DBNull.Value)
            Else
                sqlParams(25) = CreateHasSettedParameter("@KensetsuBukkaRirekiCode", entity.KensetsuBukkaRirekiCode)
            End If

            If entity.SekisanShiryoRirekiCode = Decimal.MinValue Then                                           '積算資料履歴コード
                sqlParams(26) = CreateHasSettedParameter("@SekisanShiryoRirekiCode", DBNull.Value)
            Else
                sqlParams(26) = CreateHasSettedParameter("@SekisanShiryoRirekiCode", entity.SekisanShiryoRirekiCode)
            End If

            ' 工種番号自動 and the nine 工種番号対象 values are sent as the 0 or 1 integers that
            ' ConvertDataSetToEntity produces for them.
            sqlParams(27) = CreateHasSettedParameter("@KosyuNoJido", entity.KosyuNoJido)                        '工種番号自動

            sqlParams(28) = CreateHasSettedParameter("@KosyuNoTaisyo1", entity.KosyuNoTaisyo1)                  '工種番号対象1
            sqlParams(29) = CreateHasSettedParameter("@KosyuNoTaisyo2", entity.KosyuNoTaisyo2)                  '工種番号対象2
            sqlParams(30) = CreateHasSettedParameter("@KosyuNoTaisyo3", entity.KosyuNoTaisyo3)                  '工種番号対象3
            sqlParams(31) = CreateHasSettedParameter("@KosyuNoTaisyo4", entity.KosyuNoTaisyo4)                  '工種番号対象4
            sqlParams(32) = CreateHasSettedParameter("@KosyuNoTaisyo5", entity.KosyuNoTaisyo5)                  '工種番号対象5
            sqlParams(33) = CreateHasSettedParameter("@KosyuNoTaisyo6", entity.KosyuNoTaisyo6)                  '工種番号対象6
            sqlParams(34) = CreateHasSettedParameter("@KosyuNoTaisyo7", entity.KosyuNoTaisyo7)                  '工種番号対象7
            sqlParams(35) = CreateHasSettedParameter("@KosyuNoTaisyo8", entity.KosyuNoTaisyo8)                  '工種番号対象8
            sqlParams(36) = CreateHasSettedParameter("@KosyuNoTaisyo9", entity.KosyuNoTaisyo9)                  '工種番号対象9


            ' The rounding 桁 and 方法 pairs are passed through as text with no check. An empty
            ' string is stored as "".
            sqlParams(37) = CreateHasSettedParameter("@GenkaSuryoHasuuCyoseiKeta", entity.GenkaSuryoHasuuCyoseiKeta)      '原価数量端数調整桁

            sqlParams(38) = CreateHasSettedParameter("@GenkaSuryoHasuuCyoseiHoho", entity.GenkaSuryoHasuuCyoseiHoho)        '原価数量端数調整方法

            sqlParams(39) = CreateHasSettedParameter("@MitsumoriSuryoHasuuCyoseiKeta", entity.MitsumoriSuryoHasuuCyoseiKeta)      '見積数量端数調整桁

            sqlParams(40) = CreateHasSettedParameter("@MitsumoriSuryoHasuuCyoseiHoho", entity.MitsumoriSuryoHasuuCyoseiHoho)      '見積数量端数調整方法

            sqlParams(41) = CreateHasSettedParameter("@GenkaHasuuCyoseiKeta", entity.GenkaHasuuCyoseiKeta)                '原価端数調整桁

            sqlParams(42) = CreateHasSettedParameter("@GenkaHasuuCyoseiHoho", entity.GenkaHasuuCyoseiHoho)        '原価端数調整方法

            sqlParams(43) = CreateHasSettedParameter("@MitsumoriHasuuCyoseiKeta", entity.MitsumoriHasuuCyoseiKeta)      '見積端数調整桁

            sqlParams(44) = CreateHasSettedParameter("@MitsumoriHasuuCyoseiHoho", entity.MitsumoriHasuuCyoseiHoho)      '見積端数調整方法

            sqlParams(45) = CreateHasSettedParameter("@GenkaKingakuHasuuCyoseiKeta", entity.GenkaKingakuHasuuCyoseiKeta)      '原価金額端数調整桁

            sqlParams(46) = CreateHasSettedParameter("@GenkaKingakuHasuuCyoseiHoho", entity.GenkaKingakuHasuuCyoseiHoho)      '原価金額端数調整方法

            sqlParams(47) = CreateHasSettedParameter("@SokatsuHasuuCyoseiKeta", entity.SokatsuHasuuCyoseiKeta)                '総括端数調整桁

            sqlParams(48) = CreateHasSettedParameter("@SokatsuHasuuCyoseiHoho", entity.SokatsuHasuuCyoseiHoho)                '総括端数調整方法

            sqlParams(49) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiKeta", entity.SyohiZeiHasuuCyoseiKeta)            '消費税端数調整桁

            sqlParams(50) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiHoho", entity.SyohiZeiHasuuCyoseiHoho)            '消費税端数調整方法

            sqlParams(51) = CreateHasSettedParameter("@SuryoSyosutenIkaHyoji", entity.SuryoSyosutenIkaHyoji)            '数量小数点以下表示

            sqlParams(52) = CreateHasSettedParameter("@TankaSyosutenIkaHyoji", entity.TankaSyosutenIkaHyoji)            '単価小数点以下表示

            sqlParams(53) = CreateHasSettedParameter("@CyubunruiCodeSyokichi", entity.CyubunruiCodeSyokichi)            '中分類コード初期値

            sqlParams(54) = CreateHasSettedParameter("@RoumuKubunSyokichi", entity.RoumuKubunSyokichi)            '労務区分初期値

            sqlParams(55) = CreateHasSettedParameter("@MitsumoriKingakuHasuuCyoseiKeta", entity.MitsumoriKingakuHasuuCyoseiKeta)            '見積金額端数調整桁

            sqlParams(56) = CreateHasSettedParameter("@MitsumoriKingakuHasuuCyoseiHoho", entity.MitsumoriKingakuHasuuCyoseiHoho)            '見積金額端数調整方法

            ' Slot 57 is filled last and its placeholder is last in CreateInsertSQL. The slot
            ' index itself does not tie it to that position, because binding is by name.
            sqlParams(57) = CreateHasSettedParameter("@KosyuNoPattern", entity.KosyuNoPattern)                  '工種番号パターン

            'データの追加
            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, sqlParams)

        End Function
        ''' <summary>
        ''' Insert文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim builder As New System.Text.StringBuilder

            With builder
                ' The column list and the VALUES list pair up by position, not by name. A column
                ' added to one list must go in the same place in the other. For example, 見積金額端数調整桁
                ' and 見積金額端数調整方法 come after 原価金額端数調整方法 in both lists.
                .Append("INSERT INTO Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' From here on, each column name pairs with the placeholder at the same position
                ' in the VALUES list below. For example, 見積番号 is the first column and @MitsumoriNo
                ' the first value.
                .Append("見積番号,         ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("パターン名称,     ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("備考,             ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("入力方法フラグ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("複合入力フラグ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("使用資材マスタCD, ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細詳細表示,     ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細カード表示,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件1,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件2,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件3,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件4,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件5,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件6,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件7,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件8,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件9,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("分類,             ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("自社コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' 登録日 and 更新日 receive either the entity's date or NULL, as decided in the Insert
                ' overload that takes tran.
                .Append("登録日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("登録ユーザ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("更新ユーザ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' 削除フラグ closes the block of general columns. The 優先物価単価 and later columns were
                ' placed after it, and each has a matching entry after @DelFlg in VALUES.
                .Append("削除フラグ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("優先物価単価,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' 建設物価履歴コード and 積算資料履歴コード may receive NULL, from Decimal.MinValue on the entity.
                .Append("建設物価履歴コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("積算資料履歴コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号自動,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象1,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象2,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象3,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象4,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象5,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象6,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象7,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象8,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象9,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The rounding columns follow, in pairs of 桁 then 方法. VALUES lists the matching
                ' parameters in the same pair order.
                .Append("原価数量端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価数量端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積数量端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積数量端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価金額端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価金額端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積金額端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積金額端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("総括端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("総括端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("消費税端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("消費税端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("数量小数点以下表示,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("単価小数点以下表示,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("中分類コード初期値,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("労務区分初期値,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' This is the last column, so it takes no trailing comma. A column added after it
                ' needs a comma added here and a matching entry at the end of VALUES.
                .Append("工種番号パターン      ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)
                .Append("VALUES ")
                .Append(vbCrLf)
                .Append("( ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The VALUES list starts here. It has to keep the same count as the column list
                ' above. One entry too many or too few makes SQL Server reject the statement.
                .Append("@MitsumoriNo,     ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@PaternName,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@Biko,            ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@InputFlg,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@FukugoFlg,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@ShizaiCD,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiSyosai,    ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiCard,      ")
                .Append(vbCrLf)
                .Append(vbTab)                                  '明細条件1～9
                .Append("@MeisaiJyoken1,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken2,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken3,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken4,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken5,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken6,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken7,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken8,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MeisaiJyoken9,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@Bunrui,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@JisyaCD,         ")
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
                .Append("@KoshinUser,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' @DelFlg matches 削除フラグ, the last of the general columns, before the later block
                ' that starts with @YusenBukkaTanka.
                .Append("@DelFlg,          ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@YusenBukkaTanka,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KensetsuBukkaRirekiCode,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@SekisanShiryoRirekiCode,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoJido,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo1,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo2,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo3,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo4,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo5,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo6,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo7,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo8,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@KosyuNoTaisyo9,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The rounding parameters follow in the same 桁 then 方法 order as the column names.
                .Append("@GenkaSuryoHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@GenkaSuryoHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriSuryoHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriSuryoHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@GenkaHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@GenkaHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@GenkaKingakuHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@GenkaKingakuHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriKingakuHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@MitsumoriKingakuHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@SokatsuHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@SokatsuHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@SyohiZeiHasuuCyoseiKeta,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@SyohiZeiHasuuCyoseiHoho,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' These two display settings pair with 数量小数点以下表示 and 単価小数点以下表示 in the column list.
                .Append("@SuryoSyosutenIkaHyoji,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@TankaSyosutenIkaHyoji,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@CyubunruiCodeSyokichi,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@RoumuKubunSyokichi,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' This must stay the last value, paired with 工種番号パターン at the end of the column
                ' list.
                .Append("@KosyuNoPattern      ")
                .Append(vbCrLf)
                .Append(") ")
                .Append(vbCrLf)
            End With

            ' A new string is built on each call. Nothing is cached, so a change here takes effect
            ' for every later insert.
            Return builder.ToString
        End Function

#End Region

#Region "UPDATE"
        ''' <summary>
        ''' データの更新（１件）
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Same shape as Insert: the count is returned only after a successful commit.
            Dim count As Integer = 0
            Dim conn As IDbConnection = GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim sqlTran As IDbTransaction = Nothing
            Try
                ' Open must come before BeginTransaction. An Open failure skips Rollback because
                ' sqlTran is still Nothing.
                conn.Open()
                ' Same pattern as Insert: one ReadCommitted transaction per call, with rollback
                ' and rethrow on any failure.
                sqlTran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This delegates to the full-record update, which writes every column from the
                ' entity.
                count = Update(sqlTran, entity)
                sqlTran.Commit()
            Catch ex As Exception
                '失敗
                If Not IsNothing(sqlTran) Then sqlTran.Rollback()
                ' The original exception reaches the caller after the rollback.
                Throw
            Finally
                If Not IsNothing(sqlTran) Then sqlTran.Dispose()
                ' The transaction is disposed before the connection in every case.
                If Not IsNothing(conn) Then conn.Dispose()
            End Try
            ' When no row matches 見積番号, this is the zero row count, not an error.
            Return count
        End Function
        ''' <summary>
        ''' データの更新（１件）
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' The same 58 parameters as Insert are built, using the same slot indexes and the same
            ' NULL rules for dates and history codes, because CreateUpdateSQL refers to all of
            ' them.
            Dim sqlParams(57) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            sqlParams(1) = CreateHasSettedParameter("@PaternName", entity.PaternName)
            sqlParams(2) = CreateHasSettedParameter("@Biko", entity.Biko)
            sqlParams(3) = CreateHasSettedParameter("@InputFlg", entity.InputFlg)
            sqlParams(4) = CreateHasSettedParameter("@FukugoFlg", entity.FukugoFlg)
            sqlParams(5) = CreateHasSettedParameter("@ShizaiCD", entity.ShizaiCD)
            sqlParams(6) = CreateHasSettedParameter("@MeisaiSyosai", entity.MeisaiSyosai)
            sqlParams(7) = CreateHasSettedParameter("@MeisaiCard", entity.MeisaiCard)
            sqlParams(8) = CreateHasSettedParameter("@MeisaiJyoken1", entity.MeisaiJyoken1)
            sqlParams(9) = CreateHasSettedParameter("@MeisaiJyoken2", entity.MeisaiJyoken2)
            sqlParams(10) = CreateHasSettedParameter("@MeisaiJyoken3", entity.MeisaiJyoken3)
            sqlParams(11) = CreateHasSettedParameter("@MeisaiJyoken4", entity.MeisaiJyoken4)
            sqlParams(12) = CreateHasSettedParameter("@MeisaiJyoken5", entity.MeisaiJyoken5)
            sqlParams(13) = CreateHasSettedParameter("@MeisaiJyoken6", entity.MeisaiJyoken6)
            sqlParams(14) = CreateHasSettedParameter("@MeisaiJyoken7", entity.MeisaiJyoken7)
            sqlParams(15) = CreateHasSettedParameter("@MeisaiJyoken8", entity.MeisaiJyoken8)
            sqlParams(16) = CreateHasSettedParameter("@MeisaiJyoken9", entity.MeisaiJyoken9)
            sqlParams(17) = CreateHasSettedParameter("@Bunrui", entity.Bunrui)
            ' An entity that was never filled sends 0 for 自社コード here and overwrites the stored
            ' value.
            sqlParams(18) = CreateHasSettedParameter("@JisyaCD", entity.JisyaCD)
            ' The default Date means "not set" and is written as NULL.
            If entity.TorokuBi = #12:00:00 AM# Then                                                     '登録日
                ' Because CreateUpdateSQL also sets 登録日, an entity whose TorokuBi is the default
                ' Date clears the stored registration date to NULL.
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = #12:00:00 AM# Then                                                     '更新日
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            sqlParams(21) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            sqlParams(22) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is written in full updates too, so a full update can set or clear the delete
            ' flag as a side effect.
            sqlParams(23) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            sqlParams(24) = CreateHasSettedParameter("@YusenBukkaTanka", entity.YusenBukkaTanka)                '優先物価単価

            ' Decimal.MinValue clears the stored history code to NULL. A value of 0 stores 0.
            If entity.KensetsuBukkaRirekiCode = Decimal.MinValue Then                                           '建設物価履歴コード
                sqlParams(25) = CreateHasSettedParameter("@KensetsuBukkaRirekiCode", DBNull.Value)
            Else
                sqlParams(25) = CreateHasSettedParameter("@KensetsuBukkaRirekiCode", entity.KensetsuBukkaRirekiCode)
            End If

            If entity.SekisanShiryoRirekiCode = Decimal.MinValue Then                                           '積算資料履歴コード
                sqlParams(26) = CreateHasSettedParameter("@SekisanShiryoRirekiCode", DBNull.Value)
            Else
                sqlParams(26) = CreateHasSettedParameter("@SekisanShiryoRirekiCode", entity.SekisanShiryoRirekiCode)
            End If

            ' The 工種番号 settings are written from the entity as they are, in the same way as in
            ' Insert.
            sqlParams(27) = CreateHasSettedParameter("@KosyuNoJido", entity.KosyuNoJido)        '工種番号自動

            sqlParams(28) = CreateHasSettedParameter("@KosyuNoTaisyo1", entity.KosyuNoTaisyo1)        '工種番号対象1

            sqlParams(29) = CreateHasSettedParameter("@KosyuNoTaisyo2", entity.KosyuNoTaisyo2)        '工種番号対象2

            sqlParams(30) = CreateHasSettedParameter("@KosyuNoTaisyo3", entity.KosyuNoTaisyo3)        '工種番号対象3

            sqlParams(31) = CreateHasSettedParameter("@KosyuNoTaisyo4", entity.KosyuNoTaisyo4)        '工種番号対象4

            sqlParams(32) = CreateHasSettedParameter("@KosyuNoTaisyo5", entity.KosyuNoTaisyo5)        '工種番号対象5

            sqlParams(33) = CreateHasSettedParameter("@KosyuNoTaisyo6", entity.KosyuNoTaisyo6)        '工種番号対象6

            sqlParams(34) = CreateHasSettedParameter("@KosyuNoTaisyo7", entity.KosyuNoTaisyo7)        '工種番号対象7

            sqlParams(35) = CreateHasSettedParameter("@KosyuNoTaisyo8", entity.KosyuNoTaisyo8)        '工種番号対象8

            sqlParams(36) = CreateHasSettedParameter("@KosyuNoTaisyo9", entity.KosyuNoTaisyo9)        '工種番号対象9

            sqlParams(37) = CreateHasSettedParameter("@GenkaSuryoHasuuCyoseiKeta", entity.GenkaSuryoHasuuCyoseiKeta)      '原価数量端数調整桁

            sqlParams(38) = CreateHasSettedParameter("@GenkaSuryoHasuuCyoseiHoho", entity.GenkaSuryoHasuuCyoseiHoho)        '原価数量端数調整方法

            sqlParams(39) = CreateHasSettedParameter("@MitsumoriSuryoHasuuCyoseiKeta", entity.MitsumoriSuryoHasuuCyoseiKeta)      '見積数量端数調整桁

            sqlParams(40) = CreateHasSettedParameter("@MitsumoriSuryoHasuuCyoseiHoho", entity.MitsumoriSuryoHasuuCyoseiHoho)      '見積数量端数調整方法

            sqlParams(41) = CreateHasSettedParameter("@GenkaHasuuCyoseiKeta", entity.GenkaHasuuCyoseiKeta)      '原価端数調整桁

            sqlParams(42) = CreateHasSettedParameter("@GenkaHasuuCyoseiHoho", entity.GenkaHasuuCyoseiHoho)        '原価端数調整方法

            sqlParams(43) = CreateHasSettedParameter("@MitsumoriHasuuCyoseiKeta", entity.MitsumoriHasuuCyoseiKeta)      '見積端数調整桁

            sqlParams(44) = CreateHasSettedParameter("@MitsumoriHasuuCyoseiHoho", entity.MitsumoriHasuuCyoseiHoho)      '見積端数調整方法

            sqlParams(45) = CreateHasSettedParameter("@GenkaKingakuHasuuCyoseiKeta", entity.GenkaKingakuHasuuCyoseiKeta)      '原価金額端数調整桁

            sqlParams(46) = CreateHasSettedParameter("@GenkaKingakuHasuuCyoseiHoho", entity.GenkaKingakuHasuuCyoseiHoho)      '原価金額端数調整方法

            sqlParams(47) = CreateHasSettedParameter("@SokatsuHasuuCyoseiKeta", entity.SokatsuHasuuCyoseiKeta)                '総括端数調整桁

            sqlParams(48) = CreateHasSettedParameter("@SokatsuHasuuCyoseiHoho", entity.SokatsuHasuuCyoseiHoho)                '総括端数調整方法

            sqlParams(49) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiKeta", entity.SyohiZeiHasuuCyoseiKeta)            '消費税端数調整桁

            sqlParams(50) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiHoho", entity.SyohiZeiHasuuCyoseiHoho)            '消費税端数調整方法

            sqlParams(51) = CreateHasSettedParameter("@SuryoSyosutenIkaHyoji", entity.SuryoSyosutenIkaHyoji)            '数量小数点以下表示

            sqlParams(52) = CreateHasSettedParameter("@TankaSyosutenIkaHyoji", entity.TankaSyosutenIkaHyoji)            '単価小数点以下表示

            sqlParams(53) = CreateHasSettedParameter("@CyubunruiCodeSyokichi", entity.CyubunruiCodeSyokichi)            '中分類コード初期値

            sqlParams(54) = CreateHasSettedParameter("@RoumuKubunSyokichi", entity.RoumuKubunSyokichi)            '労務区分初期値

            sqlParams(55) = CreateHasSettedParameter("@MitsumoriKingakuHasuuCyoseiKeta", entity.MitsumoriKingakuHasuuCyoseiKeta)            '見積金額端数調整桁

            sqlParams(56) = CreateHasSettedParameter("@MitsumoriKingakuHasuuCyoseiHoho", entity.MitsumoriKingakuHasuuCyoseiHoho)            '見積金額端数調整方法

            ' The parameter for the last SET entry, 工種番号パターン, is bound by name like the rest.
            sqlParams(57) = CreateHasSettedParameter("@KosyuNoPattern", entity.KosyuNoPattern)                  '工種番号パターン

            'データの更新
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, sqlParams)

        End Function
        ''' <summary>
        ''' Update文作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            Dim builder As New System.Text.StringBuilder

            With builder
                ' Every listed column is overwritten from the entity. A caller must fill the whole
                ' entity, for example from SelectDataEntity, or fields left blank will replace the
                ' stored values.
                .Append("UPDATE Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                ' 見積番号 is set to the same @MitsumoriNo that the WHERE clause matches, so the key
                ' never changes through this update.
                .Append(" 見積番号         = @MitsumoriNo,    ")
                .Append(vbCrLf)
                .Append(" パターン名称     = @PaternName,     ")
                .Append(vbCrLf)
                .Append(" 備考             = @Biko,           ")
                .Append(vbCrLf)
                .Append(" 入力方法フラグ   = @InputFlg,       ")
                .Append(vbCrLf)
                .Append(" 複合入力フラグ   = @FukugoFlg,      ")
                .Append(vbCrLf)
                .Append(" 使用資材マスタCD = @ShizaiCD,       ")
                .Append(vbCrLf)
                .Append(" 明細詳細表示     = @MeisaiSyosai,   ")
                .Append(vbCrLf)
                .Append(" 明細カード表示   = @MeisaiCard,     ")
                .Append(vbCrLf)
                .Append(" 明細条件1        = @MeisaiJyoken1,  ")
                .Append(vbCrLf)
                .Append(" 明細条件2        = @MeisaiJyoken2,  ")
                .Append(vbCrLf)
                .Append(" 明細条件3        = @MeisaiJyoken3,  ")
                .Append(vbCrLf)
                .Append(" 明細条件4        = @MeisaiJyoken4,  ")
                .Append(vbCrLf)
                .Append(" 明細条件5        = @MeisaiJyoken5,  ")
                .Append(vbCrLf)
                .Append(" 明細条件6        = @MeisaiJyoken6,  ")
                .Append(vbCrLf)
                .Append(" 明細条件7        = @MeisaiJyoken7,  ")
                .Append(vbCrLf)
                .Append(" 明細条件8        = @MeisaiJyoken8,  ")
                .Append(vbCrLf)
                .Append(" 明細条件9        = @MeisaiJyoken9,  ")
                .Append(vbCrLf)
                .Append(" 分類             = @Bunrui,         ")
                .Append(vbCrLf)
                .Append(" 自社コード       = @JisyaCD,        ")
                .Append(vbCrLf)
                ' 登録日 and 登録ユーザ are overwritten as well, so the entity must carry the original
                ' registration values to keep them.
                .Append(" 登録日           = @TorokuBi,       ")
                .Append(vbCrLf)
                .Append(" 更新日           = @KoshinBi,       ")
                .Append(vbCrLf)
                .Append(" 登録ユーザ       = @TorokuUser,     ")
                .Append(vbCrLf)
                .Append(" 更新ユーザ       = @KoshinUser,     ")
                .Append(vbCrLf)
                ' The delete flag is part of the full update, which is how this statement differs
                ' from Update4 and Update5.
                .Append(" 削除フラグ       = @DelFlg,         ")
                .Append(vbCrLf)
                .Append(" 優先物価単価     = @YusenBukkaTanka,          ")
                .Append(vbCrLf)
                ' These receive NULL when the entity holds Decimal.MinValue, as prepared in the
                ' Update overload that takes tran.
                .Append(" 建設物価履歴コード   = @KensetsuBukkaRirekiCode,          ")
                .Append(vbCrLf)
                .Append(" 積算資料履歴コード   = @SekisanShiryoRirekiCode,          ")
                .Append(vbCrLf)
                .Append(" 工種番号自動         = @KosyuNoJido,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象1        = @KosyuNoTaisyo1,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象2        = @KosyuNoTaisyo2,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象3        = @KosyuNoTaisyo3,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象4        = @KosyuNoTaisyo4,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象5        = @KosyuNoTaisyo5,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象6        = @KosyuNoTaisyo6,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象7        = @KosyuNoTaisyo7,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象8        = @KosyuNoTaisyo8,          ")
                .Append(vbCrLf)
                .Append(" 工種番号対象9        = @KosyuNoTaisyo9,          ")
                .Append(vbCrLf)
                .Append(" 原価数量端数調整桁   = @GenkaSuryoHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 原価数量端数調整方法 = @GenkaSuryoHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 見積数量端数調整桁   = @MitsumoriSuryoHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 見積数量端数調整方法 = @MitsumoriSuryoHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 原価端数調整桁       = @GenkaHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 原価端数調整方法     = @GenkaHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 見積端数調整桁       = @MitsumoriHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 見積端数調整方法     = @MitsumoriHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 原価金額端数調整桁   = @GenkaKingakuHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 原価金額端数調整方法 = @GenkaKingakuHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 見積金額端数調整桁   = @MitsumoriKingakuHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 見積金額端数調整方法 = @MitsumoriKingakuHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 総括端数調整桁       = @SokatsuHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 総括端数調整方法     = @SokatsuHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 消費税端数調整桁     = @SyohiZeiHasuuCyoseiKeta,          ")
                .Append(vbCrLf)
                .Append(" 消費税端数調整方法   = @SyohiZeiHasuuCyoseiHoho,          ")
                .Append(vbCrLf)
                .Append(" 数量小数点以下表示   = @SuryoSyosutenIkaHyoji,          ")
                .Append(vbCrLf)
                .Append(" 単価小数点以下表示   = @TankaSyosutenIkaHyoji,          ")
                .Append(vbCrLf)
                .Append(" 中分類コード初期値   = @CyubunruiCodeSyokichi,          ")
                .Append(vbCrLf)
                .Append(" 労務区分初期値       = @RoumuKubunSyokichi,          ")
                .Append(vbCrLf)
                ' This is the last SET entry, so it has no trailing comma. An entry added after it
                ' needs a comma added here.
                .Append(" 工種番号パターン     = @KosyuNoPattern          ")
                .Append(vbCrLf)
                ' Without the WHERE clause, every row in the table would receive this entity's
                ' values, including its 見積番号.
                .Append(" WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Only the row whose number equals the entity's number is touched. When there is
                ' no match, zero rows are affected and no error is raised.
                .Append("見積番号       = @MitsumoriNo     ")
                .Append(vbCrLf)
            End With

            Return builder.ToString
        End Function

        ''' <summary>
        ''' データの更新2（１件）
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update2(ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Same connection, transaction and cleanup pattern as Insert, applied to the partial
            ' update in Update2.
            Dim count As Integer = 0
            Dim conn As IDbConnection = GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim sqlTran As IDbTransaction = Nothing
            Try
                conn.Open()
                ' Same pattern as Insert: one ReadCommitted transaction per call, with rollback
                ' and rethrow on failure.
                sqlTran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This delegates to the overload that writes only 更新日, 更新ユーザ and 削除フラグ.
                count = Update2(sqlTran, entity)
                sqlTran.Commit()
            Catch ex As Exception
                '失敗
                If Not IsNothing(sqlTran) Then sqlTran.Rollback()
                Throw
            Finally
                If Not IsNothing(sqlTran) Then sqlTran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()
            End Try
            Return count
        End Function
        ''' <summary>
        ''' データの更新2（１件）
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Only 更新日, 更新ユーザ and 削除フラグ change, so a record can be flagged or unflagged without
            ' touching any of its other columns.
            Dim sqlParams(7) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' An update date that was never set is written as NULL, not as the current time.
            If entity.KoshinBi = #12:00:00 AM# Then                                                     '更新日
                ' Only 更新日 has the NULL mapping here. 登録日 is not part of this statement.
                sqlParams(1) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                sqlParams(1) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            ' The update user is written as given. An empty string replaces the stored name with
            ' "".
            sqlParams(2) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' The entity's integer DelFlg is the value written, for example 1 from a read that
            ' found the flag set.
            sqlParams(3) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            'データの更新
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2, sqlParams)

        End Function
        ''' <summary>
        ''' Update文作成2
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL2() As String
            Dim builder As New System.Text.StringBuilder
            With builder
                ' The statement targets the same table and key as the full update but sets three
                ' columns only.
                .Append("UPDATE Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                .Append(" 更新日              =  @KoshinBi,          ")
                .Append(vbCrLf)
                .Append(" 更新ユーザ          =  @KoshinUser,        ")
                .Append(vbCrLf)
                ' This is the last SET entry, so it has no comma.
                .Append(" 削除フラグ          =  @DelFlg             ")
                .Append(vbCrLf)
                .Append(" WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Matching is on the key alone. When no row has this number, zero rows change.
                .Append("見積番号          =  @MitsumoriNo        ")
                .Append(vbCrLf)
            End With

            Return builder.ToString
        End Function

        ''' <summary>
        ''' データの更新4（１件）
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update4(ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Same pattern as Insert, wrapping the partial update in Update4.
            Dim count As Integer = 0
            Dim conn As IDbConnection = GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim sqlTran As IDbTransaction = Nothing
            Try
                conn.Open()
                ' Same pattern as Insert: one ReadCommitted transaction per call, with rollback
                ' and rethrow on failure.
                sqlTran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This delegates to the overload that writes 複合入力フラグ, 明細カード表示 and 明細条件1 to 4.
                count = Update4(sqlTran, entity)
                sqlTran.Commit()
            Catch ex As Exception
                '失敗
                If Not IsNothing(sqlTran) Then sqlTran.Rollback()
                Throw
            Finally
                If Not IsNothing(sqlTran) Then sqlTran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()
            End Try
            Return count
        End Function
        ''' <summary>
        ''' データの更新4（１件）
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update4(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            Dim sqlParams(23) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' The slot indexes are the same ones the full Update uses for these parameters, so 4
            ' is @FukugoFlg and 7 is @MeisaiCard in both.
            sqlParams(4) = CreateHasSettedParameter("@FukugoFlg", entity.FukugoFlg)
            sqlParams(7) = CreateHasSettedParameter("@MeisaiCard", entity.MeisaiCard)
            ' 明細条件1 to 9 are all bound here, but CreateUpdateSQL4 refers to 明細条件1 to 4 only.
            sqlParams(8) = CreateHasSettedParameter("@MeisaiJyoken1", entity.MeisaiJyoken1)
            sqlParams(9) = CreateHasSettedParameter("@MeisaiJyoken2", entity.MeisaiJyoken2)
            sqlParams(10) = CreateHasSettedParameter("@MeisaiJyoken3", entity.MeisaiJyoken3)
            sqlParams(11) = CreateHasSettedParameter("@MeisaiJyoken4", entity.MeisaiJyoken4)
            sqlParams(12) = CreateHasSettedParameter("@MeisaiJyoken5", entity.MeisaiJyoken5)
            sqlParams(13) = CreateHasSettedParameter("@MeisaiJyoken6", entity.MeisaiJyoken6)
            sqlParams(14) = CreateHasSettedParameter("@MeisaiJyoken7", entity.MeisaiJyoken7)
            sqlParams(15) = CreateHasSettedParameter("@MeisaiJyoken8", entity.MeisaiJyoken8)
            sqlParams(16) = CreateHasSettedParameter("@MeisaiJyoken9", entity.MeisaiJyoken9)

            If entity.TorokuBi = #12:00:00 AM# Then                                                     '登録日
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                sqlParams(19) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If

            If entity.KoshinBi = #12:00:00 AM# Then                                                     '更新日
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                sqlParams(20) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If

            sqlParams(21) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            sqlParams(22) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            sqlParams(23) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            'データの更新
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL4, sqlParams)

        End Function
        ''' <summary>
        ''' Update文作成4
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL4() As String
            Dim builder As New System.Text.StringBuilder
            With builder
                ' Like the other partial updates, this keeps the key fixed and changes only the
                ' listed columns of the row that matches.
                .Append("UPDATE Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                ' Only 複合入力フラグ, 明細カード表示 and 明細条件1 to 4 change. 明細条件5 to 9, the dates, the
                ' users and the delete flag keep their stored values.
                .Append(" 複合入力フラグ   = @FukugoFlg,      ")
                .Append(vbCrLf)
                .Append(" 明細カード表示   = @MeisaiCard,      ")
                .Append(vbCrLf)
                .Append(" 明細条件1        = @MeisaiJyoken1,  ")
                .Append(vbCrLf)
                .Append(" 明細条件2        = @MeisaiJyoken2,  ")
                .Append(vbCrLf)
                .Append(" 明細条件3        = @MeisaiJyoken3,  ")
                .Append(vbCrLf)
                ' 明細条件4 is the last SET entry, so it has no comma.
                .Append(" 明細条件4        = @MeisaiJyoken4  ")
                .Append(vbCrLf)
                .Append(" WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Zero rows change when no record has this number, and no error is raised.
                .Append("見積番号       = @MitsumoriNo     ")
                .Append(vbCrLf)
            End With
            Return builder.ToString
        End Function

        ''' <summary>
        ''' データの更新5（１件）
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update5(ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Same pattern as Insert, wrapping the 消費税 rounding update in Update5.
            Dim count As Integer = 0
            Dim conn As IDbConnection = GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim sqlTran As IDbTransaction = Nothing
            Try
                conn.Open()
                ' Same pattern as Insert: one ReadCommitted transaction per call, with rollback
                ' and rethrow on failure.
                sqlTran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                ' This delegates to the three-parameter overload below.
                count = Update5(sqlTran, entity)
                sqlTran.Commit()
            Catch ex As Exception
                '失敗
                If Not IsNothing(sqlTran) Then sqlTran.Rollback()
                Throw
            Finally
                If Not IsNothing(sqlTran) Then sqlTran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()
            End Try
            Return count
        End Function
        ''' <summary>
        ''' データの更新5（１件）
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Update5(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            Dim sqlParams(2) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
            ' The 方法 parameter is put into the array before the 桁 parameter, the reverse of the
            ' SET order in CreateUpdateSQL5. This works because each parameter is matched to its
            ' placeholder by name.
            sqlParams(1) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiHoho", entity.SyohiZeiHasuuCyoseiHoho)
            sqlParams(2) = CreateHasSettedParameter("@SyohiZeiHasuuCyoseiKeta", entity.SyohiZeiHasuuCyoseiKeta)

            'データの更新
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL5, sqlParams)

        End Function
        ''' <summary>
        ''' Update文作成5
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL5() As String
            Dim builder As New System.Text.StringBuilder
            With builder
                .Append("UPDATE Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("SET ")
                .Append(vbCrLf)
                ' Only the consumption-tax rounding digit and method change. Every other column of
                ' the record is left as it is.
                .Append(" 消費税端数調整桁   = @SyohiZeiHasuuCyoseiKeta,     ")
                .Append(vbCrLf)
                ' This is the last SET entry, so it has no comma.
                .Append(" 消費税端数調整方法 = @SyohiZeiHasuuCyoseiHoho      ")
                .Append(vbCrLf)
                .Append(" WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The key match is the same as in the other updates. When no row matches, zero
                ' rows are reported.
                .Append("見積番号       = @MitsumoriNo     ")
                .Append(vbCrLf)
            End With
            Return builder.ToString
        End Function

#End Region

#Region "DELETE"
        ''' <summary>
        ''' データの削除
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriHyoshi1) As Integer
            ' Delete runs only inside the caller's transaction and opens no connection of its own.
            Dim sqlParams(2) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)  '見積番号

            'データの削除
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, sqlParams)

        End Function
        ''' <summary>
        ''' delete文作成。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String
            ' The DELETE is built new on each call, with one named parameter and one literal
            ' condition.
            Dim builder As New System.Text.StringBuilder

            With builder
                ' Rows are removed from the Re table only. 見積表紙データ１, which CopyData fills, is not
                ' touched.
                .Append("DELETE FROM Re見積表紙データ１ ")
                .Append(vbCrLf)
                .Append("WHERE ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Both this key match and the flag condition on the next lines must hold for a row
                ' to be removed.
                .Append("見積番号   = @MitsumoriNo ")
                .Append(vbCrLf)
                ' Because of the AND, a row with the right number but a flag that does not equal
                ' 'True' is kept, and ExecuteNonQuery reports zero rows.
                .Append(" AND ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Only a row that is already flagged as deleted is removed. A record with the same
                ' number that is not flagged stays in place, and the count is zero.
                .Append("削除フラグ = 'True'       ")
                .Append(vbCrLf)
            End With

            Return builder.ToString
        End Function
#End Region

#Region "コピー"
        ''' <summary>
        ''' データのコピー
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="strSMitsumoriNo">複写元見積番号</param>
        ''' <param name="strDMitsumoriNo">複写先見積番号</param>
        ''' <param name="strMachine">登録・更新ユーザ</param>
        ''' <returns>成否</returns>
        ''' <remarks></remarks>
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, _
                                 ByVal strMachine As String) As Integer
            ' Runs inside the caller's transaction. This method neither commits nor rolls back,
            ' and a failure leaves that decision to the caller.
            Dim sqlParams(2) As IDataParameter
            'パラメータ設定
            sqlParams(0) = CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            ' @DMitsumoriNo becomes the key of the new row in 見積表紙データ１. If that number already
            ' exists there, the insert may fail on the table's key, and the caller's transaction
            ' decides what happens next.
            sqlParams(1) = CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            ' @Machine fills both user columns of the new row.
            sqlParams(2) = CreateHasSettedParameter("@Machine", strMachine)
            'データのコピー
            Return ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL, sqlParams)

        End Function
        ''' <summary>
        ''' copy文作成。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateCopySQL() As String
            ' The copy is a single INSERT ... SELECT, so reading the source and writing the target
            ' happen in one statement inside the caller's transaction.
            Dim builder As New System.Text.StringBuilder

            With builder
                ' The INSERT names no target columns, so this SELECT list has to match the columns
                ' of 見積表紙データ１ one for one, in that table's own order and count. Adding, removing
                ' or moving a column in either table breaks the copy or shifts values into the
                ' wrong columns.
                .Append("INSERT INTO 見積表紙データ１ ")
                .Append(vbCrLf)
                .Append(" SELECT              ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The new estimate number goes into the first column in place of the source
                ' number. Every other copied column is taken from the source row as it is.
                .Append("@DMitsumoriNo,    ")
                .Append(vbCrLf)                 'SELECT　@DMitsumoriNo,パターン名称,　備考,　入力方法フラグ,・・・
                .Append(vbTab)
                ' From here the source columns are copied one for one, in the target table's
                ' order, which is not the order used by CreateInsertSQL for the Re table.
                .Append("パターン名称,     ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("備考,             ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("入力方法フラグ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("複合入力フラグ,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("使用資材マスタCD, ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細詳細表示,     ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細カード表示,   ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件1,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件2,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件3,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件4,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件5,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件6,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件7,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件8,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("明細条件9,        ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("分類,             ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("自社コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Here 優先物価単価 and the history codes come straight after 自社コード, whereas
                ' CreateInsertSQL for the Re table puts the dates, users and delete flag in
                ' between. The two lists cannot be copied from each other.
                .Append("優先物価単価,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("建設物価履歴コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("積算資料履歴コード,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号自動,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' 工種番号パターン comes right after 工種番号自動 here, unlike in CreateInsertSQL, where it is
                ' the last column.
                .Append("工種番号パターン,      ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象1,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象2,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象3,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象4,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象5,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象6,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象7,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象8,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("工種番号対象9,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価数量端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価数量端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積数量端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積数量端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価金額端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("原価金額端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The 見積金額 pair follows the 原価金額 pair, matching the order of the target table that
                ' this SELECT feeds.
                .Append("見積金額端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("見積金額端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("総括端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("総括端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("消費税端数調整桁,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("消費税端数調整方法,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("数量小数点以下表示,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("単価小数点以下表示,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("中分類コード初期値,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("労務区分初期値,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Both dates come from the database server clock at the time of the copy, not from
                ' the source row. Both user columns below are set to the same @Machine value.
                .Append("GETDATE() 登録日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The aliases 登録日 and 更新日 are labels only. INSERT ... SELECT without a column list
                ' places each value by its position, so the alias does not decide which target
                ' column receives it. The value keeps the time of day, unlike dates read through
                ' ConvertDataSetToEntity.
                .Append("GETDATE() 更新日,           ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' Both user columns get the @Machine value, by position in the select list, so
                ' neither keeps the user names of the source row.
                .Append("@Machine,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                .Append("@Machine,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' The delete flag is copied unchanged, so a source row that is flagged as deleted
                ' produces a copy that is flagged as deleted as well.
                .Append("削除フラグ,       ")
                .Append(vbCrLf)
                .Append(vbTab)
                ' This column is read straight from the source row. No method of this class writes
                ' it, so the copy carries whatever the rework row already holds.
                .Append("自動処理パターンID       ")
                .Append(vbCrLf)
                ' The source is the Re table and the target is 見積表紙データ１. The source row is read
                ' but not changed or removed.
                .Append("  FROM   Re見積表紙データ１ ")
                .Append(vbCrLf)
                ' When no rework row has the source number, nothing is inserted and no error is
                ' raised. The returned count is how a caller can tell.
                .Append(" WHERE   Re見積表紙データ１.見積番号 = @SMitsumoriNo ")
                .Append(vbCrLf)
            End With

            ' The returned text contains three named placeholders, @DMitsumoriNo, @Machine and
            ' @SMitsumoriNo, each matching a parameter built in CopyData.
            Return builder.ToString
        End Function
#End Region

    End Class
End Namespace
