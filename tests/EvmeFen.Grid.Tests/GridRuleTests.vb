Imports EvmeFen

''' <summary>The rules the grid jobs rest on: whole-row copies, locked cells, a text cell's own MaxLength, zeros in currency cells, re-saved initial widths.</summary>
Public Class GridRuleTests

    ''' <summary>
    ''' Returns column c from top to bottom, sized by the current RowCount, so it compares directly
    ''' with an expected array.
    ''' </summary>
    Private Shared Function Column(spd As FpSpread, c As Integer) As Object()
        Return Enumerable.Range(0, spd.ActiveSheet.RowCount).Select(Function(r) spd.ActiveSheet.Cells(r, c).Value).ToArray()
    End Function

    ''' <summary>
    ''' Turns CopyMethod's ByRef copy list into a return value. The code still comes back through
    ''' the ByRef parameter.
    ''' </summary>
    Private Shared Function Copy(source As FpSpread, ByRef code As Integer) As ArrayList
        Dim copied As ArrayList = Nothing
        SpreadCopy.CopyMethod(source, code, copied)
        Return copied
    End Function

    ''' <summary>Records the rows it is told of and stops the paste at the first.</summary>
    Private Class OneRowOnly
        Inherits SpreadCopy
        Public Rows As New List(Of Integer)
        ''' <summary>
        ''' PasteMethod calls this for a target row after writing it. Returning False ends the paste
        ''' there, as the hooked case below shows.
        ''' </summary>
        Public Overrides Function SpreadChange1(ByRef Spr As FpSpread, ByVal intRow As Integer, ByVal intHeight As Integer, ByVal bolMnt As Boolean) As Boolean
            Rows.Add(intRow)
            Return False
        End Function
    End Class

    <Fact>
    Public Sub WholeRowSelectionCopiesWholeRowsAndPastesThemFromTheActiveRow()
        Dim source = GridJobTests.Grid("FpSpread1", 4, 3)
        ' Column -1 selects whole rows, here rows 1 and 2, and CopyMethod reports code 5. The
        ' single whole row copied further down gives code 4.
        source.ActiveSheet.AddSelection(1, -1, 2, -1)
        Dim code As Integer
        Dim copied = Copy(source, code)
        Assert.Equal(5, code)

        Dim target = GridJobTests.Grid("FpSpread3", 4, 3)
        GridJobTests.Click(target, 2, 0)
        ' Whole rows go in from the active row, whatever the active column is. Rows 2 and 3 take
        ' source rows 1 and 2, so column 2 reads "1,2" and then "2,2".
        Call New SpreadCopy().PasteMethod(target, code, copied, 20, False)
        Assert.Equal({"0,2", "1,2", "1,2", "2,2"}, Column(target, 2))

        source.ActiveSheet.ClearSelection()
        source.ActiveSheet.AddSelection(3, -1, 1, -1)
        copied = Copy(source, code)
        Assert.Equal(4, code)
        Dim oneRow = GridJobTests.Grid("FpSpread2", 2, 3)
        GridJobTests.Click(oneRow, 1, 0)
        Call New SpreadCopy().PasteMethod(oneRow, code, copied, 20, False)
        Assert.Equal({"0,0", "3,0"}, Column(oneRow, 0))
    End Sub

    <Fact>
    Public Sub LockedCellsAndColumnsKeepTheirValuesAndAFalseHookStopsThePaste()
        Dim source = GridJobTests.Grid("FpSpread1", 3, 3)
        ' Only rows 0 and 1 are copied, so the paste at (0, 0) reaches rows 0 and 1, and row 2
        ' keeps "old" everywhere. Locked column 0 and locked cell (1, 1) keep "old" as well.
        source.ActiveSheet.AddSelection(0, -1, 2, -1)
        Dim code As Integer
        Dim copied = Copy(source, code)

        Dim target = GridJobTests.Grid("FpSpread1", 3, 3)
        For r = 0 To 2
            For c = 0 To 2
                target.ActiveSheet.Cells(r, c).Value = "old"
            Next
        Next
        target.ActiveSheet.Columns(0).Locked = True
        target.ActiveSheet.Cells(1, 1).Locked = True
        GridJobTests.Click(target, 0, 0)
        Call New SpreadCopy().PasteMethod(target, code, copied, 20, False)
        Assert.Equal({"old", "old", "old"}, Column(target, 0))
        Assert.Equal({"0,1", "old", "old"}, Column(target, 1))
        Assert.Equal({"0,2", "1,2", "old"}, Column(target, 2))

        Dim hooked = GridJobTests.Grid("FpSpread3", 3, 3)
        GridJobTests.Click(hooked, 1, 0)
        Dim paste As New OneRowOnly()
        paste.PasteMethod(hooked, code, copied, 20, False)
        ' The hook runs once, for row 1. That row already holds source row 0 ("0,2"), and because
        ' the hook returns False, row 2 keeps "2,2".
        Assert.Equal({1}, paste.Rows)
        Assert.Equal({"0,2", "0,2", "2,2"}, Column(hooked, 2))
    End Sub

    <Fact>
    Public Sub PasteIntoATextCellWhoseMaxLengthNobodySetKeepsTheText()
        Dim source = GridJobTests.Grid("FpSpread1", 1, 1)
        source.ActiveSheet.Cells(0, 0).Value = "ABCDEFG"
        source.ActiveSheet.AddSelection(0, 0, 1, 1)
        Dim code As Integer
        Dim copied = Copy(source, code)

        Dim byColumn = GridJobTests.Grid("FpSpread1", 1, 1)
        ' A TextCellType whose MaxLength is never set keeps all seven characters. This holds
        ' whether the type sits on the column (PasteMethod) or on the cell (PasteMethod2).
        byColumn.ActiveSheet.Columns(0).CellType = New TextCellType()
        GridJobTests.Click(byColumn, 0, 0)
        Call New SpreadCopy().PasteMethod(byColumn, code, copied, 20, False)
        Assert.Equal("ABCDEFG", byColumn.ActiveSheet.Cells(0, 0).Value)

        Dim byCell = GridJobTests.Grid("FpSpread2", 1, 1)
        byCell.ActiveSheet.Cells(0, 0).CellType = New TextCellType()
        GridJobTests.Click(byCell, 0, 0)
        Call New SpreadCopy().PasteMethod2(byCell, code, copied, 20, 9D, False)
        Assert.Equal("ABCDEFG", byCell.ActiveSheet.Cells(0, 0).Value)
    End Sub

    <Fact>
    Public Sub EditModeStaysOffOnACellWithNoCellType()
        Dim spd = GridJobTests.Grid("FpSpread1", 2, 2)
        GridJobTests.Click(spd, 0, 0)
        ' The active cell has no cell type of its own, and EditModePermanent must stay off for it.
        UI.SpreadCommonMDIG.SpreadEditSettings(spd)
        Assert.False(spd.EditModePermanent)
    End Sub

    <Fact>
    Public Sub InitialWidthsSavedAgainAfterADeleteComeBack()
        Const File = "InitColumnSetting.xml"
        Dim spd = GridJobTests.Grid("FpSpread1", 1, 2)
        ' Widths and Columns share the member name Name, which pairs column 1 with 150, the width
        ' column 1 comes back with. Code has no width, so column 0 gets 45 by hand.
        UI.SpreadCommonMDI.WideSpreadCell(spd, GetType(Widths), GetType(Columns))
        ColumnSetting.Init_Save_SpreadWidth(spd, "MainCircle", "Estimate", "Cover", "Init", File, GridJobTests.Temp)
        ' After DeleteData removes the saved entry, saving again under the same key must write the
        ' new widths, as the 45 read back shows.
        ColumnSetting.DeleteData("MainCircle", "Estimate", "Cover", "Init", File, GridJobTests.Temp)
        spd.ActiveSheet.Columns(0).Width = 45
        ColumnSetting.Init_Save_SpreadWidth(spd, "MainCircle", "Estimate", "Cover", "Init", File, GridJobTests.Temp)

        Dim other = GridJobTests.Grid("FpSpread1", 1, 2)
        ColumnSetting.Load_SpreadWidth(other, "MainCircle", "Estimate", "Cover", "Init", File, GridJobTests.Temp)
        Assert.Equal({45.0F, 150.0F}, {other.ActiveSheet.Columns(0).Width, other.ActiveSheet.Columns(1).Width})
    End Sub

    <Fact>
    Public Sub ZeroInACurrencyCellIsBlankedOnlyWhenShowZeroIsOff()
        Dim spd = GridJobTests.Grid("FpSpread1", 2, 2)
        ' Each call also sets the cell's value, replacing the "r,c" text. With ShowZero at its
        ' default, both helpers store 0D; with ShowZero off, they leave the cell empty.
        UI.SpreadCommonMDI.CurrencyCellSettings(spd.ActiveSheet.Cells(0, 0), 0D)
        UI.SpreadCommonMDI.CurrencyCellSettings(spd.ActiveSheet.Cells(0, 1), 0D, ShowZero:=False)
        UI.SpreadCommonMDIG.CurrencyCellSettings(spd.ActiveSheet.Cells(1, 0), 0D)
        UI.SpreadCommonMDIG.CurrencyCellSettings(spd.ActiveSheet.Cells(1, 1), 0D, ShowZero:=False)
        Assert.Equal({0D, 0D}, Column(spd, 0))
        Assert.Equal({Nothing, Nothing}, Column(spd, 1))
    End Sub

    <Fact>
    Public Sub OutlineMovesToTheNewCellWhenTheRowLeftWasRemoved()
        Dim spd = GridJobTests.Grid("FpSpread1", 3, 2)
        ' After RemoveRows the sheet has only rows 0 and 1, so the row 2 given as the row left no
        ' longer exists. The orange outline must still reach cell (1, 1).
        spd.ActiveSheet.RemoveRows(2, 1)
        UI.SpreadCommonMDIG.SetBorderLeaveCell(spd, 2, 1, 1, 1)
        Dim outline = Assert.IsType(Of FarPoint.Win.LineBorder)(spd.ActiveSheet.Cells(1, 1).Border)
        Assert.Equal(Color.Orange, outline.Color)
    End Sub

    Private Enum Columns
        Code = 0
        Name = 1
    End Enum

    Private Enum Widths
        Name = 150
    End Enum

End Class
