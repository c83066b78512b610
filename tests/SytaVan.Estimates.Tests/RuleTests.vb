''' <summary>The rules the estimate jobs rest on: search conditions, dates, the delete flag,
''' renumbering, rollback and Nothing for no rows.</summary>
<Collection("大手門")>
Public Class RuleTests

    Public Sub New(server As StandIn)
    End Sub

    ''' <summary>
    ''' By default the number range is "R".."R~". Each test's name/value pairs then replace or add
    ''' named conditions; an odd count makes conditions(i + 1) go out of range.
    ''' </summary>
    Private Shared Function Find(br As Object, ParamArray conditions() As Object) As String()
        Dim named As New Dictionary(Of String, Object) From {{"strMitsumori_F", "R"}, {"strMitsumori_T", "R~"}}
        For i = 0 To conditions.Length - 1 Step 2
            named(CStr(conditions(i))) = conditions(i + 1)
        Next
        Return Numbers(Search(br, "SelectListData1B", named))
    End Function

    <Fact>
    Public Sub TextConditionsMatchByTheirMode()
        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("R1-1", "本社ビル改修"), Cover("R1-2", "倉庫新築"), Cover("R1-3", ""), Cover("R1-4", "本社")), List())
        Dim modes = Function(text As String, mode As String) Find(br, "strMitsumori_F", "R1-", "strMitsumori_T", "R1-9",
                                                                   "strKojiName", text, "strKojiNameK", mode)
        ' 含む takes any 工事名 holding 本社, which is R1-1 (本社ビル改修) and R1-4 (本社).
        Assert.Equal({"R1-1", "R1-4"}, modes("本社", "含む"))
        ' 含まない is expected to return the empty name R1-3 as well as 倉庫新築.
        Assert.Equal({"R1-2", "R1-3"}, modes("本社", "含まない"))
        ' 空白検索 finds only the cover whose 工事名 is empty.
        Assert.Equal({"R1-3"}, modes("", "空白検索"))
        ' 完全一致 drops 本社ビル改修 and keeps only the exact 本社.
        Assert.Equal({"R1-4"}, modes("本社", "完全一致"))
        ' An empty text in mode 含む is expected to put no limit on the name, so all four covers
        ' come back.
        Assert.Equal({"R1-1", "R1-2", "R1-3", "R1-4"}, modes("", "含む"))
    End Sub

    <Fact>
    Public Sub RangesAmountsProjectsAndLinesNarrowTheSearch()
        Dim br As New brMitsumoriHyoshi2
        Dim covers = {Cover("R2-1"), Cover("R2-2"), Cover("R2-3")}
        ' The three amounts are 500,000, 1,500,000 and 2,500,000; only the middle one lies in the
        ' range of 1,000,000..2,000,000 tested below.
        covers(0).MitsumoriKin = 500000D : covers(1).MitsumoriKin = 1500000D : covers(2).MitsumoriKin = 2500000D
        covers(1).AnkenNo = "R2A"
        br.RegistData(List(covers), List())
        Call New brAnkenJyoho().RegistData(List(New entityAnkenJyoho With {.AnkenNo = "R2A", .SyodanKbn01 = "訪問", .DelFlg = 0}), List())
        Call New brMitsumoriMeisai().RegistData(List(New entityMitsumoriMeisai With {.MitsumoriNo = "R2-3", .KojiGyo = 1, .GyoNo = 1D,
            .HinmokuName = "ポンプ", .KikakuName = "50A", .DelFlg = 0}), List())

        ' A lower bound of R2-2 leaves out R2-1.
        Assert.Equal({"R2-2", "R2-3"}, Find(br, "strMitsumori_F", "R2-2", "strMitsumori_T", "R2-9"))
        Assert.Equal({"R2-2"}, Find(br, "strMitsumoriKin_F", "1000000", "strMitsumoriKin_T", "2000000"))
        ' Only R2-2 is tied to project R2A, whose 商談区分 is 訪問, so the condition reaches the project
        ' row through AnkenNo.
        Assert.Equal({"R2-2"}, Find(br, "strSyodanKbn1", "訪問"))
        ' "プ50" matches only across the name and the spec: ポンプ followed by 50A contains it.
        Assert.Equal({"R2-3"}, Find(br, "strHinmeiKikakumei", "プ50"))
    End Sub

    <Fact>
    Public Sub DatesAreComparedAsYearMonthDay()
        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("R3-1", , New Date(2024, 4, 30, 18, 30, 0)), Cover("R3-2", , New Date(2024, 5, 1)),
                           Cover("R3-3", , New Date(2024, 12, 1))), List())
        ' the end day counts whatever the time; 2024/12/01 is after 2024/05/31 though "12" < "5" as text
        Assert.Equal({"R3-1", "R3-2"}, Find(br, "strMitsumoriDate_F", "2024/04/30", "strMitsumoriDate_T", "2024/05/31"))
        ' With only a start date given, everything from 2024/06/01 on is taken, which is R3-3 on
        ' 12/01.
        Assert.Equal({"R3-3"}, Find(br, "strMitsumoriDate_F", "2024/06/01"))

        For Each no In {"R3-1", "R3-2"}
            ' R3-1 gets 23:00 on the start day itself, which must still count. The result is
            ' filtered to R3 numbers because the table is shared with the other tests.
            br.RegistData6(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = no, .BukkenKoshinBi = If(no = "R3-1", New Date(2024, 6, 1, 23, 0, 0), New Date(2024, 6, 2))}))
        Next
        ' 物件更新日 from the day given on
        Assert.Equal({"R3-1", "R3-2"}, Numbers(br.SelectListData5("2024/06/01")).Where(Function(n) n.StartsWith("R3")))
    End Sub

    <Fact>
    Public Sub SendTimeKeepsItsTimeOfDay()
        Dim sent = New Date(2024, 5, 1, 14, 30, 15)
        Dim live = Cover("R7-1")
        live.SoshinJikan = sent
        ' The send time carries seconds (14:30:15), and the live and working tables are each
        ' expected to return it unchanged.
        Call New brMitsumoriHyoshi2().RegistData(List(live), List())
        Assert.Equal(sent, New brMitsumoriHyoshi2().SelectDataEntity("R7-1").SoshinJikan)
        Dim working = Cover("R7-R1")
        working.SoshinJikan = sent
        Call New brReMitsumoriHyoshi2().RegistData(List(working), List())
        Assert.Equal(sent, New brReMitsumoriHyoshi2().SelectDataEntity("R7-R1").SoshinJikan)
    End Sub

    <Fact>
    Public Sub HistoryCodesLeftUnsetAreSavedAsNoCode()
        Dim re As New brReMitsumoriHyoshi1
        re.RegistData(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "R8-1", .KensetsuBukkaRirekiCode = 3D, .SekisanShiryoRirekiCode = 4D}), List())
        ' The update entity leaves both history codes at the Decimal default 0. The test expects
        ' these zeros to replace 3 and 4 rather than be skipped.
        re.RegistData(List(), List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "R8-1", .PaternName = "改訂"}))
        Dim working = re.SelectDataEntity("R8-1")
        Assert.Equal({0D, 0D}, {working.KensetsuBukkaRirekiCode, working.SekisanShiryoRirekiCode})
        Dim br As New brMitsumoriHyoshi1
        br.RegistData(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "R8-1", .KensetsuBukkaRirekiCode = 3D, .SekisanShiryoRirekiCode = 4D}), List())
        br.RegistData(List(), List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "R8-1", .PaternName = "改訂"}))
        Dim live = br.SelectDataEntity("R8-1")
        Assert.Equal({0D, 0D}, {live.KensetsuBukkaRirekiCode, live.SekisanShiryoRirekiCode})
    End Sub

    <Fact>
    Public Sub DeleteFlagHidesAnEstimateUntilItIsRemoved()
        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("R4-1"), Cover("R4-2")), List())
        ' The entity carries only the number, the flag and the updating user.
        br.RegistData2(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = "R4-1", .DelFlg = 1, .KoshinUser = "PC9"}))

        ' Search passes bolDelFlg False, which hides the flagged R4-1.
        Assert.Equal({"R4-2"}, Find(br, "strMitsumori_F", "R4-", "strMitsumori_T", "R4-9"))
        ' With bolDelFlg True, only the flagged estimate is returned and R4-2 drops out.
        Assert.Equal({"R4-1"}, Find(br, "strMitsumori_F", "R4-", "strMitsumori_T", "R4-9", "bolDelFlg", True))
        Assert.DoesNotContain("R4-1", Numbers(br.SelectListData5("")))

        ' Both covers are handed over, but DeleteData is expected to remove only the flagged one.
        br.DeleteData(List(br.SelectDataEntity("R4-1"), br.SelectDataEntity("R4-2")))
        Assert.Null(br.SelectDataEntity("R4-1"))
        Assert.NotNull(br.SelectDataEntity("R4-2"))
        ' DeleteData0 removes R4-2 by its number alone, even though it was never flagged.
        br.DeleteData0(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = "R4-2"}))
        Assert.Null(br.SelectDataEntity("R4-2"))
    End Sub

    <Fact>
    Public Sub RenumberingTouchesOneEstimateAndSectionOnly()
        Dim br As New brMitsumoriMeisai
        Dim line = Function(no As String, koji As Integer, gyo As Decimal) New entityMitsumoriMeisai With {
            .MitsumoriNo = no, .KojiGyo = koji, .GyoNo = gyo, .HinmokuName = no & "/" & koji & "/" & gyo, .DelFlg = 0}
        br.RegistData(List(line("R5-1", 1, 2.5D), line("R5-1", 1, 7D), line("R5-1", 2, 5D), line("R5-2", 1, 9D)), List())
        br.RegistData5("R5-1", "1")                                          ' fractions cut: 2.5 -> 2
        ' The second optional argument is skipped; the third picks the 工事行.
        Assert.Equal(2D, CDec(br.SelectListData("R5-1", , "1").Rows(0)("行番号")))
        ' Renumbering section 1 of R5-1 turns 2 and 7 into 1 and 2. Section 2 (5) and estimate
        ' R5-2 (9) must keep their numbers.
        br.RegistData6("R5-1", "1")
        Dim numbers = Function(no As String, koji As String) br.SelectListData(no, , koji).Rows.Cast(Of DataRow)().Select(Function(r) CDec(r("行番号"))).ToArray()
        Assert.Equal({1D, 2D}, numbers("R5-1", "1"))
        Assert.Equal({5D}, numbers("R5-1", "2"))
        Assert.Equal({9D}, numbers("R5-2", "1"))

        Dim work As New brMitsumoriKoji
        work.RegistData(List(New entityMitsumoriKoji With {.MitsumoriNo = "R5-1", .GyoIchi = 3.5D, .DelFlg = 0}), List(), False)
        ' RegistData4 cuts the fraction of the work line position, so 3.5 becomes 3.
        work.RegistData4("R5-1")
        Assert.Equal(3D, CDec(work.SelectListData("R5-1").Rows(0)("行位置")))
    End Sub

    <Fact>
    Public Sub LinesFlaggedWithoutAnUpdateDate()
        Dim work As New brMitsumoriKoji
        work.RegistData(List(New entityMitsumoriKoji With {.MitsumoriNo = "R9-1", .GyoIchi = 1D, .DelFlg = 0}), List(), False)
        ' Keyed by estimate number only, with no update date set on the entity, the flag is still
        ' expected to be stored as True.
        work.RegistData2(List(New entityMitsumoriKoji With {.MitsumoriNo = "R9-1", .DelFlg = 1, .KoshinUser = "PC9"}))
        Assert.True(CBool(work.SelectListData("R9-1").Rows(0)("削除フラグ")))
    End Sub

    <Fact>
    Public Sub DetailCodeKeepsItsLeadingZeros()
        Dim work As New brMitsumoriKoji
        ' The detail code is text, so "007" must come back with its zeros and also serve as a
        ' lookup key.
        work.RegistData(List(New entityMitsumoriKoji With {.MitsumoriNo = "R10-1", .GyoIchi = 1D, .MeisaiCode = "007", .DelFlg = 0}), List(), False)
        Assert.Equal("007", work.SelectUserEntity("R10-1", "1", "007").MeisaiCode)
    End Sub

    <Fact>
    Public Sub FailingRegistDataLeavesNoRow()
        Dim br As New brMitsumoriHyoshi2
        ' The second item is a String, so the cast to a cover fails. The first cover, R6-1, is
        ' expected to have been rolled back.
        Assert.Throws(Of InvalidCastException)(Sub() br.RegistData(List(Cover("R6-1"), "not a cover"), List()))
        Assert.Null(br.SelectDataEntity("R6-1"))

        Dim meisai As New brMitsumoriMeisai
        Dim good = New entityMitsumoriMeisai With {.MitsumoriNo = "R6-1", .KojiGyo = 1, .GyoNo = 1D, .DelFlg = 0}
        ' The update list holds a cover instead of a detail line, so the call fails. The good
        ' insert before it must not remain.
        Assert.ThrowsAny(Of Exception)(Sub() meisai.RegistData(List(good), List(Cover("R6-1"))))
        Assert.Null(meisai.SelectListData("R6-1"))
    End Sub

    <Fact>
    Public Sub NoRowsGiveNothing()
        ' Each search or lookup with no matching rows is expected to give Nothing, not an empty
        ' table or entity.
        Assert.Null(Search(New brMitsumoriHyoshi2, "SelectListData1B", New Dictionary(Of String, Object) From {{"strMitsumori_F", "該当なし"}, {"strMitsumori_T", "該当なし"}}))
        Assert.Null(Search(New brReMitsumoriHyoshi2, "SelectListData1", New Dictionary(Of String, Object) From {{"strMitsumori_F", "該当なし"}, {"strMitsumori_T", "該当なし"}}))
        Assert.Null(New brMitsumoriHyoshi2().SelectDataEntity("該当なし"))
        Assert.Null(New brMitsumoriHyoshi2().SelectListData2("該当なし", "該当なし", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""))
        Assert.Null(New brMitsumoriHyoshi5().SelectListData("該当なし"))
        Assert.Null(New brAnkenJyoho().SelectUserEntity("該当なし"))
        Assert.Null(New brMitsumoriKoji().SelectListData("該当なし"))
        Assert.Null(New brMitsumoriMeisai().SelectUserEntity("該当なし", "1", "1"))
        Assert.Null(New brTenkenMitsumoriMeisai().SelectListData("該当なし"))
        Assert.Null(New brReMitsumoriHyoshi1().SelectDataEntity("該当なし"))
    End Sub

End Class
