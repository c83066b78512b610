' Stand-in for the commercial Excel report engine (AdvanceSoftware.VBReport7): not the vendor's
' code, only what EvmeFen's report helpers call (UI/VBReportCommon*.vb, SetPaperKind.vb), written
' from those call sites, plus Cell and Report.Save for the caller that fills and saves the book.
' The work is done on NPOI: the template is read into memory and the current sheet is filled.
Imports System.Drawing
Imports System.IO
Imports NPOI.SS.UserModel

Namespace AdvanceSoftware.VBReport7

    ''' <summary>The template book being filled, its current sheet, where the sheet's texts stand and the styles made for it.</summary>
    Friend Class Template
        Private ReadOnly made As New Dictionary(Of String, Object)
        Private ReadOnly vars As New Dictionary(Of String, List(Of Point))
        Friend ReadOnly Open As Func(Of Stream, IWorkbook)
        Friend FileName As String
        Friend Book As IWorkbook
        Friend Sheet As ISheet

        Friend Sub New(open As Func(Of Stream, IWorkbook))
            Me.Open = open
        End Sub

        Friend Sub Load()
            Using s As New FileStream(FileName, FileMode.Open, FileAccess.Read)
                Book = Open(s)
            End Using
            made.Clear()
            vars.Clear()
            Sheet = Nothing
        End Sub

        ''' <summary>Makes the sheet the page and notes where its texts stand, so that filled cells are still found.</summary>
        Friend Sub StartPage(sheetName As String)
            Sheet = Book.GetSheet(sheetName)
            If Sheet Is Nothing Then Throw New ArgumentException("The template has no sheet " & sheetName & ".", NameOf(sheetName))
            Book.SetActiveSheet(Book.GetSheetIndex(Sheet))
            vars.Clear()
            For Each row As IRow In Sheet
                For Each c As ICell In row
                    If c.CellType = CellType.String Then
                        If Not vars.ContainsKey(c.StringCellValue) Then vars(c.StringCellValue) = New List(Of Point)
                        vars(c.StringCellValue).Add(New Point(c.ColumnIndex, c.RowIndex))
                    End If
                Next
            Next
        End Sub

        Friend Function VarPos(varName As String, index As Integer) As Point
            Dim found As List(Of Point) = Nothing
            If vars.TryGetValue(varName, found) AndAlso index < found.Count Then Return found(index)
            Throw New ArgumentException("The sheet holds no variable " & varName & ".", NameOf(varName))
        End Function

        Friend Function CellAt(varName As String, x As Integer, y As Integer) As ICell
            Dim pos = VarPos(varName, 0)
            Dim row = If(Sheet.GetRow(pos.Y + y), Sheet.CreateRow(pos.Y + y))
            Return If(row.GetCell(pos.X + x), row.CreateCell(pos.X + x))
        End Function

        ''' <summary>Gives the cell a copy of its style with one change, made once for each style and change.</summary>
        Friend Sub Restyle(cell As ICell, change As String, apply As Action(Of ICellStyle))
            Dim key = "style" & cell.CellStyle.Index & "|" & change
            If Not made.ContainsKey(key) Then
                Dim style = Book.CreateCellStyle()
                style.CloneStyleFrom(cell.CellStyle)
                apply(style)
                made(key) = style
            End If
            cell.CellStyle = DirectCast(made(key), ICellStyle)
        End Sub

        ''' <summary>Gives the cell a copy of its font with one change.</summary>
        Friend Sub Refont(cell As ICell, change As String, apply As Action(Of IFont))
            Restyle(cell, "font" & change,
                Sub(style)
                    Dim old = style.GetFont(Book)
                    Dim key = "font" & old.Index & "|" & change
                    If Not made.ContainsKey(key) Then
                        Dim f = Book.CreateFont()
                        f.FontName = old.FontName : f.FontHeight = old.FontHeight : f.IsBold = old.IsBold
                        f.IsItalic = old.IsItalic : f.IsStrikeout = old.IsStrikeout : f.Underline = old.Underline
                        f.Color = old.Color : f.TypeOffset = old.TypeOffset : f.Charset = old.Charset
                        apply(f)
                        made(key) = f
                    End If
                    style.SetFont(DirectCast(made(key), IFont))
                End Sub)
        End Sub
    End Class

    ''' <summary>A part of a report, working on its template.</summary>
    Public MustInherit Class ReportPart
        Friend Template As Template
    End Class

    ''' <summary>A report on a template; the format's class gives how the book is read and its cell type.</summary>
    Public MustInherit Class ReportBook(Of TCell As {CellBase, New})
        Inherits ReportPart

        Friend Sub New(open As Func(Of Stream, IWorkbook))
            Template = New Template(open)
            Report = New ReportControl With {.Template = Template}
            Page = New PageControl With {.Template = Template}
        End Sub

        ''' <summary>The template that Report.File opens.</summary>
        Public Property FileName As String
            Get
                Return Template.FileName
            End Get
            Set(value As String)
                Template.FileName = value
            End Set
        End Property

        ''' <summary>Whether the caller hands the saved book to Excel.</summary>
        Public Property ExcelMode As Boolean
        Public ReadOnly Property Report As ReportControl
        Public ReadOnly Property Page As PageControl

        ''' <summary>The cell (X column, Y row, from 0) that held the text varName when the page started; index counts repeats.</summary>
        Public Function GetVarNamePos(varName As String, Optional index As Integer = 0) As Point
            Return Template.VarPos(varName, index)
        End Function

        ''' <summary>The cell x columns right of and y rows below the variable varName.</summary>
        Public Function Cell(varName As String, Optional x As Integer = 0, Optional y As Integer = 0) As TCell
            Return New TCell With {.Template = Template, .Target = Template.CellAt(varName, x, y)}
        End Function
    End Class

    ''' <summary>Opens the template and saves the filled book.</summary>
    Public Class ReportControl
        Inherits ReportPart

        ''' <summary>Starts the report from the template named by FileName.</summary>
        Public Sub File()
            Template.Load()
        End Sub

        ''' <summary>Writes the filled book to path.</summary>
        Public Sub Save(path As String)
            Using s As New FileStream(path, FileMode.Create, FileAccess.Write)
                Template.Book.Write(s)
            End Using
        End Sub
    End Class

    ''' <summary>The page being filled: a sheet of the template.</summary>
    Public Class PageControl
        Inherits ReportPart

        Public ReadOnly Property Attr As PageAttr
            Get
                Return New PageAttr With {.Template = Template}
            End Get
        End Property

        ''' <summary>Fills the template sheet sheetName itself as the page pageName.</summary>
        Public Sub Start(sheetName As String, pageName As String)
            Template.StartPage(sheetName)
        End Sub
    End Class

    ''' <summary>The page setup of the current sheet.</summary>
    Public Class PageAttr
        Inherits ReportPart

        ' The papers the program names (SetPaperKind), narrow side and long side in mm.
        Private Shared ReadOnly papers As Integer(,) = {
            {System.Drawing.Printing.PaperKind.A5, 148, 210}, {System.Drawing.Printing.PaperKind.B5, 182, 257},
            {System.Drawing.Printing.PaperKind.A4, 210, 297}, {System.Drawing.Printing.PaperKind.B4, 257, 364},
            {System.Drawing.Printing.PaperKind.A3, 297, 420}}

        ''' <summary>Orientation (NoDefine keeps the template's), scale in percent and paper (Windows' paper codes, which are Excel's).</summary>
        Public Sub Size(orientation As PageOrientation, scale As Integer, paper As System.Drawing.Printing.PaperKind)
            Dim ps = Template.Sheet.PrintSetup
            If orientation <> PageOrientation.NoDefine Then ps.Landscape = (orientation = PageOrientation.Landscape)
            ps.Scale = CShort(scale)
            ps.PaperSize = CShort(paper)
        End Sub

        ''' <summary>
        ''' A paper of width x height mm. The files hold no free paper size, so this takes the smallest of
        ''' the program's papers that holds it (the largest if none does), landscape when it is wider than high.
        ''' </summary>
        Public Sub SizeFree(width As Integer, height As Integer, paperName As String)
            Dim i = 0
            Do While i < papers.GetUpperBound(0) AndAlso (Math.Min(width, height) > papers(i, 1) OrElse Math.Max(width, height) > papers(i, 2))
                i += 1
            Loop
            Template.Sheet.PrintSetup.PaperSize = CShort(papers(i, 0))
            Template.Sheet.PrintSetup.Landscape = width > height
        End Sub

        Public WriteOnly Property Center As PageCenter
            Set(value As PageCenter)
                Template.Sheet.HorizontallyCenter = (value And PageCenter.Horz) <> 0
                Template.Sheet.VerticallyCenter = (value And PageCenter.Vert) <> 0
            End Set
        End Property

        Public Sub Header(left As String, center As String, right As String)
            Dim h = Template.Sheet.Header
            h.Left = left : h.Center = center : h.Right = right
        End Sub

        Public Sub Footer(left As String, center As String, right As String)
            Dim f = Template.Sheet.Footer
            f.Left = left : f.Center = center : f.Right = right
        End Sub

        ''' <summary>TopThenOver prints down, then over; any other value over, then down.</summary>
        Public WriteOnly Property PageOrder As PageOrder
            Set(value As PageOrder)
                Template.Sheet.PrintSetup.LeftToRight = value <> VBReport7.PageOrder.TopThenOver
            End Set
        End Property
    End Class

End Namespace
