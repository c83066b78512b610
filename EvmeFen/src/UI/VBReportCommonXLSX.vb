' Fills spreadsheet report templates through the VBReport7 Xlsx engine: the settings routines open
' a template, start a page on a named sheet and measure its detail block, and the cell routines
' write typed values and formatting into single cells. Two row figures come back through ByRef
' arguments, the detail block height and the row after the end marker. Routines taking a file path
' open the template themselves; the Begin variants only start a page, so a template must already
' be open. ExcelMode comes from a numeric mode, where mode 2 consults the registry.
Imports System.Drawing.Printing

Namespace UI

    ''' <summary>
    ''' Holds only shared members, so it is used without an instance; every routine acts on the
    ''' report or cell object passed in.
    ''' </summary>
    Public Class VBReportCommonXLSX

        ''' <summary>
        ''' Chooses how the cell routines write a value: Char and Expression both become
        ''' apostrophe-prefixed text, Number is converted to Double, and Date goes through CDate.
        ''' </summary>
        Public Enum ExcelDataType
            [Char]
            Number
            [Date]
            Expression
        End Enum

        ''' <summary>
        ''' Opens the template at filePath, starts page strPage on sheet strSheet and measures the
        ''' detail block and end marker. It then applies size, full centering, header, footer and
        ''' page order, and chooses ExcelMode. Detail markers whose Y is 5 and 7 give intDetail 3,
        ''' and an end marker at Y 40 gives intEnd 41.
        ''' </summary>
        Public Shared Sub VBReportSettings(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                           ByRef intEnd As Integer, _
                                           ByRef intDetail As Integer, _
                                           ByVal filePath As String, _
                                           ByVal strEnd As String, _
                                           ByVal strDetailStart As String, _
                                           ByVal strDetailEnd As String, _
                                           Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.Landscape, _
                                           Optional ByVal vbPaper As PaperKind = PaperKind.A4, _
                                           Optional ByVal strSheet As String = "Sheet1", _
                                           Optional ByVal strPage As String = "1", _
                                           Optional ByVal strHeaderL As String = "", _
                                           Optional ByVal strHeaderC As String = "", _
                                           Optional ByVal strHeaderR As String = "", _
                                           Optional ByVal strFooterL As String = "", _
                                           Optional ByVal strFooterC As String = "&P/&N", _
                                           Optional ByVal strFooterR As String = "", _
                                           Optional ByVal vbScale As Integer = 100, _
                                           Optional ByVal vbOrder As AdvanceSoftware.VBReport7.PageOrder = AdvanceSoftware.VBReport7.PageOrder.TopThenOver, _
                                           Optional ByVal strCaption As String = "こうじやさん", _
                                           Optional ByVal intXlsMode As Integer = 0 _
                                           )
            With vbr
                ' The file name is set before Report.File, which starts the report from that
                ' template.
                .FileName = filePath
                .Report.File()
                ' Page.Start runs before the marker lookups below, which read positions from the
                ' started page.
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd).Y
                ' Both marker rows count, so the height is inclusive: Y of 5 and 7 gives 3. An end
                ' marker above the start marker gives zero or a negative height.
                intDetail = intStartEnd - intStartTop + 1
                ' intEnd is one past the Y of the strEnd marker, so 40 gives 41.
                intEnd = .GetVarNamePos(strEnd).Y + 1
                ' Orientation, scale and paper kind go to the page in one call.
                .Page.Attr.Size(vbOrient, vbScale, vbPaper)
                ' Centers the content both ways; the _HORZ and _NoCenter variants differ only
                ' around this step.
                .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Both
                .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
                ' The default centre footer "&P/&N" uses the spreadsheet codes for page number and
                ' page count, printing for example 3/10.
                .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
                .Page.Attr.PageOrder = vbOrder

                ' Mode 0 turns ExcelMode off, 1 turns it on and 2 decides from the registry; any
                ' other value leaves ExcelMode as it already was.
                Select Case intXlsMode
                    Case 0
                        .ExcelMode = False
                    Case 1
                        .ExcelMode = True
                    Case 2

                        ' Opens HKEY_CLASSES_ROOT\.xls read-only; a missing key means no .xls
                        ' association, so ExcelMode is turned off.
                        Dim RegistryRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".xls", False)
                        If RegistryRoot Is Nothing Then
                            .ExcelMode = False
                        Else
                            ' The key's default value passes through Converter.ConvNullToString
                            ' with an empty fallback, and the key is closed once read. Only a
                            ' non-empty value, naming a program type registered for .xls, turns
                            ' ExcelMode on.
                            Dim strValue As String = Converter.ConvNullToString(RegistryRoot.GetValue(""), "")
                            RegistryRoot.Close()

                            If strValue <> "" Then
                                .ExcelMode = True
                            Else
                                .ExcelMode = False
                            End If
                        End If
                End Select
            End With
        End Sub


        ''' <summary>
        ''' Opens the template and measures the detail block and end marker exactly as
        ''' VBReportSettings does, but applies none of the page attributes and does not touch
        ''' ExcelMode.
        ''' </summary>
        Public Shared Sub VBReportSettings2(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                           ByRef intEnd As Integer, _
                                           ByRef intDetail As Integer, _
                                           ByVal filePath As String, _
                                           ByVal strEnd As String, _
                                           ByVal strDetailStart As String, _
                                           ByVal strDetailEnd As String, _
                                           Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.Landscape, _
                                           Optional ByVal vbPaper As PaperKind = PaperKind.A4, _
                                           Optional ByVal strSheet As String = "Sheet1", _
                                           Optional ByVal strPage As String = "1", _
                                           Optional ByVal strHeaderL As String = "", _
                                           Optional ByVal strHeaderC As String = "", _
                                           Optional ByVal strHeaderR As String = "", _
                                           Optional ByVal strFooterL As String = "", _
                                           Optional ByVal strFooterC As String = "&P/&N", _
                                           Optional ByVal strFooterR As String = "", _
                                           Optional ByVal vbScale As Integer = 100, _
                                           Optional ByVal vbOrder As AdvanceSoftware.VBReport7.PageOrder = AdvanceSoftware.VBReport7.PageOrder.TopThenOver, _
                                           Optional ByVal strCaption As String = "こうじやさん" _
                                           )
            With vbr
                .FileName = filePath
                .Report.File()
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd).Y
                ' Same inclusive count as VBReportSettings: Y of 2 and 4 gives 3.
                intDetail = intStartEnd - intStartTop + 1
                intEnd = .GetVarNamePos(strEnd).Y + 1
            End With
        End Sub

        ''' <summary>
        ''' Only opens the template at filePath and picks ExcelMode; it starts no page and measures
        ''' nothing. The Begin routines, which start a page without opening a file, can follow it.
        ''' </summary>
        Public Shared Sub VBReportSettings3( _
                    ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                    ByVal filePath As String, _
                    Optional ByVal strCaption As String = "こうじやさん", _
                    Optional ByVal intXlsMode As Integer = 0 _
                    )

            With vbr

                .FileName = filePath
                .Report.File()

                ' Same mode rule as VBReportSettings: 0 off, 1 on, 2 from the .xls registry entry,
                ' anything else leaves ExcelMode untouched.
                Select Case intXlsMode
                    Case 0
                        .ExcelMode = False
                    Case 1
                        .ExcelMode = True
                    Case 2

                        ' A missing .xls key or an empty default value turns ExcelMode off, and
                        ' the key is closed right after reading.
                        Dim RegistryRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(".xls", False)
                        If RegistryRoot Is Nothing Then
                            .ExcelMode = False
                        Else
                            Dim strValue As String = Converter.ConvNullToString(RegistryRoot.GetValue(""), "")
                            RegistryRoot.Close()

                            If strValue <> "" Then
                                .ExcelMode = True
                            Else
                                .ExcelMode = False
                            End If
                        End If
                End Select
            End With
        End Sub

        ''' <summary>
        ''' Starts a page on a report whose template is already open, measures the detail block and
        ''' end marker as VBReportSettings does, and applies size, full centering, header and
        ''' footer. It sets no page order or ExcelMode, and its default orientation is NoDefine
        ''' rather than Landscape.
        ''' </summary>
        Public Shared Sub VBReportBeginSettings(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                                ByRef intEnd As Integer, _
                                                ByRef intDetail As Integer, _
                                                ByVal strEnd As String, _
                                                ByVal strDetailStart As String, _
                                                ByVal strDetailEnd As String, _
                                                Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.NoDefine, _
                                                Optional ByVal vbPaper As PaperKind = PaperKind.A4, _
                                                Optional ByVal strSheet As String = "Sheet1", _
                                                Optional ByVal strPage As String = "1", _
                                                Optional ByVal strHeaderL As String = "", _
                                                Optional ByVal strHeaderC As String = "", _
                                                Optional ByVal strHeaderR As String = "", _
                                                Optional ByVal strFooterL As String = "", _
                                                Optional ByVal strFooterC As String = "&P/&N", _
                                                Optional ByVal strFooterR As String = "", _
                                                Optional ByVal vbScale As Integer = 100 _
                                               )
            With vbr
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd).Y
                intDetail = intStartEnd - intStartTop + 1
                intEnd = .GetVarNamePos(strEnd).Y + 1
                .Page.Attr.Size(vbOrient, vbScale, vbPaper)
                .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Both
                .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
                .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
            End With
        End Sub

        ''' <summary>
        ''' Like VBReportBeginSettings, but with a free paper size named by strPaperName instead of
        ''' a PaperKind, and no orientation or scale. Height comes before width in the parameters,
        ''' while SizeFree below takes width first.
        ''' </summary>
        Public Shared Sub VBReportBeginSettingsCustomPaper(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                        ByRef intEnd As Integer, _
                                        ByRef intDetail As Integer, _
                                        ByVal strEnd As String, _
                                        ByVal strDetailStart As String, _
                                        ByVal strDetailEnd As String, _
                                        ByVal vbHeight As Integer, _
                                        ByVal vbWidth As Integer, _
                                        Optional ByVal strSheet As String = "Sheet1", _
                                        Optional ByVal strPage As String = "1", _
                                        Optional ByVal strHeaderL As String = "", _
                                        Optional ByVal strHeaderC As String = "", _
                                        Optional ByVal strHeaderR As String = "", _
                                        Optional ByVal strFooterL As String = "", _
                                        Optional ByVal strFooterC As String = "&P/&N", _
                                        Optional ByVal strFooterR As String = "", _
                                        Optional ByVal strPaperName As String = "ユーザー定義" _
                                       )

            With vbr
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd).Y
                intDetail = intStartEnd - intStartTop + 1
                ' Markers at Y 10 and 12 give intDetail 3, and an end marker at Y 30 gives intEnd
                ' 31.
                intEnd = .GetVarNamePos(strEnd).Y + 1

                ' Width and height are passed in SizeFree's order, the reverse of this routine's
                ' parameters, so callers must pass vbHeight first.
                .Page.Attr.SizeFree(vbWidth, vbHeight, strPaperName)
                .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Both
                .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
                .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
            End With
        End Sub

        ''' <summary>
        ''' Variant of VBReportBeginSettings that centers horizontally only. It looks up the two
        ''' detail markers with an extra argument of 0, while the end marker lookup keeps the
        ''' one-argument form.
        ''' </summary>
        Public Shared Sub VBReportBeginSettings_HORZ(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                                ByRef intEnd As Integer, _
                                                ByRef intDetail As Integer, _
                                                ByVal strEnd As String, _
                                                ByVal strDetailStart As String, _
                                                ByVal strDetailEnd As String, _
                                                Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.NoDefine, _
                                                Optional ByVal vbPaper As PaperKind = PaperKind.A4, _
                                                Optional ByVal strSheet As String = "Sheet1", _
                                                Optional ByVal strPage As String = "1", _
                                                Optional ByVal strHeaderL As String = "", _
                                                Optional ByVal strHeaderC As String = "", _
                                                Optional ByVal strHeaderR As String = "", _
                                                Optional ByVal strFooterL As String = "", _
                                                Optional ByVal strFooterC As String = "&P/&N", _
                                                Optional ByVal strFooterR As String = "", _
                                                Optional ByVal vbScale As Integer = 100 _
                                               )
            With vbr
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart, 0).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd, 0).Y
                intDetail = intStartEnd - intStartTop + 1
                intEnd = .GetVarNamePos(strEnd).Y + 1
                .Page.Attr.Size(vbOrient, vbScale, vbPaper)
                ' Centers across the page width only, not vertically.
                .Page.Attr.Center = AdvanceSoftware.VBReport7.PageCenter.Horizontal
                .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
                .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
            End With
        End Sub

        ''' <summary>
        ''' Same as the _HORZ variant, including the 0 argument on the detail marker lookups, but it
        ''' sets no centering, so the page's existing centre setting stays as it was.
        ''' </summary>
        Public Shared Sub VBReportBeginSettings_NoCenter(ByRef vbr As AdvanceSoftware.VBReport7.Xlsx.XlsxReport, _
                                                ByRef intEnd As Integer, _
                                                ByRef intDetail As Integer, _
                                                ByVal strEnd As String, _
                                                ByVal strDetailStart As String, _
                                                ByVal strDetailEnd As String, _
                                                Optional ByVal vbOrient As AdvanceSoftware.VBReport7.PageOrientation = AdvanceSoftware.VBReport7.PageOrientation.NoDefine, _
                                                Optional ByVal vbPaper As PaperKind = PaperKind.A4, _
                                                Optional ByVal strSheet As String = "Sheet1", _
                                                Optional ByVal strPage As String = "1", _
                                                Optional ByVal strHeaderL As String = "", _
                                                Optional ByVal strHeaderC As String = "", _
                                                Optional ByVal strHeaderR As String = "", _
                                                Optional ByVal strFooterL As String = "", _
                                                Optional ByVal strFooterC As String = "&P/&N", _
                                                Optional ByVal strFooterR As String = "", _
                                                Optional ByVal vbScale As Integer = 100 _
                                               )
            With vbr
                .Page.Start(strSheet, strPage)
                Dim intStartTop As Integer = .GetVarNamePos(strDetailStart, 0).Y
                Dim intStartEnd As Integer = .GetVarNamePos(strDetailEnd, 0).Y
                intDetail = intStartEnd - intStartTop + 1
                intEnd = .GetVarNamePos(strEnd).Y + 1
                .Page.Attr.Size(vbOrient, vbScale, vbPaper)
                .Page.Attr.Header(strHeaderL, strHeaderC, strHeaderR)
                .Page.Attr.Footer(strFooterL, strFooterC, strFooterR)
            End With
        End Sub

        ''' <summary>
        ''' Writes one value into a cell according to its ExcelDataType, applies a format when one
        ''' is given and always sets both alignments; the defaults give left and bottom alignment.
        ''' </summary>
        Public Shared Sub CellSettings(ByRef vbCell As AdvanceSoftware.VBReport7.Xlsx.Cell, _
                                       ByVal vbValue As Object, _
                                       ByVal Type As ExcelDataType, _
                                       Optional ByVal MaxLength As Integer = 0, _
                                       Optional ByVal cellFormat As String = "", _
                                       Optional ByVal FontName As String = "ＭＳ ゴシック", _
                                       Optional ByVal FontSize As Integer = 10, _
                                       Optional ByVal FontStyle As AdvanceSoftware.VBReport7.FontStyle = AdvanceSoftware.VBReport7.FontStyle.Regular, _
                                       Optional ByVal HAlign As AdvanceSoftware.VBReport7.HorizontalAlignment = AdvanceSoftware.VBReport7.HorizontalAlignment.Left, _
                                       Optional ByVal VAlign As AdvanceSoftware.VBReport7.VerticalAlignment = AdvanceSoftware.VBReport7.VerticalAlignment.Bottom, _
                                       Optional ByVal OverReturn As Boolean = False, _
                                       Optional ByVal Fit As Boolean = False, _
                                       Optional ByVal Joint As Boolean = False)

            Dim vbDValue As Double
            With vbCell

                Select Case Type
                    Case ExcelDataType.Char
                        ' The leading apostrophe is the spreadsheet prefix for literal text, so
                        ' digits or a leading = stay text. Nothing becomes an empty string here,
                        ' leaving just the apostrophe.
                        .Value = "'" & CStr(vbValue)
                    Case ExcelDataType.Number
                        ' Late-bound conversion from Object: numbers and numeric strings become
                        ' Double, Nothing gives 0, and a non-numeric string raises
                        ' InvalidCastException.
                        vbDValue = vbValue

                        ' Only a boxed Integer equal to Integer.MinValue is replaced by
                        ' Double.MinValue; the same value boxed as Long or Double passes through
                        ' as an ordinary number.
                        If TypeOf vbValue Is Integer Then
                            If CInt(vbValue).Equals(Integer.MinValue) Then
                                vbDValue = Double.MinValue
                            End If
                        End If
                        .Value = vbDValue
                    Case ExcelDataType.Date
                        ' CDate accepts a Date or a date string; Nothing yields Date's default
                        ' value.
                        .Value = CDate(vbValue)
                    ' Expressions are also written as apostrophe-prefixed text, so a formula given
                    ' here is stored as its text rather than evaluated.
                    Case ExcelDataType.Expression
                        .Value = "'" & CStr(vbValue)
                End Select

                ' An empty cellFormat leaves the cell's existing number format in place.
                If cellFormat <> "" Then
                    .Attr.Format = cellFormat
                End If

                ' Alignment is always assigned, so the defaults overwrite whatever alignment the
                ' template cell had.
                .Attr.HorizontalAlignment = HAlign
                .Attr.VerticalAlignment = VAlign

            End With
        End Sub

        ''' <summary>
        ''' Lighter form of CellSettings: it writes the value the same way and applies an optional
        ''' format, but takes horizontal alignment as a code string instead of an enum.
        ''' </summary>
        Public Shared Sub CellSettings2(ByRef vbCell As AdvanceSoftware.VBReport7.Xlsx.Cell, _
                                       ByVal vbValue As Object, _
                                       ByVal Type As ExcelDataType, _
                                       Optional ByVal cellFormat As String = "", _
                                       Optional ByVal HAlign As String = "" _
                                       )

            Dim vbDValue As Double
            With vbCell

                Select Case Type
                    ' Char and Expression share one branch, and both are written as
                    ' apostrophe-prefixed text.
                    Case ExcelDataType.Char, ExcelDataType.Expression
                        .Value = "'" & CStr(vbValue)
                    Case ExcelDataType.Number
                        ' Same Double conversion and Integer.MinValue mapping as in CellSettings.
                        vbDValue = vbValue

                        If TypeOf vbValue Is Integer Then
                            If CInt(vbValue).Equals(Integer.MinValue) Then
                                vbDValue = Double.MinValue
                            End If
                        End If
                        .Value = vbDValue
                    Case ExcelDataType.Date
                        .Value = CDate(vbValue)
                End Select

                If cellFormat <> "" Then
                    .Attr.Format = cellFormat
                End If

                ' "1" means left, "2" center and "3" right. Any other string, including the
                ' default "", leaves the alignment untouched, unlike CellSettings, which always
                ' sets it. Vertical alignment is never set here.
                Select Case HAlign
                    Case "1"
                        .Attr.HorizontalAlignment = AdvanceSoftware.VBReport7.HorizontalAlignment.Left
                    Case "2"
                        .Attr.HorizontalAlignment = AdvanceSoftware.VBReport7.HorizontalAlignment.Center
                    Case "3"
                        .Attr.HorizontalAlignment = AdvanceSoftware.VBReport7.HorizontalAlignment.Right
                End Select
            End With

        End Sub

        ''' <summary>
        ''' Writes the value as CellSettings2 does and applies the optional format. It then sets
        ''' font name, point size, style and both alignments, with defaults of a 10-point regular
        ''' font, left and bottom.
        ''' </summary>
        Public Shared Sub CellSettings3(ByRef vbCell As AdvanceSoftware.VBReport7.Xlsx.Cell, _
                                       ByVal vbValue As Object, _
                                       ByVal Type As ExcelDataType, _
                                       Optional ByVal MaxLength As Integer = 0, _
                                       Optional ByVal cellFormat As String = "", _
                                       Optional ByVal FontName As String = "ＭＳ ゴシック", _
                                       Optional ByVal FontSize As Integer = 10, _
                                       Optional ByVal FontStyle As AdvanceSoftware.VBReport7.FontStyle = AdvanceSoftware.VBReport7.FontStyle.Regular, _
                                       Optional ByVal HAlign As AdvanceSoftware.VBReport7.HorizontalAlignment = AdvanceSoftware.VBReport7.HorizontalAlignment.Left, _
                                       Optional ByVal VAlign As AdvanceSoftware.VBReport7.VerticalAlignment = AdvanceSoftware.VBReport7.VerticalAlignment.Bottom, _
                                       Optional ByVal OverReturn As Boolean = False, _
                                       Optional ByVal Fit As Boolean = False, _
                                       Optional ByVal Joint As Boolean = False)

            Dim vbDValue As Double
            With vbCell

                Select Case Type
                    Case ExcelDataType.Char, ExcelDataType.Expression
                        .Value = "'" & CStr(vbValue)
                    Case ExcelDataType.Number
                        vbDValue = vbValue

                        If TypeOf vbValue Is Integer Then
                            If CInt(vbValue).Equals(Integer.MinValue) Then
                                vbDValue = Double.MinValue
                            End If
                        End If
                        .Value = vbDValue
                    Case ExcelDataType.Date
                        .Value = CDate(vbValue)
                End Select

                If cellFormat <> "" Then
                    .Attr.Format = cellFormat
                End If

                ' Font settings are always applied, so a template cell's font is replaced by the
                ' defaults unless the caller passes its own.
                .Attr.FontName = FontName
                .Attr.FontPoint = FontSize
                .Attr.FontStyle = FontStyle

                .Attr.HorizontalAlignment = HAlign
                .Attr.VerticalAlignment = VAlign

            End With
        End Sub

    End Class
End Namespace
