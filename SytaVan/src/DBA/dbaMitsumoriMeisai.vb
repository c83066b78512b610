' Reads rows from the 見積明細データ table, filtered by up to three optional keys, and returns them
' either as a raw DataTable or as one filled Entity.entityMitsumoriMeisai. Both public methods
' take the same three strings and build the same three named parameters. They share
' CreateListDataSQL, which adds a WHERE condition only for each non-empty key, so the SQL text
' names just the parameters it needs. Queries run through Helper on the connection from
' Helper.GetConnection("1", "大手門"). When nothing matches, both public methods return Nothing;
' otherwise SelectUserData passes the table to ConvertDataSetToEntity, which reads only its first
' sorted row and copies each column into a string property, using a fixed default for nulls.
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
    Partial Public Class dbaMitsumoriMeisai
        Inherits MelleRa.DBA.DataAccessBase
        ''' <summary>
        ''' 一覧を取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strMitsumoriNo As String, _
                                       ByVal strGyoNo As String, _
                                       ByVal strGyoichi As String) As DataTable

            ' Filled by Helper.ExecuteDataset; only its first table is read, and it is handed to
            ' the caller as is.
            Dim ds As DataSet
            ' A VB array bound is the upper index, so pars(2) holds three slots, one for each key.
            Dim pars(2) As IDataParameter
            ' All three parameters are created even when their key is empty and the SQL never
            ' mentions them; the query matches values to parameters by name (@MitsumoriNo, @GyoNo,
            ' @Gyoichi), so unused ones have no effect.
            pars(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            pars(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            pars(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' The SQL text is rebuilt on every call from the same three strings, so the set of
            ' conditions matches exactly the keys the caller filled in.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), _
                                       CommandType.Text, _
                                       CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                                       pars _
            )

            ' OrElse stops at the first true test, so ds.Tables(0) is not read when ds is Nothing.
            ' A query that runs but matches no rows is treated the same as a missing result.
            If IsNothing(ds) OrElse _
               IsNothing(ds.Tables(0)) OrElse _
               ds.Tables(0).Rows.Count = 0 _
            Then
                ' Callers get Nothing rather than an empty DataTable, so they must check for
                ' Nothing before touching Rows or Columns.
                Return Nothing
            End If

            ' The table keeps the database's column names from Select *, in the order set by
            ' CreateListDataSQL.
            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' SQL文を取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, _
                                       ByVal strGyoNo As String, _
                                       ByVal strGyoichi As String) As String
            ' The statement is built in pieces because its WHERE clause depends on which keys are
            ' non-empty; key values are never put into the text, only the parameter names.
            Dim sql As New System.Text.StringBuilder
            With sql
                ' Each piece ends with vbCrLf, which keeps keywords and column names apart in the
                ' final text.
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	見積明細データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This condition is always present and drops rows whose 見積番号 is an empty string.
                ' Because it is always there, every optional condition below can safely begin with
                ' "And".
                .Append("	見積番号 <> '' " & vbCrLf)
                ' In VB, comparing a string that is Nothing with "" counts as equal, so a Nothing
                ' argument is skipped just like an empty one.
                If strMitsumoriNo <> "" Then
                    ' Example: ("M01", "", "3") gives Where 見積番号 <> '' And 見積番号 = @MitsumoriNo And
                    ' 工事行位置 = @Gyoichi. With all three empty, every row with a non-empty 見積番号 is
                    ' returned.
                    .Append("And " & vbCrLf)
                    .Append("	見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                ' Adds the 行番号 condition only when a value is given; each key is tested on its
                ' own, so any mix of keys is allowed.
                If strGyoNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	行番号 = @GyoNo " & vbCrLf)
                End If
                ' Adds the 工事行位置 condition; this key can be given without 見積番号, and the query then
                ' matches that position across all 見積番号 values.
                If strGyoichi <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	工事行位置 = @Gyoichi " & vbCrLf)
                End If
                ' The sort order decides which row SelectUserData turns into an entity when more
                ' than one row matches.
                .Append("Order By " & vbCrLf)
                ' Rows are sorted by 工事行位置 before 行番号. So for one 見積番号, all rows at the lowest
                ' 工事行位置 come first, whatever their 行番号.
                .Append("	見積番号,工事行位置,行番号  " & vbCrLf)
            End With
            ' Returns only the SQL text; the values travel separately in the parameter array built
            ' by the caller.
            Return sql.ToString
        End Function


        ''' <summary>
        ''' 見積番号等を指定して見積明細情報を取得する
        ''' </summary>
        ''' <param name="strMitsumoriNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData( _
                                        ByVal strMitsumoriNo As String, _
                                        ByVal strGyoNo As String, _
                                        ByVal strGyoichi As String _
                                        ) As Entity.entityMitsumoriMeisai
            ' Runs the same query as SelectListData but returns an entity instead of a table.
            Dim ds As DataSet
            ' Three slots again (upper bound 2), filled in the same order and with the same names
            ' as in SelectListData.
            Dim pars(2) As IDataParameter
            ' The names must match those written by CreateListDataSQL; renaming one in only one
            ' place would leave that condition without a value.
            pars(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            pars(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
            pars(2) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' Same SQL as SelectListData. With only some keys given, several rows can match, for
            ' example every 行番号 under one 見積番号.
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), _
                                       CommandType.Text, _
                                       CreateListDataSQL(strMitsumoriNo, strGyoNo, strGyoichi), _
                                       pars _
            )

            ' Same empty check as SelectListData: a missing dataset and a zero-row table both lead
            ' to Nothing.
            If IsNothing(ds) OrElse _
               IsNothing(ds.Tables(0)) OrElse _
               ds.Tables(0).Rows.Count = 0 _
            Then
                ' Nothing here means no row matched, so callers can use it as a "not found" test
                ' before reading entity properties.
                Return Nothing
            End If

            ' The whole table is passed on, but only its first row becomes the entity. If only
            ' 見積番号 is given, that is the row with the lowest 工事行位置, then the lowest 行番号.
            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function
        ''' <summary>
        ''' データセットをエンティティーに変換する
        ''' </summary>
        ''' <param name="dt"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) _
        As Entity.entityMitsumoriMeisai
            ' Points at the single source row; its fields are read by column name, so every column
            ' named below must be present in the result of Select *.
            Dim dr As DataRow
            ' A new entity on each call, so earlier results are never changed by later calls.
            Dim ent As New Entity.entityMitsumoriMeisai()
            With ent
                ' Rows(0) is the first row in the query's sort order; any other rows in dt are
                ' ignored. This row exists because both callers reject zero-row tables before
                ' calling.
                dr = dt.Rows(0)
                ''' <param name="見積番号"></param>
                .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")
                ''' <param name="行番号"></param>
                .GyoNo = Converter.ConvNullToString(dr("行番号"), "0")
                ''' <param name="工事行位置"></param>
                .KojiGyo = Converter.ConvNullToString(dr("工事行位置"), "0")
                ''' <param name="明細区分"></param>
                .MeisaiKubun = Converter.ConvNullToString(dr("明細区分"), "")
                ''' <param name="親子区分"></param>
                .OyakoKubun = Converter.ConvNullToString(dr("親子区分"), "")
                ''' <param name="中分類コード"></param>
                .CyubunruiCode = Converter.ConvNullToString(dr("中分類コード"), "")
                ''' <param name="中分類名称"></param>
                .CyubunruiName = Converter.ConvNullToString(dr("中分類名称"), "")
                ''' <param name="大分類コード"></param>
                .DaibunruiCode = Converter.ConvNullToString(dr("大分類コード"), "")
                ''' <param name="大分類名称"></param>
                .DaibunruiName = Converter.ConvNullToString(dr("大分類名称"), "")
                ''' <param name="複合単価区分"></param>
                .FukugoTankaKubun = Converter.ConvNullToString(dr("複合単価区分"), "")
                ''' <param name="品名コード"></param>
                .HinmeiCode = Converter.ConvNullToString(dr("品名コード"), "")
                ''' <param name="品目名称"></param>
                .HinmokuName = Converter.ConvNullToString(dr("品目名称"), "")
                ''' <param name="規格コード"></param>
                .KikakuCode = Converter.ConvNullToString(dr("規格コード"), "")
                ''' <param name="規格名称"></param>
                .KikakuName = Converter.ConvNullToString(dr("規格名称"), "")
                ''' <param name="単位名称"></param>
                .TaniName = Converter.ConvNullToString(dr("単位名称"), "")
                ''' <param name="拾出数量"></param>
                .HiroiSu = Converter.ConvNullToString(dr("拾出数量"), "0")
                ''' <param name="原価数量補給率"></param>
                .GenkaSuHokyu = Converter.ConvNullToString(dr("原価数量補給率"), "0")
                ''' <param name="原価数量端数調整桁"></param>
                .GenkaSuHasuKeta = Converter.ConvNullToString(dr("原価数量端数調整桁"), "")
                ''' <param name="原価数量端数調整方法"></param>
                .GenkaSuCyosei = Converter.ConvNullToString(dr("原価数量端数調整方法"), "")
                ''' <param name="原価数量"></param>
                .GenkaSu = Converter.ConvNullToString(dr("原価数量"), "0")
                ''' <param name="見積数量補給率"></param>
                .MitsumoriHokyu = Converter.ConvNullToString(dr("見積数量補給率"), "0")
                ''' <param name="見積数量端数調整桁"></param>
                .MitsumoriSuHasuKeta = Converter.ConvNullToString(dr("見積数量端数調整桁"), "")
                ''' <param name="見積数量端数調整方法"></param>
                .MitsumoriSuCyosei = Converter.ConvNullToString(dr("見積数量端数調整方法"), "")
                ''' <param name="見積数量"></param>
                .MitsumoriSu = Converter.ConvNullToString(dr("見積数量"), "0")
                ''' <param name="基準単価"></param>
                .KijyunTanka = Converter.ConvNullToString(dr("基準単価"), "0")
                ''' <param name="定価"></param>
                .Teika = Converter.ConvNullToString(dr("定価"), "0")
                ''' <param name="原価掛率"></param>
                .GenkaKake = Converter.ConvNullToString(dr("原価掛率"), "0")
                ''' <param name="原価端数調整桁"></param>
                .GenkaHasuKeta = Converter.ConvNullToString(dr("原価端数調整桁"), "")
                ''' <param name="原価端数調整方法"></param>
                .GenkaHasuCyosei = Converter.ConvNullToString(dr("原価端数調整方法"), "")
                ''' <param name="原価単価"></param>
                .GenkaTanka = Converter.ConvNullToString(dr("原価単価"), "0")
                ''' <param name="原価金額"></param>
                .GenkaKingaku = Converter.ConvNullToString(dr("原価金額"), "0")
                ''' <param name="見積掛率"></param>
                .MitsumoriKake = Converter.ConvNullToString(dr("見積掛率"), "0")
                ''' <param name="見積端数調整桁"></param>
                .MitsumoriHasuKeta = Converter.ConvNullToString(dr("見積端数調整桁"), "")
                ''' <param name="見積端数調整方法"></param>
                .MitsumoriHasuCyosei = Converter.ConvNullToString(dr("見積端数調整方法"), "")
                ''' <param name="見積単価"></param>
                .MitsumoriTanka = Converter.ConvNullToString(dr("見積単価"), "0")
                ''' <param name="見積金額"></param>
                .MitsumoriKingaku = Converter.ConvNullToString(dr("見積金額"), "0")
                ''' <param name="労務区分1"></param>
                .RoumuKubun1 = Converter.ConvNullToString(dr("労務区分1"), "")
                ''' <param name="労務区分名称1"></param>
                .RoumuKubun1Name = Converter.ConvNullToString(dr("労務区分名称1"), "")
                ''' <param name="歩掛1"></param>
                .Bugakari1 = Converter.ConvNullToString(dr("歩掛1"), "0")
                ''' <param name="労務区分2"></param>
                .RoumuKubun2 = Converter.ConvNullToString(dr("労務区分2"), "")
                ''' <param name="労務区分名称2"></param>
                .RoumuKubun2Name = Converter.ConvNullToString(dr("労務区分名称2"), "")
                ''' <param name="歩掛2"></param>
                .Bugakari2 = Converter.ConvNullToString(dr("歩掛2"), "0")
                ''' <param name="労務区分3"></param>
                .RoumuKubun3 = Converter.ConvNullToString(dr("労務区分3"), "")
                ''' <param name="労務区分名称3"></param>
                .RoumuKubun3Name = Converter.ConvNullToString(dr("労務区分名称3"), "")
                ''' <param name="歩掛3"></param>
                .Bugakari3 = Converter.ConvNullToString(dr("歩掛3"), "0")
                ''' <param name="備考1"></param>
                .Biko1 = Converter.ConvNullToString(dr("備考1"), "")
                ''' <param name="備考2"></param>
                .Biko2 = Converter.ConvNullToString(dr("備考2"), "")
                ''' <param name="原価計算式"></param>
                .GenkaKeisan = Converter.ConvNullToString(dr("原価計算式"), "")
                ''' <param name="見積計算式"></param>
                .MitsumoriKeisan = Converter.ConvNullToString(dr("見積計算式"), "")
                ''' <param name="印刷まとめ区分"></param>
                .InsatuMatomeKubun = Converter.ConvNullToString(dr("印刷まとめ区分"), "")
                ''' <param name="資材区分"></param>
                .ShizaiKubun = Converter.ConvNullToString(dr("資材区分"), "")
                ''' <param name="施工方法区分"></param>
                .SekouHouhouKubun = Converter.ConvNullToString(dr("施工方法区分"), "")
                ''' <param name="施工方法"></param>
                .SekouHouhou = Converter.ConvNullToString(dr("施工方法"), "")
                ''' <param name="施工場所"></param>
                .SekouBasyo = Converter.ConvNullToString(dr("施工場所"), "")
                ''' <param name="施工率1"></param>
                .SekouRitsu1 = Converter.ConvNullToString(dr("施工率1"), "0")
                ''' <param name="施工率2"></param>
                .SekouRitsu2 = Converter.ConvNullToString(dr("施工率2"), "0")
                ''' <param name="施工率3"></param>
                .SekouRitsu3 = Converter.ConvNullToString(dr("施工率3"), "0")
                ''' <param name="施工率4"></param>
                .SekouRitsu4 = Converter.ConvNullToString(dr("施工率4"), "0")
                ''' <param name="施工率5"></param>
                .SekouRitsu5 = Converter.ConvNullToString(dr("施工率5"), "0")
                ''' <param name="施工率6"></param>
                .SekouRitsu6 = Converter.ConvNullToString(dr("施工率6"), "0")
                ''' <param name="施工率7"></param>
                .SekouRitsu7 = Converter.ConvNullToString(dr("施工率7"), "0")
                ''' <param name="施工率8"></param>
                .SekouRitsu8 = Converter.ConvNullToString(dr("施工率8"), "0")
                ''' <param name="施工率9"></param>
                .SekouRitsu9 = Converter.ConvNullToString(dr("施工率9"), "0")
                ''' <param name="雑材率"></param>
                .ZatsuzaiRitsu = Converter.ConvNullToString(dr("雑材率"), "0")
                ''' <param name="その他率"></param>
                .SonotaRitsu = Converter.ConvNullToString(dr("その他率"), "0")
                ''' <param name="複合単価計算式"></param>
                .FukugoTankaKeisan = Converter.ConvNullToString(dr("複合単価計算式"), "")
                ''' <param name="複合単価計算式名称"></param>
                .FukugoTankaKeisanName = Converter.ConvNullToString(dr("複合単価計算式名称"), "")
                ''' <param name="複合原価単価"></param>
                .FukugoGenkaTanka = Converter.ConvNullToString(dr("複合原価単価"), "0")
                ''' <param name="複合見積単価"></param>
                .FukugoMitsumoriTanka = Converter.ConvNullToString(dr("複合見積単価"), "0")
                ''' <param name="主副単価計算式"></param>
                .SyufukuTankaKeisan = Converter.ConvNullToString(dr("主副単価計算式"), "")
                ''' <param name="主副単価計算式名称"></param>
                .SyufukuTankaKeisanName = Converter.ConvNullToString(dr("主副単価計算式名称"), "")
                ''' <param name="主副原価単価"></param>
                .SyufukuGenkaTanka = Converter.ConvNullToString(dr("主副原価単価"), "0")
                ''' <param name="主副見積単価"></param>
                .SyufukuMitsumoriTanka = Converter.ConvNullToString(dr("主副見積単価"), "0")
                ' These three columns have no per-line param comment like the others, but follow
                ' the same rule: a null becomes "".
                .ShizaiMasterMeisyo = Converter.ConvNullToString(dr("資材マスタ名称"), "")
                ' Code-type columns, like this one, default to "" rather than "0".
                .ShizaiMasterCode = Converter.ConvNullToString(dr("資材マスタコード"), "")
                ' A null unique code also becomes "", so an empty string here cannot tell a null
                ' apart from a stored empty value.
                .UniqueCode = Converter.ConvNullToString(dr("ユニークコード"), "")
                ''' <param name="建設物価単価設定位置"></param>
                .KensetsuBukkaIchi = Converter.ConvNullToString(dr("建設物価単価設定位置"), "")
                ''' <param name="建設物価コード"></param>
                .KensetsuBukkaCode = Converter.ConvNullToString(dr("建設物価コード"), "")
                ''' <param name="建設物価単価"></param>
                .KensetsuBukkaTanka = Converter.ConvNullToString(dr("建設物価単価"), "0")
                ''' <param name="建設物価ページ"></param>
                .KensetsuBukkaPage = Converter.ConvNullToString(dr("建設物価ページ"), "")
                ''' <param name="積算資料単価設定位置"></param>
                .SekisanShiryoIchi = Converter.ConvNullToString(dr("積算資料単価設定位置"), "")
                ''' <param name="積算資料コード"></param>
                .SekisanShiryoCode = Converter.ConvNullToString(dr("積算資料コード"), "")
                ''' <param name="積算資料単価"></param>
                .SekisanShiryoTanka = Converter.ConvNullToString(dr("積算資料単価"), "0")
                ''' <param name="積算資料ページ"></param>
                .SekisanShiryoPage = Converter.ConvNullToString(dr("積算資料ページ"), "")
                ''' <param name="メーカー１"></param>
                .Maker1 = Converter.ConvNullToString(dr("メーカー１"), "")
                ''' <param name="受発注コード１"></param>
                .JyucyusakiCode1 = Converter.ConvNullToString(dr("受発注コード１"), "")
                ''' <param name="実行予算１"></param>
                .JikoYosan1 = Converter.ConvNullToString(dr("実行予算１"), "0")
                ''' <param name="発注コード１"></param>
                .HacyuCode1 = Converter.ConvNullToString(dr("発注コード１"), "")
                ''' <param name="メーカー２"></param>
                .Maker2 = Converter.ConvNullToString(dr("メーカー２"), "")
                ''' <param name="受発注コード２"></param>
                .JyucyusakiCode2 = Converter.ConvNullToString(dr("受発注コード２"), "")
                ''' <param name="実行予算２"></param>
                .JikoYosan2 = Converter.ConvNullToString(dr("実行予算２"), "0")
                ''' <param name="発注コード２"></param>
                .HacyuCode2 = Converter.ConvNullToString(dr("発注コード２"), "")
                ''' <param name="メーカー３"></param>
                .Maker3 = Converter.ConvNullToString(dr("メーカー３"), "")
                ''' <param name="受発注コード３"></param>
                .JyucyusakiCode3 = Converter.ConvNullToString(dr("受発注コード３"), "")
                ''' <param name="実行予算３"></param>
                .JikoYosan3 = Converter.ConvNullToString(dr("実行予算３"), "0")
                ''' <param name="発注コード３"></param>
                .HacyuCode3 = Converter.ConvNullToString(dr("発注コード３"), "")
                ''' <param name="決定発注先"></param>
                .KetsuteiHacyusaki = Converter.ConvNullToString(dr("決定発注先"), "")
                ''' <param name="自動発生単価１"></param>
                .JidouHacyuTanka1 = Converter.ConvNullToString(dr("自動発生単価１"), "0")
                ''' <param name="自動発生単価２"></param>
                .JidouHacyuTanka2 = Converter.ConvNullToString(dr("自動発生単価２"), "0")
                ''' <param name="CINETコード"></param>
                .CINetCode = Converter.ConvNullToString(dr("CINETコード"), "")
                ''' <param name="計算指定区分"></param>
                .KeisanShiteiKubun = Converter.ConvNullToString(dr("計算指定区分"), "")
                ''' <param name="単価変更区分"></param>
                .TankaHenkoKubun = Converter.ConvNullToString(dr("単価変更区分"), "0")
                ''' <param name="配管呼び径"></param>
                .HaikanKei = Converter.ConvNullToString(dr("配管呼び径"), "")
                ''' <param name="配管仕様"></param>
                .HaikanShiyo = Converter.ConvNullToString(dr("配管仕様"), "")
                ''' <param name="配管寸法1"></param>
                .HaikanSunpo1 = Converter.ConvNullToString(dr("配管寸法1"), "0")
                ''' <param name="配管寸法2"></param>
                .HaikanSunpo2 = Converter.ConvNullToString(dr("配管寸法2"), "0")
                ''' <param name="配管寸法3"></param>
                .HaikanSunpo3 = Converter.ConvNullToString(dr("配管寸法3"), "0")
                ''' <param name="一本の長さ"></param>
                .IpponNagasa = Converter.ConvNullToString(dr("一本の長さ"), "0")
                ''' <param name="登録日"></param>
                If Not IsDBNull(dr("登録日")) Then
                    ' Set only for non-null dates; otherwise TorokuBi keeps whatever value the new
                    ' entity starts with. The yyyy/MM/dd format drops any time part, so 2:30 PM on
                    ' a given day comes out as just that day.
                    .TorokuBi = Converter.ConvDateToString(CType(dr("登録日"), Date), "yyyy/MM/dd")
                End If
                ''' <param name="更新日"></param>
                If Not IsDBNull(dr("更新日")) Then
                    ' Same rule as TorokuBi: a null 更新日 leaves KoshinBi unset, and a non-null one
                    ' is formatted as date only.
                    .KoshinBi = Converter.ConvDateToString(CType(dr("更新日"), Date), "yyyy/MM/dd")
                End If
                ''' <param name="登録ユーザ"></param>
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
                ''' <param name="更新ユーザ"></param>
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
                ''' <param name="削除フラグ"></param>
                If IsDBNull(dr("削除フラグ")) Then
                    ' A null deletion flag is treated as not deleted.
                    .DelFlg = 0
                Else
                    ' The stored value is compared with the strings "False" and "True" rather than
                    ' read as a number, so only a value that matches "False" gives 0.
                    Select Case dr.Item("削除フラグ")
                        ' Maps to 0, the same result as a null flag.
                        Case "False"
                            .DelFlg = 0
                        ' Maps to 1.
                        Case "True"
                            .DelFlg = 1
                        ' Any value other than "False" or "True" is also treated as deleted, so
                        ' DelFlg is 0 only for null or "False".
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

            End With

            ' Every property except TorokuBi and KoshinBi has now been set from the row.
            Return ent
        End Function

    End Class
End Namespace
