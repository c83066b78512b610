Imports MelleRa.DBA

''' <summary>The calculation parameter masters on 外堀.</summary>
<Collection("stand-in")>
Public Class CalculationTests

    Public Sub New(server As StandIn)
    End Sub

    <Fact>
    Public Sub RoundingRulesAreKeptByCode()
        Dim br As New brMarumeSettei
        ' In every call here the first list holds rows to add and the second holds rows to change,
        ' so code 2 goes in as 十位 and the next call changes it.
        br.RegistData1(L(New entityMarumeSettei With {.Code = "1", .IchiMeisyo = "一位", .SyoriMeisyo = "切り捨て"},
                         New entityMarumeSettei With {.Code = "2", .IchiMeisyo = "十位", .SyoriMeisyo = "四捨五入"}), L())
        ' The update is matched by Code alone, so code 2 becomes 百位/切り上げ instead of a third row
        ' being added.
        br.RegistData1(L(), L(New entityMarumeSettei With {.Code = "2", .IchiMeisyo = "百位", .SyoriMeisyo = "切り上げ", .Comment = "見積"}))
        ' Only codes 1 and 2 come back, which shows the update replaced row 2 in place.
        Assert.Equal({"1", "2"}, Col(br.SelectListData(), "コード"))
        Assert.Equal("百位", br.SelectUserEntity1("2").IchiMeisyo)
        br.DeleteData1(L(New entityMarumeSettei With {.Code = "1"}))
        ' A deleted code gives Nothing from SelectUserEntity1, not an empty entity.
        Assert.Null(br.SelectUserEntity1("1"))
    End Sub

    <Fact>
    Public Sub AmountRatesAreKeptByCode()
        Dim br As New brKingakuRitsuCyosei
        br.RegistData1(L(New entityKingakuRitsuCyosei With {.Code = "A", .Meisyo = "値引", .Ritsu = 0.95D}), L())
        br.RegistData1(L(New entityKingakuRitsuCyosei With {.Code = "B", .Meisyo = "割増", .Ritsu = 1.1D}),
                       L(New entityKingakuRitsuCyosei With {.Code = "C", .Code2 = "A", .Meisyo = "特別値引", .Ritsu = 0.9D}))
        Assert.Equal({"B", "C"}, Col(br.SelectListData(), "コード"))
        Assert.Equal(0.9D, br.SelectUserEntity("C").Ritsu)
        ' The third column of the search result must be typed Decimal, so a rate such as 0.95
        ' keeps its fraction.
        Assert.Equal(GetType(Decimal), br.SelectListData2("", False, "", "", "", "", "", "").Columns(2).DataType)
        ' "値引" matches only 特別値引 here: A was renamed, and 割増 does not contain it.
        Assert.Equal({"C"}, Col(br.SelectListData2("値引", False, "", "", "", "", "", ""), "コード"))   ' by a part of the name
        br.DeleteData1(L(New entityKingakuRitsuCyosei With {.Code = "B"}))
        Assert.Equal({"C"}, Col(br.SelectListData(), "コード"))
    End Sub

    <Fact>
    Public Sub CompositeUnitPriceSettingsPerMaterialMaster()
        Dim br As New brFukugoTankaSettei
        br.RegistData1(L(New entityFukugoTankaSettei With {.ShizaiMasterFileName = "大手門", .Ichi = 2, .ShiyoUmu = 1, .CyuBunruiCode = "C2", .HasuuCyoseiKeta = "十位"},
                         New entityFukugoTankaSettei With {.ShizaiMasterFileName = "大手門", .Ichi = 1, .ShiyoUmu = 1, .CyuBunruiCode = "C1", .HasuuCyoseiKeta = "一位"},
                         New entityFukugoTankaSettei With {.ShizaiMasterFileName = "福岡", .Ichi = 1, .ShiyoUmu = 0, .CyuBunruiCode = "F1"}), L())
        ' With no second key, the change lands on 大手門/Ichi 2: C2 becomes C9 and the table stays at
        ' 3 rows.
        br.RegistData1(L(), L(New entityFukugoTankaSettei With {.ShizaiMasterFileName = "大手門", .Ichi = 2, .ShiyoUmu = 0, .CyuBunruiCode = "C9", .HasuuCyoseiHoho = "切り捨て"}))
        ' C1 (Ichi 1) comes before C9 (Ichi 2) even though Ichi 2 was inserted first, and C9's
        ' ShiyoUmu 0 does not hide it.
        Assert.Equal({"C1", "C9"}, Col(br.SelectListData2("大手門"), "中分類コード"))
        Assert.Equal(3, br.SelectListData().Rows.Count)
        ' Only the file name is set, so both 大手門 rows go and the 福岡 row F1 stays.
        br.DeleteData1(L(New entityFukugoTankaSettei With {.ShizaiMasterFileName = "大手門"}))
        Assert.Equal({"F1"}, Col(br.SelectListData(), "中分類コード"))
    End Sub

    <Fact>
    Public Sub FormulaTablesAreReplacedTrimmedAndSearched()
        Dim henkan As New brKeisanshikiHenkanMaster
        ' The table is emptied first, so the lists below see only the three rows added here.
        henkan.DeleteData()
        henkan.RegistData(L(New entityKeisanshikiHenkanMaster With {.Shikichi = "L1", .SyosuKeta = 2, .Row = 1, .Clear = True, .Setsumei = "長さ", .Shiyo = True},
                            New entityKeisanshikiHenkanMaster With {.Shikichi = "L2", .SyosuKeta = 0, .Row = 2, .Clear = False, .Setsumei = "本数", .Shiyo = True},
                            New entityKeisanshikiHenkanMaster With {.Shikichi = "W1", .SyosuKeta = 1, .Row = 3, .Clear = True, .Setsumei = "重量", .Shiyo = False}), L())
        ' Code2 "L2" names the row to change and Shikichi "L3" is its new key.
        henkan.RegistData(L(), L(New entityKeisanshikiHenkanMaster With {.Shikichi = "L3", .Code2 = "L2", .SyosuKeta = 0, .Row = 2, .Clear = False, .Setsumei = "本数", .Shiyo = True}))
        ' "L" picks L1 and L3 and leaves out W1.
        Assert.Equal({"L1", "L3"}, Col(henkan.SelectListData("L"), "式値"))
        ' "True" keeps the rows whose Clear is True, L1 and W1; L3 has Clear False and drops out.
        Assert.Equal({"L1", "W1"}, Col(henkan.SelectListData("", "True"), "式値"))
        ' DeleteData2 takes a Row number, and 3 removes W1.
        henkan.DeleteData2(3)
        henkan.DeleteData1(L(New entityKeisanshikiHenkanMaster With {.Shikichi = "L1"}))
        Assert.Equal({"L3"}, Col(henkan.SelectListData(), "式値"))

        Dim kahen As New brKeisanshikiHenkan_Kahenshikisettei
        kahen.DeleteData()
        kahen.RegistData(L(New entityKeisanshikiHenkan_Kahenshikisettei With {.Code = "V1", .SyosuKeta = 1, .Setsumei = "可変1"},
                           New entityKeisanshikiHenkan_Kahenshikisettei With {.Code = "V2", .SyosuKeta = 2, .Setsumei = "可変2"}), L())
        ' V2 is renamed to X2, and its SyosuKeta changes from 2 to 3 in the same update.
        kahen.RegistData(L(), L(New entityKeisanshikiHenkan_Kahenshikisettei With {.Code = "X2", .Code2 = "V2", .SyosuKeta = 3, .Setsumei = "可変2"}))
        Assert.Equal({"V1", "X2"}, Col(kahen.SelectListData(), "コード"))
        kahen.DeleteData1(L(New entityKeisanshikiHenkan_Kahenshikisettei With {.Code = "V1"}))
        Assert.Equal({"X2"}, Col(kahen.SelectListData("X"), "コード"))
        kahen.DeleteData()
        ' An emptied table gives Nothing from SelectListData instead of a table with no rows, here
        ' and in the other masters.
        Assert.Null(kahen.SelectListData())
    End Sub

    <Fact>
    Public Sub RankLinksTakeANewPatternName()
        ' The ranks come with the system; the program only renames their patterns.
        For Each rank In {"A", "B"}
            ' Each rank is bound through a parameter named "Rank" for @Rank, and it starts with an
            ' empty パターン名称 that the update below fills.
            Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text, "INSERT INTO ランク連携マスタ (ランク, パターン名称) VALUES (@Rank, '')",
                                   Helper.CreateHasSettedParameter("Rank", rank))
        Next
        Dim br As New brRankRenkeiSettei
        ' With no rows to add, the update finds its row by Rank, so only B's pattern name changes.
        br.RegistData(L(), L(New entityRankRenkeiSettei With {.Rank = "B", .PatternMeisyo = "標準"}))
        Assert.Equal({"A", "B"}, Col(br.SelectListData(), "ランク"))
        ' The rank argument narrows the list to B, whose name is now 標準.
        Assert.Equal({"標準"}, Col(br.SelectListData("B"), "パターン名称"))
    End Sub

End Class
