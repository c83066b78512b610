Imports MelleRa.DBA

''' <summary>Own company, print settings, screen labels, system settings and the schema/session lists.</summary>
<Collection("stand-in")>
Public Class SettingsTests

    Public Sub New(server As StandIn)
    End Sub

    <Fact>
    Public Sub OwnCompaniesAndTheirPrintedLines()
        Dim kanri As New brJisyameiKanri
        ' The companies are entered with display orders 2, 1 and 3, all with DelFlg 0.
        kanri.RegistData(L(New entityJisyameiKanri With {.JisyaCD = "1", .KanriMei = "本社", .Hyojijun = 2, .Bunrui = "見積", .DelFlg = 0, .TorokuBi = Today, .KoshinBi = Today},
                           New entityJisyameiKanri With {.JisyaCD = "2", .KanriMei = "支店", .Hyojijun = 1, .Bunrui = "見積", .DelFlg = 0, .TorokuBi = Today, .KoshinBi = Today},
                           New entityJisyameiKanri With {.JisyaCD = "3", .KanriMei = "請求", .Hyojijun = 3, .Bunrui = "請求", .DelFlg = 0, .TorokuBi = Today, .KoshinBi = Today}), L())
        ' Company 3 is renamed and flagged deleted in the same update.
        kanri.RegistData(L(), L(New entityJisyameiKanri With {.JisyaCD = "3", .KanriMei = "請求書", .Hyojijun = 3, .Bunrui = "請求", .DelFlg = 1}))
        ' The list follows Hyojijun (支店 with 1 first) and still includes the flagged company 3.
        Assert.Equal({"2", "1", "3"}, Col(kanri.SelectListData(), "自社コード"))
        Assert.Equal({"見積", "請求"}, Col(kanri.SelectListData2(), "分類"))
        ' Within 見積, the order is again by Hyojijun: 支店 with 1, then 本社 with 2.
        Assert.Equal({"支店", "本社"}, Col(kanri.SelectListData3("見積"), "管理名称"))
        Assert.Equal("本社", kanri.SelectUserEntity("1").KanriMei)
        ' The flagged company 3 is not returned by code. It is the only 請求 row, so the lookup by
        ' 分類 on the next line finds nothing either.
        Assert.Null(kanri.SelectUserEntity("3"))
        Assert.Null(kanri.SelectUserEntity2("請求"))

        Dim lines As New brJisyamei
        lines.RegistData(L(New entityJisyamei With {.JisyaCD = "1", .GyoNo = 2, .Moji = "電話 03-0000-0000", .Size = "9", .FontMei = "MS 明朝"},
                           New entityJisyamei With {.JisyaCD = "1", .GyoNo = 1, .Moji = "株式会社 見本", .Size = "14", .FontMei = "MS 明朝", .StyleBold = True}), L())
        lines.RegistData(L(), L(New entityJisyamei With {.JisyaCD = "1", .GyoNo = 2, .Moji = "TEL 03-0000-0000", .Size = "9", .FontMei = "MS 明朝"}))
        Assert.Equal({"株式会社 見本", "TEL 03-0000-0000"}, Col(lines.SelectListData("1"), "印刷文字"))
        ' StyleBold True is read back from スタイル(Bold) as 1.
        Assert.Equal(1, lines.SelectListData("1").Rows(0)("スタイル(Bold)"))
        lines.DeleteData(L(New entityJisyamei With {.JisyaCD = "1"}))
        ' Deleting with only JisyaCD removes every printed line of that company, and then the
        ' company itself.
        kanri.DeleteData(L(New entityJisyameiKanri With {.JisyaCD = "1"}))
        Assert.Null(lines.SelectListData("1"))
        ' Company 1 is gone, while the flagged company 3 is still listed.
        Assert.Equal({"2", "3"}, Col(kanri.SelectListData(), "自社コード"))
    End Sub

    <Fact>
    Public Sub PrintSettingsPerTerminalAndPerKubun()
        Dim hyojun As New brMitsumoriInsatsuHyojunMaster
        hyojun.RegistData(L(New entityMitsumoriInsatsuHyojunMaster With {.TanmatsuNo = "PC01", .InsatsuFlg = "1", .Busu = 2, .TeisyutsusakiKeisyo = "御中", .JisyaCode = 1, .JisyameiInji = True},
                            New entityMitsumoriInsatsuHyojunMaster With {.TanmatsuNo = "PC02", .Busu = 1, .JisyaCode = 99999999}), L())
        ' The entity is read back, two fields are changed, and it is passed whole as an update.
        ' Fields that were never set stay as they were stored.
        Dim pc2 = hyojun.SelectUserEntity("PC02")
        pc2.Busu = 3
        pc2.TeisyutsusakiKeisyo = "様"
        hyojun.RegistData(L(), L(pc2))
        Assert.Equal({"PC01", "PC02"}, Col(hyojun.SelectListData(), "端末番号"))
        Assert.Equal(3, hyojun.SelectUserEntity("PC02").Busu)
        ' PC02 was given JisyaCode 99999999, yet its 自社コード reads back as DBNull.
        Assert.True(IsDBNull(hyojun.SelectListData("PC02").Rows(0)("自社コード")))
        Assert.Equal("御中", hyojun.SelectUserEntity("PC01").TeisyutsusakiKeisyo)
        hyojun.DeleteData(L(New entityMitsumoriInsatsuHyojunMaster With {.TanmatsuNo = "PC01"}))
        Assert.Null(hyojun.SelectUserEntity("PC01"))

        Dim kojiya As New brKojiyasanInsatsuSettei
        kojiya.RegistData(L(New entityKojiyasanInsatsuSettei With {.Kubun = "帳票", .Ichi = "1", .Settei1 = "見積書", .Settei2 = "A4"},
                            New entityKojiyasanInsatsuSettei With {.Kubun = "帳票", .Ichi = "2", .Settei1 = "請求書", .Settei2 = "A4"},
                            New entityKojiyasanInsatsuSettei With {.Kubun = "余白", .Ichi = "1", .Settei1 = "10"}), L())
        kojiya.RegistData(L(), L(New entityKojiyasanInsatsuSettei With {.Kubun = "帳票", .Ichi = "2", .Settei1 = "請求書", .Settei2 = "B5"}))
        ' This table's columns are named Settei1 and Ichi in the result, not with Japanese names.
        Assert.Equal({"見積書", "請求書"}, Col(kojiya.SelectListData("帳票"), "Settei1"))
        Assert.Equal("B5", kojiya.SelectDataEntity("帳票", "2").Settei2)
        ' SelectDataEntity2 finds a row by Kubun and Settei1, so 請求書 leads back to position "2".
        Assert.Equal("2", kojiya.SelectDataEntity2("帳票", "請求書").Ichi)
        Assert.Equal("True", kojiya.isExists("余白"))
        kojiya.DeleteData(L(New entityKojiyasanInsatsuSettei With {.Kubun = "帳票", .Ichi = "1"}))
        ' DeleteData2 removes a whole Kubun at once, while DeleteData above removed one position.
        kojiya.DeleteData2("余白")
        Assert.Equal("False", kojiya.isExists("余白"))
        Assert.Equal({"2"}, Col(kojiya.SelectListData("帳票"), "Ichi"))
    End Sub

    <Fact>
    Public Sub NoTerminalGetsNoPrintSettings()
        Dim hyojun As New brMitsumoriInsatsuHyojunMaster
        hyojun.RegistData(L(New entityMitsumoriInsatsuHyojunMaster With {.TanmatsuNo = "PC03", .Busu = 1}), L())
        ' An empty terminal number finds nothing, even though PC03 exists.
        Assert.Null(hyojun.SelectUserEntity(""))
        hyojun.DeleteData(L(New entityMitsumoriInsatsuHyojunMaster With {.TanmatsuNo = "PC03"}))
    End Sub

    Private Shared Function Label(item As String, standard As String, shown As String, order As Integer) As entityHyojiMeisyo
        Return New entityHyojiMeisyo With {.SysNo = "1", .DisplayNo = "10", .ControlNo = "grid", .ItemNo = item, .StandardItemName = standard,
            .IndicationItemName = shown, .ColName = "col" & item, .IndicationOrder = order, .IndicationDivision = True, .ColumnWidth = 80, .FontSize = 9D}
    End Function

    <Fact>
    Public Sub ScreenLabelsAreRenamedByKeyAndByStandardName()
        Dim br As New brHyojiMeisyo
        br.RegistData(L(Label("1", "品名", "品名", 1), Label("2", "規格", "規格", 2), Label("3", "数量", "数量", 3)), L())
        br.RegistData(L(), L(Label("1", "品名", "商品名", 1)))
        ' RegistData2 ignores the empty item number and renames by standard name, turning 規格 into
        ' 型式.
        br.RegistData2(L(), L(Label("", "規格", "型式", 0)))
        Dim qty = Label("3", "数量", "数量", 3) : qty.DataType = "decimal" : qty.Length = "10" : qty.Input = "1"
        br.RegistData3(L(), L(qty))
        Dim labels = br.SelectListData("1", "10", "", "", "表示順")
        Assert.Equal({"商品名", "型式", "数量"}, Col(labels, "表示項目名"))
        ' The returned table carries a four-column primary key.
        Assert.Equal(4, labels.PrimaryKey.Length)
        Assert.Equal("decimal", br.SelectUserEntity("1", "10", "grid", "3", "col3").DataType)
        Assert.True(br.isExists("1", "10", "grid", "2"))
        br.DeleteData(L(Label("2", "", "", 0)))
        Assert.False(br.isExists("1", "10", "grid", "2"))

        ' The labels of the older table are read for migration.
        Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text,
            "INSERT INTO 表示名称テーブル (フォーム名, コントロール名, インデックス, カラム位置, ロウ位置, 名称) VALUES ('frmMitsumori', 'spd', '0', '3', '0', '旧品名')")
        ' The older table is read by form, control, index, column position and row position, and
        ' gives the name as text.
        Assert.Equal("旧品名", br.isSelectNameOld("frmMitsumori", "spd", "0", "3", "0"))
    End Sub

    <Fact>
    Public Sub SystemSettingsAreReadAndUpdatedByKubunAndIchi()
        Dim br As New brSystemSetteiFile
        br.RegistData(L(New entitySystemSetteiFile With {.Kubun = "消費税", .Ichi = "1", .Settei01 = "10", .Settei02 = "2019/10/01"},
                        New entitySystemSetteiFile With {.Kubun = "消費税", .Ichi = "2", .Settei01 = "8", .Settei02 = "2014/04/01"},
                        New entitySystemSetteiFile With {.Kubun = "端数", .Ichi = "1", .Settei01 = "切り捨て"}), L())
        br.RegistData(L(), L(New entitySystemSetteiFile With {.Kubun = "端数", .Ichi = "1", .Settei01 = "四捨五入", .Settei02 = "一位"}))
        br.RegistData2(L(New entitySystemSetteiFile With {.Kubun = "消費税", .Ichi = "2", .Settei01 = "8.0", .Settei02 = "変えない"}))
        Assert.Equal({"10", "8.0"}, Col(br.SelectListData2("消費税"), "設定値01"))
        Assert.Equal("2014/04/01", br.SelectDataEntity("消費税", "2").Settei02)
        ' SelectDataEntity2 looks up by Kubun alone. 端数 has a single row, which now holds 一位.
        Assert.Equal("一位", br.SelectDataEntity2("端数").Settei02)
        Assert.Equal({"四捨五入"}, Col(br.SelectListData("端数", "1"), "設定値01"))
        ' A Kubun that exists with a position that does not still gives Nothing.
        Assert.Null(br.SelectDataEntity("端数", "9"))
    End Sub

    <Fact>
    Public Sub TablesColumnsDatabasesAndSessionsComeFromTheCatalog()
        Dim br As New brSysobjects
        Helper.ExecuteNonQuery(Helper.GetConnection(), CommandType.Text, "INSERT INTO 丸め設定ファイル (コード) VALUES ('J44')")
        Dim tables = br.SelectListData("2")
        Assert.Contains("自動処理管理ファイル", Col(tables, "テーブル名"))
        Assert.True(CInt(tables.Select("テーブル名 = '丸め設定ファイル'")(0)("件数")) >= 1)
        ' Rows(2) is the third column of 自動処理管理ファイル, whose name is expected to be ﾊﾟﾀｰﾝ名称.
        Assert.Equal("ﾊﾟﾀｰﾝ名称", br.SelectListData2("2", "自動処理管理ファイル").Rows(2)("カラム名"))
        Assert.NotNull(br.SelectListData3("3", "見積明細データ"))
        ' An unknown table still yields a row, with DBNull in its first cell, not Nothing.
        Assert.True(IsDBNull(br.SelectListData3("3", "無いテーブル").Rows(0)(0)))
        Assert.Equal({"状況コード"}, Col(br.SelectListData5("1", "状況マスタ", ""), "name").Take(1).ToArray())
        Assert.Contains("品目規格マスタ", Col(br.SelectListData("7", "大手門"), "テーブル名"))
        ' Kind "9" returns Nothing.
        Assert.Null(br.SelectListData("9"))
        Assert.Contains("積算資料マスタ", Col(br.SelectListData7(), "name"))

        ' This process's own session is listed under its host name while a connection is open.
        Using open = Helper.GetConnection("1", "大手門")
            ' The connection has to be opened and kept open inside the Using block. Its session is
            ' only listed while it is open, and the Using closes it at the end.
            open.Open()
            Assert.Contains("大手門", Col(br.SelectListData4(), "データベース名"))
            Assert.Contains(Environment.MachineName, Col(br.SelectListData6(), "ホスト名"))
        End Using
    End Sub

End Class
