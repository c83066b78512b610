' Shared helpers configure FarPoint Spread grids for the SpreadCommonMDI form, together with two
' flag enumerations. AlphaNumericCellSettings sets up a single cell. DisplaySpreadCol shows chosen
' columns of the active sheet. SpreadSettingsDR sets grid-wide editing and key behaviour. The
' helpers share no state, so they can be called in any order.
Option Strict On
Imports EvmeFen.DB
Namespace UI
Partial Public Class SpreadCommonMDI

#Region "Structures, Enumrations"
    ''' <summary>
    ''' The first member takes the underlying value 0, so isTrue is 0 and isFalse is 1; converting
    ''' these to Integer or Boolean does not give True for isTrue.
    ''' </summary>
    Enum TrueFalseFlg
        isTrue
        isFalse
    End Enum

    ''' <summary>
    ''' Members number from 0 in order: NonUpdate 0, isUpdate 1, Insert 2, Delete 3.
    ''' </summary>
    Enum UpdateFlg
        NonUpdate
        isUpdate
        Insert
        Delete
    End Enum

#End Region

#Region "破棄(Dispose)関連メソッド"

#End Region

#Region "スプレッド設定(Spread Settings)関連メソッド"

    ''' <summary>
    ''' Each call builds a new alphanumeric text cell type, so a cell type set on fpCell earlier is
    ''' replaced rather than adjusted.
    ''' </summary>
    Public Shared Sub AlphaNumericCellSettings(ByRef fpCell As FarPoint.Win.Spread.Cell,
        ByVal fpValue As Object,
        Optional ByVal isLocked As Boolean = False,
        Optional ByVal MaxLength As Integer = 0,
        Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left,
        Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top,
        Optional ByVal AllowWrap As Boolean = False,
        Optional ByVal RowSpan As Integer = 1,
        Optional ByVal ColSpan As Integer = 1,
        Optional ByVal isPFont As Boolean = False,
        Optional ByVal FontSize As Integer = 10
        )

        Dim fpCellType As New FarPoint.Win.Spread.CellType.TextCellType
        With fpCellType
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AlphaNumeric
        End With

        With fpCell
            .CellType = fpCellType
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' Spans are written only when above 1, so passing 1 or less leaves an existing span on
            ' the cell as it was rather than resetting it.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            ' The font is always replaced, and FontSize is turned into a Single point size, so the
            ' default 10 gives 10pt in either face.
            If isPFont Then
                .Font = New System.Drawing.Font("MS UI Gothic", CType(FontSize, Single))
            Else
                .Font = New System.Drawing.Font("ＭＳ ゴシック", CType(FontSize, Single))
            End If
        End With
    End Sub

    ''' <summary>
    ''' The method only sets columns visible and never hides any, so columns not named keep their
    ''' current visibility. An empty ParamArray changes nothing.
    ''' </summary>
    Public Shared Sub DisplaySpreadCol(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal ParamArray ColParam() As Integer)
        For Each colBgt As Integer In ColParam
            spd.ActiveSheet.Columns(colBgt).Visible = True
        Next
    End Sub

    Public Shared Sub SpreadSettingsDR(ByRef spd As FarPoint.Win.Spread.FpSpread,
                                       Optional ByVal isBackColorSetting As Boolean = True)
        Dim im As FarPoint.Win.Spread.InputMap
        With spd
            ' With replace mode, typing into a cell overwrites its content instead of adding to
            ' it.
            .EditModeReplace = True
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' If the grid returns no input map, the function keys keep their default actions, but
            ' replace mode above is still applied.
            If Not IsNothing(im) Then
                ' F1 to F12 with no modifier are bound to SpreadActions.None while focus is inside
                ' the grid, so the grid runs no built-in action for them. Combinations such as
                ' Shift+F2 are not remapped here.
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F1, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F3, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F5, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F6, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F7, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F8, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F9, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F10, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F11, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New FarPoint.Win.Spread.Keystroke(System.Windows.Forms.Keys.F12, System.Windows.Forms.Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If
        End With

    End Sub
#End Region


End Class
End Namespace
