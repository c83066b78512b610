''' <summary>One test a job, through SytaVan's BR classes as a caller uses them.</summary>
<Collection("外堀")>
Public Class JobTests

    ''' <summary>
    ''' xUnit passes in the Database fixture shared by the 外堀 collection, and the body ignores it.
    ''' Because RuleTests is in the same collection, xUnit runs the two classes one after the other
    ''' rather than in parallel, so their inserts and deletes on the same tables never overlap.
    ''' </summary>
    Public Sub New(db As Database)
    End Sub

    ''' <summary>
    ''' A fixed day for the TorokuBi and KoshinBi fields, so stored rows never depend on the clock.
    ''' RuleTests reaches it through Status.
    ''' </summary>
    Friend Shared ReadOnly Day As New Date(2024, 4, 1)

    ''' <summary>The values of one column, row by row.</summary>
    Friend Shared Function Column(dt As DataTable, name As String) As String()
        ' The BR select methods return Nothing rather than an empty table when no row matches, so
        ' a missing table becomes an empty array instead of an exception.
        If dt Is Nothing Then Return New String() {}
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(name))).ToArray()
    End Function

    <Fact>
    Public Sub TemplatesOfWorkItemsAndOfDetailLinesRegisteredReadAndDeleted()
        ' kanri holds one header row per MeisaiTsunagiKubun, and kosyu holds the lines under that
        ' key. In each RegistData call the first list holds rows to insert and the second holds
        ' rows to update, as the later calls with an empty first list show.
        Dim kanri As New brHinagataKosyuKanriFile, kosyu As New brHinagataKosyuFile
        ' The second header leaves TorokuUser and KoshinUser unset, so registering without users
        ' is exercised too.
        kanri.RegistData(New ArrayList From {New entityHinagataKosyuKanriFile With {.GyoNo = 1, .MeisaiTsunagiKubun = 1501,
            .HinagataMeisyo = "事務所改修", .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"},
            New entityHinagataKosyuKanriFile With {.GyoNo = 2, .MeisaiTsunagiKubun = 1500, .HinagataMeisyo = "倉庫新築", .TorokuBi = Day, .KoshinBi = Day}}, New ArrayList)
        ' The table may hold rows other than these two, so only keys starting with "150" are kept.
        ' GyoNo 1 carries 1501 and GyoNo 2 carries 1500, so 1501 comes first although its key is
        ' higher.
        Assert.Equal({"1501", "1500"}, Column(kanri.SelectListData(), "明細つなぎ区分").Where(Function(k) k.StartsWith("150")))   ' in 行番号 order
        ' The lines are registered with GyoIchi 2 before GyoIchi 1. The read at the assertion
        ' checking 工事名称 expects 建築 (1) before 電気 (2), so the list is ordered by position, not by
        ' insertion.
        kosyu.RegistData1(New ArrayList From {
            New entityHinagataKosyuFile With {.MeisaiTsunagiKubun = 1501, .GyoIchi = 2, .KojiMeisyo = "電気", .BaikaKingaku = 2000},
            New entityHinagataKosyuFile With {.MeisaiTsunagiKubun = 1501, .GyoIchi = 1, .KojiMeisyo = "建築", .BaikaKingaku = 1000}}, New ArrayList)
        Assert.Equal("事務所改修", kanri.SelectUserEntity2("1501").HinagataMeisyo)
        ' The first filter is empty and the name part 改修 matches 事務所改修 but not 倉庫新築, so only 1501
        ' comes back.
        Assert.Equal({"1501"}, Column(kanri.SelectListData2("", "改修"), "明細つなぎ区分"))
        Assert.Equal({"建築", "電気"}, Column(kosyu.SelectListData2("1501"), "工事名称"))
        ' Each entity carries only its key, so the delete goes by MeisaiTsunagiKubun alone.
        kanri.DeleteData1(New ArrayList From {New entityHinagataKosyuKanriFile With {.MeisaiTsunagiKubun = 1501}, New entityHinagataKosyuKanriFile With {.MeisaiTsunagiKubun = 1500}})
        kosyu.DeleteData1(New ArrayList From {New entityHinagataKosyuFile With {.MeisaiTsunagiKubun = 1501}})
        ' Once no row matches, SelectListData2 returns Nothing rather than an empty table.
        Assert.Null(kanri.SelectListData2("1501"))
        Assert.Null(kosyu.SelectListData2("1501"))

        ' This pair spells the key property MeisaiTsunagiKbn, unlike the pair above.
        Dim meisaiKanri As New brHinagataMeisaiKanri, meisai As New brHinagataMeisai
        meisaiKanri.RegistData(New ArrayList From {New entityHinagataMeisaiKanri With {.GyoNo = 7, .MeisaiTsunagiKbn = 1502,
            .HinagataMei = "照明一式", .Bunrui = "電気", .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}}, New ArrayList)
        meisai.RegistData(New ArrayList From {
            New entityHinagataMeisai With {.MeisaiTsunagiKbn = 1502, .GyoNo = 2, .HinmokuName = "LED照明", .MitsumoriSu = 4},
            New entityHinagataMeisai With {.MeisaiTsunagiKbn = 1502, .GyoNo = 1, .HinmokuName = "配線", .MitsumoriSu = 30}}, New ArrayList)
        ' The header is looked up by its GyoNo ("7"), not by its key 1502.
        Assert.Equal("照明一式", meisaiKanri.SelectUserEntity("7").HinagataMei)
        ' The three filters are empty, a name part and a Bunrui value.
        Assert.Equal({"照明一式"}, Column(meisaiKanri.SelectListData("", "照明", "電気"), "雛形名称"))
        Assert.Equal({"配線", "LED照明"}, Column(meisai.SelectListData("1502"), "品目名称"))
        ' A single line is read by key and GyoNo, and MitsumoriSu comes back as a Decimal.
        Assert.Equal(4D, meisai.SelectUserEntity("1502", "2").MitsumoriSu)
        ' The lines under the key are removed before their header.
        meisai.DeleteData(New ArrayList From {New entityHinagataMeisai With {.MeisaiTsunagiKbn = 1502}})
        meisaiKanri.DeleteData(New ArrayList From {New entityHinagataMeisaiKanri With {.MeisaiTsunagiKbn = 1502}})
        Assert.Null(meisai.SelectListData("1502"))
        Assert.Null(meisaiKanri.SelectListData("7"))
    End Sub

    <Fact>
    Public Sub SetOfDetailLinesRegisteredUpdatedAndDeleted()
        Dim kanri As New brSetMeisaiKanri, lines As New brSetMeisaiFile
        ' head is kept and reused: edited for the update, then passed whole to the delete.
        Dim head As New entitySetMeisaiKanri With {.GyoNo = 3, .MeisaiTsunagiKbn = 1601, .HinagataMei = "分電盤セット", .Bunrui = "電気",
            .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}
        kanri.RegistData(New ArrayList From {head}, New ArrayList)
        lines.RegistData(New ArrayList From {
            New entitySetMeisaiFile With {.MeisaiTsunagiKbn = 1601, .GyoNo = 2, .HinmokuName = "ブレーカ", .MitsumoriSu = 6},
            New entitySetMeisaiFile With {.MeisaiTsunagiKbn = 1601, .GyoNo = 1, .HinmokuName = "分電盤", .MitsumoriSu = 1}}, New ArrayList)

        head.HinagataMei = "分電盤一式"
        ' The empty insert list and head in the update list rewrite the stored header in place.
        kanri.RegistData(New ArrayList, New ArrayList From {head})
        ' The entity read back from the table serves as the update, so a full read-edit-save round
        ' trip is covered.
        Dim line = lines.SelectUserEntity("1601", "2")
        line.MitsumoriSu = 8
        lines.RegistData(New ArrayList, New ArrayList From {line})
        ' "電" is only part of 電気, so the Bunrui filter also matches on a part.
        Assert.Equal({"分電盤一式"}, Column(kanri.SelectListData("", "一式", "電"), "雛形名称"))
        ' Bunrui was not changed, and the update must keep it.
        Assert.Equal("電気", kanri.SelectUserEntity("3").Bunrui)
        Assert.Equal({"分電盤", "ブレーカ"}, Column(lines.SelectListData("1601"), "品目名称"))
        Assert.Equal(8D, lines.SelectUserEntity("1601", "2").MitsumoriSu)

        ' DeleteData2 goes by key and GyoNo, so only the line with GyoNo 1 (分電盤) goes.
        lines.DeleteData2(New ArrayList From {New entitySetMeisaiFile With {.MeisaiTsunagiKbn = 1601, .GyoNo = 1}})
        Assert.Equal({"ブレーカ"}, Column(lines.SelectListData("1601"), "品目名称"))
        ' DeleteData by key alone takes the lines that remain under 1601.
        lines.DeleteData(New ArrayList From {New entitySetMeisaiFile With {.MeisaiTsunagiKbn = 1601}})
        kanri.DeleteData(New ArrayList From {head})
        Assert.Null(lines.SelectListData("1601"))
        Assert.Null(kanri.SelectListData("3"))
    End Sub

    <Fact>
    Public Sub AutomaticProcessingPatternsRegisteredSearchedUpdatedAndDeleted()
        Dim kanri As New brJidousyoriKanri, lines As New brJidousyoriMeisaiFile
        ' standard has the lower ID but the higher Ichi, so the list order shows which field
        ' sorts.
        Dim standard As New entityJidousyoriKanri With {.ID = 1701, .Ichi = 2, .PatternMei = "標準", .Bunrui = "電気", .SyokeigyoHassei = True,
            .MitsumoriHasuketa = "100", .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}
        Dim repair As New entityJidousyoriKanri With {.ID = 1702, .Ichi = 1, .PatternMei = "改修", .Bunrui = "建築", .TorokuBi = Day, .KoshinBi = Day}
        kanri.RegistData(New ArrayList From {standard, repair}, New ArrayList)
        lines.RegistData(New ArrayList From {New entityJidousyoriMeisaiFile With {.MeisaiTsunagiKbn = 1701, .GyoNo = 1, .HinmokuName = "小計"}}, New ArrayList)
        ' The rows are ordered by Ichi: 改修 (1) comes before 標準 (2), although it was registered
        ' second with ID 1702. The exact two-element result also needs this table to hold no other
        ' rows.
        Assert.Equal({"改修", "標準"}, Column(kanri.SelectListData(), "パターン名称"))
        ' The search with name part 標 and Bunrui part 電 matches only 標準/電気, returned by its ID.
        Assert.Equal({"1701"}, Column(kanri.SelectListData("", "標", "電"), "ID"))
        Assert.True(kanri.SelectUserEntity("1701").SyokeigyoHassei)
        Assert.Equal("小計", lines.SelectUserEntity("1701", "1").HinmokuName)

        standard.PatternMei = "標準2"
        standard.SyokeigyoHassei = False
        ' After RegistData3 with the edited entity, the row is found by its new name (the search
        ' for 標準2), yet SyokeigyoHassei stays True. This update leaves that flag as it was.
        kanri.RegistData3(New ArrayList, New ArrayList From {standard})
        Assert.Equal({"1701"}, Column(kanri.SelectListData2("", "標準2"), "ID"))
        Assert.True(kanri.SelectUserEntity("1701").SyokeigyoHassei)
        ' RegistData writes the flag, so it reads back False.
        kanri.RegistData(New ArrayList, New ArrayList From {standard})
        Assert.False(kanri.SelectUserEntity("1701").SyokeigyoHassei)

        lines.DeleteData(New ArrayList From {New entityJidousyoriMeisaiFile With {.MeisaiTsunagiKbn = 1701}})
        kanri.DeleteData(New ArrayList From {standard, repair})
        Assert.Null(lines.SelectListData("1701"))
        ' With no arguments, Nothing here means the table holds no rows at all.
        Assert.Null(kanri.SelectListData())
    End Sub

    <Fact>
    Public Sub SpecificationTemplateRegisteredRenamedAndCutFromALine()
        Dim kanri As New brMitsumoriShiyoKanri, lines As New brMitsumoriShiyoFile
        Dim head As New entityMitsumoriShiyoKanri With {.GyoNo = 18, .MeisaiTsunagiKbn = 1801, .PatternMei = "標準仕様",
            .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}
        kanri.RegistData(New ArrayList From {head}, New ArrayList)
        ' Three lines are registered out of GyoNo order (3, 1, 2). The 見積仕様 read shows them back
        ' in GyoNo order.
        lines.RegistData(New ArrayList From {
            New entityMitsumoriShiyoFile With {.MeisaiTsunagiKbn = 1801, .GyoNo = 3, .MitsumoriShiyo = "保証一年"},
            New entityMitsumoriShiyoFile With {.MeisaiTsunagiKbn = 1801, .GyoNo = 1, .MitsumoriShiyo = "諸経費含む"},
            New entityMitsumoriShiyoFile With {.MeisaiTsunagiKbn = 1801, .GyoNo = 2, .MitsumoriShiyo = "夜間作業"}}, New ArrayList)
        head.PatternMei = "改修仕様"
        kanri.RegistData(New ArrayList, New ArrayList From {head})
        ' The header is read back by its GyoNo, 18.
        Assert.Equal("改修仕様", kanri.SelectUserEntity("18").PatternMei)
        ' The search returns 行番号, not the key, as its identifying column.
        Assert.Equal({"18"}, Column(kanri.SelectListData("", "改修"), "行番号"))
        Assert.Equal({"諸経費含む", "夜間作業", "保証一年"}, Column(lines.SelectListData("1801"), "見積仕様"))

        ' DeleteData3 takes the key and a position. With 2 it removes GyoNo 2 and GyoNo 3 and
        ' keeps only GyoNo 1, so it cuts everything from that line down.
        lines.DeleteData3("1801", 2)
        Assert.Equal({"諸経費含む"}, Column(lines.SelectListData("1801"), "見積仕様"))
        lines.DeleteData(New ArrayList From {New entityMitsumoriShiyoFile With {.MeisaiTsunagiKbn = 1801}})
        kanri.DeleteData(New ArrayList From {head})
        Assert.Null(lines.SelectListData("1801"))
        Assert.Null(kanri.SelectListData("18"))
    End Sub

    <Fact>
    Public Sub SpecificationTemplateWithoutDatesReadAndRenamed()
        Dim kanri As New brMitsumoriShiyoKanri
        ' TorokuBi and KoshinBi are left at their default, so a header with no dates is
        ' registered.
        kanri.RegistData(New ArrayList From {New entityMitsumoriShiyoKanri With {.GyoNo = 28, .MeisaiTsunagiKbn = 2801, .PatternMei = "日付なし"}}, New ArrayList)
        ' The update goes through the entity read back, whose dates are still unset.
        Dim head = kanri.SelectUserEntity("28")
        head.PatternMei = "日付なし改"
        kanri.RegistData(New ArrayList, New ArrayList From {head})
        Assert.Equal("日付なし改", kanri.SelectUserEntity("28").PatternMei)
        ' This is only cleanup; the delete itself is not asserted here.
        kanri.DeleteData(New ArrayList From {head})
    End Sub

    <Fact>
    Public Sub InspectionCostPatternsListedByLinePositionUpdatedAndDeleted()
        Dim kanri As New brTenkenKeihiKeisanKanri, lines As New brTenkenKeihiKeisanMeisaiFile
        ' regular has the higher Gyoichi, so it lists after urgent although it has the lower ID.
        Dim regular As New entityTenkenKeihikeisanKanri With {.ID = 1901, .Gyoichi = 2, .PatternMei = "定期点検", .HasuKeta = "10", .HasuHoho = "切捨",
            .SuryoSet = True, .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}
        Dim urgent As New entityTenkenKeihikeisanKanri With {.ID = 1902, .Gyoichi = 1, .PatternMei = "緊急対応", .TorokuBi = Day, .KoshinBi = Day}
        kanri.RegistData(New ArrayList From {regular, urgent}, New ArrayList)
        lines.RegistData(New ArrayList From {New entityTenkenKeihikeisanMeisaiFile With {.MeisaiTsunagiKbn = 1901, .GyoNo = 1, .Sentaku = True,
            .Meisyo = "交通費", .KikiKakeritsu = 1.05D, .SogoKakeritsu = 1.1D, .TorokuBi = Day, .KoshinBi = Day}}, New ArrayList)
        ' The order follows Gyoichi: 緊急対応 (1), then 定期点検 (2).
        Assert.Equal({"緊急対応", "定期点検"}, Column(kanri.SelectListData(), "パターン名称"))
        ' The name part 点検 matches 定期点検 only.
        Assert.Equal({"1901"}, Column(kanri.SelectListData("", "点検"), "ID"))
        ' The rate comes back as exactly 1.05, so the Decimal is stored without rounding.
        Assert.Equal(1.05D, lines.SelectUserEntity("1901", "1").KikiKakeritsu)

        regular.PatternMei = "定期点検B"
        regular.HasuKeta = "100"
        ' RegistData3 leaves HasuKeta at its stored "10" even though the entity carries "100".
        kanri.RegistData3(New ArrayList, New ArrayList From {regular})
        Assert.Equal("10", kanri.SelectUserEntity("1901").HasuKeta)
        ' RegistData then writes both the new name and HasuKeta "100".
        kanri.RegistData(New ArrayList, New ArrayList From {regular})
        Dim read = kanri.SelectUserEntity("1901")
        Assert.Equal({"定期点検B", "100"}, {read.PatternMei, read.HasuKeta})

        lines.DeleteData(New ArrayList From {New entityTenkenKeihikeisanMeisaiFile With {.MeisaiTsunagiKbn = 1901}})
        kanri.DeleteData(New ArrayList From {regular, urgent})
        Assert.Null(lines.SelectListData("1901"))
        Assert.Null(kanri.SelectListData())
    End Sub

    <Fact>
    Public Sub EstimatePatternWithCategoryRatesAndLabourRates()
        ' pattern is the parent, and rates and labour are its children keyed by PatternCode.
        Dim pattern As New brPatternSettei, rates As New BRPatternSyosaiSettei, labour As New brPatternRoumuTanka
        Dim code As Integer
        ' RegistData1 fills code with the number given to the new pattern, and every child row
        ' below uses it.
        pattern.RegistData1(New ArrayList From {New entityPatternSettei With {.Ichi = 1, .PatternMeisyo = "公共工事", .Biko = "標準", .Bunrui = "官庁"}},
                            New ArrayList, code)
        rates.RegistData1(New ArrayList From {
            New entityPatternSyosaiSettei With {.PatternCode = code, .CyuBunruiCode = "B02", .KijyunTankaMitsumoriRitsu = 0.9D},
            New entityPatternSyosaiSettei With {.PatternCode = code, .CyuBunruiCode = "A01", .KijyunTankaMitsumoriRitsu = 0.8D, .ZatsuzaiRitsu = 0.05D}}, New ArrayList)
        ' A row under PatternCode 0 makes sure SelectUserEntity0 does not just return the lowest
        ' code. It is removed again right after the check.
        rates.RegistData1(New ArrayList From {New entityPatternSyosaiSettei With {.PatternCode = 0, .CyuBunruiCode = "A01"}}, New ArrayList)
        Assert.Equal(code, rates.SelectUserEntity0().PatternCode)                  ' the highest pattern code
        rates.DeleteData1(New ArrayList From {New entityPatternSyosaiSettei With {.PatternCode = 0}})
        labour.RegistData1(New ArrayList From {
            New entityPatternRoumuTanka With {.PatternCode = code, .RoumuKubun = "2", .RoumuMeisyo = "配管工", .RoumuTankaMitsumori = 22000},
            New entityPatternRoumuTanka With {.PatternCode = code, .RoumuKubun = "1", .RoumuMeisyo = "電工", .RoumuTankaMitsumori = 20000}}, New ArrayList)

        Dim read = pattern.SelectUserEntity2("公共工事")
        Assert.Equal(code, read.PatternCode)
        ' The three filters are parts of the name, Biko and Bunrui, and all three must match.
        Assert.Equal({CStr(code)}, Column(pattern.SelectListData2("公共", "標準", "官"), "パターンコード"))
        ' Rates come back ordered by 中分類コード (A01 before B02), not by insertion.
        Assert.Equal({"A01", "B02"}, Column(rates.SelectListData2(code), "中分類コード"))
        Assert.Equal(0.05D, rates.SelectDataEntity2(code, "A01").ZatsuzaiRitsu)
        ' Labour rows come back ordered by RoumuKubun: "1" (電工) before "2" (配管工).
        Assert.Equal({"電工", "配管工"}, Column(labour.SelectListData2(code), "労務名称"))

        read.PatternMeisyo = "公共工事B"
        ' The update passes code again, and the updated row keeps that PatternCode.
        pattern.RegistData1(New ArrayList, New ArrayList From {read}, code)
        ' The update finds the row by PatternCode and RoumuKubun "1" and changes the rate from
        ' 20000 to 21000.
        labour.RegistData1(New ArrayList, New ArrayList From {New entityPatternRoumuTanka With {.PatternCode = code, .RoumuKubun = "1", .RoumuMeisyo = "電工", .RoumuTankaMitsumori = 21000}})
        Assert.Equal("公共工事B", pattern.SelectUserEntity1(code).PatternMeisyo)
        ' Each value goes through CDec and the "0" format, so the check does not depend on how
        ' many decimal places the column returns.
        Assert.Equal({"21000", "22000"}, Column(labour.SelectListData2(code), "労務単価_見積").Select(Function(v) CDec(v).ToString("0")).ToArray())

        ' DeleteData2 takes only RoumuKubun "2" under this pattern.
        labour.DeleteData2(New ArrayList From {New entityPatternRoumuTanka With {.PatternCode = code, .RoumuKubun = "2"}})
        Assert.Equal({"電工"}, Column(labour.SelectListData2(code), "労務名称"))
        Dim target As New ArrayList From {New entityPatternSettei With {.PatternCode = code}}
        ' The child rows are removed before the pattern itself.
        labour.DeleteData1(New ArrayList From {New entityPatternRoumuTanka With {.PatternCode = code}})
        rates.DeleteData1(New ArrayList From {New entityPatternSyosaiSettei With {.PatternCode = code}})
        pattern.DeleteData1(target)
        Assert.Null(pattern.SelectUserEntity1(code))
        Assert.Null(rates.SelectListData2(code))
        Assert.Null(labour.SelectListData2(code))
    End Sub

    <Fact>
    Public Sub DetailRemarksWithAdjustmentRatesRegisteredRenumberedAndDeleted()
        Dim remarks As New brMitsumoriMeisaiBiko, remarks2 As New brMitsumoriMeisaiBiko2
        ' The positions 7, 3 and 5 are registered out of order, and the list follows GyoIchi: 3,
        ' 5, 7.
        remarks.RegistData1(New ArrayList From {
            New entityMitsumoriMeisaiBiko With {.GyoIchi = 7, .BikoMeisyo = "高所作業", .BugakariCyoseiRitsu = 1.2D, .TankaCyoseiRitsu = "1.1", .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day},
            New entityMitsumoriMeisaiBiko With {.GyoIchi = 3, .BikoMeisyo = "夜間作業", .BugakariCyoseiRitsu = 1.5D, .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day},
            New entityMitsumoriMeisaiBiko With {.GyoIchi = 5, .BikoMeisyo = "狭所作業", .BugakariCyoseiRitsu = 1.3D, .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day}}, New ArrayList)
        Assert.Equal({"夜間作業", "狭所作業", "高所作業"}, Column(remarks.SelectListData(), "備考名称"))
        ' The remark is read by its name.
        Dim narrow = remarks.SelectUserEntity("狭所作業")
        Assert.Equal(1.3D, narrow.BugakariCyoseiRitsu)
        remarks.DeleteData1(New ArrayList From {narrow})
        ' RegistData2 with no arguments renumbers the positions. After 5 is deleted, the remaining
        ' 3 and 7 read back as 1 and 2.
        remarks.RegistData2()
        Assert.Equal({"1", "2"}, Column(remarks.SelectListData(), "行位置"))
        ' With False, only unflagged rows are searched, and the name part 高所 leaves one.
        Assert.Equal({"高所作業"}, Column(remarks.SelectListData2("高所", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), "備考名称"))

        ' brMitsumoriMeisaiBiko2 uses the same entity type as brMitsumoriMeisaiBiko.
        remarks2.RegistData1(New ArrayList From {New entityMitsumoriMeisaiBiko With {.GyoIchi = 1, .BikoMeisyo = "別途工事", .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day}}, New ArrayList)
        Dim other = remarks2.SelectUserEntity("別途工事")
        ' GyoIchi 1 comes back as Ichi "1".
        Assert.Equal("1", other.Ichi)
        ' The update is identified by No, converted with CInt. It renames the row and sets DelFlg
        ' to 1.
        remarks2.RegistData1(New ArrayList, New ArrayList From {New entityMitsumoriMeisaiBiko With {.No = CInt(other.No), .GyoIchi = 1,
            .BikoMeisyo = "別途工事（電気）", .DelFlg = 1, .KoshinBi = Day}})
        ' True selects flagged rows, so the renamed row is found only this way.
        Assert.Equal({"別途工事（電気）"}, Column(remarks2.SelectListData2("別途", True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), "備考名称"))
        ' The delete goes by No alone.
        remarks2.DeleteData1(New ArrayList From {New entityMitsumoriMeisaiBiko With {.No = CInt(other.No)}})
        Assert.Null(remarks2.SelectListData())
    End Sub

    <Fact>
    Public Sub RemarkSavedBackKeepsItsPosition()
        Dim remarks As New brMitsumoriMeisaiBiko
        remarks.RegistData1(New ArrayList From {
            New entityMitsumoriMeisaiBiko With {.GyoIchi = 81, .BikoMeisyo = "J24養生", .BugakariCyoseiRitsu = 1D, .TankaCyoseiRitsu = "1", .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day},
            New entityMitsumoriMeisaiBiko With {.GyoIchi = 82, .BikoMeisyo = "J24足場", .BugakariCyoseiRitsu = 1D, .TankaCyoseiRitsu = "1", .DelFlg = 0, .TorokuBi = Day, .KoshinBi = Day}}, New ArrayList)
        Dim scaffold = remarks.SelectUserEntity("J24足場")
        scaffold.BikoMeisyo = "J24足場（仮設）"
        ' The renamed entity is saved back through the update list.
        remarks.RegistData1(New ArrayList, New ArrayList From {scaffold})
        ' The rename must not move the row: GyoIchi stays 82.
        Assert.Equal(82, remarks.SelectUserEntity("J24足場（仮設）").GyoIchi)
        remarks.DeleteData1(New ArrayList From {remarks.SelectUserEntity("J24養生"), scaffold})
    End Sub

    ''' <summary>
    ''' JyokyoCode2 starts equal to the code. A caller sets it to the old code to recode a row, as
    ''' the 失注 status below does.
    ''' </summary>
    Friend Shared Function Status(code As String, name As String, color As String, Optional delFlg As Integer = 0) As entityJyokyo
        Return New entityJyokyo With {.JyokyoCode = code, .JyokyoCode2 = code, .Jyokyo = name, .HyojiColor = color, .DelFlg = delFlg,
            .TorokuBi = Day, .KoshinBi = Day, .TorokuUser = "PC1", .KoshinUser = "PC1"}
    End Function

    <Fact>
    Public Sub EstimateStatusesRegisteredInTheOpenSystemRecodedAndListedByCode()
        Dim br As New brJyokyo
        br.RegistData1(New ArrayList From {Status("20", "見積中", "Blue"), Status("10", "受付", "Black"), Status("30", "失注", "Gray")}, New ArrayList)
        Dim lost = Status("40", "失注", "Red")
        ' The update finds the row under JyokyoCode2 "30" and writes JyokyoCode "40". That is why
        ' 30 then reads back as Nothing and 40 reads back Red.
        lost.JyokyoCode2 = "30"
        br.RegistData1(New ArrayList, New ArrayList From {lost})
        Assert.Equal({"10", "20", "40"}, Column(br.SelectListData(), "状況コード"))
        Assert.Equal("Red", br.SelectUserEntity1("40").HyojiColor)
        Assert.Null(br.SelectUserEntity1("30"))
        ' The code range 15 to 25 holds only 20, and the name part 見積 matches 見積中.
        Assert.Equal({"見積中"}, Column(br.SelectListData2("15", "25", "見積", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), "状況"))

        ' Each status is first flagged with DelFlg 1, because DeleteData1 removes only flagged
        ' rows, as RuleTests shows.
        For Each code In {"10", "20", "40"}
            br.RegistData1(New ArrayList, New ArrayList From {Status(code, "", "", 1)})
        Next
        br.DeleteData1(New ArrayList From {Status("10", "", ""), Status("20", "", ""), Status("40", "", "")})
        ' Nothing for the flagged-rows search shows every flagged status is gone.
        Assert.Null(br.SelectListData2(Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' This yields one theory case per class whose name starts with brHyoshiToroku_, so a new class
    ''' with that prefix is tested without an edit here.
    ''' </summary>
    Public Shared ReadOnly Property HyoshiToroku As IEnumerable(Of Object())
        Get
            Return PickLists.Classes("brHyoshiToroku_")
        End Get
    End Property

    <Theory, MemberData(NameOf(HyoshiToroku))>
    Public Sub CoverPickListRegisteredListedUpdatedAndDeleted(name As String)
        PickLists.RoundTrip(name)
    End Sub

    <Fact>
    Public Sub CoverPickListEntryRegisteredWithoutAnUpdateDate()
        ' The list is cleared before and after, so only the entry registered here is read.
        Dim br As New brHyoshiToroku_TokkiJikou03
        PickLists.Clear(br)
        br.RegistData(New ArrayList From {New entityMast With {.Ichi = "1", .Meisyo = "新規", .TorokuBi = Day, .TorokuUser = "PC1"}}, New ArrayList)
        ' The entry has no KoshinBi, and it reads back as Date.MinValue, the default Date.
        Assert.Equal(Date.MinValue, br.SelectUserEntity("新規").KoshinBi)
        PickLists.Clear(br)
    End Sub

    ''' <summary>
    ''' These two classes are listed by name here. RuleTests finds them by prefix instead.
    ''' </summary>
    <Theory, InlineData("brSokatsuToroku_Biko"), InlineData("brSokatsuToroku_Maker")>
    Public Sub SummaryPickListRegisteredListedUpdatedAndDeleted(name As String)
        PickLists.RoundTrip(name)
    End Sub

    <Theory, InlineData("brCommentMaster"), InlineData("brMitsumoriMeisaiHinmei"), InlineData("brMitsumoriMeisaiKikaku"),
        InlineData("brMitsumoriMeisaiShiyo"), InlineData("brHinmeiKbn2Master")>
    Public Sub DetailPickListRegisteredListedUpdatedAndDeleted(name As String)
        PickLists.RoundTrip(name)
    End Sub

    <Fact>
    Public Sub NegotiationClassRegisteredListedUpdatedAndDeleted()
        PickLists.RoundTrip("brSyodanKbnMaster")
    End Sub

End Class
