Imports EvmeFen

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test a grid job, through EvmeFen's helpers on a real FpSpread.</summary>
Public Class GridJobTests

    ''' <summary>ColumnSetting's XML goes under a temporary folder, and so does the folder it makes in LocalApplicationData.</summary>
    Friend Shared ReadOnly Temp As String = MakeTemp()

    ''' <summary>
    ''' Runs once, when Temp is first read. Every test that uses Temp, here or in GridRuleTests,
    ''' then shares one folder per run. The GUID folder name keeps widths saved by an earlier run
    ''' out of the assertions. XDG_DATA_HOME applies to the whole process, and the assembly turns
    ''' parallel tests off, so no test changes it while another runs.
    ''' </summary>
    Private Shared Function MakeTemp() As String
        Dim t = Path.Combine(Path.GetTempPath(), "evmefen-grid-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(t)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", t)
        Return t
    End Function

    ''' <summary>A grid named name with the given rows and columns, every cell holding "r,c".</summary>
    Friend Shared Function Grid(name As String, rows As Integer, columns As Integer) As FpSpread
        ' The counts are set before filling so that every Cells(r, c) exists. Each cell holds
        ' "r,c", so an assertion can tell where a pasted value came from: "1,2" is source row 1,
        ' column 2. With zero rows or columns, nothing is filled.
        Dim spd As New FpSpread() With {.Name = name}
        spd.ActiveSheet.RowCount = rows
        spd.ActiveSheet.ColumnCount = columns
        For r = 0 To rows - 1
            For c = 0 To columns - 1
                spd.ActiveSheet.Cells(r, c).Value = r & "," & c
            Next
        Next
        Return spd
    End Function

    ''' <summary>What a click on a cell leaves: that cell active and selected.</summary>
    Friend Shared Sub Click(spd As FpSpread, row As Integer, column As Integer)
        ' The selection is cleared first so that only this 1×1 range stays selected. The paste
        ' tests show a pasted block landing from the active cell down.
        spd.ActiveSheet.ClearSelection()
        spd.ActiveSheet.AddSelection(row, column, 1, 1)
        spd.ActiveSheet.ActiveRowIndex = row
        spd.ActiveSheet.ActiveColumnIndex = column
    End Sub

    <Fact>
    Public Sub GridSetUpWithKeyMapsAndACurrencyColumn()
        Dim spd = Grid("FpSpread1", 3, 3)
        ' SpreadSettings empties the sheet: the three rows from Grid are gone afterwards.
        UI.SpreadCommonMDI.SpreadSettings(spd)
        Assert.Equal(0, spd.ActiveSheet.RowCount)
        For Each header In {spd.ActiveSheet.ColumnHeader.DefaultStyle, spd.ActiveSheet.RowHeader.DefaultStyle}   ' captions show on the default colour
            Assert.NotEqual(header.BackColor.ToArgb(), header.ForeColor.ToArgb())
        Next
        ' Ctrl+V is looked up in the WhenFocused map and Ctrl+C in the WhenAncestorOfFocused map,
        ' which are the modes the settings are expected to fill.
        Assert.Equal(SpreadActions.ClipboardPasteValues, spd.GetInputMap(InputMapMode.WhenFocused).Get(New Keystroke(Keys.V, Keys.Control)))
        Assert.Equal(SpreadActions.ClipboardCopy, spd.GetInputMap(InputMapMode.WhenAncestorOfFocused).Get(New Keystroke(Keys.C, Keys.Control)))

        UI.SpreadCommonNew.CurrencyColumnSettings(spd.ActiveSheet.Columns(1), colWidth:=120, DecSize:=2, MaxValue:=99999D)
        Dim currency = Assert.IsType(Of CurrencyCellType)(spd.ActiveSheet.Columns(1).CellType)
        Assert.Equal(2, currency.DecimalPlaces)
        Assert.Equal(99999D, currency.MaximumValue)
        Assert.Equal(120.0F, spd.ActiveSheet.Columns(1).Width)
    End Sub

    <Fact>
    Public Sub InsertedRowIsUndone()
        Dim spd = Grid("FpSpread1", 3, 1)
        ' PerformUndoAction inserts one row at index 1. The 3 rows become 4, the new row 1 is
        ' empty and the old "1,0" moves down to row 2. Undo removes the row again, leaving the
        ' original three values in order.
        Dim action As New SpreadInsertAction(spd.ActiveSheet, 1)
        Assert.True(action.PerformUndoAction(spd))
        Assert.Equal(4, spd.ActiveSheet.RowCount)
        Assert.Null(spd.ActiveSheet.Cells(1, 0).Value)
        Assert.Equal("1,0", spd.ActiveSheet.Cells(2, 0).Value)
        action.Undo(spd)
        Assert.Equal({"0,0", "1,0", "2,0"}, Enumerable.Range(0, spd.ActiveSheet.RowCount).Select(Function(r) spd.ActiveSheet.Cells(r, 0).Value))
    End Sub

    <Fact>
    Public Sub CornerCellPaintsItsOwnText()
        Dim look As New FarPoint.Win.Spread.Appearance With {.BackColor = Color.White, .ForeColor = Color.Black, .Font = New Font(FontFamily.GenericSansSerif, 10)}
        ' The corner cell is given "sheet value", yet it must paint the same pixels as a general
        ' cell painting "No.", so it draws its own caption. Comparing with a blank painting stops
        ' the check from passing when nothing is drawn.
        Dim corner = Paint(New SpreadCornerCell("No."), look, "sheet value")
        Dim plain = Paint(New GeneralCellType(), look, "No.")
        Assert.Equal(plain, corner)
        Assert.NotEqual(Paint(New GeneralCellType(), look, Nothing), corner)
    End Sub

    ''' <summary>
    ''' Renders the cell into a 60×20 bitmap and reads it row by row. Each pixel becomes "#" if its
    ''' brightness is under 0.5 and "." otherwise, giving a 1200-character string. Two paintings
    ''' therefore compare as text, and shades on the same side of the threshold count as equal.
    ''' </summary>
    Private Shared Function Paint(cellType As GeneralCellType, look As FarPoint.Win.Spread.Appearance, value As Object) As String
        Using bmp As New Bitmap(60, 20), g = Graphics.FromImage(bmp)
            cellType.PaintCell(g, New Rectangle(0, 0, 60, 20), look, value, False, False, 1.0F)
            Dim pixels As New Text.StringBuilder()
            For y = 0 To 19
                For x = 0 To 59
                    pixels.Append(If(bmp.GetPixel(x, y).GetBrightness() < 0.5, "#", "."))
                Next
            Next
            Return pixels.ToString()
        End Using
    End Function

    <Fact>
    Public Sub PasteOfTwoCellsFillsTheTargetAndKeepsToMaxLength()
        Dim source = Grid("FpSpread1", 3, 2)
        source.ActiveSheet.Cells(0, 0).Value = "ABCDEFG"
        source.ActiveSheet.Cells(1, 0).Value = "XY"
        source.ActiveSheet.AddSelection(0, 0, 2, 1)
        ' CopyMethod hands back both a code and the copied values ByRef, and PasteMethod takes the
        ' two unchanged.
        Dim code As Integer, copied As ArrayList = Nothing
        SpreadCopy.CopyMethod(source, code, copied)

        Dim target = Grid("FpSpread3", 4, 2)
        UI.SpreadCommonNew.TextColumnSettings(target.ActiveSheet.Columns(1), MaxLength:=5)
        ' Column 1 keeps at most 5 characters. Clicking (1, 1) lands the two copied values on rows
        ' 1 and 2: "ABCDEFG" becomes "ABCDE", "XY" fits, and rows 0 and 3 keep their own text.
        Click(target, 1, 1)
        Call New SpreadCopy().PasteMethod(target, code, copied, 20, False)

        Assert.Equal({"0,1", "ABCDE", "XY", "3,1"}, Enumerable.Range(0, 4).Select(Function(r) target.ActiveSheet.Cells(r, 1).Value))
    End Sub

    <Fact>
    Public Sub ColumnWidthsSavedAndLoadedComeBack()
        Dim spd = Grid("FpSpread1", 1, 3)
        spd.ActiveSheet.Columns(0).Width = 50
        spd.ActiveSheet.Columns(1).Width = 70
        spd.ActiveSheet.Columns(2).Width = 130
        ' The four strings together key the saved widths. The second save under the same key
        ' replaces the first, so loading gives 141, not 130.
        ColumnSetting.Save_SpreadWidth(spd, "MainCircle", "Estimate", "Detail", "Grid", AppFolder:=Temp)
        spd.ActiveSheet.Columns(2).Width = 140.6F                           ' saved again, rounded as when first saved
        ColumnSetting.Save_SpreadWidth(spd, "MainCircle", "Estimate", "Detail", "Grid", AppFolder:=Temp)

        Dim other = Grid("FpSpread1", 1, 3)
        ColumnSetting.Load_SpreadWidth(other, "MainCircle", "Estimate", "Detail", "Grid", AppFolder:=Temp)
        Assert.Equal({50.0F, 70.0F, 141.0F}, Enumerable.Range(0, 3).Select(Function(c) other.ActiveSheet.Columns(c).Width))

        Dim fewer = Grid("FpSpread1", 1, 2)                                 ' the sheet has lost a column since
        ' Loading into a sheet with fewer columns than were saved sets the columns it has and
        ' skips the rest.
        ColumnSetting.Load_SpreadWidth(fewer, "MainCircle", "Estimate", "Detail", "Grid", AppFolder:=Temp)
        Assert.Equal({50.0F, 70.0F}, Enumerable.Range(0, 2).Select(Function(c) fewer.ActiveSheet.Columns(c).Width))
    End Sub

End Class
