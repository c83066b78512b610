''' <summary>One test a job, through SytaVan's BR classes as a caller uses them.</summary>
<Collection("大手門")>
Public Class JobTests

    Public Sub New(server As StandIn)
    End Sub

    <Fact>
    Public Sub SearchListsTheMatchingEstimates()
        Dim br As New brMitsumoriHyoshi2
        ' In RegistData the first list holds rows to insert and the second holds rows to update,
        ' as the rate test further down shows. An empty List() means there is nothing of that
        ' kind.
        br.RegistData(List(Cover("J01-1", "本社ビル改修"), Cover("J01-2", "倉庫新築"), Cover("J01-3", "本社ビル空調")), List())
        ' The number range J01-1..J01-9 takes in all three covers. Search leaves the 工事名 condition
        ' in its default mode 含む, so 本社 drops 倉庫新築 and J01-1 and J01-3 remain, in that order.
        Assert.Equal({"J01-1", "J01-3"}, Numbers(Search(br, "SelectListData1B", New Dictionary(Of String, Object) From {
            {"strMitsumori_F", "J01-1"}, {"strMitsumori_T", "J01-9"}, {"strKojiName", "本社"}})))
        ' Given a single estimate number, SelectListData is expected to return just that cover.
        Assert.Equal({"J01-2"}, Numbers(br.SelectListData("J01-2")))
    End Sub

    <Fact>
    Public Sub WorkingCopySearchFindsARow()
        Dim re As New brReMitsumoriHyoshi2
        Dim working = Cover("J01-R1", "作業中の改修")
        working.KojiKubun2Name = "改修" : working.MitsumoriKinZeikomi = 1100D
        re.RegistData(List(working), List())
        ' Only the 工事名 is named; Search leaves the number range and every other text empty. The
        ' text 作業中の改修 alone is expected to find the working copy.
        Dim found = Search(re, "SelectListData1", New Dictionary(Of String, Object) From {{"strKojiName", "作業中の改修"}})
        Assert.Equal({"J01-R1"}, Numbers(found))
        ' The values set on the entity before registering must come back under the working-copy
        ' search's column names.
        Assert.Equal("改修", found.Rows(0)("工事区分２名称"))
        Assert.Equal(1100D, CDec(found.Rows(0)("見積金額税込")))
    End Sub

    <Fact>
    Public Sub CoverRegisteredUpdatedCopiedAndDeleted()
        Dim br As New brMitsumoriHyoshi2
        Dim first = Cover("J02-1", "本社改修")
        first.TokuisakiCode = "J02T"
        br.RegistData(List(first), List())
        ' Reads back the row just inserted as an entity, so later steps can change it and write it
        ' again.
        Dim saved = br.SelectDataEntity("J02-1")
        Assert.Equal("本社改修", saved.KojiName)

        saved.MitsumoriKin = 1000D : saved.SyohiZei = 100D : saved.MitsumoriKinZeikomi = 1100D
        ' RegistData4 writes the three totals onto J02-1 before the copy, so the copy can show
        ' that totals travel with it.
        br.RegistData4(List(saved))
        ' CopyData takes source number, target number and user. The copy is expected to carry the
        ' tax-inclusive total 1100 and to take PC2 as its 登録 user.
        br.CopyData("J02-1", "J02-2", "PC2")
        Dim copy = br.SelectDataEntity("J02-2")
        Assert.Equal(1100D, copy.MitsumoriKinZeikomi)
        Assert.Equal("PC2", copy.TorokuUser)
        copy.NetArariKingaku = 300D : copy.SoshinJikan = New Date(2024, 5, 1)
        br.RegistData14(List(copy))                                          ' the whole row
        ' The send time survives the whole-row update, which shows RegistData14 writes columns
        ' beyond the totals.
        Assert.Equal(New Date(2024, 5, 1), br.SelectDataEntity("J02-2").SoshinJikan)
        br.RegistData18("J02-2")                                             ' every total back to 0
        Assert.Equal({0D, 0D}, {br.SelectDataEntity("J02-2").MitsumoriKinZeikomi, br.SelectDataEntity("J02-2").NetArariKingaku})

        ' a customer's code, then its name, changed on every estimate of it
        br.RegistData15(List(New entityMitsumoriHyoshi2 With {.TokuisakiCode = "J02T2", .TokuisakiCode2 = "J02T"}))
        ' RegistData15 has already moved J02T to J02T2 (TokuisakiCode2 is the old code), so the
        ' name change is keyed by the new code J02T2.
        br.RegistData16(List(New entityMitsumoriHyoshi2 With {.TokuisakiCode = "J02T2", .TokuisakiName = "新社名"}))
        ' J02-2 was copied from J02-1 while both carried J02T, so the code change is expected on
        ' both estimates.
        Assert.Equal({"J02T2", "J02T2"}, {br.SelectDataEntity("J02-1").TokuisakiCode, br.SelectDataEntity("J02-2").TokuisakiCode})
        Assert.Equal("新社名", br.SelectDataEntity("J02-2").TokuisakiName)
        ' isExists2 answers with the text "True" or "False", not a Boolean, so the asserts compare
        ' strings.
        Assert.Equal("True", br.isExists2("J02T2"))
        Assert.Equal("False", br.isExists2("J02T"))

        ' Only J02-1 is flagged; RegistData2 is the call that writes the flag, and the copy keeps
        ' DelFlg 0.
        saved.DelFlg = 1
        br.RegistData2(List(saved))
        br.DeleteData(List(saved, copy))        ' removes only the cover flagged as deleted
        ' A missing row comes back as Nothing rather than an empty entity.
        Assert.Null(br.SelectDataEntity("J02-1"))
        Assert.NotNull(br.SelectDataEntity("J02-2"))
    End Sub

    <Fact>
    Public Sub LockTakenAndAllWorkingCopyLocksCleared()
        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("J03-1")), List())
        ' RegistData3 writes only the terminal field, keyed by estimate number; this is the lock
        ' the test name speaks of.
        br.RegistData3(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = "J03-1", .ShiyoTanmatsu = "PC7"}))
        Assert.Equal("PC7", br.SelectDataEntity("J03-1").ShiyoTanmatsu)

        Dim re As New brReMitsumoriHyoshi2
        re.RegistData(List(Cover("J03-R1"), Cover("J03-R2")), List())
        re.RegistData3(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = "J03-R1", .ShiyoTanmatsu = "PC7"}))
        Assert.Equal("PC7", re.SelectDataEntity("J03-R1").ShiyoTanmatsu)
        ' UpdateReExc takes no key, and the test expects the working-copy lock to read back as an
        ' empty string afterwards, not Nothing.
        re.UpdateReExc()
        Assert.Equal("", re.SelectDataEntity("J03-R1").ShiyoTanmatsu)
    End Sub

    <Fact>
    Public Sub ApprovalStepsAndPendingEstimates()
        Dim steps As New brMitsumoriHyoshi5
        ' Every step belongs to J04-1 with SyoninKbn 0; only the row position, the person in
        ' charge and the state code differ between calls.
        Dim stepOf = Function(gyo As Integer, tanto As String, jotai As String) New entityMitsumoriHyoshi5 With {
            .MitsumoriNo = "J04-1", .SyoninKbn = 0, .GyoIchi = gyo, .TantoCD = tanto, .JyotaiCD = jotai, .JyokyoFlg = "0", .DelFlg = 0}
        steps.RegistData(List(stepOf(1, "A01", "01"), stepOf(2, "A02", "02")), List())
        ' Asked for A02, the pending list is expected to hold the row-2 step, whose state is "02".
        ' Asking for A01, whose step is in state "01", gives Nothing.
        Dim waiting = steps.SelectListData2("A02")
        Assert.Equal(2, CInt(waiting.Rows(0)("行位置")))
        Assert.Null(steps.SelectListData2("A01"))
        ' SelectDataEntity takes the estimate number, the SyoninKbn and the row position, in that
        ' order.
        Assert.Equal("A01", steps.SelectDataEntity("J04-1", 0, 1).TantoCD)

        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("J04-1"), Cover("J04-2")), List())
        ' The approval fields are written only on J04-1. SelectListData4("0") is then expected to
        ' include J04-1 and leave out J04-2, which has none.
        br.RegistData12(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = "J04-1", .MitsumoriSyoninTantoCD = "S01",
            .MitsumoriSyoninHizuke = New Date(2024, 5, 1), .MitsumoriSyoninJotaiCD = "02"}))
        Assert.Contains("J04-1", Numbers(br.SelectListData4("0")))
        Assert.DoesNotContain("J04-2", Numbers(br.SelectListData4("0")))

        ' Only the row position matters in the entity passed here; after deleting step 2, one step
        ' of J04-1 remains.
        steps.DeleteData(List(stepOf(2, "", "")), True, True)
        Assert.Equal(1, steps.SelectListData("J04-1", 0).Rows.Count)
    End Sub

    <Fact>
    Public Sub ProjectAndItsRepresentativeEstimate()
        Dim anken As New brAnkenJyoho
        anken.RegistData(List(New entityAnkenJyoho With {.AnkenNo = "J05", .TatemonoMei = "本館", .NyusatsuKin = 5000D,
            .RakusatsuKaisya = "落札社", .Toki01 = "特記"}), List())
        ' The copy keeps descriptive fields such as the building name, but the test expects the
        ' bid amount to reset to 0 and the winning company to "".
        anken.CopyData("J05", "J05B", "PC2")
        Dim copy = anken.SelectUserEntity("J05B")
        Assert.Equal("本館", copy.TatemonoMei)
        Assert.Equal(0D, copy.NyusatsuKin)
        Assert.Equal("", copy.RakusatsuKaisya)

        Dim br As New brMitsumoriHyoshi2
        br.RegistData(List(Cover("J05-01"), Cover("J05-02")), List())
        For Each no In {"J05-01", "J05-02"}
            ' RegistData11 ties each estimate to project J05 one call at a time, which gives the
            ' count of 2 checked next.
            br.RegistData11(List(New entityMitsumoriHyoshi2 With {.MitsumoriNo = no, .AnkenNo = "J05"}))
        Next
        Assert.Equal(2, br.SelectAnkenCount("J05"))
        ' J05-01 is marked first, RegistData7 then runs over the whole project, and J05-02 is
        ' marked last. The asserts expect only J05-02 to end up as the representative, so the
        ' project-wide call must not leave J05-01 marked.
        br.RegistData8("J05-01", "PC2")
        br.RegistData7("J05")
        br.RegistData8("J05-02", "PC2")
        Assert.False(br.SelectDataEntity("J05-01").DaihyoMitsumori)
        Assert.True(br.SelectDataEntity("J05-02").DaihyoMitsumori)
    End Sub

    <Fact>
    Public Sub CalculationSettingsRegisteredAndOneColumnUpdated()
        Dim br As New brMitsumoriHyoshi1
        br.RegistData(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "J06-1", .PaternName = "標準", .ShizaiCD = "M1"}), List())
        ' UpdateValue picks the column by its database name (パターン名称) and writes a single value
        ' there.
        br.UpdateValue("J06-1", "パターン名称", "特注")
        ' RegistData6 changes ShizaiCD, and the copy made next is expected to carry both this
        ' change and the renamed pattern.
        br.RegistData6(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "J06-1", .ShizaiCD = "M2"}))
        br.CopyData("J06-1", "J06-2", "PC2")
        Dim copy = br.SelectDataEntity("J06-2")
        Assert.Equal("特注", copy.PaternName)
        Assert.Equal("M2", copy.ShizaiCD)
    End Sub

    <Fact>
    Public Sub LabourRatesPerEstimate()
        Dim br As New brMitsumoriHyoshi3
        ' UriTanka is derived as tanka × 1.2, so the cost 16000 gives a selling price of 19200.
        Dim rate = Function(kbn As String, tanka As Decimal) New entityMitsumoriHyoshi3 With {
            .MitsumoriNo = "J07-1", .RomuKbn = kbn, .RomuName = "労務" & kbn, .GenkaTanka = tanka, .UriTanka = tanka * 1.2D, .DelFlg = 0}
        br.RegistData(List(rate("1", 20000D), rate("2", 15000D)), List())
        ' With only the second list filled, the 区分 2 rate is updated rather than added: 16000 ×
        ' 1.2 = 19200 is expected on read-back.
        br.RegistData(List(), List(rate("2", 16000D)))
        Assert.Equal(19200D, br.SelectDataEntity("J07-1", "2").UriTanka)
        ' The rate is identified by number and RomuKbn 1; the price passed is not used to find it,
        ' and one of the two rates remains.
        br.DeleteData(List(rate("1", 0D)))
        Assert.Equal(1, br.SelectListData("J07-1").Rows.Count)
    End Sub

    <Fact>
    Public Sub CategoryRatesReplacedAndTheDefaultRowUsed()
        Dim br As New brMitsumoriHyoshi4
        ' An empty DaiBunruiCD marks the estimate's default rate row.
        Dim rate = Function(cyu As String, rieki As Decimal) New entityMitsumoriHyoshi4 With {
            .MitsumoriNo = "J08-1", .DaiBunruiCD = cyu, .RiekiRitsu = rieki, .DelFlg = 0}
        ' Registers the default row at 10 and category C1 at 20.
        br.RegistData(List(rate("", 10D), rate("C1", 20D)), List())
        ' C2 goes in through the first list, and C1 is passed in the third list.
        br.RegistData3(List(rate("C2", 30D)), List(), List(rate("C1", 0D)))
        Assert.Equal(30D, br.SelectDataEntity3("J08-1", "C2").RiekiRitsu)
        Assert.Equal(10D, br.SelectDataEntity3("J08-1", "C1").RiekiRitsu)     ' C1 replaced: the default row
    End Sub

    ''' <summary>
    ''' Convert.ToString turns a DBNull cell into "" instead of throwing as CStr would, so empty
    ''' columns compare as empty text.
    ''' </summary>
    Private Shared Function Column(table As DataTable, name As String) As String()
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) Convert.ToString(r(name))).ToArray()
    End Function

    <Fact>
    Public Sub WorkLinesInsertedBetweenAndRenumbered()
        Dim br As New brMitsumoriKoji
        Dim line = Function(ichi As Decimal, name As String) New entityMitsumoriKoji With {
            .MitsumoriNo = "J09-1", .GyoIchi = ichi, .KojiName = name, .DelFlg = 0}
        ' The third argument, False, is passed the same way in every brMitsumoriKoji registration
        ' in these tests.
        br.RegistData(List(line(1D, "仮設"), line(2D, "躯体"), line(3D, "仕上")), List(), False)
        br.RegistData(List(line(1.5D, "土工")), List(), False)            ' a line put between 1 and 2
        ' RegistData6 renumbers the estimate's lines by position order: 1, 1.5, 2, 3 become 1, 2,
        ' 3, 4.
        br.RegistData6("J09-1")
        Dim lines = br.SelectListData("J09-1")
        ' The row positions are decimals, so they are formatted with "0" to compare as whole
        ' numbers.
        Assert.Equal({"1", "2", "3", "4"}, Column(lines, "行位置").Select(Function(v) CDec(v).ToString("0")))
        Assert.Equal({"仮設", "土工", "躯体", "仕上"}, Column(lines, "工事名称"))

        br.RegistData5("J09-1", 10, "3", "")                              ' lines from 3 on move down by 10
        ' After the shift, 躯体 is at 13 and 仕上 at 14. Deleting from 14 on removes only 仕上, while 仮設
        ' (1), 土工 (2) and 躯体 (13) remain.
        br.DeleteData3("J09-1", 14D)                                       ' lines from 14 on removed
        Assert.Equal({"仮設", "土工", "躯体"}, Column(br.SelectListData("J09-1"), "工事名称"))
        br.CopyData("J09-1", "J09-2", "PC2")
        Assert.Equal(3, br.SelectListData("J09-2").Rows.Count)
    End Sub

    <Fact>
    Public Sub DetailLinesUpdatedRenumberedCopiedAndDeleted()
        Dim br As New brMitsumoriMeisai
        Dim line = Function(no As String, gyo As Decimal, name As String) New entityMitsumoriMeisai With {
            .MitsumoriNo = no, .KojiGyo = 1, .GyoNo = gyo, .HinmokuName = name, .ShizaiMasterCode = "M-" & name, .DelFlg = 0}
        br.RegistData(List(line("J10-1", 1D, "配管"), line("J10-1", 2D, "弁"), line("J10-1", 3D, "保温")), List())
        Dim moved = line("J10-1", 2.5D, "弁")
        ' The line keeps its old number 2 in OldIchi, because the update is looked up by that
        ' number while GyoNo carries the new value 2.5.
        moved.OldIchi = 2
        br.RegistData(List(), List(moved))                                 ' 弁 moves after 保温's number 2.5 < 3
        br.RegistData3("J10-1", "1", 1, "3", "")                           ' 保温 moves down to 4
        ' Renumbering 1, 2.5, 4 gives 1, 2, 3 without changing the order.
        br.RegistData6("J10-1", "1")
        Dim lines = br.SelectListData("J10-1")
        Assert.Equal({"配管", "弁", "保温"}, Column(lines, "品目名称"))
        Assert.Equal({"1", "2", "3"}, Column(lines, "行番号").Select(Function(v) CDec(v).ToString("0")))
        ' SelectUserEntity takes the estimate number, then the line number, then the 工事行 (compare
        ' the "3", "1" lookup in the inspection test).
        Dim first = br.SelectUserEntity("J10-1", "1", "1")
        Assert.Equal("M-配管", first.ShizaiMasterCode)
        ' OldIchi is set to the current number 1 because UpdateData8 finds the line by it.
        first.HiroiSu = 12D : first.OldIchi = 1
        br.UpdateData8(List(first))                                        ' the whole line
        Assert.Equal(12D, br.SelectUserEntity("J10-1", "1", "1").HiroiSu)

        br.CopyData("J10-1", "J10-2", "1", "5")                            ' the lines of 工事行 1 into another estimate's 工事行 5
        Assert.Equal({"5", "5", "5"}, Column(br.SelectListData("J10-2"), "工事行位置"))
        ' The entity only identifies the line, J10-1 number 2 (弁); its empty name does not matter.
        br.DeleteData3(List(line("J10-1", 2D, "")))
        Assert.Equal({"配管", "保温"}, Column(br.SelectListData("J10-1"), "品目名称"))

        ' each line with the tax rate of its category in 外堀
        Call New brCyubunruiMaster().RegistData1(List(New entityCyubunruiMaster With {.DaibunruiCode = "J10", .CyuBunruiCode = "J10C", .ZeiRitsu = "8"}), List())
        ' The line is tied to category J10C registered just above, and SelectListData3 is expected
        ' to report that category's rate "8".
        Dim taxed = line("J10-3", 1D, "食品棚")
        taxed.CyubunruiCode = "J10C"
        br.RegistData(List(taxed), List())
        Assert.Equal({"8"}, Column(br.SelectListData3("J10-3"), "税率"))
    End Sub

    <Fact>
    Public Sub SpecTextLinesRenumbered()
        Dim br As New brMitsumoriShiyoData
        Dim line = Function(gyo As Integer, text As String) New entityMitsumoriShiyoData With {
            .MitsumoriNo = "J11-1", .GyoNo = gyo, .MitsumoriShiyo = text}
        ' Gaps 2, 5 and 9 close to 1, 2 and 3 with the text order kept.
        br.RegistData(List(line(2, "仕様A"), line(5, "仕様B"), line(9, "仕様C")), List())
        br.RegistData6("J11-1")
        Dim lines = br.SelectListData("J11-1")
        Assert.Equal({"1", "2", "3"}, Column(lines, "行番号").Select(Function(v) CDec(v).ToString("0")))
        Assert.Equal({"仕様A", "仕様B", "仕様C"}, Column(lines, "見積仕様"))
        ' The copy is made before DeleteData, so J11-2 keeps all three lines while J11-1
        ' afterwards gives Nothing.
        br.CopyData("J11-1", "J11-2", "PC2")
        br.DeleteData("J11-1")
        Assert.Null(br.SelectListData("J11-1"))
        Assert.Equal(3, br.SelectListData("J11-2").Rows.Count)
    End Sub

    <Fact>
    Public Sub InspectionLinesUpdatedByTheirOldNumberAndCopied()
        Dim br As New brTenkenMitsumoriMeisai
        Dim line = Function(gyo As Decimal, name As String) New entityTenkenMitsumoriMeisai With {
            .MitsumoriNo = "J12-1", .KojiGyo = 1, .GyoNo = gyo, .HinmokuName = name, .DelFlg = 0}
        br.RegistData(List(line(1D, "消火器"), line(2D, "誘導灯")), List())
        Dim changed = line(3D, "誘導灯(更新)")
        ' OldIchi 2 finds 誘導灯, whose number becomes 3. The lookup after it therefore uses "3".
        changed.OldIchi = 2
        changed.Kiki1Bugakari = 0.75D : changed.Sogo5Tanka = 1250.5D     ' band rates and prices keep their fractions
        br.RegistData(List(), List(changed))
        Assert.Equal("誘導灯(更新)", br.SelectUserEntity("J12-1", "3", "1").HinmokuName)
        Dim updated = br.SelectUserEntity("J12-1", "3", "1")
        Assert.Equal({0.75D, 1250.5D}, {updated.Kiki1Bugakari, updated.Sogo5Tanka})
        ' The copy is taken before the partial delete, so J12-2 keeps both lines.
        br.CopyData2("J12-1", "J12-2", "PC2")
        ' DeleteData4 takes the 工事行 (1) and a starting number (2). Only 消火器 at 1 survives, because
        ' the changed line now sits at 3.
        br.DeleteData4("J12-1", 1, 2D)                                    ' lines from 2 on
        Assert.Equal({"消火器"}, Column(br.SelectListData("J12-1"), "品目名称"))
        Assert.Equal(2, br.SelectListData("J12-2").Rows.Count)
    End Sub

    <Fact>
    Public Sub WorkingCopyEditedThenCommittedToTheLiveEstimate()
        Dim reCover As New brReMitsumoriHyoshi2
        reCover.RegistData(List(Cover("J13-1", "作業中の工事")), List())
        Assert.Equal({"J13-1"}, Numbers(Search(reCover, "SelectListData1B", New Dictionary(Of String, Object) From {
            {"strMitsumori_F", "J13-1"}, {"strMitsumori_T", "J13-1"}, {"strKojiName", "作業中"}})))
        Dim reKoji As New brReMitsumoriKoji
        reKoji.RegistData(List(New entityMitsumoriKoji With {.MitsumoriNo = "J13-1", .GyoIchi = 1D, .KojiName = "設備", .DelFlg = 0},
                               New entityMitsumoriKoji With {.MitsumoriNo = "J13-1", .GyoIchi = 2D, .KojiName = "撤去", .DelFlg = 0}), List(), False)
        reKoji.DeleteData3(List(New entityMitsumoriKoji With {.MitsumoriNo = "J13-1", .GyoIchi = 2D}))   ' line 2 and after
        Dim reMeisai As New brReMitsumoriMeisai
        reMeisai.RegistData(List(New entityMitsumoriMeisai With {.MitsumoriNo = "J13-1", .KojiGyo = 1, .GyoNo = 4D, .HinmokuName = "ポンプ", .ShizaiMasterCode = "M-ポンプ", .DelFlg = 0},
                                 New entityMitsumoriMeisai With {.MitsumoriNo = "J13-1", .KojiGyo = 1, .GyoNo = 7D, .HinmokuName = "配管", .DelFlg = 0}), List())
        reMeisai.RegistData6("J13-1", "1")
        Assert.Equal("M-ポンプ", reMeisai.SelectUserEntity("J13-1", "1", "1").ShizaiMasterCode)
        Dim reSettings As New brReMitsumoriHyoshi1
        reSettings.RegistData(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "J13-1"}), List())
        ' RegistData4 on the working settings is expected to set MeisaiCard, which reads back as
        ' True.
        reSettings.RegistData4(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = "J13-1", .MeisaiCard = True}))
        Assert.True(reSettings.SelectDataEntity("J13-1").MeisaiCard)
        Dim reSteps As New brReMitsumoriHyoshi5
        reSteps.RegistData(List(New entityMitsumoriHyoshi5 With {.MitsumoriNo = "J13-1", .SyoninKbn = 0, .GyoIchi = 1, .TantoCD = "A01", .DelFlg = 0}), List())
        Assert.Equal("A01", reSteps.SelectDataEntity("J13-1", 0, 1).TantoCD)

        ' Source and target number are both J13-1: the working copy is written into the live
        ' estimate of the same number. The live cover then shows the working copy's 工事名.
        reCover.CopyData("J13-1", "J13-1", "PC3")
        reKoji.CopyData("J13-1", "J13-1", "PC3")
        reMeisai.CopyData2("J13-1", "J13-1", "PC3")
        Assert.Equal("作業中の工事", New brMitsumoriHyoshi2().SelectDataEntity("J13-1").KojiName)
        ' Only 設備 reaches the live table because 撤去 was deleted from the working copy before the
        ' copy.
        Assert.Equal({"設備"}, Column(New brMitsumoriKoji().SelectListData("J13-1"), "工事名称"))
        Dim lines = New brMitsumoriMeisai().SelectListData("J13-1")
        Assert.Equal({"ポンプ", "配管"}, Column(lines, "品目名称"))
        Assert.Equal({"1", "2"}, Column(lines, "行番号").Select(Function(v) CDec(v).ToString("0")))   ' numbered from 1, as the live lines are

        ' After DeleteData0, SelectListData with no arguments is expected to find no working
        ' covers and give Nothing.
        reCover.DeleteData0()
        Assert.Null(reCover.SelectListData())
    End Sub

    <Fact>
    Public Sub WholeEstimateCopiedTableByTable()
        Dim no = "J14-1"
        ' One row is put into each of the eight tables of estimate J14-1 before copying.
        Call New brMitsumoriHyoshi2().RegistData(List(Cover(no, "複写元")), List())
        Call New brMitsumoriHyoshi1().RegistData(List(New entityMitsumoriHyoshi1 With {.MitsumoriNo = no, .PaternName = "標準"}), List())
        Call New brMitsumoriHyoshi3().RegistData(List(New entityMitsumoriHyoshi3 With {.MitsumoriNo = no, .RomuKbn = "1", .GenkaTanka = 1D, .UriTanka = 2D, .DelFlg = 0}), List())
        Call New brMitsumoriHyoshi4().RegistData(List(New entityMitsumoriHyoshi4 With {.MitsumoriNo = no, .DaiBunruiCD = "C1", .DelFlg = 0}), List())
        Call New brMitsumoriKoji().RegistData(List(New entityMitsumoriKoji With {.MitsumoriNo = no, .GyoIchi = 1D, .KojiName = "設備", .DelFlg = 0}), List(), False)
        Call New brMitsumoriMeisai().RegistData(List(New entityMitsumoriMeisai With {.MitsumoriNo = no, .KojiGyo = 1, .GyoNo = 1D, .HinmokuName = "ポンプ", .DelFlg = 0}), List())
        Call New brMitsumoriShiyoData().RegistData(List(New entityMitsumoriShiyoData With {.MitsumoriNo = no, .GyoNo = 1, .MitsumoriShiyo = "仕様"}), List())
        Call New brTenkenMitsumoriMeisai().RegistData(List(New entityTenkenMitsumoriMeisai With {.MitsumoriNo = no, .KojiGyo = 1, .GyoNo = 1D, .HinmokuName = "消火器", .DelFlg = 0}), List())

        ' Each table is copied by its own BR class. The detail and inspection lines use CopyData2,
        ' the others CopyData, all with source, target and user.
        Call New brMitsumoriHyoshi2().CopyData(no, "J14-2", "PC4")
        Call New brMitsumoriHyoshi1().CopyData(no, "J14-2", "PC4")
        Call New brMitsumoriHyoshi3().CopyData(no, "J14-2", "PC4")
        Call New brMitsumoriHyoshi4().CopyData(no, "J14-2", "PC4")
        Call New brMitsumoriKoji().CopyData(no, "J14-2", "PC4")
        Call New brMitsumoriMeisai().CopyData2(no, "J14-2", "PC4")
        Call New brMitsumoriShiyoData().CopyData(no, "J14-2", "PC4")
        Call New brTenkenMitsumoriMeisai().CopyData2(no, "J14-2", "PC4")

        Assert.Equal("複写元", New brMitsumoriHyoshi2().SelectDataEntity("J14-2").KojiName)
        Assert.Equal("標準", New brMitsumoriHyoshi1().SelectDataEntity("J14-2").PaternName)
        Assert.Equal(2D, New brMitsumoriHyoshi3().SelectDataEntity("J14-2", "1").UriTanka)
        ' A non-minimum TorokuBi shows that the copied rate row got a registration date.
        Assert.NotEqual(Date.MinValue, New brMitsumoriHyoshi3().SelectDataEntity("J14-2", "1").TorokuBi)   ' dated when copied
        Assert.Equal("C1", New brMitsumoriHyoshi4().SelectDataEntity("J14-2").DaiBunruiCD)
        Assert.Equal({"設備"}, Column(New brMitsumoriKoji().SelectListData("J14-2"), "工事名称"))
        Assert.Equal({"ポンプ"}, Column(New brMitsumoriMeisai().SelectListData("J14-2"), "品目名称"))
        Assert.Equal({"仕様"}, Column(New brMitsumoriShiyoData().SelectListData("J14-2"), "見積仕様"))
        Assert.Equal({"消火器"}, Column(New brTenkenMitsumoriMeisai().SelectListData("J14-2"), "品目名称"))
    End Sub

End Class
