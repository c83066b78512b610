' Stand-in for the commercial Excel report engine's cells (AdvanceSoftware.VBReport7): not the
' vendor's code, only what EvmeFen's report helpers call, written from those call sites.
Imports NPOI.SS.UserModel

Namespace AdvanceSoftware.VBReport7

    ''' <summary>A cell of the page: its value and its attributes.</summary>
    Public MustInherit Class CellBase
        Inherits ReportPart
        Friend Target As ICell

        Public ReadOnly Property Attr As CellAttr
            Get
                Return New CellAttr With {.Template = Template, .Target = Target}
            End Get
        End Property

        ''' <summary>A string that starts with ' is text without it; a Date a date; Nothing empties the cell; anything else a number.</summary>
        Public WriteOnly Property Value As Object
            Set(value As Object)
                If value Is Nothing Then
                    Target.SetBlank()
                ElseIf TypeOf value Is String Then
                    Dim s = CStr(value)
                    Target.SetCellValue(If(s.StartsWith("'"), s.Substring(1), s))
                ElseIf TypeOf value Is Date Then
                    Target.SetCellValue(CDate(value))
                Else
                    Target.SetCellValue(CDbl(value))
                End If
            End Set
        End Property
    End Class

    ''' <summary>Number format, alignment and font of a cell.</summary>
    Public Class CellAttr
        Inherits ReportPart
        Friend Target As ICell

        Public WriteOnly Property Format As String
            Set(value As String)
                Template.Restyle(Target, "format=" & value, Sub(s) s.DataFormat = Template.Book.CreateDataFormat().GetFormat(value))
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As HorizontalAlignment
            Set(value As HorizontalAlignment)
                Template.Restyle(Target, "align=" & CInt(value), Sub(s) s.Alignment = CType(value - 20, NPOI.SS.UserModel.HorizontalAlignment))
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment As VerticalAlignment
            Set(value As VerticalAlignment)
                Template.Restyle(Target, "valign=" & CInt(value), Sub(s) s.VerticalAlignment = CType(value, NPOI.SS.UserModel.VerticalAlignment))
            End Set
        End Property

        Public WriteOnly Property FontName As String
            Set(value As String)
                Template.Refont(Target, "name=" & value, Sub(f) f.FontName = value)
            End Set
        End Property

        Public WriteOnly Property FontPoint As Double
            Set(value As Double)
                Template.Refont(Target, "point=" & value, Sub(f) f.FontHeightInPoints = value)
            End Set
        End Property

        ''' <summary>The bits of System.Drawing.FontStyle: 1 bold, 2 italic, 4 underline, 8 strikeout.</summary>
        Public WriteOnly Property FontStyle As FontStyle
            Set(value As FontStyle)
                Template.Refont(Target, "style=" & CInt(value),
                    Sub(f)
                        f.IsBold = (value And 1) <> 0
                        f.IsItalic = (value And 2) <> 0
                        f.Underline = If((value And 4) <> 0, FontUnderlineType.Single, FontUnderlineType.None)
                        f.IsStrikeout = (value And 8) <> 0
                    End Sub)
            End Set
        End Property
    End Class

End Namespace
