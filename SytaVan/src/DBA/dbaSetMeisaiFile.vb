' Reads and writes rows of the セット明細ファイル table, each row addressed by the pair 明細つなぎ区分 and 行番号.
' Both read methods run one SELECT that adds a key filter only for each argument that is
' non-empty. One returns the resulting DataTable and the other copies its first row into an
' entitySetMeisaiFile. Insert and Update each have an entity-only form that opens a connection and
' a ReadCommitted transaction, calls the overload that takes a transaction, then commits, or rolls
' back and rethrows. Every write binds entity properties to @-named parameters that must match the
' placeholders written in its SQL builder method.
Imports System.Text
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports EvmeFen
Imports EvmeFen.Converter
Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' Every method that reaches the database gets its connection from the inherited GetConnection with
''' the same two arguments, "1" and "外堀". SQL text runs through the inherited ExecuteDataset or
''' ExecuteNonQuery helpers. The class declares no fields of its own, so no call depends on state
''' left by an earlier call.
''' </summary>
Public Class dbaSetMeisaiFile
    Inherits MelleRa.DBA.DataAccessBase

#Region " Public Method "

#Region "リスト表示"
#Region " リスト用データ取得 "

    ''' <summary>
    ''' リスト用データ取得
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strSetMeisai As String, ByVal strGyoNo As String) As DataTable

        ' The two strings serve twice: CreateListDataSQL uses them to decide which WHERE
        ' conditions exist, and the parameters below carry them as the values those conditions
        ' compare against.
        Dim ds As DataSet
        ' The upper bound 1 gives exactly two slots. Both parameters are always created, even when
        ' CreateListDataSQL leaves @MeisaiTsunagiKbn or @GyoNo out of the SQL because the matching
        ' argument is empty.
        Dim params(1) As IDataParameter

        ' パラメータの設定
        ' 明細つなぎ区分

        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)

        ' 行Ｎｏ

        params(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)


        ' 明細表示検索SQL実行
        ds = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                            CreateListDataSQL(strSetMeisai, strGyoNo), params)

        ' データがない場合
        If IsNothing(ds) Then
            ' A DataSet of Nothing from ExecuteDataset ends the call here, before any table is
            ' touched.
            Return Nothing
        End If
        ' A missing first table is reported the same way as a missing DataSet, so the caller
        ' cannot tell the two cases apart.
        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If
        ' Zero rows also gives Nothing, so a caller only has to test for Nothing and never
        ' receives an empty DataTable from this method.
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' The table carries every column of セット明細ファイル because the query selects *, and its rows
        ' come sorted by 明細つなぎ区分 and then 行番号. The query does not look at 削除フラグ, so rows whose
        ' delete flag is set are listed as well.
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' リスト用データ用SQL(明細番号ソート)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL(ByVal strSetMeisai As String, ByVal strGyoNo As String) As String

        ' The argument values never go into the SQL text itself. Only their emptiness decides
        ' which conditions are appended, and the values reach the database through
        ' @MeisaiTsunagiKbn and @GyoNo, which the caller must bind.
        Dim sql As New StringBuilder

        With sql
            ' Example: for strSetMeisai "A" and strGyoNo "" the text becomes Select * From
            ' セット明細ファイル Where 明細つなぎ区分 <> '' And 明細つなぎ区分 = @MeisaiTsunagiKbn Order By 明細つなぎ区分,行番号.
            ' With both arguments empty only the first condition remains and every set is listed.
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	セット明細ファイル " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition is always present. Rows whose 明細つなぎ区分 is the empty string therefore
            ' never appear in any list, and each optional condition can begin with And without
            ' checking whether the Where clause already holds something.
            .Append("	明細つなぎ区分 <> '' " & vbCrLf)
            '２行目以降はNULL以外がはいっているので処理を行わない
            If strSetMeisai = "" Then
            Else
                '2010/10/27 サンプル行以降は表示するように変更 START------------------------------------------------------------------------------------------------------
                .Append("And " & vbCrLf)
                ' This line is reached only when strSetMeisai is not empty. VB's string = treats
                ' Nothing as equal to "", so passing Nothing behaves exactly like passing "" and
                ' drops this filter.
                .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
                '2010/10/27 サンプル行以降は表示するように変更 END------------------------------------------------------------------------------------------------------
            End If
            ' The row number arrives as text. An empty or Nothing strGyoNo leaves 行番号 unfiltered,
            ' so all rows of the chosen set are returned, or all rows of every set when
            ' strSetMeisai is also empty.
            If strGyoNo = "" Then
            Else
                .Append("And " & vbCrLf)
                ' @GyoNo carries the string argument unchanged rather than an Integer, so the text
                ' the caller gives is exactly what 行番号 is compared with.
                .Append("	行番号 = @GyoNo " & vbCrLf)
            End If
            ' The sort matters beyond display, because SelectUserData keeps only the first row.
            ' When 行番号 is unfiltered, that row is the one with the lowest 行番号 in the first
            ' matching set.
            .Append("Order By " & vbCrLf)
            .Append("	明細つなぎ区分,行番号  " & vbCrLf)

        End With

        ' Each piece ends in vbCrLf so the finished statement has one clause per line. The
        ' separators only help readability; the tokens already carry their own surrounding spaces.
        Return sql.ToString

    End Function


#End Region


#End Region
    ''' <summary>
    ''' データ取得＆設定
    ''' </summary>
    ''' <returns>Entity.entitySetMeisaiFile</returns>
    ''' <remarks></remarks>
    Public Function SelectUserData(ByVal strSetMeisai As String, _
                          ByVal strGyoNo As String) As Entity.entitySetMeisaiFile

        ' Runs exactly the query SelectListData runs, built by the same CreateListDataSQL with the
        ' same arguments. Instead of returning the table, it converts only its first row, and any
        ' further rows the filters allow are discarded.
        Dim ds As DataSet
        ' Two slots, filled the same way as in SelectListData whether or not the arguments are
        ' empty.
        Dim params(1) As IDataParameter


        ' パラメータの設定
        ' 明細つなぎ区分
        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)

        ' 行Ｎｏ
        params(1) = CreateHasSettedParameter("@GyoNo", strGyoNo)


        ' セット明細取得SQL実行
        ds = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, _
                            CreateListDataSQL(strSetMeisai, strGyoNo), params)

        ' データがない場合
        If IsNothing(ds) Then
            ' Nothing here means the DataSet or its first table was missing. The row-count check
            ' below covers the case where nothing matched.
            Return Nothing
        End If
        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If
        ' This check is what lets ConvertDataSetToEntity read Rows(0) without a guard, because
        ' that method is only reached when at least one row exists.
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' 返す
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' 取得したデータをクラスにセット
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns>Entity.entitySetMeisaiFile</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entitySetMeisaiFile

        ' Starts from a new entity. Any property not assigned below, such as TorokuBi or KoshinBi
        ' when their column is null, keeps whatever value the entity class gives it on
        ' construction.
        Dim item As New Entity.entitySetMeisaiFile
        Dim dr As DataRow

        ' Text columns pass through ConvNullToString. Numeric columns call it with "0" as a second
        ' argument and then CType the returned text to Integer or Decimal. CType from String
        ' throws InvalidCastException on text such as "abc", so one malformed numeric column
        ' aborts the whole conversion. Every column name read below must exist in the result,
        ' because DataRow.Item with an unknown name throws ArgumentException; renaming a table
        ' column therefore means changing it here too.
        With item

            ' Only the first row is read, and the caller must pass a table with at least one row;
            ' Rows(0) on an empty table throws IndexOutOfRangeException. Given the ORDER BY from
            ' CreateListDataSQL, this is the row with the smallest 明細つなぎ区分 and, within that set,
            ' the smallest 行番号.
            dr = dt.Rows(0)

            ' 明細つなぎ区分
            .MeisaiTsunagiKbn = ConvNullToString(dr.Item("明細つなぎ区分"))

            ' 行番号
            .GyoNo = CType(ConvNullToString(dr.Item("行番号"), "0"), Integer)

            ' 明細区分
            .MeisaiKubun = ConvNullToString(dr.Item("明細区分"))

            ' 親子区分
            .OyakoKubun = ConvNullToString(dr.Item("親子区分"))

            ' 中分類コード
            .CyubunruiCode = ConvNullToString(dr.Item("中分類コード"))

            ' 中分類名称
            .CyubunruiName = ConvNullToString(dr.Item("中分類名称"))

            ' 大分類コード
            .DaibunruiCode = ConvNullToString(dr.Item("大分類コード"))

            ' 大分類名称
            .DaibunruiName = ConvNullToString(dr.Item("大分類名称"))

            ' 複合単価区分
            .FukugoTankaKubun = ConvNullToString(dr.Item("複合単価区分"))

            ' 品名コード
            .HinmeiCode = ConvNullToString(dr.Item("品名コード"))

            ' 品目名
            .HinmokuName = ConvNullToString(dr.Item("品目名称"))

            ' 規格コード
            .KikakuCode = ConvNullToString(dr.Item("規格コード"))

            ' 規格名称
            .KikakuName = ConvNullToString(dr.Item("規格名称"))

            ' 単位名称
            .TaniName = ConvNullToString(dr.Item("単位名称"))

            ' 拾出数量
            .HiroiSu = CType(ConvNullToString(dr.Item("拾出数量"), "0"), Decimal)

            ' 原価数量補給率
            .GenkaSuHokyu = CType(ConvNullToString(dr.Item("原価数量補給率"), "0"), Decimal)

            ' 原価数量端数調整桁
            .GenkaSuHasuKeta = ConvNullToString(dr.Item("原価数量端数調整桁"))

            ' 原価数量端数調整方法
            .GenkaSuCyosei = ConvNullToString(dr.Item("原価数量端数調整方法"))

            ' 原価数量
            .GenkaSu = CType(ConvNullToString(dr.Item("原価数量"), "0"), Decimal)

            ' 見積数量補給率
            .MitsumoriHokyu = CType(ConvNullToString(dr.Item("見積数量補給率"), "0"), Decimal)

            ' 見積数量端数調整桁
            .MitsumoriSuHasuKeta = ConvNullToString(dr.Item("見積数量端数調整桁"))

            ' 見積数量端数調整方法
            .MitsumoriSuCyosei = ConvNullToString(dr.Item("見積数量端数調整方法"))

            ' 見積数量
            .MitsumoriSu = CType(ConvNullToString(dr.Item("見積数量"), "0"), Decimal)

            ' 基準単価
            .KijyunTanka = CType(ConvNullToString(dr.Item("基準単価"), "0"), Decimal)

            ' 定価
            .Teika = CType(ConvNullToString(dr.Item("定価"), "0"), Decimal)

            ' 原価掛率
            .GenkaKake = CType(ConvNullToString(dr.Item("原価掛率"), "0"), Decimal)

            ' 原価端数調整桁
            .GenkaHasuKeta = ConvNullToString(dr.Item("原価端数調整桁"))

            ' 原価端数調整方法
            .GenkaHasuCyosei = ConvNullToString(dr.Item("原価端数調整方法"))

            ' 原価単価
            .GenkaTanka = CType(ConvNullToString(dr.Item("原価単価"), "0"), Decimal)

            ' 原価金額
            .GenkaKingaku = CType(ConvNullToString(dr.Item("原価金額"), "0"), Decimal)

            ' 見積掛率
            .MitsumoriKake = CType(ConvNullToString(dr.Item("見積掛率"), "0"), Decimal)

            ' 見積端数調整桁
            .MitsumoriHasuKeta = ConvNullToString(dr.Item("見積端数調整桁"))

            ' 見積端数調整方法
            .MitsumoriHasuCyosei = ConvNullToString(dr.Item("見積端数調整方法"))

            ' 見積単価
            .MitsumoriTanka = CType(ConvNullToString(dr.Item("見積単価"), "0"), Decimal)

            ' 見積金額
            .MitsumoriKingaku = CType(ConvNullToString(dr.Item("見積金額"), "0"), Decimal)

            ' 労務区分１
            .RoumuKubun1 = ConvNullToString(dr.Item("労務区分1"))

            ' 労務区分名称１
            .RoumuKubun1Name = ConvNullToString(dr.Item("労務区分名称1"))

            ' 歩掛１
            .Bugakari1 = CType(ConvNullToString(dr.Item("歩掛1"), "0"), Decimal)

            ' 労務区分2
            .RoumuKubun2 = ConvNullToString(dr.Item("労務区分2"))

            ' 労務区分名称２
            .RoumuKubun2Name = ConvNullToString(dr.Item("労務区分名称2"))

            ' 歩掛２
            .Bugakari2 = CType(ConvNullToString(dr.Item("歩掛2"), "0"), Decimal)

            ' 労務区分３
            .RoumuKubun3 = ConvNullToString(dr.Item("労務区分3"))

            ' 労務区分名称３
            .RoumuKubun3Name = ConvNullToString(dr.Item("労務区分名称3"))

            ' 歩掛３
            .Bugakari3 = CType(ConvNullToString(dr.Item("歩掛3"), "0"), Decimal)

            ' 備考１
            .Biko1 = ConvNullToString(dr.Item("備考1"))

            ' 備考２
            .Biko2 = ConvNullToString(dr.Item("備考2"))

            ' 原価計算式
            .GenkaKeisan = ConvNullToString(dr.Item("原価計算式"))

            ' 見積計算式
            .MitsumoriKeisan = ConvNullToString(dr.Item("見積計算式"))

            ' 印刷まとめ区分 '2010/05/24 印刷まとめ区分（必要になった時の為に残す）
            .InsatuMatomeKubun = ConvNullToString(dr.Item("印刷まとめ区分"))

            '資材区分 11/02 追加
            .ShizaiKubun = ConvNullToString(dr.Item("資材区分"))

            ' 施工方法
            .SekouHouhouKubun = ConvNullToString(dr.Item("施工方法区分"))

            ' 施工方法漢字
            .SekouHouhou = ConvNullToString(dr.Item("施工方法"))

            ' 施工場所漢字
            .SekouBasyo = ConvNullToString(dr.Item("施工場所"))

            ' 施工率１
            .SekouRitsu1 = CType(ConvNullToString(dr.Item("施工率1"), "0"), Decimal)

            ' 施工率２
            .SekouRitsu2 = CType(ConvNullToString(dr.Item("施工率2"), "0"), Decimal)

            ' 施工率３
            .SekouRitsu3 = CType(ConvNullToString(dr.Item("施工率3"), "0"), Decimal)

            ' 施工率４
            .SekouRitsu4 = CType(ConvNullToString(dr.Item("施工率4"), "0"), Decimal)

            ' 施工率５
            .SekouRitsu5 = CType(ConvNullToString(dr.Item("施工率5"), "0"), Decimal)

            ' 施工率６
            .SekouRitsu6 = CType(ConvNullToString(dr.Item("施工率6"), "0"), Decimal)

            ' 施工率７
            .SekouRitsu7 = CType(ConvNullToString(dr.Item("施工率7"), "0"), Decimal)

            ' 施工率８
            .SekouRitsu8 = CType(ConvNullToString(dr.Item("施工率8"), "0"), Decimal)

            ' 施工率９
            .SekouRitsu9 = CType(ConvNullToString(dr.Item("施工率9"), "0"), Decimal)

            ' 雑材率
            .ZatsuzaiRitsu = CType(ConvNullToString(dr.Item("雑材率"), "0"), Decimal)

            ' その他率
            .SonotaRitsu = CType(ConvNullToString(dr.Item("その他率"), "0"), Decimal)

            ' 複合単価計算式
            .FukugoTankaKeisan = ConvNullToString(dr.Item("複合単価計算式"))

            ' 複合単価計算式名称
            .FukugoTankaKeisanName = ConvNullToString(dr.Item("複合単価計算式名称"))

            ' 複合原価単価
            .FukugoGenkaTanka = CType(ConvNullToString(dr.Item("複合原価単価"), "0"), Decimal)

            ' 複合見積単価
            .FukugoMitsumoriTanka = CType(ConvNullToString(dr.Item("複合見積単価"), "0"), Decimal)

            ' 主副単価計算式
            .SyufukuTankaKeisan = ConvNullToString(dr.Item("主副単価計算式"))

            ' 主副単価計算式名称
            .SyufukuTankaKeisanName = ConvNullToString(dr.Item("主副単価計算式名称"))

            ' 主副原価単価
            .SyufukuGenkaTanka = CType(ConvNullToString(dr.Item("主副原価単価"), "0"), Decimal)

            ' 主副見積単価
            .SyufukuMitsumoriTanka = CType(ConvNullToString(dr.Item("主副見積単価"), "0"), Decimal)

            ' 資材マスタ名称
            .ShizaiMasterMeisyo = ConvNullToString(dr.Item("資材マスタ名称"))

            ' 資材マスタコード
            .ShizaiMasterCode = ConvNullToString(dr.Item("資材マスタコード"))

            ' ユニークコード
            .UniqueCode = ConvNullToString(dr.Item("ユニークコード"))

            ' 建設物価単価設定位置
            .KensetsuBukkaIchi = ConvNullToString(dr.Item("建設物価単価設定位置"))

            ' 建設物価コード
            .KensetsuBukkaCode = ConvNullToString(dr.Item("建設物価コード"))

            ' 建設物価単価
            .KensetsuBukkaTanka = CType(ConvNullToString(dr.Item("建設物価単価"), "0"), Decimal)

            ' 建設物価ページ
            .KensetsuBukkaPage = ConvNullToString(dr.Item("建設物価ページ"))

            ' 積算資料単価設定位置
            .SekisanShiryoIchi = ConvNullToString(dr.Item("積算資料単価設定位置"))

            ' 積算資料コード
            .SekisanShiryoCode = ConvNullToString(dr.Item("積算資料コード"))

            ' 積算資料単価
            .SekisanShiryoTanka = CType(ConvNullToString(dr.Item("積算資料単価"), "0"), Decimal)

            ' 積算資料ページ
            .SekisanShiryoPage = ConvNullToString(dr.Item("積算資料ページ"))

            ' メーカー1
            .Maker1 = ConvNullToString(dr.Item("メーカー１"))

            ' 見積依頼先コード1
            .JyucyusakiCode1 = ConvNullToString(dr.Item("受発注コード１"))

            ' 実行予算1
            .JikoYosan1 = CType(ConvNullToString(dr.Item("実行予算１"), "0"), Decimal)

            ' 発注コード1
            .HacyuCode1 = ConvNullToString(dr.Item("発注コード１"))

            ' メーカー2
            .Maker2 = ConvNullToString(dr.Item("メーカー２"))

            ' 見積依頼先コード2
            .JyucyusakiCode2 = ConvNullToString(dr.Item("受発注コード２"))

            ' 実行予算2
            .JikoYosan2 = CType(ConvNullToString(dr.Item("実行予算２"), "0"), Decimal)

            ' 発注コード2
            .HacyuCode2 = ConvNullToString(dr.Item("発注コード２"))

            ' メーカー3
            .Maker3 = ConvNullToString(dr.Item("メーカー３"))

            ' 見積依頼先コード3
            .JyucyusakiCode3 = ConvNullToString(dr.Item("受発注コード３"))

            ' 実行予算3
            .JikoYosan3 = CType(ConvNullToString(dr.Item("実行予算３"), "0"), Decimal)

            ' 発注コード3
            .HacyuCode3 = ConvNullToString(dr.Item("発注コード３"))

            ' 決定発注先
            .KetsuteiHacyusaki = ConvNullToString(dr.Item("決定発注先"))

            ' 自動発生単価1
            .JidouHacyuTanka1 = CType(ConvNullToString(dr.Item("自動発生単価１"), "0"), Decimal)

            ' 自動発生単価2
            .JidouHacyuTanka2 = CType(ConvNullToString(dr.Item("自動発生単価２"), "0"), Decimal)

            ' ＣＩＮＥＴコード
            .CINetCode = ConvNullToString(dr.Item("CINETコード"))

            ' 計算指定区分
            .KeisanShiteiKubun = ConvNullToString(dr.Item("計算指定区分"))

            ' 単価変更区分
            .TankaHenkoKubun = CType(ConvNullToString(dr.Item("単価変更区分"), "0"), Decimal)

            ' 配管呼び径
            .HaikanKei = ConvNullToString(dr.Item("配管呼び径"))

            ' 配管仕様
            .HaikanShiyo = ConvNullToString(dr.Item("配管仕様"))

            ' 配管寸法1
            .HaikanSunpo1 = CType(ConvNullToString(dr.Item("配管寸法1"), "0"), Decimal)

            ' 配管寸法2
            .HaikanSunpo2 = CType(ConvNullToString(dr.Item("配管寸法2"), "0"), Decimal)

            ' 配管寸法3
            .HaikanSunpo3 = CType(ConvNullToString(dr.Item("配管寸法3"), "0"), Decimal)

            ' 一本の長さ
            .IpponNagasa = CType(ConvNullToString(dr.Item("一本の長さ"), "0"), Decimal)

            ' 登録日
            If Not IsDBNull(dr.Item("登録日")) Then
                ' Only a non-null 登録日 is converted. CDate reads the stored value and
                ' ConvDateToString formats it as year/month/day, so any time of day is dropped. A
                ' null leaves TorokuBi at its constructed value rather than assigning an empty
                ' string.
                .TorokuBi = ConvDateToString(CDate(dr.Item("登録日")), "yyyy/MM/dd")
            End If

            ' 更新日
            If Not IsDBNull(dr.Item("更新日")) Then
                ' 更新日 follows the same rule, but on its own. A row can therefore come back with
                ' one date formatted and the other left at its constructed value.
                .KoshinBi = ConvDateToString(CDate(dr.Item("更新日")), "yyyy/MM/dd")
            End If

            ' 登録ユーザー
            .TorokuUser = ConvNullToString(dr.Item("登録ユーザ"))

            ' 更新ユーザー
            .KoshinUser = ConvNullToString(dr.Item("更新ユーザ"))

            '削除フラグ
            If IsDBNull(dr.Item("削除フラグ")) Then
                ' A null delete flag counts as not deleted.
                .DelFlg = 0
            Else
                ' The raw column value is matched against the texts "False" and "True", in that
                ' order, before falling back to the Case Else branch.
                Select Case dr.Item("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        ' Any value other than "False" ends up as 1, so a text such as "abc" reads
                        ' as deleted. Only a null or a match with "False" gives DelFlg 0.
                        .DelFlg = 1
                End Select
            End If

        End With

        ' The returned entity holds values from the first row only, and SelectUserData hands it
        ' back unchanged.
        Return item

    End Function

    ''' <summary>
    ''' 新規登録
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>登録結果</returns>
    ''' <remarks>
    ''' ※明細つなぎ区分毎の行番号の最大値≦Entity.SyokiValue.SetMeisaiGyoについては調べてある
    ''' </remarks>
    Public Function Insert(ByVal entity As Entity.entitySetMeisaiFile) As Integer

        ' The entity-only Insert owns the whole unit of work. It creates the connection and the
        ' transaction and releases both before returning, whether the insert succeeds or fails.
        Dim conn As System.Data.IDbConnection
        Dim retValue As Integer = 0
        ' The connection is obtained outside the Try, so an exception from GetConnection itself
        ' bypasses the rollback and disposal code below. Nothing has been created yet in that
        ' case, so there is nothing to release.
        conn = GetConnection("1", "外堀")
        ' Starts as Nothing so that the Catch and Finally blocks can tell whether BeginTransaction
        ' ever returned.
        Dim tran As IDbTransaction = Nothing

        Try
            ' Open must come before BeginTransaction. A failure here leaves tran as Nothing, so
            ' the Catch only rethrows and the Finally only disposes the connection.
            conn.Open()
            ' ReadCommitted lets this transaction read only data that other sessions have already
            ' committed while the insert runs.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Hands the work to the overload that takes the transaction, which binds the
            ' parameters and runs the INSERT; retValue is whatever ExecuteNonQuery reports there.
            retValue = Insert(tran, entity)
            ' Commit runs only if the insert raised no exception. If Commit itself throws, the
            ' Catch below still attempts a rollback.
            tran.Commit()

        Catch ex As Exception
            ' tran is Nothing when Open or BeginTransaction failed, and in that case there is no
            ' transaction to roll back.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the original exception with its stack trace intact, so callers
            ' see the real database error rather than a wrapped one.
            Throw
        Finally
            ' The transaction is disposed before the connection it belongs to. Both checks guard
            ' against objects that were never created because an earlier step failed.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        ' Reached only on success. On failure the method leaves through the rethrow, and retValue
        ' is never returned.
        Return retValue

    End Function

    ''' <summary>
    ''' セット明細ファイル新規登録
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>登録結果</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entitySetMeisaiFile) As Integer

        ' Callers that group several writes in one transaction call this overload directly,
        ' because it neither opens nor commits anything; the caller decides when the insert
        ' becomes permanent. The upper bound 112 has to grow together with the column and
        ' placeholder lists in CreateInsertSQL whenever a column is added.
        Dim params(112) As IDataParameter
        ' パラメータの設定

        ' 明細つなぎ区分
        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

        ' 行番号  
        params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)


        ' From here the parameters follow the column order of CreateInsertSQL. Keeping each index,
        ' column line and placeholder line in the same sequence makes a missing or misspelled name
        ' easy to spot.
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

        ' Date.MinValue is treated as no date and swapped for DBNull.Value, so 登録日 is stored as
        ' NULL instead of the minimum DateTime.
        If entity.TorokuBi = Date.MinValue Then
            params(108) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            params(108) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If

        ' 更新日 is checked separately by the same rule, so one date can be stored while the other is
        ' written as NULL.
        If entity.KoshinBi = Date.MinValue Then
            params(109) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            params(109) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        ' 登録ユーザー
        params(110) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)

        ' 更新ユーザー
        params(111) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        ' 削除フラグ
        params(112) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

        ' データを登録
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)

    End Function

    ''' <summary>
    ''' セット明細ファイル新規登録用SQL作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String

        ' Builds a fixed INSERT that names 112 columns and then, in the same order, 112
        ' placeholders. The text does not depend on the entity, so it is identical on every call.
        Dim sql As New StringBuilder

        '============================================================ START
        With sql

            ' Column names must match the table exactly, including the mix of digit forms: 労務区分1
            ' and 施工率1 use half-width digits, while メーカー１ and 実行予算１ use full-width ones.
            .Append("INSERT INTO セット明細ファイル " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Columns and VALUES entries pair by position: the first column gets
            ' @MeisaiTsunagiKbn, the second @GyoNo, and so on. Adding a line to one list without
            ' the matching line in the other shifts every later value into the wrong column.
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
            ' The column is spelled CINETコード in half-width capitals, unlike the full-width
            ' spelling in the read comment; the SQL has to keep the table's own spelling.
            .Append(" CINETコード,  " & vbCrLf)
            .Append(" 計算指定区分,  " & vbCrLf)
            .Append(" 単価変更区分,  " & vbCrLf)
            .Append(" 配管呼び径,  " & vbCrLf)
            .Append(" 配管仕様,  " & vbCrLf)
            .Append(" 配管寸法1,  " & vbCrLf)
            .Append(" 配管寸法2,  " & vbCrLf)
            .Append(" 配管寸法3,  " & vbCrLf)
            .Append(" 一本の長さ,  " & vbCrLf)
            ' 登録日 and 更新日 may receive NULL, because Insert binds DBNull.Value whenever the
            ' entity's date equals Date.MinValue.
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            ' The last column has no trailing comma. A column added after it needs a comma added
            ' here and none after the new name.
            .Append(" 削除フラグ  " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Placeholders start again in column order. Each @name must also be one of the
            ' parameter names that Insert binds, spelled the same way.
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
            .Append(" @TorokuBi,  " & vbCrLf)
            .Append(" @KoshinBi,  " & vbCrLf)
            .Append(" @TorokuUser,  " & vbCrLf)
            .Append(" @KoshinUser,  " & vbCrLf)
            ' @DelFlg closes the list without a comma, matching 削除フラグ at the end of the column
            ' list above.
            .Append(" @DelFlg  " & vbCrLf)
            .Append(") " & vbCrLf)

        End With
        '============================================================ END
        Return sql.ToString

    End Function

    ''' <summary>
    ''' セット明細ファイル　削除
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns>削除件数</returns>
    ''' <remarks>									
    ''' </remarks>
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entitySetMeisaiFile) As Integer

        ' Runs inside the caller's transaction and does no commit of its own. Both parameters are
        ' always bound, even when the SQL leaves out @GyoNo because entity.GyoNo is 0.
        Dim params(1) As IDataParameter

        ' パラメータの設定

        ' 明細つながり区分
        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

        ' 行番号
        params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        ' データ削除
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.GyoNo), params)

    End Function

    ''' <summary>
    ''' セット明細ファイル　削除用SQL作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL(ByVal GyoNo As Integer) As String

        ' The scope of the deletion is decided only by whether the row number is 0.
        Dim sql As New StringBuilder

        ' DELETE SQL文の発行

        With sql

            .Append("DELETE FROM セット明細ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Every delete is limited to a single set. A 明細つなぎ区分 that matches no rows makes the
            ' statement affect nothing, without raising an error.
            .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            'ヘッダー時はセット行はない
            If GyoNo = 0 Then
            Else
                ' For a non-zero row number only that row is removed. Example: key "A" with GyoNo
                ' 0 deletes every row of set "A", while key "A" with GyoNo 3 deletes only row 3 of
                ' "A".
                .Append("AND " & vbCrLf)
                .Append("	行番号 = @GyoNo " & vbCrLf)
            End If

        End With

        ' The returned text depends on GyoNo, so two Delete calls can run different statements
        ' even though they bind the same two parameters.
        Return sql.ToString

    End Function

    ''' <summary>
    ''' セット明細ファイル　削除
    ''' </summary>
    ''' <param name="tran"></param>
    ''' <param name="entity"></param>
    ''' <returns>削除件数</returns>
    ''' <remarks>									
    ''' </remarks>
    Public Function Delete2(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entitySetMeisaiFile) As Integer

        ' Differs from Delete only in always filtering on 行番号. With GyoNo 0 it removes just the
        ' row numbered 0, never the whole set.
        Dim params(1) As IDataParameter

        ' パラメータの設定

        ' 明細つながり区分
        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

        ' 行番号
        params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        ' データ削除
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)

    End Function

    ''' <summary>
    ''' セット明細ファイル　削除用SQL作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL2() As String

        ' Unlike CreateDeleteSQL, this takes no argument because both conditions are fixed.
        Dim sql As New StringBuilder

        ' DELETE SQL文の発行

        With sql

            .Append("DELETE FROM セット明細ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Both conditions are always present, so the statement only touches rows that share
            ' this exact key pair.
            .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	行番号 = @GyoNo " & vbCrLf)

        End With

        ' The statement is identical on every call; only the bound values change.
        Return sql.ToString

    End Function

    ''' <summary>
    ''' 更新（セット明細ファイル）
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns>更新結果</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As Entity.entitySetMeisaiFile) As Integer

        ' Uses the same transaction handling as the entity-only Insert: open a ReadCommitted
        ' transaction, run the overload that takes it, then commit, or roll back and rethrow.
        Dim conn As System.Data.IDbConnection
        Dim retValue As Integer = 0
        ' GetConnection runs before the Try, so if it fails the exception propagates with nothing
        ' to clean up.
        conn = GetConnection("1", "外堀")
        Dim tran As IDbTransaction = Nothing

        ' Everything from Open to Commit sits inside the Try, so a failure at any of those steps
        ' reaches the rollback.
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            retValue = Update(tran, entity)
            ' Commit is reached whenever the UPDATE raised no exception. A key that matched no row
            ' is not an error and is still committed.
            tran.Commit()

        Catch ex As Exception
            ' As in Insert, tran is Nothing when Open or BeginTransaction failed, so no rollback
            ' is attempted.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' The original exception is rethrown unchanged after the rollback.
            Throw
        Finally
            ' The transaction is released before the connection, and each object is released only
            ' if it was created.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try

        ' Returns the count reported by the overload that takes the transaction, and only on
        ' success.
        Return retValue

    End Function

    ''' <summary>
    ''' 更新(セット明細ファイル)
    ''' </summary>
    ''' <param name="entity"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entitySetMeisaiFile) As Integer
        ' The upper bound 113 leaves room for @OldIchi at index 113 besides the slots Insert uses.
        ' The key values in params(0) and params(1) only pick out the row in the WHERE clause and
        ' are never written to it.
        Dim params(113) As IDataParameter

        ' パラメータの設定

        ' 明細つなぎ区分
        params(0) = CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)

        ' 行番号
        params(1) = CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        ' The SET values begin here. Each name has to match a placeholder in CreateUpdateSQL for
        ' its value to reach the table.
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

        ' As in Insert, Date.MinValue becomes DBNull.Value, but here that overwrites an existing
        ' 登録日 with NULL. A caller updating a row must carry its original registration date in the
        ' entity to keep it.
        If entity.TorokuBi = Date.MinValue Then
            params(108) = CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            params(108) = CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If

        ' 更新日 follows the same rule independently, so an entity whose KoshinBi is Date.MinValue
        ' clears the stored update date.
        If entity.KoshinBi = Date.MinValue Then
            params(109) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            params(109) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        ' 登録ユーザー
        params(110) = CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)

        ' 更新ユーザー
        params(111) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        ' 削除フラグ
        params(112) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

        '旧位置(外堀位置)
        params(113) = CreateHasSettedParameter("@OldIchi", entity.OldIchi)

        ' 現在データを更新
        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)

    End Function


    ''' <summary>
    ''' 現在データ更新用SQL作成
    ''' </summary>
    ''' <returns>SQL</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String

        ' Rewrites every non-key column from the entity in a single statement. There is no partial
        ' update, so any field the caller did not load or set is overwritten with the entity's
        ' value for it.
        Dim sql As New StringBuilder

        ' UPDATE SQL文の発行

        With sql

            ' The trailing spaces after the table name only pad the line; the statement reads the
            ' same without them.
            .Append("UPDATE セット明細ファイル        " & vbCrLf)
            .Append("SET " & vbCrLf)

            ' 明細つなぎ区分 and 行番号 are absent from the SET list, so Update can never move a row to
            ' another key; changing a key takes a Delete followed by an Insert.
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

            ' 登録日 and 登録ユーザ are rewritten too, not only the update fields. This is why the entity
            ' must still hold the values read earlier.
            .Append(" 登録日   = @TorokuBi, " & vbCrLf)

            .Append(" 更新日   = @KoshinBi, " & vbCrLf)

            ' 登録ユーザ is set from TorokuUser even on an update, so an empty TorokuUser replaces the
            ' stored registering user.
            .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)

            .Append(" 更新ユーザ   = @KoshinUser, " & vbCrLf)

            ' 削除フラグ is the last assignment and has no comma before WHERE. A column added after it
            ' needs a comma here.
            .Append(" 削除フラグ   = @DelFlg " & vbCrLf)

            .Append("WHERE " & vbCrLf)
            ' The key pair selects the rows to change. If none match, the statement changes
            ' nothing and raises no error.
            .Append("	明細つなぎ区分            = @MeisaiTsunagiKbn      " & vbCrLf)
            .Append("AND  " & vbCrLf)
            ' 行番号 is compared with the Integer from entity.GyoNo, unlike the list query, which
            ' passes the row number as text.
            .Append("	行番号              = @GyoNo          " & vbCrLf)

        End With

        ' The text is fixed, so every Update runs the same statement with only its bound values
        ' differing.
        Return sql.ToString

    End Function

#End Region

End Class
End Namespace
