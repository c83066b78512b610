''' <summary>The read methods answer Nothing, not an empty table, when nothing matches.</summary>
<Collection("stand-in")>
Public Class NoRowsTests

    Public Sub New(server As StandIn)
    End Sub

    <Fact>
    Public Sub NoRows_GiveNothingBeforeAnyRetypingOrKeying()
        ' Every key here matches no row in the test data: "ZZ", the date 9999/12/31, "999" and
        ' names such as 無い. A read that finds nothing must return Nothing rather than an empty
        ' DataTable or an entity with empty fields.
        Assert.Null(New brDaibunruiMaster().SelectListData2("ZZ", "", "", False, "", "", "", "", "", ""))
        Assert.Null(New brCyubunruiMaster().SelectListData2("ZZ", "", "", "", "", False, "", "", "", "", "", ""))
        Assert.Null(New brMpMaster().SelectListData2("9999/12/31"))
        Assert.Null(New brSystemSetteiFile().SelectListData2("無い区分"))
        Assert.Null(New brHyojiMeisyo().SelectListData("9", "999"))
        Assert.Null(New brJisyamei().SelectListData("999"))
        Assert.Null(New brKingakuRitsuCyosei().SelectUserEntity("無い"))
        Assert.Null(New brHinmokuKikakuMaster().SelectUserEntity2("無い", "1", "大手門"))
    End Sub

End Class
