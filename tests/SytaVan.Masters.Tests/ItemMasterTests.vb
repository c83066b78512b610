''' <summary>品目規格マスタ on the material-master database the caller names (大手門 here).</summary>
<Collection("stand-in")>
Public Class ItemMasterTests

    ''' <summary>
    ''' Every call below names this material-master database as its last argument.
    ''' </summary>
    Private Const Db As String = "大手門"
    Private ReadOnly br As New brHinmokuKikakuMaster

    Public Sub New(server As StandIn)
        br.DeleteALL(Db)
    End Sub

    ''' <summary>
    ''' Codes are derived from the arguments. Code 1 gives search codes H1 and K1 and material code
    ''' S1, and group 2 gives the group name 小2.
    ''' </summary>
    Private Shared Function Item(code As Decimal, cyu As String, syo As Decimal, narabi As Decimal, hinmei As String, kikaku As String) As entityHinmokuKikakuMaster
        Return New entityHinmokuKikakuMaster With {.UniqueCode = code, .CyuBunruiCode = cyu, .SyobunruiNarabi = syo, .SyobunruiMeisyo = "小" & syo,
            .HinmokuKikakuNarabi = narabi, .HinmokuMeisyo = hinmei, .KikakuMeisyo = kikaku, .Tani = "m", .KijunTanka = 120D,
            .KensakuHinmeiCode = "H" & code, .KensakuKikakuCode = "K" & code, .ShizaiMasterCode = "S" & code, .SekoKubun = "01", .EarthsenKubun = ""}
    End Function

    <Fact>
    Public Sub ItemsAreSearchedGroupedAndDescribed()
        ' C1 gets three items: two in group 1 (narabi 1 and 2) and one in group 2. C2 gets one.
        br.RegistData1(L(Item(1, "C1", 1, 1, "VVFケーブル", "2C"), Item(2, "C1", 1, 2, "VVFケーブル", "3C"),
                         Item(3, "C1", 2, 1, "電線管", "19"), Item(4, "C2", 1, 1, "アース線", "5.5")), L(), Db)
        Dim earth = Item(4, "C2", 1, 1, "アース線", "5.5") : earth.EarthsenKubun = "1" : earth.KijunTanka = 80D
        br.RegistData1(L(), L(earth), Db)

        ' "H1K1" is item 1's two search codes joined, and it finds only 2C.
        Assert.Equal({"2C"}, Col(br.SelectListData("H1K1", "", "", Db), "規格名称"))
        Assert.Equal(80D, br.SelectUserEntity("", "S4", "", Db).KijunTanka)
        ' Four items give three rows, C1 twice, one for each distinct 中分類/小分類並び pair.
        Assert.Equal({"C1", "C1", "C2"}, Col(br.SelectListData1(Db), "中分類コード"))
        ' Each value is read as a decimal and formatted with "0", so a stored 1.00 still reads
        ' "1".
        Assert.Equal({"1", "2"}, Col(br.SelectListData2("C1", Db), "小分類並び").Select(Function(s) CDec(s).ToString("0")).ToArray())
        Assert.Equal({"2C", "3C"}, Col(br.SelectListData3("C1", "1", Db), "規格名称"))
        Assert.Equal("小2", br.SelectUserEntity2("C1", "2", Db).SyobunruiMeisyo)
        Assert.Equal({"5.5"}, Col(br.SelectListData32("1", Db), "規格名称"))
        ' The arguments form two triples of 中分類, group and narabi: (C1,1,2) is 3C and (C1,2,1) is
        ' 19.
        Assert.Equal({"3C", "19"}, Col(br.SelectListData8("C1", "1", "2", "C1", "2", "1", Db), "規格名称"))
        ' "含まない" drops both VVFケーブル items, so 19 and 5.5 are left.
        Assert.Equal({"19", "5.5"}, Col(br.SelectListData4("", "", "", "", "", "", "ケーブル", "含まない", "", "", Db), "規格名称"))
        Assert.Equal({"2C", "3C"}, Col(br.SelectListData5("C1", "先頭が", "", "", "", "", "小1", "完全一致", "VVF", "含む", "", "", Db), "規格名称"))
        ' The thirteenth argument is a condition in SQL text; it removes the C1 rows that "C" 先頭が
        ' would otherwise let through.
        Assert.Equal({"5.5"}, Col(br.SelectListData51("C", "先頭が", "", "", "", "", "", "", "", "", "", "", "中分類コード <> 'C1'", Db), "規格名称"))
        Assert.Null(br.SelectListData6(Db))

        ' Each item of a group comes once per installation location of its 施工区分.
        Dim basyo As New brSecchiBasyoMaster
        basyo.RegistData1(L(New entitySecchiBasyoMaster With {.SekoKubun = "01", .GyoIchi = 2, .SecchiBasyoMeisyo = "壁"},
                            New entitySecchiBasyoMaster With {.SekoKubun = "01", .GyoIchi = 1, .SecchiBasyoMeisyo = "天井"}), L(), Db)
        ' Group 1 of C1 holds two items, 2C and 3C, each with two places, giving four rows, with
        ' 天井 (GyoIchi 1) before 壁 (GyoIchi 2).
        Assert.Equal({"天井", "壁", "天井", "壁"}, Col(br.SelectListData31("C1", "1", Db), "設置場所名称"))
        ' The constructor empties only 品目規格マスタ, so the 01 places are removed here.
        basyo.DeleteData0(L(New entitySecchiBasyoMaster With {.SekoKubun = "01"}), Db)

        Dim columns = br.SelectSystemData(Db, "品目規格マスタ")
        Assert.Equal("ユニークコード", columns.Rows(0)("カラム名"))
        ' SelectSystemData describes the table's columns: the first one is ユニークコード, of type
        ' decimal.
        Assert.Equal("decimal", columns.Rows(0)("データ型"))
    End Sub

    <Fact>
    Public Sub OrderIsShiftedRenumberedAndMoved()
        ' Group 1 holds narabi 5 and 9, and groups 4 and 7 hold one item each.
        br.RegistData1(L(Item(1, "C1", 1, 5, "A", "a"), Item(2, "C1", 1, 9, "B", "b"), Item(3, "C1", 4, 1, "C", "c"),
                         Item(4, "C1", 7, 1, "D", "d")), L(), Db)
        br.RegistData3("C1", "1", 10, "9", "", Db)                      ' 9 -> 19
        Assert.Equal({5D, 19D}, br.SelectListData3("C1", "1", Db).Rows.Cast(Of DataRow).Select(Function(r) CDec(r("品名規格並び"))).ToArray())
        ' The renumbering keeps the order, so A stays first and B becomes 2.
        br.RegistData4("C1", "1", Db)                                   ' 5, 19 -> 1, 2
        Assert.Equal({"A", "B"}, Col(br.SelectListData3("C1", "1", Db), "品目名称"))
        Assert.Equal(2D, CDec(br.SelectListData3("C1", "1", Db).Rows(1)("品名規格並び")))
        br.RegistData9("C1", Db)                                        ' 小分類並び 1, 4, 7 -> 1, 2, 3
        ' After 1, 4, 7 become 1, 2, 3, D is found in group "3". RegistData7 then moves group 3 to
        ' 8.
        Assert.Equal("D", br.SelectListData3("C1", "3", Db).Rows(0)("品目名称"))
        br.RegistData7("C1", 3D, 8D, Db)
        Assert.Equal("D", br.SelectListData3("C1", "8", Db).Rows(0)("品目名称"))
        Dim regroup = Item(9, "C1", 8, 1, "D", "d") : regroup.SyobunruiMeisyo = "新名称" : regroup.SyobunruiNarabi_OLD = 8 : regroup.SyobunruiNarabi = 6
        ' SyobunruiNarabi_OLD 8 picks the group and SyobunruiNarabi 6 is its new number, so D
        ' moves to 6 and the group takes 新名称.
        br.RegistData5_1(L(), L(regroup), Db)
        Assert.Equal("新名称", br.SelectUserEntity2("C1", "6", Db).SyobunruiMeisyo)
        Dim rename = Item(0, "C1", 6, 0, "", "") : rename.SyobunruiMeisyo = "改名"
        ' Only the 中分類 and group 6 of this entity matter here; the group is renamed to 改名.
        br.RegistData5(L(), L(rename), Db)
        Assert.Equal("改名", br.SelectUserEntity2("C1", "6", Db).SyobunruiMeisyo)

        ' 端数調整方法/桁 stored the wrong way round are swapped back; 小分類名称 blanks take their group's name.
        Dim swapped = Item(5, "C1", 6, 2, "E", "e") : swapped.HasuCyoseiHouhou = "十位" : swapped.HasuCyoseiKeta = "切り捨て" : swapped.SyobunruiMeisyo = ""
        ' E goes into group 6 with the two 端数調整 values swapped and a blank group name.
        br.RegistData1(L(swapped), L(), Db)
        br.RegistData11(Db)
        ' After both passes, E's values are swapped back and its name is taken from group 6, 改名.
        br.RegistData10(Db)
        Dim fixedItem = br.SelectUserEntity("", "S5", "", Db)
        Assert.Equal("切り捨て", fixedItem.HasuCyoseiHouhou)
        Assert.Equal("十位", fixedItem.HasuCyoseiKeta)
        Assert.Equal("改名", fixedItem.SyobunruiMeisyo)

        ' Price-book codes are linked only where none is set yet when asked so.
        br.RegistData6("", "1", "KB1", "", False, Db)
        ' With True, the code already set stays: item 1 keeps KB1 instead of KB2.
        br.RegistData6("", "1", "KB2", "", True, Db)
        Assert.Equal("KB1", br.SelectUserEntity("", "S1", "", Db).KensetsuBukkaCode)

        ' All C1 items move to C5, and their 集計中分類 code becomes C9.
        br.RegistData8("C1", "C5", "C9", Db)
        Assert.Equal({"C5"}, Col(br.SelectListData1(Db), "中分類コード").Distinct().ToArray())
        Assert.Equal("C9", br.SelectUserEntity("", "S1", "", Db).SyukeiCyubunruiCode)
        ' Group 6 of C5 holds D and E. Codes 1 and 2 are A and B, so only C (group 4, now 2) is
        ' left.
        br.DeleteData3(L(Item(0, "C5", 6, 0, "", "")), Db)
        br.DeleteData(Item(1, "", 0, 0, "", ""), Db)
        br.DeleteData1(L(Item(2, "", 0, 0, "", "")), Db)
        Assert.Equal({"C"}, Col(br.SelectListData3("C5", "", Db), "品目名称"))
        br.DeleteData2("C5", Db)
        ' DeleteData2 clears all of C5, and blank filters then find nothing.
        Assert.Null(br.SelectListData3("", "", Db))
    End Sub

    <Fact>
    Public Sub BothPriceBookCodesAreLinkedAtOnce()
        br.RegistData1(L(Item(1, "C1", 1, 1, "A", "a")), L(), Db)
        br.RegistData6("", "1", "KB1", "", False, Db)
        ' KB1 is kept because of True, while the empty 積算資料 code takes SS2.
        br.RegistData6("", "1", "KB2", "SS2", True, Db)
        Dim linked = br.SelectUserEntity("", "S1", "", Db)
        Assert.Equal({"KB1", "SS2"}, {linked.KensetsuBukkaCode, linked.SekisanShiryoCode})
    End Sub

    <Fact>
    Public Sub MaxNumbering_IsTheHighestCodeOrZeroWhenEmpty()
        ' An empty table gives 0 for both maxima, not Nothing.
        Assert.Equal(0D, br.SelectMaxUniqueCode(Db))
        Assert.Equal(0D, br.SelectMaxSyobunruiNarabi("C1", Db))
        br.RegistData1(L(Item(7, "C1", 3, 1, "A", "a"), Item(12, "C1", 5, 1, "B", "b"), Item(9, "C2", 8, 1, "C", "c")), L(), Db)
        Assert.Equal(12D, br.SelectMaxUniqueCode(Db))
        ' C1's groups are 3 and 5, so the maximum is 5; C2's group 8 is not counted.
        Assert.Equal(5D, br.SelectMaxSyobunruiNarabi("C1", Db))
        ' The same key twice shows up in the duplicate list.
        br.RegistData1(L(Item(13, "C2", 8, 1, "D", "d")), L(), Db)
        ' Item 13 repeats item 9's C2, group 8, narabi 1, so the first duplicate row counts 2.
        Assert.Equal("2", CStr(br.SelectListData6(Db).Rows(0)("件数")))
    End Sub

End Class
