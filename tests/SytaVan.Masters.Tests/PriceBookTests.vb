Imports MelleRa.DBA

''' <summary>The published price books 建設物価 (DB 建設物価マスタ) and 積算資料 (DB 積算資料マスタ), edition by edition.</summary>
<Collection("stand-in")>
Public Class PriceBookTests

    Public Sub New(server As StandIn)
    End Sub

    ''' <summary>The unit names come with the published data; nothing in the program writes them.</summary>
    Private Shared Sub AddUnit(db As String, code As String, name As String)
        ' GetConnection is given the price-book database by name. The table prefix follows from
        ' it: 建設物価マスタ writes to 建設物価単位名称マスタ, and any other name writes to 積算資料単位名称マスタ.
        Helper.ExecuteNonQuery(Helper.GetConnection("1", db), CommandType.Text,
            "INSERT INTO " & If(db = "建設物価マスタ", "建設物価", "積算資料") & "単位名称マスタ (単位コード, 単位名称) VALUES (@Code, @Name)",
            Helper.CreateHasSettedParameter("Code", code), Helper.CreateHasSettedParameter("Name", name))
    End Sub

    <Fact>
    Public Sub KensetsuBukkaEditionsAreLoadedReadAndDropped()
        Dim rireki As New brKensetsuBukkaRirekiMaster
        rireki.RegistData1(L(New entityKensetsuBukkaRirekiMaster With {.Code = 1, .Meisyo = "2024年春", .TorokuBi = #2024-04-01#},
                             New entityKensetsuBukkaRirekiMaster With {.Code = 2, .Meisyo = "2024年秋", .TorokuBi = #2024-10-01#}), L())
        rireki.RegistData1(L(), L(New entityKensetsuBukkaRirekiMaster With {.Code = 2, .Meisyo = "2024年秋号"}))
        Assert.Equal("2024年秋号", rireki.SelectUserEntity2().Meisyo)
        Assert.Equal(#2024-04-01#, rireki.SelectUserEntity1("1").TorokuBi)

        AddUnit("建設物価マスタ", "01", "m")
        Dim dai As New brKensetsuBukkaDaibunruiMeisyoMaster, cyu As New brKensetsuBukkaCyubunruiMeisyoMaster
        Dim syo As New brKensetsuBukkaSyobunruiMeisyoMaster, shizai As New brKensetsuBukkaShizaiMaster
        dai.RegistData(L(New entityKensetsuBukkaDaibunruiMeisyoMaster With {.DaibunruiCode = "10", .DaibunruiMeisyo = "電線", .RirekiCode = 2}))
        cyu.RegistData(L(New entityKensetsuBukkaCyubunruiMeisyoMaster With {.CyuBunruiCode = "1010", .CyuBunruiMeisyo = "ケーブル", .RirekiCode = 2},
                         New entityKensetsuBukkaCyubunruiMeisyoMaster With {.CyuBunruiCode = "2010", .CyuBunruiMeisyo = "配管", .RirekiCode = 2}))
        syo.RegistData(L(New entityKensetsuBukkaSyobunruiMeisyoMaster With {.SyobunruiCode = "101001", .SyobunruiMeisyoSeishiki = "ＶＶＦケーブル", .SyobunruiMeisyoSyoryaku = "VVF", .RirekiCode = 2}))
        ' The same item code is loaded twice, priced 85 in edition 2 and 80 in edition 1. This
        ' lets the reads below show how editions are kept apart.
        shizai.RegistData(L(New entityKensetsuBukkaShizaiMaster With {.HinmokuCode = "10100101", .HinmokuMei = "VVF", .KikakuMei = "2C", .TaniCode = "01", .Tanka = 85D, .Page = 12, .RirekiCode = 2},
                            New entityKensetsuBukkaShizaiMaster With {.HinmokuCode = "10100101", .HinmokuMei = "VVF", .KikakuMei = "2C", .TaniCode = "01", .Tanka = 80D, .Page = 12, .RirekiCode = 1}))

        Assert.Equal({"電線"}, Col(dai.SelectListData2("2"), "大分類名称"))
        ' Under 大分類 10, only ケーブル (1010) is returned and 配管 (2010) is not.
        Assert.Equal({"ケーブル"}, Col(cyu.SelectListData2("10", "2"), "中分類名称"))
        Assert.Equal({"VVF"}, Col(syo.SelectListData2("1010", "2"), "小分類名称（省略）"))
        ' Reading by item code alone returns both editions' prices, edition 2's first. Formatting
        ' with "0" drops the decimal places, so 85D compares as "85".
        Assert.Equal({"85", "80"}, shizai.SelectListData("10100101").Rows.Cast(Of DataRow).Select(Function(r) CDec(r("単価")).ToString("0")).ToArray())
        ' SelectListData2 brings back the unit name: unit code 01 resolves to the "m" written by
        ' AddUnit.
        Assert.Equal({"m"}, Col(shizai.SelectListData2("101001", "2"), "単位名称"))
        Assert.Equal("m", New brKensetsuBukkaTaniMeisyoMaster().SelectDataEntityNew("01").TaniMeisyo)

        ' Dropping an edition removes its rows and nothing of the other edition.
        shizai.DeleteData(L(New entityKensetsuBukkaShizaiMaster With {.RirekiCode = 2}))
        cyu.DeleteData(L(New entityKensetsuBukkaCyubunruiMeisyoMaster With {.RirekiCode = 2}))
        ' Only the edition-1 row priced 80 is left, which shows that deleting by RirekiCode
        ' touched only edition 2.
        Assert.Equal({"80"}, shizai.SelectListData("", "").Rows.Cast(Of DataRow).Select(Function(r) CDec(r("単価")).ToString("0")).ToArray())
        ' Every 中分類 row belonged to edition 2, so the full list is now Nothing.
        Assert.Null(cyu.SelectListData())
        rireki.DeleteData1(L(New entityKensetsuBukkaRirekiMaster With {.Code = 2}))
        Assert.Equal("2024年春", rireki.SelectUserEntity2().Meisyo)
    End Sub

    <Fact>
    Public Sub SekisanShiryoEditionsAreLoadedReadAndDropped()
        Dim rireki As New brSekisanShiryoRirekiMaster
        ' Edition 6 is stored with DelFlg 1.
        rireki.RegistData1(L(New entitySekisanShiryoRirekiMaster With {.Code = 5, .Meisyo = "5月号", .TorokuBi = #2024-05-01#, .DelFlg = 0},
                             New entitySekisanShiryoRirekiMaster With {.Code = 6, .Meisyo = "6月号", .TorokuBi = #2024-06-01#, .DelFlg = 1}), L())
        rireki.RegistData1(L(), L(New entitySekisanShiryoRirekiMaster With {.Code = 5, .Meisyo = "5月号改", .DelFlg = 0}))
        Assert.Equal("5月号改", rireki.SelectUserEntity2().Meisyo)           ' 6 is flagged deleted
        ' SelectUserEntity1 still finds edition 6 by code, and SelectListData lists it as well.
        ' Only SelectUserEntity2 skips it.
        Assert.Equal(#2024-06-01#, rireki.SelectUserEntity1("6").TorokuBi)
        Assert.Equal({"5", "6"}, Col(rireki.SelectListData(), "コード"))

        AddUnit("積算資料マスタ", "K", "kg")
        Dim dai As New brSekisanShiryoDaibunruiMeisyoMaster, cyu As New brSekisanShiryoCyubunruiMeisyoMaster
        Dim syo As New brSekisanShiryoSyobunruiMeisyoMaster, shizai As New brSekisanShiryoShizaiMaster
        dai.RegistData(L(New entitySekisanShiryoDaibunruiMeisyoMaster With {.DaibunruiCode = "A", .DaibunruiMeisyo = "鋼材", .RirekiCode = 5}))
        ' Here each child row repeats its parent codes, such as DaibunruiCode on the 中分類 row,
        ' instead of building them into its own code.
        cyu.RegistData(L(New entitySekisanShiryoCyubunruiMeisyoMaster With {.DaibunruiCode = "A", .CyuBunruiCode = "A1", .CyuBunruiMeisyo = "形鋼", .RirekiCode = 5}))
        syo.RegistData(L(New entitySekisanShiryoSyobunruiMeisyoMaster With {.DaibunruiCode = "A", .CyubunruiCode = "A1", .SyobunruiCode = "A11", .SyobunruiMeisyo = "H形鋼", .RirekiCode = 5}))
        shizai.RegistData(L(New entitySekisanShiryoShizaiMaster With {.ShizaiCode = "S1", .HinmokuMeisyo = "H形鋼", .KikakuMeisyo = "200", .TaniCode = "K", .Tanka = 120D,
                                                                       .DaibunruiCode = "A", .CyubunruiCode = "A1", .SyobunruiCode = "A11", .KeisaiPage = 3, .RirekiCode = 5}))
        Assert.Equal({"鋼材"}, Col(dai.SelectListData("A"), "大分類名称"))
        Assert.Equal({"形鋼"}, Col(cyu.SelectListData2("A", "5"), "中分類名称"))
        Assert.Equal({"H形鋼"}, Col(syo.SelectListData2("A", "A1", "5"), "小分類名称"))
        Assert.Equal({"200"}, Col(shizai.SelectListData2("A", "A1", "A11", "5"), "規格名称"))
        Assert.Equal("kg", New brSekisanShiryoTaniMeisyoMaster().SelectDataEntityNew("K").TaniMeisyo)

        ' Each table is emptied by edition number alone, working from the materials up to the 大分類.
        shizai.DeleteData(L(New entitySekisanShiryoShizaiMaster With {.RirekiCode = 5}))
        syo.DeleteData(L(New entitySekisanShiryoSyobunruiMeisyoMaster With {.RirekiCode = 5}))
        cyu.DeleteData(L(New entitySekisanShiryoCyubunruiMeisyoMaster With {.RirekiCode = 5}))
        dai.DeleteData(L(New entitySekisanShiryoDaibunruiMeisyoMaster With {.RirekiCode = 5}))
        Assert.Null(shizai.SelectListData("S1"))
        Assert.Null(dai.SelectListData2("5"))
        rireki.DeleteData1(L(New entitySekisanShiryoRirekiMaster With {.Code = 5}))
        ' With edition 5 dropped, only the flagged edition 6 remains, so there is no edition left
        ' to give.
        Assert.Null(rireki.SelectUserEntity2())
    End Sub

End Class
