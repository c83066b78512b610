''' <summary>The MP material master (DB MPマスタ) and its maker/category pick-lists.</summary>
<Collection("stand-in")>
Public Class MpMasterTests

    Public Sub New(server As StandIn)
    End Sub

    ''' <summary>
    ''' Prices are derived from genka: 100 gives Teika 200 and Baika 150. Comment carries a date as
    ''' text for the filters below.
    ''' </summary>
    Private Shared Function Goods(maker As String, dai As String, cyu As String, code As String, genka As Decimal, comment As String) As entityMpMaster
        Return New entityMpMaster With {.Maker = maker, .Daibunrui = dai, .Cyubunrui = cyu, .Hyojijun = "1", .SyohinCode = code, .SyohinMei = "品" & code,
            .KikakuMei = "規" & code, .Teika = genka * 2, .Genka = genka, .Baika = genka * 1.5D, .Tani = "個", .Comment = comment, .DelFlg = 0}
    End Function

    Private Shared Function Mast(ichi As String, name As String) As entityMast
        Return New entityMast With {.Ichi = ichi, .Meisyo = name, .DelFlg = 0, .TorokuBi = #2024-05-01#, .KoshinBi = #2024-05-01#, .TorokuUser = "u", .KoshinUser = "u"}
    End Function

    <Fact>
    Public Sub MaterialsAndTheirPickListsAreKeptInMpMaster()
        Dim br As New brMpMaster
        br.RegistData(L(Goods("A社", "電線", "VVF", "P1", 100D, "2024/05/01"), Goods("B社", "電線", "CV", "P2", 300D, "2024/04/01"),
                        Goods("A社", "器具", "照明", "P3", 900D, "2024/06/01")), L())
        ' P1 is changed in place to 110 and 2024/05/02, so there are still three goods.
        br.RegistData(L(), L(Goods("A社", "電線", "VVF", "P1", 110D, "2024/05/02")))
        ' The expected order, P3, P1, P2, is not code order.
        Assert.Equal({"P3", "P1", "P2"}, Col(br.SelectListData(), "商品コード"))
        ' "電線" 完全一致 on 大分類 and "品P" 先頭が on the goods name give P1 and P2.
        Assert.Equal({"P1", "P2"}, Col(br.SelectListData("", "", "電線", "完全一致", "", "", "", "", "", "", "品P", "先頭が", "", ""), "商品コード"))
        ' "含まない" on the maker drops every A社 row.
        Assert.Equal({"B社"}, Col(br.SelectListData("A", "含まない", "", "", "", "", "", "", "", "", "", "", "", ""), "メーカー名"))
        ' P2 (2024/04/01) is left out, while P1 (now 2024/05/02) and P3 (2024/06/01) come back.
        Assert.Equal({"P1", "P3"}, Col(br.SelectListData2("2024/05/01"), "商品コード"))
        ' The argument picks the column: 0 gives the distinct makers and 2 the distinct 中分類 names.
        Assert.Equal({"A社", "B社"}, Col(br.SelectListData5(0), "メーカー名"))
        Assert.Equal({"CV", "VVF", "照明"}, Col(br.SelectListData5(2), "中分類名"))
        ' Maker and both categories are set but the code is empty, which is enough to remove P2.
        br.DeleteData(L(Goods("B社", "電線", "CV", "", 0, "")))
        Assert.Equal({"P3", "P1"}, Col(br.SelectListData(), "商品コード"))

        Dim maker As New brMpMaster_Maker, dai As New brMpMaster_Daibunrui, cyu As New brMpMaster_Cyubunrui
        maker.RegistData(L(Mast("1", "A社"), Mast("2", "B社")), L())
        dai.RegistData(L(Mast("1", "電線"), Mast("2", "器具")), L())
        cyu.RegistData(L(Mast("1", "VVF")), L())
        Dim b = maker.SelectUserEntity("B社")
        b.Meisyo = "B電機"
        maker.RegistData(L(), L(b))
        Assert.Equal({"A社", "B電機"}, Col(maker.SelectListData(), "メーカー名"))
        Assert.Equal({"器具"}, Col(dai.SelectListData2("器", False, "2024/05/01", "", "", "", "", ""), "大分類名"))
        Assert.Equal("1", cyu.SelectUserEntity("VVF").Ichi)
        Assert.Equal("2", dai.SelectUserEntity("器具").Ichi)
        Assert.Equal({"B電機"}, Col(maker.SelectListData2("電機", False, "", "", "", "", "u", ""), "メーカー名"))
        maker.DeleteData(L(b))
        ' DeleteData2 removes by Ichi, so 電線 goes and 器具 stays.
        dai.DeleteData2(L(Mast("1", "")))
        Assert.Equal({"A社"}, Col(maker.SelectListData(), "メーカー名"))
        Assert.Equal({"器具"}, Col(dai.SelectListData(), "大分類名"))
        cyu.DeleteData2(L(Mast("1", "")))
        Assert.Null(cyu.SelectListData())
        maker.DeleteData2(L(Mast("1", "")))
        Assert.Null(maker.SelectListData())
        dai.DeleteDataALL()
        maker.RegistData(L(Mast("1", "C社")), L())
        maker.DeleteDataALL()
        ' DeleteDataALL empties each table, including the C社 row added just before.
        Assert.Null(dai.SelectListData())
        Assert.Null(maker.SelectListData())
    End Sub

    <Fact>
    Public Sub PriceSync_FindsChangedPricesAndGoodsNotYetInTheItemMaster()
        Dim br As New brMpMaster
        ' Q1 and Q2 carry dates 2025/01/10 and 2025/01/11 in Comment.
        br.RegistData(L(Goods("C社", "盤", "分電盤", "Q1", 5000D, "2025/01/10"), Goods("C社", "盤", "制御盤", "Q2", 8000D, "2025/01/11")), L())
        Dim items As New brHinmokuKikakuMaster
        items.DeleteALL("大手門")
        ' Item 1's search code Q1 ties it to the MP good Q1 at price 5000.
        items.RegistData1(L(New entityHinmokuKikakuMaster With {.UniqueCode = 1, .CyuBunruiCode = "C1", .KensakuKikakuCode = "Q1", .KijunTanka = 5000D}), L(), "大手門")

        ' Q1 is already an item of 大手門; Q2 is new since 2025/01/10.
        Assert.Equal({"Q2"}, Col(br.SelectListData4("2025/01/10", "大手門"), "商品コード"))
        ' When the given price equals the stored 5000, nothing comes back.
        Assert.Null(br.SelectListData3("Q1", 5000D))
        ' At 4800 the row comes back showing the stored 原価 of 5000.
        Assert.Equal({"5000"}, br.SelectListData3("Q1", 4800D).Rows.Cast(Of DataRow).Select(Function(r) CDec(r("原価")).ToString("0")).ToArray())
        ' Both C社 goods are removed by maker and categories with empty codes.
        br.DeleteData(L(Goods("C社", "盤", "分電盤", "", 0, ""), Goods("C社", "盤", "制御盤", "", 0, "")))
    End Sub

End Class
