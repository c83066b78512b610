Imports MelleRa.DBA

''' <summary>Passwords and groups, permission items and settings, staff scopes, approval configuration (外堀).</summary>
<Collection("stand-in")>
Public Class PasswordTests

    ''' <summary>
    ''' One fixed date is used for every registration and update stamp, so the rows written by each
    ''' test do not depend on the clock.
    ''' </summary>
    Private Shared ReadOnly Stamp As Date = #2025-02-01#

    Public Sub New(server As StandIn)
    End Sub

    Private Shared Function User(pass As String, name As String, group As String, Optional pass2 As String = "") As entityPasswordKanriM
        Return New entityPasswordKanriM With {.Password = pass, .UserName = name, .TantoCD = "T" & name, .Password2 = pass2, .GroupID = group,
            .DelFlg = 0, .TorokuBi = Stamp, .KoshinBi = Stamp, .PasswordU = ""}
    End Function

    <Fact>
    Public Sub UsersAndGroupsAreRegisteredAndAPasswordChanged()
        Dim users As New brPasswordKanriM, groups As New brPasswordKanriMG
        ' RegistData takes rows to add as its first argument and rows to change as its second.
        ' Here only additions are passed, so IDU is left as "".
        groups.RegistData(L(New entityPasswordKanriMG With {.ID = "G1", .Name = "管理者", .KanriFlg = True, .TorokuBi = Stamp, .KoshinBi = Stamp, .IDU = ""},
                            New entityPasswordKanriMG With {.ID = "G2", .Name = "営業", .KanriFlg = False, .TorokuBi = Stamp, .KoshinBi = Stamp, .IDU = ""}), L())
        groups.RegistData(L(), L(New entityPasswordKanriMG With {.ID = "G2", .IDU = "G3", .Name = "営業部", .KanriFlg = False, .TorokuBi = Stamp, .KoshinBi = Stamp}))
        Assert.Equal({"G1", "G3"}, Col(groups.SelectListData(), "ID"))
        Assert.True(groups.SelectPasswordKanriMGDataEntity("G1").KanriFlg)

        users.RegistData(L(User("pw-sato", "佐藤", "G1"), User("pw-ito", "伊藤", "G3")), L())
        Dim ito = User("pw-ito", "伊藤", "G3") : ito.PasswordU = "pw-ito2"
        users.RegistData(L(), L(ito))
        ' isExists returns the text "True" or "False", not a Boolean.
        Assert.Equal("True", users.isExists())
        ' An empty first argument with group G3 returns only 伊藤's row. 佐藤 is in G1.
        Assert.Equal({"T伊藤"}, Col(users.SelectListData("", "G3"), "担当者コード"))
        Assert.Equal("伊藤", users.SelectPasswordKanriDataEntity("pw-ito2").UserName)
        Assert.Null(users.SelectPasswordKanriDataEntity("pw-ito"))
        ' Deleting needs only the password. The name and group in this entity are blank and play
        ' no part.
        users.DeleteData(L(User("pw-ito2", "", "")))
        groups.DeleteData(L(New entityPasswordKanriMG With {.ID = "G3"}))
        Assert.Equal({"T佐藤"}, Col(users.SelectListData(), "担当者コード"))
        Assert.Equal({"G1"}, Col(groups.SelectListData(), "ID"))
        users.DeleteData(L(User("pw-sato", "", "")))
        ' "False" is expected once 佐藤 is removed, so this relies on no other user rows being in
        ' the table.
        Assert.Equal("False", users.isExists())
    End Sub

    <Fact>
    Public Sub LoginLookup_AWrongPasswordGivesNothing()
        Dim users As New brPasswordKanriM
        users.RegistData(L(User("secret", "加藤", "G1", "second")), L())
        ' SelectPasswordKanriDataEntity matches on the first password alone. Password2 ("second")
        ' is not needed to find 加藤.
        Assert.Equal("加藤", users.SelectPasswordKanriDataEntity("secret").UserName)
        Assert.Null(users.SelectPasswordKanriDataEntity("wrong"))
        ' SelectPasswordKanriDataEntity2 finds the user only when both the first and the second
        ' password match. If either is wrong, as in the next two lines, it returns Nothing.
        Assert.Equal("T加藤", users.SelectPasswordKanriDataEntity2("secret", "second").TantoCD)
        Assert.Null(users.SelectPasswordKanriDataEntity2("secret", "wrong"))
        Assert.Null(users.SelectPasswordKanriDataEntity2("wrong", "second"))
        users.DeleteData(L(User("secret", "", "")))
    End Sub

    Private Shared Sub AddItem(id As String, tab As String, no As String, name As String, shown As String)
        Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text,
            "INSERT INTO パスワード項目マスタ (ID, タブNO, 項目NO, 表示順, 項目名称, 表示, 項目名) VALUES (@ID, @Tab, @No, @No, @Name, @Shown, @Name)",
            Helper.CreateHasSettedParameter("ID", id), Helper.CreateHasSettedParameter("Tab", tab), Helper.CreateHasSettedParameter("No", no),
            Helper.CreateHasSettedParameter("Name", name), Helper.CreateHasSettedParameter("Shown", shown))
    End Sub

    <Fact>
    Public Sub PermissionItemsAndPerPasswordSettings()
        ' The item definitions come with the system; nothing in the program writes them.
        AddItem("M01", "1", "1", "見積入力", "1")
        AddItem("M02", "1", "2", "見積一覧", "1")
        AddItem("M03", "1", "3", "見積削除", "0")
        AddItem("M04", "2", "1", "マスタ", "1")
        ' Each array holds 階層, グループNo, 項目NO and ID. M01 and M02 are at 階層 1, under グループNo 1 and 9
        ' respectively. M03 is at 階層 2, under グループNo 1.
        For Each row In {New Object() {1, "1", "1", "M01"}, New Object() {1, "9", "2", "M02"}, New Object() {2, "1", "3", "M03"}}
            Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text,
                "INSERT INTO パスワード項目設定マスタ (階層, グループNo, 項目NO, ID) VALUES (@Kaiso, @GroupNo, @No, @ID)",
                Helper.CreateHasSettedParameter("Kaiso", row(0)), Helper.CreateHasSettedParameter("GroupNo", row(1)),
                Helper.CreateHasSettedParameter("No", row(2)), Helper.CreateHasSettedParameter("ID", row(3)))
        Next
        Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text,
            "INSERT INTO パスワード詳細設定マスタ (コード, 区分, 内容) VALUES ('S01', '1', '原価表示'), ('S02', '1', '印刷'), ('S03', '2', '承認')")

        Dim komoku As New brPasswordKomokuM, komokuSet As New brPasswordKomokuSetM
        ' M03 is left out because its 表示 is "0", and M04 is left out because it is on tab 2. That
        ' leaves 見積入力 and 見積一覧, in item order.
        Assert.Equal({"見積入力", "見積一覧"}, Col(komoku.SelectListData("1", "", "", "", "1"), "項目名称"))
        ' The count of 2 is the number of tab-1 items whose 表示 is "1": M01 and M02.
        Assert.Equal(2, komoku.SelectCount("1", "1"))
        ' 3 is every row inserted above, even though only two of them have 階層 1 and only two have
        ' グループNo 1.
        Assert.Equal(3, komokuSet.SelectCount("1"))
        Assert.Equal({"M01", "M02"}, Col(komokuSet.SelectListData(1, True), "ID"))
        ' With False, M02 drops out. M02 is the only 階層-1 row whose グループNo is 9 rather than 1.
        Assert.Equal({"M01"}, Col(komokuSet.SelectListData(1, False), "ID"))
        ' The lookup is by ID alone, and 項目NO comes back as the text "3".
        Assert.Equal({"3"}, Col(komokuSet.SelectListData2("M03"), "項目NO"))
        komokuSet.DeleteData(L(New entityPasswordKomokuSetM With {.ID = "M03"}))
        Assert.Null(komokuSet.SelectListData2("M03"))

        Dim detail As New brPasswordSyosaiM
        detail.RegistData(L(New entityPasswordSyosaiM With {.Password = "pw1", .Group = "0", .ID = "M01", .Attribute = 1, .TorokuBi = Stamp, .KoshinBi = Stamp},
                            New entityPasswordSyosaiM With {.Password = "pw1", .Group = "0", .ID = "M02", .Attribute = 2, .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        ' The update finds M02 by Password, Group and ID and changes its Attribute from 2 to 3.
        detail.RegistData(L(), L(New entityPasswordSyosaiM With {.Password = "pw1", .Group = "0", .ID = "M02", .Attribute = 3, .TorokuBi = Stamp, .KoshinBi = Stamp}))
        Assert.Equal({"M01", "M02"}, Col(detail.SelectListData("pw1", "0"), "ID"))
        ' SelectListData2 goes the other way: given an item ID, it lists the passwords that hold a
        ' row for that item.
        Assert.Equal({"pw1"}, Col(detail.SelectListData2("M02"), "パスワード"))

        Dim settings As New brPasswordSyosaiSF
        settings.RegistData(L(New entityPasswordSyosaiSF With {.Password = "pw1", .Group = "0", .Code = "S01", .State = True, .TorokuBi = Stamp, .KoshinBi = Stamp},
                              New entityPasswordSyosaiSF With {.Password = "pw1", .Group = "0", .Code = "S02", .State = False, .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        settings.RegistData(L(), L(New entityPasswordSyosaiSF With {.Password = "pw1", .Group = "0", .Code = "S02", .State = True, .TorokuBi = Stamp, .KoshinBi = Stamp}))
        Assert.Equal({True, True}, settings.SelectListData("pw1", "0").Rows.Cast(Of DataRow).Select(Function(r) CBool(r("状態"))).ToArray())
        ' The range S02 to S09 leaves out S01, so only S02 comes back.
        Assert.Equal({"S02"}, Col(settings.SelectListData2("pw1", "S02", "S09", "0"), "コード"))
        ' brPasswordSyosaiSM reads the 詳細設定 rows of 区分 1, which are S01 and S02. S03 has 区分 2.
        Assert.Equal({"原価表示", "印刷"}, Col(New brPasswordSyosaiSM().SelectListData("1"), "内容"))

        ' A password change is carried to the rows of each table by its own RegistData2.
        detail.RegistData2(L(), L(New entityPasswordSyosaiM With {.Password = "pw1", .Group = "0", .PasswordU = "pw9", .TorokuBi = Stamp, .KoshinBi = Stamp}))
        settings.RegistData2(L(), L(New entityPasswordSyosaiSF With {.Password = "pw1", .Group = "0", .PasswordU = "pw9", .TorokuBi = Stamp, .KoshinBi = Stamp}))
        Assert.Null(detail.SelectListData("pw1", "0"))
        Assert.Equal(2, settings.SelectListData("pw9", "0").Rows.Count)
        ' No ID or Code is given, so every row of pw9 in group 0 is removed at once.
        detail.DeleteData(L(New entityPasswordSyosaiM With {.Password = "pw9", .Group = "0"}))
        settings.DeleteData(L(New entityPasswordSyosaiSF With {.Password = "pw9", .Group = "0"}))
        Assert.Null(settings.SelectListData("pw9", "0"))
    End Sub

    <Fact>
    Public Sub Permission_IsLookedUpByPasswordAndMenu()
        Dim detail As New brPasswordSyosaiM
        detail.RegistData(L(New entityPasswordSyosaiM With {.Password = "pwA", .Group = "0", .ID = "MENU10", .Attribute = 2, .TorokuBi = Stamp, .KoshinBi = Stamp},
                            New entityPasswordSyosaiM With {.Password = "pwB", .Group = "0", .ID = "MENU20", .Attribute = 1, .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        ' The lookup needs both the password and the menu ID. Each of the mismatched pairs below
        ' finds nothing, even though every value exists in some other row.
        Assert.Equal(2, detail.SelectPasswordSyosaiMEntity("pwA", "MENU10").Attribute)
        Assert.Null(detail.SelectPasswordSyosaiMEntity("pwA", "MENU20"))
        Assert.Null(detail.SelectPasswordSyosaiMEntity("pwB", "MENU10"))
        detail.DeleteData(L(New entityPasswordSyosaiM With {.Password = "pwA", .Group = "0"}, New entityPasswordSyosaiM With {.Password = "pwB", .Group = "0"}))
    End Sub

    <Fact>
    Public Sub StaffScopesPerPasswordAndKubun()
        Dim tanto As New brPasswordSyosai_Tanto, daiko As New brPasswordSyosaiSM_Tanto
        tanto.RegistData(L(New entityPasswordSyosai_Tanto With {.Password = "pw1", .Group = False, .Kbn = "1", .TantoCD = "T02", .TorokuBi = Stamp, .KoshinBi = Stamp},
                           New entityPasswordSyosai_Tanto With {.Password = "pw1", .Group = False, .Kbn = "1", .TantoCD = "T01", .TorokuBi = Stamp, .KoshinBi = Stamp},
                           New entityPasswordSyosai_Tanto With {.Password = "pw1", .Group = False, .Kbn = "2", .TantoCD = "T03", .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        daiko.RegistData(L(New entityPasswordSyosaiM_Tanto With {.Password = "pw1", .Group = True, .Kbn = "1", .TantoCD = "T05", .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        ' The update is keyed by Password, Group, Kbn and TantoCD, and it only changes T02's
        ' stamps and KoshinUser.
        tanto.RegistData(L(), L(New entityPasswordSyosai_Tanto With {.Password = "pw1", .Group = False, .Kbn = "1", .TantoCD = "T02", .TorokuBi = Stamp, .KoshinBi = Stamp, .KoshinUser = "u"}))
        Assert.Equal({"T01", "T02"}, Col(tanto.SelectListData("pw1", False, "1"), "担当者コード"))
        ' Group is part of the key: pw1's rows were stored with Group False, so asking with True
        ' finds none.
        Assert.Null(tanto.SelectListData("pw1", True, "1"))
        Assert.Equal({"T05"}, Col(daiko.SelectListData("pw1", True, "1"), "担当者コード"))

        tanto.RegistData2(L(New entityPasswordSyosai_Tanto With {.Password = "pw1", .Group = False, .PasswordU = "pw2", .TorokuBi = Stamp, .KoshinBi = Stamp}))
        daiko.RegistData2(L(New entityPasswordSyosaiM_Tanto With {.Password = "pw1", .Group = True, .PasswordU = "pw2", .TorokuBi = Stamp, .KoshinBi = Stamp}))
        ' DeleteData with the full key removes only T01, leaving T02.
        tanto.DeleteData(L(New entityPasswordSyosai_Tanto With {.Password = "pw2", .Group = False, .Kbn = "1", .TantoCD = "T01"}))
        Assert.Equal({"T02"}, Col(tanto.SelectListData("pw2", False, "1"), "担当者コード"))
        ' DeleteData2 leaves out TantoCD and removes every row of that password, group and Kbn.
        ' The Kbn 2 row (T03) survives.
        tanto.DeleteData2(L(New entityPasswordSyosai_Tanto With {.Password = "pw2", .Group = False, .Kbn = "1"}))
        daiko.DeleteData(L(New entityPasswordSyosaiM_Tanto With {.Password = "pw2", .Group = True, .Kbn = "1", .TantoCD = "T05"}))
        Assert.Null(tanto.SelectListData("pw2", False, "1"))
        Assert.Equal({"T03"}, Col(tanto.SelectListData("pw2", False, "2"), "担当者コード"))
        Assert.Null(daiko.SelectListData("pw2", True, "1"))
        daiko.DeleteData2(L(New entityPasswordSyosaiM_Tanto With {.Password = "pw2", .Group = True, .Kbn = "1"}))
    End Sub

    ''' <summary>
    ''' Every route built here has SyoninKbn 1, SoshinUmu 1, HenshinUmu 0 and KariFlg False. Only
    ''' the password, code, line and staff member vary.
    ''' </summary>
    Private Shared Function Route(pass As String, code As String, gyo As Integer, tanto As String) As entityPasswordSyoninRouteFile
        Return New entityPasswordSyoninRouteFile With {.Password = pass, .SyoninKbn = 1, .SyoninSetteiCD = code, .Gyoichi = gyo, .TantosyaCD = tanto,
            .SoshinUmu = 1, .HenshinUmu = 0, .KariFlg = False, .TorokuBi = Stamp, .KoshinBi = Stamp}
    End Function

    <Fact>
    Public Sub ApproverGroupsRoutesAndNotices()
        Dim gm As New brSyoninKanriGM, m As New brSyoninKanriM
        ' "False" is expected before anything is registered, so this relies on the table starting
        ' empty.
        Assert.Equal("False", m.isExists())
        gm.RegistData(L(New entitySyoninKanriGM With {.ID = "A", .Name = "課長", .TorokuBi = Stamp, .KoshinBi = Stamp, .IDU = ""},
                        New entitySyoninKanriGM With {.ID = "B", .Name = "部長", .TorokuBi = Stamp, .KoshinBi = Stamp, .IDU = ""}), L())
        ' As with the password groups, B is renamed to C through IDU while keeping its other
        ' fields.
        gm.RegistData(L(), L(New entitySyoninKanriGM With {.ID = "B", .IDU = "C", .Name = "本部長", .TorokuBi = Stamp, .KoshinBi = Stamp}))
        m.RegistData(L(New entitySyoninKanriM With {.TantoCD = "T01", .GroupID = "A", .TorokuBi = Stamp, .KoshinBi = Stamp, .TantoCDU = ""},
                       New entitySyoninKanriM With {.TantoCD = "T02", .GroupID = "A", .TorokuBi = Stamp, .KoshinBi = Stamp, .TantoCDU = ""}), L())
        m.RegistData(L(), L(New entitySyoninKanriM With {.TantoCD = "T02", .GroupID = "C", .TorokuBi = Stamp, .KoshinBi = Stamp, .TantoCDU = ""}))
        Assert.Equal({"A", "C"}, Col(gm.SelectListData(), "ID"))
        Assert.Equal("本部長", gm.SelectSyoninKanriGMDataEntity("C").Name)
        Assert.Equal("True", m.isExists())
        Assert.Equal("C", m.SelectSyoninKanriDataEntity("T02").GroupID)
        ' After that move, T01 is the only member left in group A.
        Assert.Equal({"T01"}, Col(m.SelectListData("", "A"), "担当者コード"))
        m.DeleteData(L(New entitySyoninKanriM With {.TantoCD = "T01"}))
        gm.DeleteData(L(New entitySyoninKanriGM With {.ID = "A"}))
        Assert.Null(m.SelectSyoninKanriDataEntity("T01"))
        Assert.Null(gm.SelectSyoninKanriGMDataEntity("A"))

        Dim routes As New brPasswordSyoninRouteFile
        routes.RegistData(L(Route("pw1", "R1", 1, "T02"), Route("pw1", "R1", 3, "T05"), Route("pw1", "R1", 7, "T09"), Route("pw1", "R2", 1, "T02")), L())
        Dim changed = Route("pw1", "R1", 3, "T06") : changed.HenshinUmu = 1
        routes.RegistData(L(), L(changed))
        routes.DeleteData(L(Route("pw1", "R1", 1, "")))
        routes.RegistData2(Route("pw1", "R1", 0, ""))                      ' 3, 7 -> 1, 2
        Dim r1 = routes.SelectListData("pw1", False, 1, "R1")
        Assert.Equal({"T06", "T09"}, Col(r1, "担当者コード"))
        ' 行位置 comes back as text, so the expected values are "1" and "2" rather than integers.
        Assert.Equal({"1", "2"}, Col(r1, "行位置"))
        ' R1 still has two lines, yet it appears once, so SelectListData2 gives one row per
        ' approval code.
        Assert.Equal({"R1", "R2"}, Col(routes.SelectListData2("pw1", False, 1), "承認設定コード"))
        ' With True in place of False, nothing matches, so Nothing is returned.
        Assert.Null(routes.SelectListData("pw1", True, 1))

        Dim notices As New brPasswordSyoninTsuuchiFile
        notices.RegistData(L(New entityPasswordSyoninTsuuchiFile With {.Password = "pw1", .SyoninKbn = 1, .SyoninSetteiCD = "R1", .Gyoichi = 4, .TantosyaCD = "T07", .Shinsei = 1, .Syonin = 0, .TorokuBi = Stamp, .KoshinBi = Stamp},
                             New entityPasswordSyoninTsuuchiFile With {.Password = "pw1", .SyoninKbn = 1, .SyoninSetteiCD = "R1", .Gyoichi = 9, .TantosyaCD = "T08", .Shinsei = 0, .Syonin = 1, .TorokuBi = Stamp, .KoshinBi = Stamp}), L())
        notices.RegistData2(New entityPasswordSyoninTsuuchiFile With {.Password = "pw1", .SyoninKbn = 1, .SyoninSetteiCD = "R1"})
        Assert.Equal({"1", "2"}, Col(notices.SelectListData("pw1", False, 1, "R1"), "行位置"))
        notices.DeleteData(L(New entityPasswordSyoninTsuuchiFile With {.Password = "pw1", .SyoninKbn = 1, .SyoninSetteiCD = "R1"}))
        Assert.Null(notices.SelectListData("pw1", False, 1))
    End Sub

End Class
