''' <summary>大/中分類, 工種名称 and 工種関連分類, 労務名称 on 外堀.</summary>
<Collection("stand-in")>
Public Class ClassificationTests

    ''' <summary>
    ''' The StandIn parameter only brings in the shared collection fixture; nothing is stored.
    ''' </summary>
    Public Sub New(server As StandIn)
    End Sub

    <Fact>
    Public Sub CategoriesOfAWorkTypeComeFromTheLinkTable()
        Dim dai As New brDaibunruiMaster
        dai.RegistData1(L(New entityDaibunruiMaster With {.DaibunruiCode = "D1", .DaiBunruiMeisyo = "電気", .DelFlg = 0, .TorokuBi = #2024-04-01#}), L())
        Dim cyu As New brCyubunruiMaster
        ' C3 differs from the others by Hyoji 0 and an unset ZeiRitsu.
        cyu.RegistData1(L(New entityCyubunruiMaster With {.DaibunruiCode = "D1", .CyuBunruiCode = "C1", .CyuBunruiMeisyo = "配線", .Hyoji = 1, .Okiniiri = 0, .ZeiRitsu = "10", .DelFlg = 0},
                          New entityCyubunruiMaster With {.DaibunruiCode = "D1", .CyuBunruiCode = "C2", .CyuBunruiMeisyo = "照明", .Hyoji = 1, .Okiniiri = 0, .ZeiRitsu = "8", .DelFlg = 0},
                          New entityCyubunruiMaster With {.DaibunruiCode = "D1", .CyuBunruiCode = "C3", .CyuBunruiMeisyo = "盤", .Hyoji = 0, .Okiniiri = 0, .DelFlg = 0}), L())
        Dim link As New brKosyuKanrenBunrui
        ' K1 is linked to C2 at row 1 and to C3 at row 2.
        link.RegistData1(L(New entityKosyuKanrenBunrui With {.KosyuCode = "K1", .GyoIchi = 1, .CyuBunruiCode = "C2"},
                           New entityKosyuKanrenBunrui With {.KosyuCode = "K1", .GyoIchi = 2, .CyuBunruiCode = "C3"}), L())

        ' Only C2 comes back, although K1 links both C2 and C3. The one shown difference is that
        ' C3 has Hyoji 0.
        Assert.Equal({"C2"}, Col(cyu.SelectListData3("K1"), "中分類コード"))
        ' Looking up by 中分類 code alone still brings back the name of its 大分類 D1, "電気".
        Assert.Equal("電気", cyu.SelectUserEntity2("C1").DaibunruiMei)
        Assert.Equal({"C1", "C2", "C3"}, Col(cyu.SelectListData("D1"), "中分類コード"))
        ' Of the three names only 配線 contains "配".
        Assert.Equal({"配線"}, Col(cyu.SelectListData2("D1", "D1", "", "", "配", False, "", "", "", "", "", "", True), "中分類名称"))
        Assert.Equal("電気", dai.SelectUserEntity1("D1").DaiBunruiMeisyo)
        ' From and to dates are both 2024/04/01, and the row registered that day is found.
        Assert.Equal(1, dai.SelectListData2("D1", "", "", False, "2024/04/01", "2024/04/01", "", "", "", "").Rows.Count)
        Assert.NotNull(link.SelectUserEntity1("K1", "C3"))
        Assert.Equal("照明", cyu.SelectUserEntity1("D1", "C2").CyuBunruiMeisyo)
        ' C2 belongs to D1, so pairing it with D9 finds nothing: both codes must match.
        Assert.Null(cyu.SelectUserEntity1("D9", "C2"))
        Assert.Equal("8", cyu.SelectUserEntity3("C2").ZeiRitsu)

        ' 削除フラグ first, then the purge that removes flagged rows only; the key may change on update.
        cyu.RegistData1(L(), L(New entityCyubunruiMaster With {.DaibunruiCode = "D1", .CyuBunruiCode = "C9", .CyuBunruiCode2 = "C3", .CyuBunruiMeisyo = "盤", .Hyoji = 0, .Okiniiri = 0, .DelFlg = 1}))
        ' C1 survives because its DelFlg is 0, while C9 (C3 renamed, DelFlg 1) is purged.
        cyu.DeleteData1(L(New entityCyubunruiMaster With {.CyuBunruiCode = "C1"}, New entityCyubunruiMaster With {.CyuBunruiCode = "C9"}))
        Assert.Equal({"C1", "C2"}, Col(cyu.SelectListData("D1"), "中分類コード"))
        ' DeleteData0 removes C1 even though its DelFlg is 0.
        cyu.DeleteData0(L(New entityCyubunruiMaster With {.CyuBunruiCode = "C1"}))
        Assert.Equal({"C2"}, Col(cyu.SelectListData("D1"), "中分類コード"))
        link.DeleteData0(L(New entityKosyuKanrenBunrui With {.KosyuCode = "K1"}))
        Assert.Null(cyu.SelectListData3("K1"))
        cyu.DeleteDataALL()
        Assert.Null(cyu.SelectListData())
        dai.DeleteData1(L(New entityDaibunruiMaster With {.DaibunruiCode = "D1"}))
        ' D1 still exists after DeleteData1 because its DelFlg is 0; DeleteData0 then removes it.
        Assert.NotNull(dai.SelectListData())
        dai.DeleteData0(L(New entityDaibunruiMaster With {.DaibunruiCode = "D1"}))
        Assert.Null(dai.SelectListData())
    End Sub

    <Fact>
    Public Sub WorkTypeNamesAreRegisteredRenamedAndPurged()
        Dim br As New brKosyuMeisyo
        br.RegistData1(L(New entityKosyuMeisyo With {.KosyuCode = "001", .KosyuMeisyo = "電気設備工事", .TorokuUser = "山本", .DelFlg = 0},
                         New entityKosyuMeisyo With {.KosyuCode = "002", .KosyuMeisyo = "空調設備工事", .TorokuUser = "山本", .DelFlg = 0}), L())
        br.RegistData1(L(), L(New entityKosyuMeisyo With {.KosyuCode = "003", .KosyuCode2 = "002", .KosyuMeisyo = "衛生設備工事", .DelFlg = 1}))
        Assert.Equal({"001", "003"}, Col(br.SelectListData(), "工事コード"))
        ' All three names contain "設備", yet only 001 comes back.
        Assert.Equal({"001"}, Col(br.SelectListData2("", "", "設備", False, "", "", "", "", "山", ""), "工事コード"))
        Assert.Equal("衛生設備工事", br.SelectUserEntity1("003").KosyuMeisyo)
        ' Both codes are passed, but only the flagged 003 goes.
        br.DeleteData1(L(New entityKosyuMeisyo With {.KosyuCode = "001"}, New entityKosyuMeisyo With {.KosyuCode = "003"}))
        Assert.Equal({"001"}, Col(br.SelectListData(), "工事コード"))
    End Sub

    <Fact>
    Public Sub WorkTypeLinkReadsBackItsPosition()
        Dim link As New brKosyuKanrenBunrui
        link.RegistData1(L(New entityKosyuKanrenBunrui With {.KosyuCode = "K28", .GyoIchi = 2, .CyuBunruiCode = "C28"}), L())
        Assert.Equal(2, link.SelectUserEntity1("K28", "C28").GyoIchi)
    End Sub

    <Fact>
    Public Sub LabourTypesAreListedByKubun()
        Dim br As New brRoumuSyurui
        br.RegistData1(L(New entityRoumuSyurui With {.RoumuKubun = "R2", .RoumuMeisyo = "電工", .DelFlg = 0},
                         New entityRoumuSyurui With {.RoumuKubun = "R1", .RoumuMeisyo = "配管工", .DelFlg = 0}), L())
        ' R1 is renamed to R3 and flagged.
        br.RegistData1(L(), L(New entityRoumuSyurui With {.RoumuKubun = "R3", .RoumuKubun2 = "R1", .RoumuMeisyo = "配管工", .DelFlg = 1}))
        Assert.Equal({"R2", "R3"}, Col(br.SelectListData(), "労務区分"))
        ' R3 is the only row left whose name contains "配管".
        Assert.Equal({"R3"}, Col(br.SelectListData2("R1", "R9", "配管", True, "", "", "", "", "", ""), "労務区分"))
        Assert.Equal("電工", br.SelectUserEntity1("R2").RoumuMeisyo)
        ' R3 carries DelFlg 1 from the update, and DeleteData1 removes it.
        br.DeleteData1(L(New entityRoumuSyurui With {.RoumuKubun = "R3"}))
        Assert.Equal({"R2"}, Col(br.SelectListData(), "労務区分"))
    End Sub

End Class
