''' <summary>The rules the jobs rest on: search filters, position order, the delete flag, MAX numbering, Nothing for no rows.</summary>
<Collection("外堀")>
Public Class RuleTests

    ''' <summary>
    ''' The fixture comes from the shared 外堀 collection, the same as in JobTests, so these rules
    ''' never run alongside the job tests.
    ''' </summary>
    Public Sub New(db As Database)
    End Sub

    ''' <summary>
    ''' Every pick-list class is covered: both prefixes found by reflection, plus six classes named
    ''' outright.
    ''' </summary>
    Public Shared ReadOnly Property PickListClasses As IEnumerable(Of Object())
        Get
            Return PickLists.Classes("brHyoshiToroku_").Concat(PickLists.Classes("brSokatsuToroku_")).Concat(
                {"brCommentMaster", "brMitsumoriMeisaiHinmei", "brMitsumoriMeisaiKikaku", "brMitsumoriMeisaiShiyo",
                 "brHinmeiKbn2Master", "brSyodanKbnMaster"}.Select(Function(n) New Object() {n}))
        End Get
    End Property

    <Theory, MemberData(NameOf(PickListClasses))>
    Public Sub PickListSearchFiltersByNameDeleteFlagDatesAndUsers(name As String)
        PickLists.Search(name)
    End Sub

    <Fact>
    Public Sub MaxNumberingCountsFromZeroAndFollowsTheHighestKey()
        ' The Using blocks dispose both data-access objects after their checks.
        Using auto As New SytaVan.DBA.dbaJidousyoriKanri, inspection As New SytaVan.DBA.dbaTenkenKeihiKeisanKanri
            ' An empty table gives 0 as its maximum.
            Assert.Equal(0, auto.GetMaxID())
            Assert.Equal(0, inspection.GetMaxID())
            ' ID 9 is registered before ID 4, and the maximum is still 9, so it follows the
            ' highest key, not the last one inserted.
            Dim autoRows As New ArrayList From {New entityJidousyoriKanri With {.ID = 9, .Ichi = 1, .PatternMei = "A"},
                                                New entityJidousyoriKanri With {.ID = 4, .Ichi = 2, .PatternMei = "B"}}
            Dim inspectionRows As New ArrayList From {New entityTenkenKeihikeisanKanri With {.ID = 12, .Gyoichi = 1, .PatternMei = "A"}}
            Dim autoBr As New brJidousyoriKanri, inspectionBr As New brTenkenKeihiKeisanKanri
            autoBr.RegistData(autoRows, New ArrayList)
            inspectionBr.RegistData(inspectionRows, New ArrayList)
            Assert.Equal(9, auto.GetMaxID())
            Assert.Equal(12, inspection.GetMaxID())
            ' The same entities that were registered serve as delete keys.
            autoBr.DeleteData(autoRows)
            inspectionBr.DeleteData(inspectionRows)
        End Using

        Dim pattern As New brPatternSettei
        Dim first, second As Integer
        ' Both calls hand back the new PatternCode through their third argument.
        pattern.RegistData1(New ArrayList From {New entityPatternSettei With {.Ichi = 1, .PatternMeisyo = "採番1"}}, New ArrayList, first)
        pattern.RegistData1(New ArrayList From {New entityPatternSettei With {.Ichi = 2, .PatternMeisyo = "採番2"}}, New ArrayList, second)
        ' Each new pattern takes the next number after the highest one.
        Assert.Equal(first + 1, second)
        Using dba As New SytaVan.DBA.dbaPatternSettei
            Assert.Equal(second, dba.GetMaxPatternCD())
        End Using
        ' Here SelectUserEntity0 gives the pattern registered first (Ichi 1, the lower code).
        Assert.Equal(first, pattern.SelectUserEntity0().PatternCode)
        pattern.DeleteData1(New ArrayList From {New entityPatternSettei With {.PatternCode = first}, New entityPatternSettei With {.PatternCode = second}})
    End Sub

    <Fact>
    Public Sub PatternNumberingCountsFromZero()
        Using dba As New SytaVan.DBA.dbaPatternSettei
            ' This holds only while no pattern rows remain, so the other tests delete every
            ' pattern they create.
            Assert.Equal(0, dba.GetMaxPatternCD())
        End Using
    End Sub

    <Fact>
    Public Sub StatusListHidesFlaggedRowsAndDeleteTakesOnlyFlaggedOnes()
        Dim br As New brJyokyo
        ' Status 52 is registered already flagged with DelFlg 1.
        br.RegistData1(New ArrayList From {JobTests.Status("51", "保留", "Black"), JobTests.Status("52", "中止", "Gray", 1)}, New ArrayList)
        ' SelectListData hides flagged rows, and the flagged-rows search shows only them.
        Assert.Equal({"51"}, JobTests.Column(br.SelectListData(), "状況コード"))
        Assert.Equal({"52"}, JobTests.Column(br.SelectListData2(Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), "状況コード"))

        ' Both codes are asked for, but only the flagged 52 is removed and 51 survives.
        br.DeleteData1(New ArrayList From {JobTests.Status("51", "", ""), JobTests.Status("52", "", "")})
        Assert.Equal("保留", br.SelectUserEntity1("51").Jyokyo)
        Assert.Null(br.SelectUserEntity1("52"))
        ' Flagging 51 lets the next DeleteData1 take it.
        br.RegistData1(New ArrayList, New ArrayList From {JobTests.Status("51", "保留", "Black", 1)})
        br.DeleteData1(New ArrayList From {JobTests.Status("51", "", "")})
        Assert.Null(br.SelectListData2(Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
    End Sub

End Class
