''' <summary>
''' The pick-list masters that share one API (表紙登録_*, 総括登録_*, the 見積明細 name masters,
''' 品名区分２, 商談区分): SelectListData, SelectListData2, SelectUserEntity, RegistData, DeleteData
''' (by NO) and DeleteData2 (by 位置), all over entityMast. Called late-bound, as one shape.
''' </summary>
Public Module PickLists

    ''' <summary>
    ''' This scans the assembly that defines brHyoshiToroku_Biko for types in SytaVan.BR with the
    ''' prefix. It sorts them by name and wraps each name in a one-element array, the shape xUnit's
    ''' MemberData needs.
    ''' </summary>
    Public Function Classes(prefix As String) As IEnumerable(Of Object())
        Return GetType(brHyoshiToroku_Biko).Assembly.GetTypes().
            Where(Function(t) t.Name.StartsWith(prefix) AndAlso t.Namespace = "SytaVan.BR").
            OrderBy(Function(t) t.Name).Select(Function(t) New Object() {t.Name})
    End Function

    ''' <summary>
    ''' The class is built from "SytaVan.BR." plus the name through its parameterless constructor.
    ''' An unknown name makes GetType return Nothing, and CreateInstance then throws.
    ''' </summary>
    Public Function Create(name As String) As Object
        Return Activator.CreateInstance(GetType(brHyoshiToroku_Biko).Assembly.GetType("SytaVan.BR." & name))
    End Function

    Public Function Item(ichi As String, meisyo As String, Optional delFlg As Integer = 0, Optional user As String = "PC1",
                         Optional torokuBi As Date = Nothing) As entityMast
        ' A Date left at Nothing equals Date.MinValue, so an omitted day becomes the same fixed
        ' day JobTests uses. The registration and update fields always start equal.
        If torokuBi = Nothing Then torokuBi = New Date(2024, 4, 1)
        Return New entityMast With {.Ichi = ichi, .Meisyo = meisyo, .DelFlg = delFlg, .TorokuBi = torokuBi, .KoshinBi = torokuBi,
                                    .TorokuUser = user, .KoshinUser = user}
    End Function

    ''' <summary>Removes every row the list offers, through the class's own DeleteData.</summary>
    Public Sub Clear(br As Object)
        ' The calls on br are resolved at run time, so any class with members of these names works
        ' here.
        Dim dt As DataTable = br.SelectListData()
        If dt Is Nothing Then Return
        ' Only each row's NO column is copied into a new entityMast, so this DeleteData removes
        ' rows by NO.
        br.DeleteData(New ArrayList(dt.Rows.Cast(Of DataRow)().Select(Function(r) New entityMast With {.No = CStr(r("NO"))}).ToList()))
    End Sub

    Public Function Names(dt As DataTable, Optional column As Integer = -1) As String()
        If dt Is Nothing Then Return New String() {}
        ' With the default -1 the name column is chosen by name. A column index of zero or more
        ' reads by position instead, as Search does with 2.
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(If(column < 0, r(NameColumn(dt)), r(column)))).ToArray()
    End Function

    Private Function NameColumn(dt As DataTable) As String
        ' Tables without a 名称 column are taken to name it 品名区分名称.
        Return If(dt.Columns.Contains("名称"), "名称", "品名区分名称")
    End Function

    ''' <summary>The job: register, list in 位置 order, read one back, update, delete by NO and by 位置.</summary>
    Public Sub RoundTrip(name As String)
        Dim br = Create(name)
        ' Clearing first makes the exact-list assertions below see only these two rows.
        Clear(br)
        ' B is registered at position 2 before A at position 1, so the expected A, B order shows
        ' the list follows 位置.
        Assert.True(br.RegistData(New ArrayList From {Item("2", name & "-B"), Item("1", name & "-A")}, New ArrayList))
        Assert.Equal({name & "-A", name & "-B"}, Names(br.SelectListData()))

        Dim a As entityMast = br.SelectUserEntity(name & "-A")
        Assert.Equal("1", a.Ichi)
        a.Meisyo = name & "-A2"
        ' The update day is moved forward, so the update carries a date different from
        ' registration.
        a.KoshinBi = New Date(2024, 5, 1)
        br.RegistData(New ArrayList, New ArrayList From {a})
        Assert.Equal({name & "-A2", name & "-B"}, Names(br.SelectListData()))

        ' The entity passes only the No that was read back with A.
        br.DeleteData(New ArrayList From {New entityMast With {.No = a.No}})
        Assert.Equal({name & "-B"}, Names(br.SelectListData()))
        ' DeleteData2 removes the row at 位置 "2", the last one left.
        br.DeleteData2(New ArrayList From {New entityMast With {.Ichi = "2"}})
        Assert.Null(br.SelectListData())
        ' After the list is empty, a lookup by name also gives Nothing.
        Assert.Null(br.SelectUserEntity(name & "-B"))
    End Sub

    ''' <summary>The search: name part, delete flag, registered/updated date ranges, users.</summary>
    Public Sub Search(name As String)
        Dim br = Create(name)
        Clear(br)
        ' Two rows share one user and one day, and one row is flagged. That lets each filter below
        ' keep a different subset.
        br.RegistData(New ArrayList From {
            Item("1", "東棟", 0, "佐藤", New Date(2024, 4, 1)),
            Item("2", "西棟", 0, "鈴木", New Date(2024, 6, 1)),
            Item("3", "東館", 1, "佐藤", New Date(2024, 4, 1))}, New ArrayList)

        ' With False the flagged 東館 is left out, leaving the two unflagged rows.
        Assert.Equal({"東棟", "西棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), 2))
        Assert.Equal({"東館"}, Names(br.SelectListData2("東", True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), 2))
        Assert.Equal({"東棟"}, Names(br.SelectListData2("東", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing), 2))
        ' The third argument is a lower bound on the registration day. A day between the two
        ' registration days keeps only the later row.
        Assert.Equal({"西棟"}, Names(br.SelectListData2(Nothing, False, "2024/05/01", Nothing, Nothing, Nothing, Nothing, Nothing), 2))
        ' The fourth argument is an upper bound, and it keeps only the row registered on that day
        ' or before.
        Assert.Equal({"東棟"}, Names(br.SelectListData2(Nothing, False, Nothing, "2024/04/01", Nothing, Nothing, Nothing, Nothing), 2))
        ' The fifth and sixth arguments bound the update day in the same way.
        Assert.Equal({"西棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, "2024/06/01", "2024/06/30", Nothing, Nothing), 2))
        Assert.Equal({"西棟"}, Names(br.SelectListData2(Nothing, False, "2024/06/01", "2024/06/30", Nothing, Nothing, Nothing, Nothing), 2))
        Assert.Equal({"西棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, "2024/05/01", Nothing, Nothing, Nothing), 2))
        Assert.Equal({"東棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, Nothing, "2024/04/01", Nothing, Nothing), 2))
        ' The seventh and eighth arguments are parts of the user names.
        Assert.Equal({"東棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, Nothing, Nothing, "佐", Nothing), 2))
        Assert.Equal({"西棟"}, Names(br.SelectListData2(Nothing, False, Nothing, Nothing, Nothing, Nothing, Nothing, "鈴"), 2))
        ' A name part that matches nothing gives Nothing, not an empty table.
        Assert.Null(br.SelectListData2("北", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        Dim deleted As entityMast = br.SelectUserEntity("東館"), kept As entityMast = br.SelectUserEntity("西棟")
        Assert.Equal({True, False}, {CBool(deleted.DelFlg), CBool(kept.DelFlg)})
        ' The day is formatted in the same "yyyy/MM/dd" form the date filters take.
        Assert.Equal({"佐藤", "鈴木", "2024/06/01"}, {deleted.TorokuUser, kept.KoshinUser, kept.TorokuBi.ToString("yyyy/MM/dd")})
        Clear(br)
    End Sub

End Module
