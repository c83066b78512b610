' Stand-in for the commercial Excel report engine's two formats (AdvanceSoftware.VBReport7.Xls and
' .Xlsx): not the vendor's code, only what EvmeFen's report helpers name, written from those call
' sites. An .xls book is NPOI's HSSF, an .xlsx book its XSSF.
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel

Namespace AdvanceSoftware.VBReport7.Xls

    Public Class XlsReport
        Inherits ReportBook(Of Cell)

        Public Sub New()
            MyBase.New(Function(s) New HSSFWorkbook(s))
        End Sub
    End Class

    Public Class Cell
        Inherits CellBase
    End Class

End Namespace

Namespace AdvanceSoftware.VBReport7.Xlsx

    Public Class XlsxReport
        Inherits ReportBook(Of Cell)

        Public Sub New()
            MyBase.New(Function(s) New XSSFWorkbook(s))
        End Sub
    End Class

    Public Class Cell
        Inherits CellBase
    End Class

End Namespace
