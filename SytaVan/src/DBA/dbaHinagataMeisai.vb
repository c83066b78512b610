Imports MelleRa.DBA.Helper
Imports System.Text
Imports EvmeFen
Namespace DBA

    ''' <summary>
    ''' 雛形明細ファイル処理クラス
    ''' </summary>
    Public Class dbaHinagataMeisai
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' 雛形明細ファイルからデータ抽出する。
        ''' </summary>
        Public Function SelectListData(strHinagataMeisai As String, strGyoNo As String) As DataTable

            ' Reads outside any transaction on a connection from GetConnection. Rows come back
            ' ordered by 明細つなぎ区分 and then 行番号.
            Dim dsDetail As DataSet
            'パラメータ設定
            Dim params(1) As IDataParameter
            ' Both parameters are always bound, even when CreateListDataSQL leaves the matching
            ' condition out; the SQL text alone decides which filters apply.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strHinagataMeisai)
            ' Parameter names here must match, character for character, the placeholders
            ' CreateListDataSQL writes: @MeisaiTsunagiKbn and @GyoNo. If only one side is renamed,
            ' the query has a placeholder with no value. Both argument strings are bound as given,
            ' so a line number arrives as text such as "3". Any conversion to the column's type is
            ' left to CreateHasSettedParameter or the database.
            params(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)

            ' The SQL text and the parameter array come from the same two arguments in the same
            ' call, which keeps the conditions and the bound values in step. The connection from
            ' GetConnection goes straight to ExecuteDataset. This method neither opens nor
            ' disposes it, unlike Insert and Update, which open and dispose their own.
            dsDetail = ExecuteDataset(GetConnection(), CommandType.Text, _
                CreateListDataSQL(strHinagataMeisai, strGyoNo), params)

            ' No row returns Nothing rather than an empty table, so callers must test for Nothing
            ' before using the result.
            If IsNothing(dsDetail) Then
                Return Nothing
            End If
            ' This test runs only once dsDetail is known to exist, and the Count test below runs
            ' only once the table is known to exist. Each guard relies on the one before it. If
            ' they were reordered, a missing result would raise a NullReferenceException instead
            ' of returning Nothing.
            If IsNothing(dsDetail.Tables(0)) Then
                Return Nothing
            End If
            If dsDetail.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' The table is returned as it came from the dataset. It holds every column of SELECT *
            ' under its Japanese column name, with rows in key and line order. Callers read fields
            ' by those names, so a column renamed in the database breaks them even though this
            ' method still succeeds.
            Return dsDetail.Tables(0)

        End Function

        ''' <summary>
        ''' 雛形明細ファイルからデータ抽出SQL作成
        ''' </summary>
        Private Function CreateListDataSQL(strHinagataMeisai As String, strGyoNo As String) As String

            ' Argument values are never put into the SQL text. They only decide which conditions
            ' appear, and the values travel as parameters.
            Dim buf As StringBuilder = New StringBuilder

            ' The statement is built from fixed fragments. Each ends in a space or vbCrLf, so
            ' adjacent keywords never run together, and the tab characters only indent the text.
            ' Only the two optional conditions can vary, so this method produces at most four
            ' different statements.
            With buf
                .Append("Select " & vbCrLf)
                ' SELECT * returns every column of 雛形明細ファイル, and ConvertDataSetToEntity reads more
                ' than a hundred of them by name. If * were replaced by a column list, that list
                ' would have to keep every column the converter reads. Otherwise the row indexer
                ' throws when SelectUserData maps the row.
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	雛形明細ファイル " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This fixed condition keeps rows with an empty 明細つなぎ区分 out of every list. Rows
                ' where it is NULL are left out as well, since NULL <> '' is not true. It also
                ' gives the optional conditions below a WHERE to attach to with AND.
                .Append("	明細つなぎ区分 <> '' " & vbCrLf)
                ' An empty argument drops its condition instead of matching empty values. ("", "")
                ' lists every row with a non-empty key, and (key, "") lists all lines of one key.
                If strHinagataMeisai <> "" Then
                    ' This block is reached only for a non-empty argument. Under VB string
                    ' comparison Nothing equals "", so a Nothing argument also skips this block
                    ' and drops the key filter, just like an empty one.
                    .Append("And " & vbCrLf)
                    .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
                End If
                If strGyoNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append("	行番号 = @GyoNo " & vbCrLf)
                End If
                ' ORDER BY must come after every WHERE fragment. Any new optional condition has to
                ' be appended above this point, or the statement ends up with a condition after
                ' the sort clause and cannot run.
                .Append("Order By " & vbCrLf)
                ' Ordering by key and then line number returns the lines of each key in line
                ' order, and lets SelectUserData treat the first row as the lowest line.
                .Append("	明細つなぎ区分,行番号  " & vbCrLf)

            End With

            ' The text depends only on whether each argument is empty, not on its value. For
            ' ("A1", "") and ("B2", "") the statement is identical; only the value bound to
            ' @MeisaiTsunagiKbn differs.
            Return buf.ToString()

        End Function

        ''' <summary>
        ''' 雛形明細ファイルからデータ抽出
        ''' </summary>
        Public Function SelectUserData(strHinagataMeisai As String, strGyoNo As String) As Entity.entityHinagataMeisai

            ' Reuses the list query and keeps only its first row. With both arguments empty this
            ' is the first row of the whole table in key and line order, not an error.
            Dim dsDetail As DataSet
            'パラメータ設定
            Dim params(1) As IDataParameter
            ' The binding is the same as in SelectListData. Both methods feed CreateListDataSQL,
            ' so a change to the parameter names or to the filtering has to be made in both places
            ' that bind them.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strHinagataMeisai)
            params(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)

            ' Suppose both arguments are non-empty and several rows share that key and line
            ' number. The query returns all of them, only the first survives the conversion, and
            ' the others are dropped without an error.
            dsDetail = ExecuteDataset(GetConnection(), CommandType.Text, _
                CreateListDataSQL(strHinagataMeisai, strGyoNo), params)

            ' These guards match those in SelectListData, so Nothing is again the only sign that
            ' no row matched. Callers of SelectUserData must test for it before reading any
            ' property of the result.
            If IsNothing(dsDetail) Then
                Return Nothing
            End If
            If IsNothing(dsDetail.Tables(0)) Then
                Return Nothing
            End If
            If dsDetail.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ConvertDataSetToEntity(dsDetail.Tables(0))

        End Function

        ''' <summary>
        ''' データセットからEntityに移し変え、取得
        ''' </summary>
        Private Function ConvertDataSetToEntity(dt As DataTable) As Entity.entityHinagataMeisai

            ' Copies the first row of dt into a new entity. dt needs at least one row and every
            ' column read below, or the indexer throws; the SELECT * of CreateListDataSQL supplies
            ' all of them.
            Dim res As New Entity.entityHinagataMeisai
            Dim row As DataRow

            ' Inside the With block, every assignment sets a property of res. The entity is filled
            ' field by field here, and nothing else writes to it before it is returned.
            With res

                ' Only the first row is read. With the ORDER BY of CreateListDataSQL, that is the
                ' row with the lowest 明細つなぎ区分 and, within it, the lowest 行番号. The public callers
                ' return Nothing before reaching here when the table is empty.
                row = dt.Rows(0)
                ' The key is read as text with no default. Rows that reach here always have a
                ' non-empty key, because CreateListDataSQL filters out empty and NULL keys. So the
                ' NULL path of ConvNullToString is not taken for this column.
                .MeisaiTsunagiKbn = Converter.ConvNullToString(row("明細つなぎ区分"))
                ' 行番号 and the other numeric columns given "0" below never come back empty when
                ' NULL. Text columns take ConvNullToString's one-argument default.
                .GyoNo = Converter.ConvNullToString(row("行番号"), "0")
                ' Each statement pairs one entity property with one column name. The Japanese name
                ' must match the table exactly. The property must be the one that Insert and
                ' Update bind under the matching parameter name, or a value read here will not be
                ' the one written back.
                .MeisaiKubun = Converter.ConvNullToString(row("明細区分"))     '明細区分
                .OyakoKubun = Converter.ConvNullToString(row("親子区分"))      '親子区分
                .CyubunruiCode = Converter.ConvNullToString(row("中分類コード"))     '中分類コード
                .CyubunruiName = Converter.ConvNullToString(row("中分類名称"))      '中分類名称
                .DaibunruiCode = Converter.ConvNullToString(row("大分類コード"))      '大分類コード
                .DaibunruiName = Converter.ConvNullToString(row("大分類名称"))      '大分類名称
                .FukugoTankaKubun = Converter.ConvNullToString(row("複合単価区分"))      '複合単価区分
                .HinmeiCode = Converter.ConvNullToString(row("品名コード"))      '品名コード
                .HinmokuName = Converter.ConvNullToString(row("品目名称"))      '品目名称
                .KikakuCode = Converter.ConvNullToString(row("規格コード"))    '規格コード
                .KikakuName = Converter.ConvNullToString(row("規格名称"))    '規格名称
                .TaniName = Converter.ConvNullToString(row("単位名称"))    '単位名称
                ' Quantities, rates, prices and amounts take "0" as their NULL default, so a NULL
                ' 拾出数量 reaches the entity as "0". If that entity is saved through Update, the
                ' column is written with "0" instead of NULL.
                .HiroiSu = Converter.ConvNullToString(row("拾出数量"), "0")    '拾出数量
                .GenkaSuHokyu = Converter.ConvNullToString(row("原価数量補給率"), "0")    '原価数量補給率
                ' The rounding-digit and rounding-method columns are read without the "0" default,
                ' even though they sit between numeric columns. The second argument on each
                ' statement is the only place where this choice is made for a column.
                .GenkaSuHasuKeta = Converter.ConvNullToString(row("原価数量端数調整桁"))    '原価数量端数調整桁
                .GenkaSuCyosei = Converter.ConvNullToString(row("原価数量端数調整方法"))    '原価数量端数調整方法
                .GenkaSu = Converter.ConvNullToString(row("原価数量"), "0")    '原価数量
                .MitsumoriHokyu = Converter.ConvNullToString(row("見積数量補給率"), "0")    '見積数量補給率
                .MitsumoriSuHasuKeta = Converter.ConvNullToString(row("見積数量端数調整桁"))    '見積数量端数調整桁
                .MitsumoriSuCyosei = Converter.ConvNullToString(row("見積数量端数調整方法"))    '見積数量端数調整方法
                .MitsumoriSu = Converter.ConvNullToString(row("見積数量"), "0")    '見積数量
                .KijyunTanka = Converter.ConvNullToString(row("基準単価"), "0")    '基準単価
                .Teika = Converter.ConvNullToString(row("定価"), "0")    '定価
                .GenkaKake = Converter.ConvNullToString(row("原価掛率"), "0")    '原価掛率
                .GenkaHasuKeta = Converter.ConvNullToString(row("原価端数調整桁"))    '原価端数調整桁
                .GenkaHasuCyosei = Converter.ConvNullToString(row("原価端数調整方法"))    '原価端数調整方法
                .GenkaTanka = Converter.ConvNullToString(row("原価単価"), "0")    '原価単価
                .GenkaKingaku = Converter.ConvNullToString(row("原価金額"), "0")    '原価金額
                .MitsumoriKake = Converter.ConvNullToString(row("見積掛率"), "0")    '見積掛率
                .MitsumoriHasuKeta = Converter.ConvNullToString(row("見積端数調整桁"))    '見積端数調整桁
                .MitsumoriHasuCyosei = Converter.ConvNullToString(row("見積端数調整方法"))    '見積端数調整方法
                .MitsumoriTanka = Converter.ConvNullToString(row("見積単価"), "0")    '見積単価
                .MitsumoriKingaku = Converter.ConvNullToString(row("見積金額"), "0")    '見積金額
                ' Each of the three labour groups, 1 to 3, reads a code, a name and a 歩掛 value.
                ' Only 歩掛 takes the "0" default, so a group with NULLs comes back with 歩掛 "0",
                ' while its code and name hold ConvNullToString's one-argument result.
                .RoumuKubun1 = Converter.ConvNullToString(row("労務区分1"))    '労務区分1
                .RoumuKubun1Name = Converter.ConvNullToString(row("労務区分名称1"))    '労務区分名称1
                .Bugakari1 = Converter.ConvNullToString(row("歩掛1"), "0")    '歩掛1
                .RoumuKubun2 = Converter.ConvNullToString(row("労務区分2"))    '労務区分2
                .RoumuKubun2Name = Converter.ConvNullToString(row("労務区分名称2"))    '労務区分名称2
                .Bugakari2 = Converter.ConvNullToString(row("歩掛2"), "0")    '歩掛2
                .RoumuKubun3 = Converter.ConvNullToString(row("労務区分3"))    '労務区分3
                .RoumuKubun3Name = Converter.ConvNullToString(row("労務区分名称3"))    '労務区分名称3
                .Bugakari3 = Converter.ConvNullToString(row("歩掛3"), "0")    '歩掛3
                .Biko1 = Converter.ConvNullToString(row("備考1"))    '備考1
                .Biko2 = Converter.ConvNullToString(row("備考2"))    '備考2
                ' The cost and estimate formula columns are copied as stored text. This method
                ' does not evaluate or check them, so whatever the table holds reaches the entity
                ' unchanged.
                .GenkaKeisan = Converter.ConvNullToString(row("原価計算式"))    '原価計算式
                .MitsumoriKeisan = Converter.ConvNullToString(row("見積計算式"))    '見積計算式
                .InsatuMatomeKubun = Converter.ConvNullToString(row("印刷まとめ区分"))    '印刷まとめ区分
                .ShizaiKubun = Converter.ConvNullToString(row("資材区分"))    '資材区分
                .SekouHouhouKubun = Converter.ConvNullToString(row("施工方法区分"))    '施工方法区分
                .SekouHouhou = Converter.ConvNullToString(row("施工方法"))    '施工方法
                .SekouBasyo = Converter.ConvNullToString(row("施工場所"))    '施工場所
                ' All nine 施工率 columns, and 雑材率 and その他率 below, use the "0" default. A template
                ' row with no rates set therefore reads as eleven "0" values rather than empty
                ' fields.
                .SekouRitsu1 = Converter.ConvNullToString(row("施工率1"), "0")    '施工率1
                .SekouRitsu2 = Converter.ConvNullToString(row("施工率2"), "0")    '施工率2
                .SekouRitsu3 = Converter.ConvNullToString(row("施工率3"), "0")    '施工率3
                .SekouRitsu4 = Converter.ConvNullToString(row("施工率4"), "0")    '施工率4
                .SekouRitsu5 = Converter.ConvNullToString(row("施工率5"), "0")    '施工率5
                .SekouRitsu6 = Converter.ConvNullToString(row("施工率6"), "0")    '施工率6
                .SekouRitsu7 = Converter.ConvNullToString(row("施工率7"), "0")    '施工率7
                .SekouRitsu8 = Converter.ConvNullToString(row("施工率8"), "0")    '施工率8
                .SekouRitsu9 = Converter.ConvNullToString(row("施工率9"), "0")    '施工率9
                .ZatsuzaiRitsu = Converter.ConvNullToString(row("雑材率"), "0")    '雑材率
                .SonotaRitsu = Converter.ConvNullToString(row("その他率"), "0")    'その他率
                ' The 複合 and 主副 groups each carry a formula, the formula's name and two unit
                ' prices. The formula and name are read as text, and only the two prices take the
                ' "0" default.
                .FukugoTankaKeisan = Converter.ConvNullToString(row("複合単価計算式"))    '複合単価計算式
                .FukugoTankaKeisanName = Converter.ConvNullToString(row("複合単価計算式名称"))    '複合単価計算式名称
                .FukugoGenkaTanka = Converter.ConvNullToString(row("複合原価単価"), "0")    '複合原価単価
                .FukugoMitsumoriTanka = Converter.ConvNullToString(row("複合見積単価"), "0")    '複合見積単価
                .SyufukuTankaKeisan = Converter.ConvNullToString(row("主副単価計算式"))    '主副単価計算式
                .SyufukuTankaKeisanName = Converter.ConvNullToString(row("主副単価計算式名称"))    '主副単価計算式名称
                .SyufukuGenkaTanka = Converter.ConvNullToString(row("主副原価単価"), "0")    '主副原価単価
                .SyufukuMitsumoriTanka = Converter.ConvNullToString(row("主副見積単価"), "0")    '主副見積単価
                ' 資材マスタ名称, 資材マスタコード and ユニークコード are read as text with no default. They hold the
                ' same relative positions in the INSERT column list and the UPDATE SET list.
                .ShizaiMasterMeisyo = Converter.ConvNullToString(row("資材マスタ名称"))    '資材マスタ名称
                .ShizaiMasterCode = Converter.ConvNullToString(row("資材マスタコード"))    '資材マスタコード
                .UniqueCode = Converter.ConvNullToString(row("ユニークコード"))    'ユニークコード
                ' In both price-book groups, 建設物価 and 積算資料, only the 単価 column gets the "0"
                ' default. The position, code and page columns are read as text.
                .KensetsuBukkaIchi = Converter.ConvNullToString(row("建設物価単価設定位置"))    '建設物価単価設定位置
                .KensetsuBukkaCode = Converter.ConvNullToString(row("建設物価コード"))    '建設物価コード
                .KensetsuBukkaTanka = Converter.ConvNullToString(row("建設物価単価"), "0")    '建設物価単価
                .KensetsuBukkaPage = Converter.ConvNullToString(row("建設物価ページ"))    '建設物価ページ
                .SekisanShiryoIchi = Converter.ConvNullToString(row("積算資料単価設定位置"))    '積算資料単価設定位置
                .SekisanShiryoCode = Converter.ConvNullToString(row("積算資料コード"))    '積算資料コード
                .SekisanShiryoTanka = Converter.ConvNullToString(row("積算資料単価"), "0")    '積算資料単価
                .SekisanShiryoPage = Converter.ConvNullToString(row("積算資料ページ"))    '積算資料ページ
                ' The column names in this group end in full-width digits (１, ２, ３), while the
                ' labour, rate and pipe columns use half-width ones. The names must be typed
                ' exactly as they appear in the table. A half-width digit here would name a
                ' different column, and the row indexer throws if that column is not in the
                ' result.
                .Maker1 = Converter.ConvNullToString(row("メーカー１"))    'メーカー１
                .JyucyusakiCode1 = Converter.ConvNullToString(row("受発注コード１"))    '受発注コード１
                .JikoYosan1 = Converter.ConvNullToString(row("実行予算１"), "0")    '実行予算１
                .HacyuCode1 = Converter.ConvNullToString(row("発注コード１"))    '発注コード１
                .Maker2 = Converter.ConvNullToString(row("メーカー２"))    'メーカー２
                .JyucyusakiCode2 = Converter.ConvNullToString(row("受発注コード２"))    '受発注コード２
                .JikoYosan2 = Converter.ConvNullToString(row("実行予算２"), "0")    '実行予算２
                .HacyuCode2 = Converter.ConvNullToString(row("発注コード２"))    '発注コード２
                .Maker3 = Converter.ConvNullToString(row("メーカー３"))    'メーカー３
                .JyucyusakiCode3 = Converter.ConvNullToString(row("受発注コード３"))    '受発注コード３
                .JikoYosan3 = Converter.ConvNullToString(row("実行予算３"), "0")    '実行予算３
                .HacyuCode3 = Converter.ConvNullToString(row("発注コード３"))    '発注コード３
                .KetsuteiHacyusaki = Converter.ConvNullToString(row("決定発注先"))    '決定発注先
                ' The 自動発生単価 columns keep full-width digits and the "0" default, while their
                ' properties are named JidouHacyuTanka1 and 2. The mapping is fixed by the column
                ' string, not by the property name.
                .JidouHacyuTanka1 = Converter.ConvNullToString(row("自動発生単価１"), "0")    '自動発生単価１
                .JidouHacyuTanka2 = Converter.ConvNullToString(row("自動発生単価２"), "0")    '自動発生単価２
                .CINetCode = Converter.ConvNullToString(row("CINETコード"))    'CINETコード
                .KeisanShiteiKubun = Converter.ConvNullToString(row("計算指定区分"))    '計算指定区分
                ' 単価変更区分 is the only 区分 column read with the "0" default. The other 区分 columns are
                ' read as text without it, so a NULL here gives "0" rather than the one-argument
                ' result.
                .TankaHenkoKubun = Converter.ConvNullToString(row("単価変更区分"), "0")    '単価変更区分
                .HaikanKei = Converter.ConvNullToString(row("配管呼び径"))    '配管呼び径
                .HaikanShiyo = Converter.ConvNullToString(row("配管仕様"))    '配管仕様
                ' The three pipe dimensions and 一本の長さ take the "0" default, while 配管呼び径 and 配管仕様
                ' above are read as text.
                .HaikanSunpo1 = Converter.ConvNullToString(row("配管寸法1"), "0")    '配管寸法1
                .HaikanSunpo2 = Converter.ConvNullToString(row("配管寸法2"), "0")    '配管寸法2
                .HaikanSunpo3 = Converter.ConvNullToString(row("配管寸法3"), "0")    '配管寸法3
                .IpponNagasa = Converter.ConvNullToString(row("一本の長さ"), "0")    '一本の長さ
                ' When 登録日 or 更新日 is NULL the field is not assigned and keeps the value the new
                ' entity starts with.
                If Not IsDBNull(row("登録日")) Then
                    ' ConvDateToString turns the stored date into the entity's form, and the
                    ' IsDBNull test keeps DBNull from ever reaching it. When the entity goes back
                    ' through Insert or Update, these two fields are compared with Nothing to
                    ' decide whether the column is written as NULL.
                    .TorokuBi = Converter.ConvDateToString(row("登録日"))    '登録日
                End If
                If Not IsDBNull(row("更新日")) Then
                    .KoshinBi = Converter.ConvDateToString(row("更新日"))    '更新日
                End If
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"))    '登録ユーザ
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"))    '更新ユーザ
                ' A NULL flag and the text "False" give 0. "True" and any other value give 1, so
                ' an unrecognised flag is read as deleted.
                If IsDBNull(row("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    ' The column value is compared as an object against the two strings. The Case
                    ' clauses are tested from the top, and the first match wins.
                    Select Case row("削除フラグ")
                        Case "False"
                            ' After this block DelFlg holds 0 or 1. Insert and Update bind it as
                            ' @DelFlg, so a row read here and saved again has 0 or 1 written to
                            ' 削除フラグ, whatever form the value was read in.
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

            End With

            ' A new entity is created on every call, and this class holds no fields. Two calls for
            ' the same key therefore return two independent objects.
            Return res

        End Function

#Region "確定保存処理"

        ''' <summary>
        ''' 雛形明細ファイルへの確定保存処理
        ''' </summary>
        ''' <param name="entity">登録内容</param>
        ''' <returns>処理件数</returns>
        Public Function Insert(entity As Entity.entityHinagataMeisai) As Integer

            ' Opens its own connection and transaction, so the row commits alone. A row that must
            ' commit or roll back together with other writes has to go through the overload that
            ' takes a transaction.
            Dim res As Integer = 0

            ' GetConnection is called before the Try. If it throws, the exception leaves the
            ' method directly, and there is no connection to dispose. Declaring cn outside the Try
            ' is also what lets the Finally block reach it.
            Dim cn As IDbConnection = GetConnection()

            ' Starting tran as Nothing lets the Catch and Finally blocks tell whether
            ' BeginTransaction was reached.
            Dim tran As IDbTransaction = Nothing


            Try
                ' Open is inside the Try, so a failed open still reaches the Finally block and
                ' disposes the connection.
                cn.Open()
                ' One ReadCommitted transaction wraps the single statement. The overload that
                ' takes a transaction does the work without committing, and this wrapper commits.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Overload resolution picks the version whose first argument is an IDbTransaction.
                ' The parameter binding and the INSERT run inside the transaction just begun. That
                ' overload catches nothing, so its exceptions arrive in the Catch below.
                res = Insert(tran, entity)

                ' Commit runs only after the overload has returned. If Commit itself throws,
                ' control goes to the Catch, which calls Rollback on the same transaction before
                ' rethrowing.
                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing when Open or BeginTransaction failed, so the rollback is
                ' skipped in that case. Throw without an argument rethrows the original exception
                ' with its stack trace.
                If Not IsNothing(tran) Then
                    ' Rollback discards whatever the transaction holds, so a failure anywhere
                    ' after BeginTransaction leaves no partial row behind from this call.
                    tran.Rollback()
                End If
                Throw

            Finally

                ' Runs on success and failure alike. The transaction is disposed before the
                ' connection, and disposing the connection closes it, so nothing from this call
                ' stays open.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If

            End Try

            ' Reached only after a commit, so this is the row count ExecuteNonQuery reported. On
            ' failure the exception propagates and nothing is returned.
            Return res

        End Function
        ''' <summary>
        ''' 雛形明細ファイルへの確定保存処理
        ''' </summary>
        ''' <param name="tran">使用するトランザクション</param>
        ''' <param name="entity">登録内容</param>
        ''' <returns>処理件数</returns>
        Public Function Insert(tran As IDbTransaction, entity As Entity.entityHinagataMeisai) As Integer

            ' Runs inside the caller's transaction; the caller commits, rolls back and disposes
            ' it. A new table column needs a parameter here with the array bound raised, a column
            ' and placeholder in CreateInsertSQL, a field in ConvertDataSetToEntity and a SET
            ' entry in CreateUpdateSQL.
            Dim params(112) As IDataParameter

            ' In Insert, the key pair is written into the new row as column values. Update uses
            ' the same two parameters only to find a row, so this is the only method here that
            ' sets 明細つなぎ区分 and 行番号.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(3) = CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
            params(4) = CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            ' Each name is matched by spelling against a placeholder in CreateInsertSQL. The
            ' entity property, the parameter name and the placeholder must be renamed together.
            ' The Japanese column each value feeds is fixed by the placeholder's position in the
            ' VALUES list.
            params(5) = CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
            params(6) = CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
            params(7) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            params(8) = CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
            params(9) = CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
            params(10) = CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
            params(11) = CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
            params(12) = CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
            params(13) = CreateHasSettedParameter("@KikakuName", entity.KikakuName)
            params(14) = CreateHasSettedParameter("@TaniName", entity.TaniName)
            ' Numeric fields such as 拾出数量 are bound as the entity holds them. No parsing or
            ' rounding happens here, so a "0" produced by the default in ConvertDataSetToEntity is
            ' passed on unchanged.
            params(15) = CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
            params(16) = CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            params(21) = CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
            params(22) = CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
            params(23) = CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
            params(24) = CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
            params(25) = CreateHasSettedParameter("@Teika", entity.Teika)
            params(26) = CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
            params(27) = CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
            params(28) = CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
            params(29) = CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            params(30) = CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            params(31) = CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
            params(32) = CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
            params(33) = CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
            params(34) = CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            params(35) = CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            params(36) = CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            params(39) = CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
            params(40) = CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
            params(41) = CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
            params(42) = CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
            params(43) = CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
            params(44) = CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
            params(45) = CreateHasSettedParameter("@Biko1", entity.Biko1)
            params(46) = CreateHasSettedParameter("@Biko2", entity.Biko2)
            params(47) = CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
            params(48) = CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
            params(49) = CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
            params(50) = CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
            params(51) = CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
            params(52) = CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
            params(53) = CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
            params(54) = CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
            params(55) = CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
            params(56) = CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
            params(57) = CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
            params(58) = CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
            params(59) = CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
            params(60) = CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
            params(61) = CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
            params(62) = CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
            params(63) = CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
            params(64) = CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
            params(65) = CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
            params(66) = CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
            params(67) = CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
            params(68) = CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
            params(69) = CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
            params(73) = CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
            params(76) = CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
            params(84) = CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            params(92) = CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = CreateHasSettedParameter("@CINetCode", entity.CINetCode)
            params(100) = CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
            params(102) = CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
            params(107) = CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
            ' A date equal to Nothing is bound as DBNull.Value, so the new row gets NULL in that
            ' column.
            If entity.TorokuBi = Nothing Then
                params(108) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                ' The comparison with Nothing tests against the default of the field's type. If
                ' TorokuBi is a String, both Nothing and "" take the NULL branch above, so an
                ' empty registration date writes NULL rather than an empty value.
                params(108) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Nothing Then
                params(109) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                ' KoshinBi follows the same rule on its own. A row can therefore be inserted with
                ' 登録日 set and 更新日 NULL, or the other way round.
                params(109) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(110) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(111) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is bound as the entity holds it. ConvertDataSetToEntity sets it to 0 or 1,
            ' and Insert does not check the value.
            params(112) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

            ' The statement runs on the caller's transaction and nothing is caught here. A failure
            ' propagates to the caller, and when the caller is the wrapper Insert, it rolls back.
            ' The return value is ExecuteNonQuery's count, normally 1 for this single-row INSERT.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

        End Function

        ''' <summary>
        ''' 雛形明細ファイル登録用SQL作成
        ''' </summary>
        Private Function CreateInsertSQL() As String

            ' CreateInsertSQL takes no arguments, so every insert lists every column below. No
            ' column is ever left out of the statement, so database defaults on these columns are
            ' not applied by this INSERT.
            Dim buf As StringBuilder = New StringBuilder
            With buf
                .Append("INSERT INTO 雛形明細ファイル " & vbCrLf)
                .Append("( " & vbCrLf)
                ' The column list and the VALUES list below are matched by position. A column
                ' added, removed or moved here must change at the same place in the VALUES list.
                .Append(" 明細つなぎ区分,  " & vbCrLf)
                .Append(" 行番号,  " & vbCrLf)
                .Append(" 明細区分,  " & vbCrLf)
                .Append(" 親子区分,  " & vbCrLf)
                .Append(" 中分類コード,  " & vbCrLf)
                .Append(" 中分類名称,  " & vbCrLf)
                .Append(" 大分類コード,  " & vbCrLf)
                .Append(" 大分類名称,  " & vbCrLf)
                .Append(" 複合単価区分,  " & vbCrLf)
                .Append(" 品名コード,  " & vbCrLf)
                .Append(" 品目名称,  " & vbCrLf)
                .Append(" 規格コード,  " & vbCrLf)
                .Append(" 規格名称,  " & vbCrLf)
                .Append(" 単位名称,  " & vbCrLf)
                .Append(" 拾出数量,  " & vbCrLf)
                .Append(" 原価数量補給率,  " & vbCrLf)
                .Append(" 原価数量端数調整桁,  " & vbCrLf)
                .Append(" 原価数量端数調整方法,  " & vbCrLf)
                .Append(" 原価数量,  " & vbCrLf)
                .Append(" 見積数量補給率,  " & vbCrLf)
                .Append(" 見積数量端数調整桁,  " & vbCrLf)
                .Append(" 見積数量端数調整方法,  " & vbCrLf)
                .Append(" 見積数量,  " & vbCrLf)
                .Append(" 基準単価,  " & vbCrLf)
                .Append(" 定価,  " & vbCrLf)
                .Append(" 原価掛率,  " & vbCrLf)
                .Append(" 原価端数調整桁,  " & vbCrLf)
                .Append(" 原価端数調整方法,  " & vbCrLf)
                .Append(" 原価単価,  " & vbCrLf)
                .Append(" 原価金額,  " & vbCrLf)
                .Append(" 見積掛率,  " & vbCrLf)
                .Append(" 見積端数調整桁,  " & vbCrLf)
                .Append(" 見積端数調整方法,  " & vbCrLf)
                .Append(" 見積単価,  " & vbCrLf)
                .Append(" 見積金額,  " & vbCrLf)
                .Append(" 労務区分1,  " & vbCrLf)
                .Append(" 労務区分名称1,  " & vbCrLf)
                .Append(" 歩掛1,  " & vbCrLf)
                .Append(" 労務区分2,  " & vbCrLf)
                .Append(" 労務区分名称2,  " & vbCrLf)
                .Append(" 歩掛2,  " & vbCrLf)
                .Append(" 労務区分3,  " & vbCrLf)
                .Append(" 労務区分名称3,  " & vbCrLf)
                .Append(" 歩掛3,  " & vbCrLf)
                .Append(" 備考1,  " & vbCrLf)
                .Append(" 備考2,  " & vbCrLf)
                .Append(" 原価計算式,  " & vbCrLf)
                .Append(" 見積計算式,  " & vbCrLf)
                .Append(" 印刷まとめ区分,  " & vbCrLf)
                .Append(" 資材区分,  " & vbCrLf)
                .Append(" 施工方法区分,  " & vbCrLf)
                .Append(" 施工方法,  " & vbCrLf)
                .Append(" 施工場所,  " & vbCrLf)
                .Append(" 施工率1,  " & vbCrLf)
                .Append(" 施工率2,  " & vbCrLf)
                .Append(" 施工率3,  " & vbCrLf)
                .Append(" 施工率4,  " & vbCrLf)
                .Append(" 施工率5,  " & vbCrLf)
                .Append(" 施工率6,  " & vbCrLf)
                .Append(" 施工率7,  " & vbCrLf)
                .Append(" 施工率8,  " & vbCrLf)
                .Append(" 施工率9,  " & vbCrLf)
                .Append(" 雑材率,  " & vbCrLf)
                .Append(" その他率,  " & vbCrLf)
                .Append(" 複合単価計算式,  " & vbCrLf)
                .Append(" 複合単価計算式名称,  " & vbCrLf)
                .Append(" 複合原価単価,  " & vbCrLf)
                .Append(" 複合見積単価,  " & vbCrLf)
                .Append(" 主副単価計算式,  " & vbCrLf)
                .Append(" 主副単価計算式名称,  " & vbCrLf)
                .Append(" 主副原価単価,  " & vbCrLf)
                .Append(" 主副見積単価,  " & vbCrLf)
                .Append(" 資材マスタ名称, " & vbCrLf)
                .Append(" 資材マスタコード, " & vbCrLf)
                .Append(" ユニークコード, " & vbCrLf)
                .Append(" 建設物価単価設定位置,  " & vbCrLf)
                .Append(" 建設物価コード,  " & vbCrLf)
                .Append(" 建設物価単価,  " & vbCrLf)
                .Append(" 建設物価ページ,  " & vbCrLf)
                .Append(" 積算資料単価設定位置,  " & vbCrLf)
                .Append(" 積算資料コード,  " & vbCrLf)
                .Append(" 積算資料単価,  " & vbCrLf)
                .Append(" 積算資料ページ,  " & vbCrLf)
                .Append(" メーカー１,  " & vbCrLf)
                .Append(" 受発注コード１,  " & vbCrLf)
                .Append(" 実行予算１,  " & vbCrLf)
                .Append(" 発注コード１,  " & vbCrLf)
                .Append(" メーカー２,  " & vbCrLf)
                .Append(" 受発注コード２,  " & vbCrLf)
                .Append(" 実行予算２,  " & vbCrLf)
                .Append(" 発注コード２,  " & vbCrLf)
                .Append(" メーカー３,  " & vbCrLf)
                .Append(" 受発注コード３,  " & vbCrLf)
                .Append(" 実行予算３,  " & vbCrLf)
                .Append(" 発注コード３,  " & vbCrLf)
                .Append(" 決定発注先,  " & vbCrLf)
                .Append(" 自動発生単価１,  " & vbCrLf)
                .Append(" 自動発生単価２,  " & vbCrLf)
                .Append(" CINETコード,  " & vbCrLf)
                .Append(" 計算指定区分,  " & vbCrLf)
                .Append(" 単価変更区分,  " & vbCrLf)
                .Append(" 配管呼び径,  " & vbCrLf)
                .Append(" 配管仕様,  " & vbCrLf)
                .Append(" 配管寸法1,  " & vbCrLf)
                .Append(" 配管寸法2,  " & vbCrLf)
                .Append(" 配管寸法3,  " & vbCrLf)
                .Append(" 一本の長さ,  " & vbCrLf)
                ' These two columns receive either the entity's date or NULL, as chosen in Insert.
                ' No other column in this list gets a NULL substitution in this class.
                .Append(" 登録日,  " & vbCrLf)
                .Append(" 更新日,  " & vbCrLf)
                .Append(" 登録ユーザ,  " & vbCrLf)
                .Append(" 更新ユーザ,  " & vbCrLf)
                ' 削除フラグ is the last column and has no trailing comma. A column appended after it
                ' needs a comma added here and a matching placeholder after @DelFlg.
                .Append(" 削除フラグ  " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                ' Placeholders in the same order as the column list above; each name must match a
                ' parameter bound in Insert.
                .Append(" @MeisaiTsunagiKbn,  " & vbCrLf)
                .Append(" @GyoNo,  " & vbCrLf)
                .Append(" @MeisaiKubun,  " & vbCrLf)
                .Append(" @OyakoKubun,  " & vbCrLf)
                .Append(" @CyubunruiCode,  " & vbCrLf)
                .Append(" @CyubunruiName,  " & vbCrLf)
                .Append(" @DaibunruiCode,  " & vbCrLf)
                .Append(" @DaibunruiName,  " & vbCrLf)
                .Append(" @FukugoTankaKubun,  " & vbCrLf)
                .Append(" @HinmeiCode,  " & vbCrLf)
                .Append(" @HinmokuName,  " & vbCrLf)
                .Append(" @KikakuCode,  " & vbCrLf)
                .Append(" @KikakuName,  " & vbCrLf)
                .Append(" @TaniName,  " & vbCrLf)
                .Append(" @HiroiSu,  " & vbCrLf)
                .Append(" @GenkaSuHokyu,  " & vbCrLf)
                .Append(" @GenkaSuHasuKeta,  " & vbCrLf)
                .Append(" @GenkaSuCyosei,  " & vbCrLf)
                .Append(" @GenkaSu,  " & vbCrLf)
                .Append(" @MitsumoriHokyu,  " & vbCrLf)
                .Append(" @MitsumoriSuHasuKeta,  " & vbCrLf)
                .Append(" @MitsumoriSuCyosei,  " & vbCrLf)
                .Append(" @MitsumoriSu,  " & vbCrLf)
                .Append(" @KijyunTanka,  " & vbCrLf)
                .Append(" @Teika,  " & vbCrLf)
                .Append(" @GenkaKake,  " & vbCrLf)
                .Append(" @GenkaHasuKeta,  " & vbCrLf)
                .Append(" @GenkaHasuCyosei,  " & vbCrLf)
                .Append(" @GenkaTanka,  " & vbCrLf)
                .Append(" @GenkaKingaku,  " & vbCrLf)
                .Append(" @MitsumoriKake,  " & vbCrLf)
                .Append(" @MitsumoriHasuKeta,  " & vbCrLf)
                .Append(" @MitsumoriHasuCyosei,  " & vbCrLf)
                .Append(" @MitsumoriTanka,  " & vbCrLf)
                .Append(" @MitsumoriKingaku,  " & vbCrLf)
                .Append(" @RoumuKubun1,  " & vbCrLf)
                .Append(" @RoumuKubun1Name,  " & vbCrLf)
                .Append(" @Bugakari1,  " & vbCrLf)
                .Append(" @RoumuKubun2,  " & vbCrLf)
                .Append(" @RoumuKubun2Name,  " & vbCrLf)
                .Append(" @Bugakari2,  " & vbCrLf)
                .Append(" @RoumuKubun3,  " & vbCrLf)
                .Append(" @RoumuKubun3Name,  " & vbCrLf)
                .Append(" @Bugakari3,  " & vbCrLf)
                .Append(" @Biko1,  " & vbCrLf)
                .Append(" @Biko2,  " & vbCrLf)
                .Append(" @GenkaKeisan,  " & vbCrLf)
                .Append(" @MitsumoriKeisan,  " & vbCrLf)
                .Append(" @InsatuMatomeKubun,  " & vbCrLf)
                .Append(" @ShizaiKubun,  " & vbCrLf)
                .Append(" @SekouHouhouKubun,  " & vbCrLf)
                .Append(" @SekouHouhou,  " & vbCrLf)
                .Append(" @SekouBasyo,  " & vbCrLf)
                .Append(" @SekouRitsu1,  " & vbCrLf)
                .Append(" @SekouRitsu2,  " & vbCrLf)
                .Append(" @SekouRitsu3,  " & vbCrLf)
                .Append(" @SekouRitsu4,  " & vbCrLf)
                .Append(" @SekouRitsu5,  " & vbCrLf)
                .Append(" @SekouRitsu6,  " & vbCrLf)
                .Append(" @SekouRitsu7,  " & vbCrLf)
                .Append(" @SekouRitsu8,  " & vbCrLf)
                .Append(" @SekouRitsu9,  " & vbCrLf)
                .Append(" @ZatsuzaiRitsu,  " & vbCrLf)
                .Append(" @SonotaRitsu,  " & vbCrLf)
                .Append(" @FukugoTankaKeisan,  " & vbCrLf)
                .Append(" @FukugoTankaKeisanName,  " & vbCrLf)
                .Append(" @FukugoGenkaTanka,  " & vbCrLf)
                .Append(" @FukugoMitsumoriTanka,  " & vbCrLf)
                .Append(" @SyufukuTankaKeisan,  " & vbCrLf)
                .Append(" @SyufukuTankaKeisanName,  " & vbCrLf)
                .Append(" @SyufukuGenkaTanka,  " & vbCrLf)
                .Append(" @SyufukuMitsumoriTanka,  " & vbCrLf)
                .Append(" @ShizaiMasterMeisyo, " & vbCrLf)
                .Append(" @ShizaiMasterCode, " & vbCrLf)
                .Append(" @UniqueCode, " & vbCrLf)
                .Append(" @KensetsuBukkaIchi,  " & vbCrLf)
                .Append(" @KensetsuBukkaCode,  " & vbCrLf)
                .Append(" @KensetsuBukkaTanka,  " & vbCrLf)
                .Append(" @KensetsuBukkaPage,  " & vbCrLf)
                .Append(" @SekisanShiryoIchi,  " & vbCrLf)
                .Append(" @SekisanShiryoCode,  " & vbCrLf)
                .Append(" @SekisanShiryoTanka,  " & vbCrLf)
                .Append(" @SekisanShiryoPage,  " & vbCrLf)
                .Append(" @Maker1,  " & vbCrLf)
                .Append(" @JyucyusakiCode1,  " & vbCrLf)
                .Append(" @JikoYosan1,  " & vbCrLf)
                .Append(" @HacyuCode1,  " & vbCrLf)
                .Append(" @Maker2,  " & vbCrLf)
                .Append(" @JyucyusakiCode2,  " & vbCrLf)
                .Append(" @JikoYosan2,  " & vbCrLf)
                .Append(" @HacyuCode2,  " & vbCrLf)
                .Append(" @Maker3,  " & vbCrLf)
                .Append(" @JyucyusakiCode3,  " & vbCrLf)
                .Append(" @JikoYosan3,  " & vbCrLf)
                .Append(" @HacyuCode3,  " & vbCrLf)
                .Append(" @KetsuteiHacyusaki,  " & vbCrLf)
                .Append(" @JidouHacyuTanka1,  " & vbCrLf)
                .Append(" @JidouHacyuTanka2,  " & vbCrLf)
                .Append(" @CINetCode,  " & vbCrLf)
                .Append(" @KeisanShiteiKubun,  " & vbCrLf)
                .Append(" @TankaHenkoKubun,  " & vbCrLf)
                .Append(" @HaikanKei,  " & vbCrLf)
                .Append(" @HaikanShiyo,  " & vbCrLf)
                .Append(" @HaikanSunpo1,  " & vbCrLf)
                .Append(" @HaikanSunpo2,  " & vbCrLf)
                .Append(" @HaikanSunpo3,  " & vbCrLf)
                .Append(" @IpponNagasa,  " & vbCrLf)
                ' @TorokuBi and @KoshinBi sit in the same positions as 登録日 and 更新日 in the column
                ' list. Swapping them here would store each date in the other column without any
                ' error.
                .Append(" @TorokuBi,  " & vbCrLf)
                .Append(" @KoshinBi,  " & vbCrLf)
                .Append(" @TorokuUser,  " & vbCrLf)
                .Append(" @KoshinUser,  " & vbCrLf)
                ' Like 削除フラグ in the column list, @DelFlg closes the VALUES list without a comma.
                .Append(" @DelFlg  " & vbCrLf)
                .Append(") " & vbCrLf)

            End With

            Return buf.ToString()

        End Function

#End Region

#Region "削除処理"
        ''' <summary>
        ''' 雛形明細ファイルから削除
        ''' </summary>
        ''' <param name="entity">検索キー</param>
        Public Function Delete(tran As IDbTransaction, entity As Entity.entityHinagataMeisai) As Integer
            ' Deletes inside the caller's transaction and returns the number of rows removed, 0
            ' when none matched.
            Dim params(1) As IDataParameter

            ' Only these two fields of the entity are used, and every other property is ignored.
            ' An entity holding just the key and the line number is enough to call Delete.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)


            ' The line number is passed to CreateDeleteSQL as an Integer, and that value alone
            ' decides whether the 行番号 condition is added. The @GyoNo parameter is bound in both
            ' cases.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.GyoNo), params)

        End Function

        ''' <summary>
        ''' 雛形明細ファイル削除用SQL作成
        ''' </summary>
        Private Function CreateDeleteSQL(GyoNo As Integer) As String
            ' The key condition is always present, so no call removes rows across different keys.
            Dim buf As StringBuilder = New StringBuilder
            ' The key is compared with plain equality and there is no <> '' guard, unlike in
            ' CreateListDataSQL. An entity with an empty key therefore targets rows stored with an
            ' empty key, which the list queries never return.
            With buf
                .Append("DELETE FROM 雛形明細ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)

                ' When the line number is 0, the Integer equals Nothing. The AND clause is then
                ' left out, and the statement deletes every row of the key instead of one line.
                ' Callers that mean a single line must pass a nonzero line number or use Delete2.
                If GyoNo <> Nothing Then
                    .Append("AND " & vbCrLf)
                    .Append("	行番号 = @GyoNo " & vbCrLf)
                End If
            End With

            Return buf.ToString()
        End Function

        ''' <summary>
        ''' 雛形明細ファイルから削除
        ''' </summary>
        ''' <param name="entity">検索キー</param>
        Public Function Delete2(tran As IDbTransaction, entity As Entity.entityHinagataMeisai) As Integer
            ' Always filters on both the key and the line number, so only rows matching both are
            ' removed, even when the line number is 0.
            Dim params(1) As IDataParameter

            ' The binding is identical to Delete; the two methods differ only in the SQL they run.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)


            ' CreateDeleteSQL2 takes no argument, so its text is fixed, and the 行番号 condition is
            ' present whatever the line number is.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)

        End Function

        ''' <summary>
        ''' 雛形明細ファイル削除用SQL作成
        ''' </summary>
        Private Function CreateDeleteSQL2() As String
            Dim buf As StringBuilder = New StringBuilder
            With buf
                .Append("DELETE FROM 雛形明細ファイル " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	行番号 = @GyoNo " & vbCrLf)
            End With

            Return buf.ToString()
        End Function


#End Region

#Region "更新処理"

        ''' <summary>
        ''' 雛形明細ファイルへの更新処理
        ''' </summary>
        ''' <param name="entity">登録内容</param>
        ''' <returns>処理件数</returns>
        Public Function Update(entity As Entity.entityHinagataMeisai) As Integer

            ' Opens its own connection and transaction, so the change commits alone. An update
            ' that must share a transaction with other writes has to use the overload that takes
            ' one.
            Dim res As Integer = 0

            ' The structure mirrors Insert. The connection is obtained before the Try, and the
            ' transaction exists only after a successful Open. Commit follows the work, and the
            ' Finally block disposes the transaction and then the connection.
            Dim cn As IDbConnection = GetConnection()

            Dim tran As IDbTransaction = Nothing


            Try
                ' Open is inside the Try, so a failed open still reaches the Finally block and
                ' disposes the connection.
                cn.Open()
                ' ReadCommitted is the same isolation level Insert uses, so both wrappers behave
                ' alike toward other sessions reading or writing the table.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' This calls the transaction overload, which binds every column and runs
                ' CreateUpdateSQL on this transaction. Its exceptions arrive in the Catch below.
                res = Update(tran, entity)

                tran.Commit()

            Catch ex As Exception

                ' As in Insert, the rollback runs only when BeginTransaction succeeded. Throw then
                ' passes the original exception on unchanged.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw

            Finally

                ' The disposal order matches Insert, transaction first and then connection, on
                ' every path out of the Try.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If

            End Try

            ' Reached only after a commit. 0 here means no row matched the key and line number.
            Return res

        End Function
        ''' <summary>
        ''' 雛形明細ファイルへの更新処理
        ''' </summary>
        ''' <param name="tran">使用するトランザクション</param>
        ''' <param name="entity">登録内容</param>
        ''' <returns>処理件数</returns>
        Public Function Update(tran As IDbTransaction, entity As Entity.entityHinagataMeisai) As Integer

            ' Runs inside the caller's transaction; the caller commits, rolls back and disposes
            ' it. The key values bound here are used only in the WHERE clause of CreateUpdateSQL.
            Dim params(113) As IDataParameter

            ' These two values pick the row to change. Changing entity.MeisaiTsunagiKbn or
            ' entity.GyoNo before calling Update does not move the row. It makes the statement
            ' look for a different row, and if none exists the result is 0.
            params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
            params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)
            params(3) = CreateHasSettedParameter("@MeisaiKubun", entity.MeisaiKubun)
            params(4) = CreateHasSettedParameter("@OyakoKubun", entity.OyakoKubun)
            params(5) = CreateHasSettedParameter("@CyubunruiCode", entity.CyubunruiCode)
            params(6) = CreateHasSettedParameter("@CyubunruiName", entity.CyubunruiName)
            params(7) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            params(8) = CreateHasSettedParameter("@DaibunruiName", entity.DaibunruiName)
            params(9) = CreateHasSettedParameter("@FukugoTankaKubun", entity.FukugoTankaKubun)
            params(10) = CreateHasSettedParameter("@HinmeiCode", entity.HinmeiCode)
            params(11) = CreateHasSettedParameter("@HinmokuName", entity.HinmokuName)
            params(12) = CreateHasSettedParameter("@KikakuCode", entity.KikakuCode)
            params(13) = CreateHasSettedParameter("@KikakuName", entity.KikakuName)
            params(14) = CreateHasSettedParameter("@TaniName", entity.TaniName)
            ' The values for the SET list are bound name for name as in Insert. A property added
            ' to the bindings of one method normally needs the same binding in the other, and a
            ' matching entry in its SQL.
            params(15) = CreateHasSettedParameter("@HiroiSu", entity.HiroiSu)
            params(16) = CreateHasSettedParameter("@GenkaSuHokyu", entity.GenkaSuHokyu)
            params(17) = CreateHasSettedParameter("@GenkaSuHasuKeta", entity.GenkaSuHasuKeta)
            params(18) = CreateHasSettedParameter("@GenkaSuCyosei", entity.GenkaSuCyosei)
            params(19) = CreateHasSettedParameter("@GenkaSu", entity.GenkaSu)
            params(20) = CreateHasSettedParameter("@MitsumoriHokyu", entity.MitsumoriHokyu)
            params(21) = CreateHasSettedParameter("@MitsumoriSuHasuKeta", entity.MitsumoriSuHasuKeta)
            params(22) = CreateHasSettedParameter("@MitsumoriSuCyosei", entity.MitsumoriSuCyosei)
            params(23) = CreateHasSettedParameter("@MitsumoriSu", entity.MitsumoriSu)
            params(24) = CreateHasSettedParameter("@KijyunTanka", entity.KijyunTanka)
            params(25) = CreateHasSettedParameter("@Teika", entity.Teika)
            params(26) = CreateHasSettedParameter("@GenkaKake", entity.GenkaKake)
            params(27) = CreateHasSettedParameter("@GenkaHasuKeta", entity.GenkaHasuKeta)
            params(28) = CreateHasSettedParameter("@GenkaHasuCyosei", entity.GenkaHasuCyosei)
            params(29) = CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
            params(30) = CreateHasSettedParameter("@GenkaKingaku", entity.GenkaKingaku)
            params(31) = CreateHasSettedParameter("@MitsumoriKake", entity.MitsumoriKake)
            params(32) = CreateHasSettedParameter("@MitsumoriHasuKeta", entity.MitsumoriHasuKeta)
            params(33) = CreateHasSettedParameter("@MitsumoriHasuCyosei", entity.MitsumoriHasuCyosei)
            params(34) = CreateHasSettedParameter("@MitsumoriTanka", entity.MitsumoriTanka)
            params(35) = CreateHasSettedParameter("@MitsumoriKingaku", entity.MitsumoriKingaku)
            params(36) = CreateHasSettedParameter("@RoumuKubun1", entity.RoumuKubun1)
            params(37) = CreateHasSettedParameter("@RoumuKubun1Name", entity.RoumuKubun1Name)
            params(38) = CreateHasSettedParameter("@Bugakari1", entity.Bugakari1)
            params(39) = CreateHasSettedParameter("@RoumuKubun2", entity.RoumuKubun2)
            params(40) = CreateHasSettedParameter("@RoumuKubun2Name", entity.RoumuKubun2Name)
            params(41) = CreateHasSettedParameter("@Bugakari2", entity.Bugakari2)
            params(42) = CreateHasSettedParameter("@RoumuKubun3", entity.RoumuKubun3)
            params(43) = CreateHasSettedParameter("@RoumuKubun3Name", entity.RoumuKubun3Name)
            params(44) = CreateHasSettedParameter("@Bugakari3", entity.Bugakari3)
            params(45) = CreateHasSettedParameter("@Biko1", entity.Biko1)
            params(46) = CreateHasSettedParameter("@Biko2", entity.Biko2)
            params(47) = CreateHasSettedParameter("@GenkaKeisan", entity.GenkaKeisan)
            params(48) = CreateHasSettedParameter("@MitsumoriKeisan", entity.MitsumoriKeisan)
            params(49) = CreateHasSettedParameter("@InsatuMatomeKubun", entity.InsatuMatomeKubun)
            params(50) = CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)
            params(51) = CreateHasSettedParameter("@SekouHouhouKubun", entity.SekouHouhouKubun)
            params(52) = CreateHasSettedParameter("@SekouHouhou", entity.SekouHouhou)
            params(53) = CreateHasSettedParameter("@SekouBasyo", entity.SekouBasyo)
            params(54) = CreateHasSettedParameter("@SekouRitsu1", entity.SekouRitsu1)
            params(55) = CreateHasSettedParameter("@SekouRitsu2", entity.SekouRitsu2)
            params(56) = CreateHasSettedParameter("@SekouRitsu3", entity.SekouRitsu3)
            params(57) = CreateHasSettedParameter("@SekouRitsu4", entity.SekouRitsu4)
            params(58) = CreateHasSettedParameter("@SekouRitsu5", entity.SekouRitsu5)
            params(59) = CreateHasSettedParameter("@SekouRitsu6", entity.SekouRitsu6)
            params(60) = CreateHasSettedParameter("@SekouRitsu7", entity.SekouRitsu7)
            params(61) = CreateHasSettedParameter("@SekouRitsu8", entity.SekouRitsu8)
            params(62) = CreateHasSettedParameter("@SekouRitsu9", entity.SekouRitsu9)
            params(63) = CreateHasSettedParameter("@ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
            params(64) = CreateHasSettedParameter("@SonotaRitsu", entity.SonotaRitsu)
            params(65) = CreateHasSettedParameter("@FukugoTankaKeisan", entity.FukugoTankaKeisan)
            params(66) = CreateHasSettedParameter("@FukugoTankaKeisanName", entity.FukugoTankaKeisanName)
            params(67) = CreateHasSettedParameter("@FukugoGenkaTanka", entity.FukugoGenkaTanka)
            params(68) = CreateHasSettedParameter("@FukugoMitsumoriTanka", entity.FukugoMitsumoriTanka)
            params(69) = CreateHasSettedParameter("@SyufukuTankaKeisan", entity.SyufukuTankaKeisan)
            params(70) = CreateHasSettedParameter("@SyufukuTankaKeisanName", entity.SyufukuTankaKeisanName)
            params(71) = CreateHasSettedParameter("@SyufukuGenkaTanka", entity.SyufukuGenkaTanka)
            params(72) = CreateHasSettedParameter("@SyufukuMitsumoriTanka", entity.SyufukuMitsumoriTanka)
            params(73) = CreateHasSettedParameter("@ShizaiMasterMeisyo", entity.ShizaiMasterMeisyo)
            params(74) = CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)
            params(75) = CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)
            params(76) = CreateHasSettedParameter("@KensetsuBukkaIchi", entity.KensetsuBukkaIchi)
            params(77) = CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)
            params(78) = CreateHasSettedParameter("@KensetsuBukkaTanka", entity.KensetsuBukkaTanka)
            params(79) = CreateHasSettedParameter("@KensetsuBukkaPage", entity.KensetsuBukkaPage)
            params(80) = CreateHasSettedParameter("@SekisanShiryoIchi", entity.SekisanShiryoIchi)
            params(81) = CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)
            params(82) = CreateHasSettedParameter("@SekisanShiryoTanka", entity.SekisanShiryoTanka)
            params(83) = CreateHasSettedParameter("@SekisanShiryoPage", entity.SekisanShiryoPage)
            params(84) = CreateHasSettedParameter("@Maker1", entity.Maker1)
            params(85) = CreateHasSettedParameter("@JyucyusakiCode1", entity.JyucyusakiCode1)
            params(86) = CreateHasSettedParameter("@JikoYosan1", entity.JikoYosan1)
            params(87) = CreateHasSettedParameter("@HacyuCode1", entity.HacyuCode1)
            params(88) = CreateHasSettedParameter("@Maker2", entity.Maker2)
            params(89) = CreateHasSettedParameter("@JyucyusakiCode2", entity.JyucyusakiCode2)
            params(90) = CreateHasSettedParameter("@JikoYosan2", entity.JikoYosan2)
            params(91) = CreateHasSettedParameter("@HacyuCode2", entity.HacyuCode2)
            params(92) = CreateHasSettedParameter("@Maker3", entity.Maker3)
            params(93) = CreateHasSettedParameter("@JyucyusakiCode3", entity.JyucyusakiCode3)
            params(94) = CreateHasSettedParameter("@JikoYosan3", entity.JikoYosan3)
            params(95) = CreateHasSettedParameter("@HacyuCode3", entity.HacyuCode3)
            params(96) = CreateHasSettedParameter("@KetsuteiHacyusaki", entity.KetsuteiHacyusaki)
            params(97) = CreateHasSettedParameter("@JidouHacyuTanka1", entity.JidouHacyuTanka1)
            params(98) = CreateHasSettedParameter("@JidouHacyuTanka2", entity.JidouHacyuTanka2)
            params(99) = CreateHasSettedParameter("@CINetCode", entity.CINetCode)
            params(100) = CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)
            params(101) = CreateHasSettedParameter("@TankaHenkoKubun", entity.TankaHenkoKubun)
            params(102) = CreateHasSettedParameter("@HaikanKei", entity.HaikanKei)
            params(103) = CreateHasSettedParameter("@HaikanShiyo", entity.HaikanShiyo)
            params(104) = CreateHasSettedParameter("@HaikanSunpo1", entity.HaikanSunpo1)
            params(105) = CreateHasSettedParameter("@HaikanSunpo2", entity.HaikanSunpo2)
            params(106) = CreateHasSettedParameter("@HaikanSunpo3", entity.HaikanSunpo3)
            params(107) = CreateHasSettedParameter("@IpponNagasa", entity.IpponNagasa)
            ' A date equal to Nothing is bound as DBNull.Value, so the column is written as NULL.
            If entity.TorokuBi = Nothing Then
                params(108) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
            Else
                ' As in Insert, if TorokuBi is a String, "" also takes the NULL branch. An Update
                ' with an empty registration date therefore clears 登録日 in the stored row.
                params(108) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            End If
            If entity.KoshinBi = Nothing Then
                params(109) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
            Else
                ' KoshinBi follows the same rule on its own, so a caller that leaves it empty
                ' writes NULL to 更新日.
                params(109) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            End If
            params(110) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(111) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            ' DelFlg is written as held. An entity with DelFlg 1 sets 削除フラグ to 1 through this same
            ' UPDATE, and this class has no separate method for setting the flag.
            params(112) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)
            params(113) = CreateHasSettedParameter("@OldIchi", entity.OldIchi)

            ' The statement runs on the caller's transaction and nothing is caught here. The
            ' return value is the number of rows matched by the key and line number, which is 1
            ' when that pair is stored once.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

        End Function


        ''' <summary>
        ''' 雛形明細ファイル更新用SQL作成
        ''' </summary>
        Private Function CreateUpdateSQL() As String

            ' The statement text is fixed. Every call writes the same full SET list, whichever
            ' fields the caller has actually changed.
            Dim buf As StringBuilder = New StringBuilder
            With buf
                .Append("UPDATE 雛形明細ファイル        " & vbCrLf)
                ' Every non-key column is overwritten, including 登録日, 登録ユーザ and 削除フラグ. The entity
                ' must therefore carry the current values of fields the caller does not mean to
                ' change, for example one read with SelectUserData.
                .Append("SET " & vbCrLf)
                ' Each assignment names a parameter bound in Update(tran, entity). A placeholder
                ' added here without a matching bound parameter leaves the statement unable to
                ' run.
                .Append(" 明細区分   = @MeisaiKubun, " & vbCrLf)
                .Append(" 親子区分   = @OyakoKubun, " & vbCrLf)
                .Append(" 中分類コード   = @CyubunruiCode, " & vbCrLf)
                .Append(" 中分類名称   = @CyubunruiName, " & vbCrLf)
                .Append(" 大分類コード   = @DaibunruiCode, " & vbCrLf)
                .Append(" 大分類名称   = @DaibunruiName, " & vbCrLf)
                .Append(" 複合単価区分   = @FukugoTankaKubun, " & vbCrLf)
                .Append(" 品名コード   = @HinmeiCode, " & vbCrLf)
                .Append(" 品目名称   = @HinmokuName, " & vbCrLf)
                .Append(" 規格コード   = @KikakuCode, " & vbCrLf)
                .Append(" 規格名称   = @KikakuName, " & vbCrLf)
                .Append(" 単位名称   = @TaniName, " & vbCrLf)
                .Append(" 拾出数量   = @HiroiSu, " & vbCrLf)
                .Append(" 原価数量補給率   = @GenkaSuHokyu, " & vbCrLf)
                .Append(" 原価数量端数調整桁   = @GenkaSuHasuKeta, " & vbCrLf)
                .Append(" 原価数量端数調整方法   = @GenkaSuCyosei, " & vbCrLf)
                .Append(" 原価数量   = @GenkaSu, " & vbCrLf)
                .Append(" 見積数量補給率   = @MitsumoriHokyu, " & vbCrLf)
                .Append(" 見積数量端数調整桁   = @MitsumoriSuHasuKeta, " & vbCrLf)
                .Append(" 見積数量端数調整方法   = @MitsumoriSuCyosei, " & vbCrLf)
                .Append(" 見積数量   = @MitsumoriSu, " & vbCrLf)
                .Append(" 基準単価   = @KijyunTanka, " & vbCrLf)
                .Append(" 定価   = @Teika, " & vbCrLf)
                .Append(" 原価掛率   = @GenkaKake, " & vbCrLf)
                .Append(" 原価端数調整桁   = @GenkaHasuKeta, " & vbCrLf)
                .Append(" 原価端数調整方法   = @GenkaHasuCyosei, " & vbCrLf)
                .Append(" 原価単価   = @GenkaTanka, " & vbCrLf)
                .Append(" 原価金額   = @GenkaKingaku, " & vbCrLf)
                .Append(" 見積掛率   = @MitsumoriKake, " & vbCrLf)
                .Append(" 見積端数調整桁   = @MitsumoriHasuKeta, " & vbCrLf)
                .Append(" 見積端数調整方法   = @MitsumoriHasuCyosei, " & vbCrLf)
                .Append(" 見積単価   = @MitsumoriTanka, " & vbCrLf)
                .Append(" 見積金額   = @MitsumoriKingaku, " & vbCrLf)
                .Append(" 労務区分1   = @RoumuKubun1, " & vbCrLf)
                .Append(" 労務区分名称1   = @RoumuKubun1Name, " & vbCrLf)
                .Append(" 歩掛1   = @Bugakari1, " & vbCrLf)
                .Append(" 労務区分2   = @RoumuKubun2, " & vbCrLf)
                .Append(" 労務区分名称2   = @RoumuKubun2Name, " & vbCrLf)
                .Append(" 歩掛2   = @Bugakari2, " & vbCrLf)
                .Append(" 労務区分3   = @RoumuKubun3, " & vbCrLf)
                .Append(" 労務区分名称3   = @RoumuKubun3Name, " & vbCrLf)
                .Append(" 歩掛3   = @Bugakari3, " & vbCrLf)
                .Append(" 備考1   = @Biko1, " & vbCrLf)
                .Append(" 備考2   = @Biko2, " & vbCrLf)
                .Append(" 原価計算式   = @GenkaKeisan, " & vbCrLf)
                .Append(" 見積計算式   = @MitsumoriKeisan, " & vbCrLf)
                .Append(" 印刷まとめ区分   = @InsatuMatomeKubun, " & vbCrLf)
                .Append(" 資材区分   = @ShizaiKubun, " & vbCrLf)
                .Append(" 施工方法区分   = @SekouHouhouKubun, " & vbCrLf)
                .Append(" 施工方法   = @SekouHouhou, " & vbCrLf)
                .Append(" 施工場所   = @SekouBasyo, " & vbCrLf)
                .Append(" 施工率1   = @SekouRitsu1, " & vbCrLf)
                .Append(" 施工率2   = @SekouRitsu2, " & vbCrLf)
                .Append(" 施工率3   = @SekouRitsu3, " & vbCrLf)
                .Append(" 施工率4   = @SekouRitsu4, " & vbCrLf)
                .Append(" 施工率5   = @SekouRitsu5, " & vbCrLf)
                .Append(" 施工率6   = @SekouRitsu6, " & vbCrLf)
                .Append(" 施工率7   = @SekouRitsu7, " & vbCrLf)
                .Append(" 施工率8   = @SekouRitsu8, " & vbCrLf)
                .Append(" 施工率9   = @SekouRitsu9, " & vbCrLf)
                .Append(" 雑材率   = @ZatsuzaiRitsu, " & vbCrLf)
                .Append(" その他率   = @SonotaRitsu, " & vbCrLf)
                .Append(" 複合単価計算式   = @FukugoTankaKeisan, " & vbCrLf)
                .Append(" 複合単価計算式名称   = @FukugoTankaKeisanName, " & vbCrLf)
                .Append(" 複合原価単価   = @FukugoGenkaTanka, " & vbCrLf)
                .Append(" 複合見積単価   = @FukugoMitsumoriTanka, " & vbCrLf)
                .Append(" 主副単価計算式   = @SyufukuTankaKeisan, " & vbCrLf)
                .Append(" 主副単価計算式名称   = @SyufukuTankaKeisanName, " & vbCrLf)
                .Append(" 主副原価単価   = @SyufukuGenkaTanka, " & vbCrLf)
                .Append(" 主副見積単価   = @SyufukuMitsumoriTanka, " & vbCrLf)
                .Append(" 資材マスタ名称    = @ShizaiMasterMeisyo, " & vbCrLf)
                .Append(" 資材マスタコード  = @ShizaiMasterCode, " & vbCrLf)
                .Append(" ユニークコード    = @UniqueCode, " & vbCrLf)
                .Append(" 建設物価単価設定位置   = @KensetsuBukkaIchi, " & vbCrLf)
                .Append(" 建設物価コード   = @KensetsuBukkaCode, " & vbCrLf)
                .Append(" 建設物価単価   = @KensetsuBukkaTanka, " & vbCrLf)
                .Append(" 建設物価ページ   = @KensetsuBukkaPage, " & vbCrLf)
                .Append(" 積算資料単価設定位置   = @SekisanShiryoIchi, " & vbCrLf)
                .Append(" 積算資料コード   = @SekisanShiryoCode, " & vbCrLf)
                .Append(" 積算資料単価   = @SekisanShiryoTanka, " & vbCrLf)
                .Append(" 積算資料ページ   = @SekisanShiryoPage, " & vbCrLf)
                .Append(" メーカー１   = @Maker1, " & vbCrLf)
                .Append(" 受発注コード１   = @JyucyusakiCode1, " & vbCrLf)
                .Append(" 実行予算１   = @JikoYosan1, " & vbCrLf)
                .Append(" 発注コード１   = @HacyuCode1, " & vbCrLf)
                .Append(" メーカー２   = @Maker2, " & vbCrLf)
                .Append(" 受発注コード２   = @JyucyusakiCode2, " & vbCrLf)
                .Append(" 実行予算２   = @JikoYosan2, " & vbCrLf)
                .Append(" 発注コード２   = @HacyuCode2, " & vbCrLf)
                .Append(" メーカー３   = @Maker3, " & vbCrLf)
                .Append(" 受発注コード３   = @JyucyusakiCode3, " & vbCrLf)
                .Append(" 実行予算３   = @JikoYosan3, " & vbCrLf)
                .Append(" 発注コード３   = @HacyuCode3, " & vbCrLf)
                .Append(" 決定発注先   = @KetsuteiHacyusaki, " & vbCrLf)
                .Append(" 自動発生単価１   = @JidouHacyuTanka1, " & vbCrLf)
                .Append(" 自動発生単価２   = @JidouHacyuTanka2, " & vbCrLf)
                .Append(" CINETコード   = @CINetCode, " & vbCrLf)
                .Append(" 計算指定区分   = @KeisanShiteiKubun, " & vbCrLf)
                .Append(" 単価変更区分   = @TankaHenkoKubun, " & vbCrLf)
                .Append(" 配管呼び径   = @HaikanKei, " & vbCrLf)
                .Append(" 配管仕様   = @HaikanShiyo, " & vbCrLf)
                .Append(" 配管寸法1   = @HaikanSunpo1, " & vbCrLf)
                .Append(" 配管寸法2   = @HaikanSunpo2, " & vbCrLf)
                .Append(" 配管寸法3   = @HaikanSunpo3, " & vbCrLf)
                .Append(" 一本の長さ   = @IpponNagasa, " & vbCrLf)
                ' With the date rule in Update, an entity whose 登録日 field takes the NULL branch
                ' sets 登録日 to NULL here, replacing any stored date.
                .Append(" 登録日   = @TorokuBi, " & vbCrLf)
                .Append(" 更新日   = @KoshinBi, " & vbCrLf)
                .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)
                .Append(" 更新ユーザ   = @KoshinUser, " & vbCrLf)
                ' 削除フラグ closes the SET list without a comma. A column added after it needs a comma
                ' here, and WHERE must follow directly after the last assignment.
                .Append(" 削除フラグ   = @DelFlg " & vbCrLf)
                ' Only 明細つなぎ区分 and 行番号 pick the row, and neither appears in the SET list, so an
                ' update never changes a row's key. Moving a row to another key or line means
                ' Delete followed by Insert. When no row matches, the result is 0 and nothing is
                ' thrown.
                .Append("WHERE " & vbCrLf)
                .Append("	明細つなぎ区分            = @MeisaiTsunagiKbn      " & vbCrLf)
                .Append("AND  " & vbCrLf)
                .Append("	行番号              = @GyoNo          " & vbCrLf)

            End With

            Return buf.ToString()

        End Function



#End Region

    End Class


End Namespace
