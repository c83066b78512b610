''' <summary>施工区分 and 設置場所 on the named material master, the registry of material masters.</summary>
<Collection("stand-in")>
Public Class MaterialMasterTests

    ''' <summary>
    ''' Every call here names 大手門 as the material-master database.
    ''' </summary>
    Private Const Db As String = "大手門"

    Public Sub New(server As StandIn)
    End Sub

    ''' <summary>
    ''' HokyuRitsu is fixed at 1.05, so only BukakariRitsu varies between places.
    ''' </summary>
    Private Shared Function Place(kbn As String, ichi As Integer, name As String, rate As Decimal) As entitySecchiBasyoMaster
        Return New entitySecchiBasyoMaster With {.SekoKubun = kbn, .GyoIchi = ichi, .SecchiBasyoMeisyo = name, .BukakariRitsu = rate, .HokyuRitsu = 1.05D}
    End Function

    <Fact>
    Public Sub ConstructionClassesAndTheirLocationRates()
        Dim seko As New brSekokbnMaster
        seko.RegistData1(L(New entitySekokbnMaster With {.SekoKbn = "01", .Meisyo = "屋内"}, New entitySekokbnMaster With {.SekoKbn = "02", .Meisyo = "屋外"},
                           New entitySekokbnMaster With {.SekoKbn = "03", .Meisyo = "地中", .DelFlg = entitySekokbnMaster.DelFlgData.isDelete}), L(), Db)
        ' SekoKbn2 "02" names the row to change and SekoKbn "04" is its new key.
        seko.RegistData1(L(), L(New entitySekokbnMaster With {.SekoKbn = "04", .SekoKbn2 = "02", .Meisyo = "屋外露出"}), Db)
        ' Exists counts all three rows, including the flagged 03.
        Assert.Equal(3, seko.Exists(Db))
        ' SelectListData0 leaves out the flagged 03.
        Assert.Equal({"01", "04"}, Col(seko.SelectListData0(Db), "施工区分"))
        ' Asking for code 03 directly still finds it despite the flag.
        Assert.Equal({"地中"}, Col(seko.SelectListData(Db, "", "03"), "施工区分名称"))
        Assert.Equal("屋外露出", seko.SelectUserEntity(Db, "", "04").Meisyo)
        ' Of 01 and 03 only the flagged 03 is removed; DeleteData0 then removes 01 regardless.
        seko.DeleteData1(L(New entitySekokbnMaster With {.SekoKbn = "01"}, New entitySekokbnMaster With {.SekoKbn = "03"}), Db)
        Assert.Equal({"01", "04"}, Col(seko.SelectListData(Db), "施工区分"))
        seko.DeleteData0(L(New entitySekokbnMaster With {.SekoKbn = "01"}), Db)
        Assert.Equal({"04"}, Col(seko.SelectListData(Db), "施工区分"))

        Dim basyo As New brSecchiBasyoMaster
        basyo.RegistData1(L(Place("04", 3, "天井", 1.2D), Place("04", 7, " 壁 ", 1.1D), Place("04", 9, "床", 1D), Place("05", 1, "盤内", 1D)), L(), Db)
        ' This update matches 施工区分 04 and GyoIchi 9, changing 床 to 床下 and the rate to 1.3.
        basyo.RegistData1(L(), L(Place("04", 9, "床下", 1.3D)), Db)
        Assert.Equal({"天井", " 壁 ", "床下"}, Col(basyo.SelectListData2("04", Db), "設置場所名称"))
        Assert.Equal(1.3D, basyo.SelectUserEntity1("04", 9, Db).BukakariRitsu)
        ' The 04 place returned is 天井, which sits at the lowest GyoIchi, 3.
        Assert.Equal("天井", basyo.SelectUserEntity2("04", Db).SecchiBasyoMeisyo)
        ' The exact lookup misses the stored " 壁 ", while SelectUserEntity4 finds it at GyoIchi 7.
        Assert.Null(basyo.SelectUserEntity3("04", "壁", Db))
        Assert.Equal(7, basyo.SelectUserEntity4("04", "壁", Db).GyoIchi)
        basyo.RegistData2("04", Db)                                   ' 3, 7, 9 -> 1, 2, 3
        Assert.Equal({1, 2, 3}, basyo.SelectListData2("04", Db).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("行位置"))).ToArray())
        ' After renumbering, GyoIchi 2 is 壁 and 1 is 天井, so only 床下 remains under 04.
        basyo.DeleteData2("04", 2, Db)
        basyo.DeleteData1(L(Place("04", 1, "", 0)), Db)
        ' RegistData3 moves the remaining 04 place to 06, next to 05.
        basyo.RegistData3("04", "06", Db)
        Assert.Equal({"05", "06"}, Col(basyo.SelectListData(Db), "施工区分"))
        basyo.DeleteData0(L(Place("06", 0, "", 0), Place("05", 0, "", 0)), Db)
        Assert.Null(basyo.SelectListData(Db))
    End Sub

    <Fact>
    Public Sub MaterialMastersAreFoundByCodeFileAndName()
        Dim br As New brShizaiMasterMeisyoFile
        br.RegistData1(L(New entityShizaiMasterMeisyoFile With {.CD = "01", .Meisyo = "本社資材", .FileName = "大手門", .ServerName = ""},
                         New entityShizaiMasterMeisyoFile With {.CD = "02", .Meisyo = "支店資材", .FileName = "福岡", .ServerName = "127.0.0.1"}), L())
        ' The update is keyed by CD, so 02 keeps its file 福岡 and gets the name 九州資材.
        br.RegistData1(L(), L(New entityShizaiMasterMeisyoFile With {.CD = "02", .Meisyo = "九州資材", .FileName = "福岡", .ServerName = "127.0.0.1"}))
        Assert.Equal({"01", "02"}, Col(br.SelectListData(), "CD"))
        Assert.Equal("大手門", br.SelectUserEntity1("01").FileName)
        ' SelectUserEntity2 finds by file name and SelectUserEntity3 by name.
        Assert.Equal("九州資材", br.SelectUserEntity2("福岡").Meisyo)
        Assert.Equal("02", br.SelectUserEntity3("九州資材").CD)
        br.DeleteData1(L(New entityShizaiMasterMeisyoFile With {.CD = "01"}))
        Assert.Null(br.SelectUserEntity1("01"))
        ' DeleteData0 takes no arguments and empties the registry.
        br.DeleteData0()
        Assert.Null(br.SelectListData())
    End Sub

End Class
