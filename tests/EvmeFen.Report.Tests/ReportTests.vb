Imports System.Drawing.Printing
Imports EvmeFen.UI
Imports Microsoft.Win32
Imports NPOI.SS.UserModel
Imports R = AdvanceSoftware.VBReport7

''' <summary>
''' EvmeFen's report helpers fill the templates in Templates\ (Sheet1: "$Start" on B3, "$DetailEnd" on
''' B7, "$End" on A10; A4 landscape, centred vertically); the saved book is read back with NPOI.
''' The .xls helpers (VBReportCommon) and the .xlsx ones (VBReportCommonXLSX) are called alike, late bound.
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' Templates are read from a Templates folder beside the test assembly, so they must be copied
    ''' to the output. ext picks report.xls or report.xlsx.
    ''' </summary>
    Private Shared Function Template(ext As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(ReportTests).Assembly.Location), "Templates", "report." & ext)
    End Function

    ''' <summary>
    ''' The result is typed as Object, so every call on it is late bound, and CObj gives both If
    ''' branches that common type. The two helper classes only need members with the same names and
    ''' compatible parameters.
    ''' </summary>
    Private Shared Function Common(ext As String) As Object
        Return If(ext = "xls", CObj(New VBReportCommon()), New VBReportCommonXLSX())
    End Function

    Private Shared Function NewReport(ext As String) As Object
        Return If(ext = "xls", CObj(New R.Xls.XlsReport()), New R.Xlsx.XlsxReport())
    End Function

    ''' <summary>Runs fill on a new report of the format, saves it and reads Sheet1 back.</summary>
    Private Shared Function Saved(ext As String, fill As Action(Of Object)) As ISheet
        ' Each call uses its own temporary file. Finally deletes it even when the fill, the save
        ' or the read throws. The sheet is taken from the book before the file goes, and the
        ' assertions run on it afterwards.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "." & ext)
        Try
            Dim vbr = NewReport(ext)
            fill(vbr)
            vbr.Report.Save(file)
            Using s As New FileStream(file, FileMode.Open, FileAccess.Read)
                Return WorkbookFactory.Create(s).GetSheet("Sheet1")
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Function

    <Theory>
    <InlineData("xls", VerticalAlignment.Center)>
    <InlineData("xlsx", VerticalAlignment.Bottom)>
    Public Sub TemplateIsFilledAndSaved(ext As String, defaultVAlign As VerticalAlignment)
        ' The settings call fills these ByRef. $Start on row 3 and $DetailEnd on row 7 give
        ' intDetail 7 − 3 + 1 = 5, and $End on row 10 gives intEnd 10.
        Dim intEnd, intDetail As Integer
        Dim c = Common(ext)
        Dim sheet = Saved(ext,
            Sub(vbr)
                ' "B4縦" gives B4 and portrait, as the saved page setup shows. The header text goes
                ' to the centre header, and the footer holds Excel's codes &P (page number) and &N
                ' (page count).
                c.VBReportSettings(vbr, intEnd, intDetail, Template(ext), "$End", "$Start", "$DetailEnd",
                    SetPaperKind.SetPaperDirection("B4縦"), SetPaperKind.a("B4縦"), strHeaderC:="見積書", vbScale:=80)
                ' Cell offsets count columns first, then rows, from the marker. "$Start" is B3
                ' (NPOI row 2, cell 1), ("$Start", 1) is C3, and ("$Start", 0, 1) is B4, which is
                ' where the assertions read them. Char keeps "007" as text with its leading zeros.
                c.CellSettings(vbr.Cell("$Start"), "007", VBReportCommon.ExcelDataType.Char, HAlign:=R.HorizontalAlignment.Right)
                c.CellSettings2(vbr.Cell("$Start", 1), 1234.5, VBReportCommon.ExcelDataType.Number, "#,##0.0", "2")
                c.CellSettings3(vbr.Cell("$Start", 0, 1), #3/1/2024#, VBReportCommon.ExcelDataType.Date,
                    cellFormat:="yyyy/mm/dd", FontName:="Arial", FontSize:=12, HAlign:=R.HorizontalAlignment.Right)
            End Sub)
        Assert.Equal(5, intDetail)
        Assert.Equal(10, intEnd)

        Dim ps = sheet.PrintSetup
        Assert.Equal(CShort(PaperKind.B4), ps.PaperSize)
        Assert.False(ps.Landscape)
        Assert.Equal(80S, ps.Scale)
        Assert.True(sheet.HorizontallyCenter)
        Assert.True(sheet.VerticallyCenter)
        Assert.Equal("見積書", sheet.Header.Center)
        Assert.Equal("&P/&N", sheet.Footer.Center)
        Assert.False(ps.LeftToRight)

        Dim text = sheet.GetRow(2).GetCell(1)
        Assert.Equal("007", text.StringCellValue)
        Assert.Equal(HorizontalAlignment.Right, text.CellStyle.Alignment)
        Dim number = sheet.GetRow(2).GetCell(2)
        Assert.Equal(1234.5, number.NumericCellValue)
        Assert.Equal("#,##0.0", number.CellStyle.GetDataFormatString())
        Assert.Equal(HorizontalAlignment.Center, number.CellStyle.Alignment)
        Dim day = sheet.GetRow(3).GetCell(1)
        Assert.Equal(New Date(2024, 3, 1), day.DateCellValue.Value)
        Assert.Equal("yyyy/mm/dd", day.CellStyle.GetDataFormatString())
        Assert.Equal("Arial", day.CellStyle.GetFont(sheet.Workbook).FontName)
        Assert.Equal(12.0, day.CellStyle.GetFont(sheet.Workbook).FontHeightInPoints)
        ' CellSettings3 is given no vertical alignment here, so each format's default shows:
        ' Center for .xls and Bottom for .xlsx.
        Assert.Equal(defaultVAlign, day.CellStyle.VerticalAlignment)
    End Sub

    ''' <summary>Each form, after VBReportSettings3, leaves (paper, landscape, scale, centred across, centred down).</summary>
    <Theory>
    <InlineData("xls")>
    <InlineData("xlsx")>
    Public Sub BeginFormsSetTheirPageSetup(ext As String)
        Dim intEnd, intDetail As Integer
        Dim c = Common(ext)
        ' Each call saves a fresh book. VBReportSettings3 opens the template, the form under test
        ' applies its setup, and the five values are read back from the saved file.
        Dim page = Sub(form As Action(Of Object), paper As PaperKind, landscape As Boolean, scale As Short, horz As Boolean, vert As Boolean)
                       Dim sheet = Saved(ext, Sub(vbr)
                                                  c.VBReportSettings3(vbr, Template(ext))
                                                  form(vbr)
                                              End Sub)
                       Assert.Equal(CShort(paper), sheet.PrintSetup.PaperSize)
                       Assert.Equal(landscape, sheet.PrintSetup.Landscape)
                       Assert.Equal(scale, sheet.PrintSetup.Scale)
                       Assert.Equal(horz, sheet.HorizontallyCenter)
                       Assert.Equal(vert, sheet.VerticallyCenter)
                   End Sub

        ' An explicit A3 gives landscape at 100% with centring both ways. The custom 257 by 364
        ' size comes back as PaperKind.B4.
        page(Sub(v) c.VBReportBeginSettings(v, intEnd, intDetail, "$End", "$Start", "$DetailEnd", vbPaper:=PaperKind.A3),
             PaperKind.A3, True, 100, True, True)
        Assert.Equal(5, intDetail)
        Assert.Equal(10, intEnd)
        page(Sub(v) c.VBReportBeginSettingsCustomPaper(v, intEnd, intDetail, "$End", "$Start", "$DetailEnd", 257, 364),
             PaperKind.B4, True, 100, True, True)
        ' _HORZ centres across only and _NoCenter centres down only. The scale argument is kept,
        ' 50 here.
        page(Sub(v) c.VBReportBeginSettings_HORZ(v, intEnd, intDetail, "$End", "$Start", "$DetailEnd", R.PageOrientation.Portrait, PaperKind.B5),
             PaperKind.B5, False, 100, True, False)
        page(Sub(v) c.VBReportBeginSettings_NoCenter(v, intEnd, intDetail, "$End", "$Start", "$DetailEnd", R.PageOrientation.Portrait, PaperKind.A5, vbScale:=50),
             PaperKind.A5, False, 50, False, True)

        ' VBReportSettings2 counts the details and leaves the template's page setup.
        intDetail = 0
        ' intDetail was reset to 0, so the 5 proves that this call counted the details again. The
        ' saved book keeps the template's A4 landscape even though A3 is passed.
        Dim kept = Saved(ext, Sub(vbr) c.VBReportSettings2(vbr, intEnd, intDetail, Template(ext), "$End", "$Start", "$DetailEnd", R.PageOrientation.Portrait, PaperKind.A3))
        Assert.Equal(5, intDetail)
        Assert.Equal(CShort(PaperKind.A4), kept.PrintSetup.PaperSize)
        Assert.True(kept.PrintSetup.Landscape)
    End Sub

    <Theory>
    <InlineData("A5縦", PaperKind.A5, R.PageOrientation.Portrait)>
    <InlineData("A5横", PaperKind.A5, R.PageOrientation.Landscape)>
    <InlineData("B5縦", PaperKind.B5, R.PageOrientation.Portrait)>
    <InlineData("B5横", PaperKind.B5, R.PageOrientation.Landscape)>
    <InlineData("B4縦", PaperKind.B4, R.PageOrientation.Portrait)>
    <InlineData("B4横", PaperKind.B4, R.PageOrientation.Landscape)>
    <InlineData("A4縦", PaperKind.A4, R.PageOrientation.Portrait)>
    <InlineData("A4横", PaperKind.A4, R.PageOrientation.Landscape)>
    <InlineData("A3縦", PaperKind.A3, R.PageOrientation.Portrait)>
    <InlineData("A3横", PaperKind.A3, R.PageOrientation.Landscape)>
    <InlineData("レター", PaperKind.A4, R.PageOrientation.Portrait)>
    <InlineData(Nothing, PaperKind.A4, R.PageOrientation.Portrait)>
    Public Sub PaperLabelGivesPaperAndDirection(label As String, paper As PaperKind, direction As R.PageOrientation)
        ' Labels outside the listed ones, and Nothing, give A4 portrait.
        Assert.Equal(paper, SetPaperKind.a(label))
        Assert.Equal(direction, SetPaperKind.SetPaperDirection(label))
    End Sub

    ''' <summary>
    ''' intXlsMode 0 turns ExcelMode off, 1 on, 2 on only when the .xls key has a default value
    ''' (Mono keeps HKEY_CLASSES_ROOT in its own registry folder), and any other mode leaves it.
    ''' </summary>
    <Theory>
    <InlineData("xls")>
    <InlineData("xlsx")>
    Public Sub XlsModeSetsExcelMode(ext As String)
        ' ExcelMode is first set to a known starting value, so each case shows whether the mode
        ' changed it. Mode 0 forces False, mode 1 forces True, and mode 3 leaves both True and
        ' False as they were.
        Dim mode = Function(xlsMode As Integer, was As Boolean)
                       Dim vbr = NewReport(ext)
                       vbr.ExcelMode = was
                       Common(ext).VBReportSettings3(vbr, Template(ext), intXlsMode:=xlsMode)
                       Return CBool(vbr.ExcelMode)
                   End Function
        Assert.False(mode(0, True))
        Assert.True(mode(1, False))
        Assert.True(mode(3, True))
        Assert.False(mode(3, False))

        ' The registry part runs only where no .xls key exists. An existing key is never touched,
        ' and DeleteSubKeyTree in Finally removes only the key made here; its False argument means
        ' no error if the key is missing.
        If Registry.ClassesRoot.OpenSubKey(".xls") IsNot Nothing Then Return
        Try
            ' With no key, mode 2 turns ExcelMode off, and an empty default value also leaves it
            ' off.
            Assert.False(mode(2, True))
            Using key = Registry.ClassesRoot.CreateSubKey(".xls")
                key.SetValue("", "")
            End Using
            Assert.False(mode(2, True))
            Using key = Registry.ClassesRoot.CreateSubKey(".xls")
                key.SetValue("", "Excel.Sheet.8")
            End Using
            ' A non-empty default value turns it on, here from a starting value of False.
            Assert.True(mode(2, False))
        Finally
            Registry.ClassesRoot.DeleteSubKeyTree(".xls", False)
        End Try
    End Sub

End Class
