' Turns off a fixed set of keyboard shortcuts in a FarPoint Spread grid by mapping each one to
' SpreadActions.None in two of the control's input maps. The same list of keys is written to the
' map used while a child of the grid, such as a cell editor, holds focus, and to the map used
' while the grid itself is focused. Clearing both maps stops the keys from reaching the grid's
' built-in actions whether or not a cell is being edited.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Namespace UI
Partial Public Class SpreadCommonMDI

    ''' <summary>
    ''' Because InputMap.Put replaces any existing entry for a keystroke, calling this more than
    ''' once leaves the same result, but it also overwrites any custom action mapped earlier to one
    ''' of these keys.
    ''' </summary>
    Public Shared Sub SpreadImInvalid(ByRef spd As FpSpread)
        With spd
            ' The WhenAncestorOfFocused map is consulted while a child control of the grid,
            ' typically the active cell editor, has focus, so this block covers keys pressed
            ' during cell editing.
            Dim Wmap As InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' If the grid returns no map for this mode, the block is skipped and only the
            ' focused-mode map below is changed.
            If Not IsNothing(Wmap) Then
                ' Keys.None as the modifier matches only the bare key, so F1 is disabled here but
                ' Shift+F1 or Ctrl+F1 keeps whatever mapping it already had.
                Wmap.Put(New Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                ' Keys.Apps is the context-menu key on the keyboard.
                Wmap.Put(New Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                ' Ctrl+Y and Ctrl+Z are the usual redo and undo shortcuts, and the next three
                ' lines cover copy, cut and paste.
                Wmap.Put(New Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                ' Ctrl+Insert and Shift+Insert are the alternate Windows copy and paste shortcuts,
                ' so clipboard access stays blocked even after Ctrl+C and Ctrl+V are cleared.
                Wmap.Put(New Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Wmap.Put(New Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                ' Disabling Escape means no built-in Spread action runs when the key is pressed.
                Wmap.Put(New Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If

            ' The WhenFocused map applies when the grid control itself has focus and no cell
            ' editor is active, so the same key list is repeated here to block the keys outside of
            ' editing too.
            Dim Fmap As InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            If Not IsNothing(Fmap) Then
                Fmap.Put(New Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                Fmap.Put(New Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If
        End With
    End Sub

End Class
End Namespace
