''' <summary>
''' Undo action that inserts one row at intRow when performed and removes it again on undo. Before
''' inserting, it records the row in a mystorage entry.
''' </summary>
Public Class SpreadInsertAction
    Inherits FarPoint.Win.Spread.UndoRedo.UndoAction

    Public al As ArrayList
    Dim sheetView As FarPoint.Win.Spread.SheetView
    Public intRow As Integer
    Dim infos As mystorage


    Sub New()
    End Sub

    Sub New(ByVal sheetView As FarPoint.Win.Spread.SheetView, ByVal intRow As Integer)
        Me.sheetView = sheetView
        Me.intRow = intRow
    End Sub


    Public Overrides Function PerformUndoAction(ByVal sender As Object) As Boolean
        If SaveUndoState() Then
            ' SaveUndoState builds a new list every time, so it always returns True and the row is
            ' always inserted.
            sheetView.Rows.Add(intRow, 1) '推奨
            Return True
        End If
        Return False
    End Function

    Protected Overrides Function SaveUndoState() As Boolean
        al = New ArrayList()
        infos = New mystorage
        infos.Row = intRow
        al.Add(infos)
        Return Not (al Is Nothing)
    End Function

    Overrides Function Undo(ByVal sender As Object) As Boolean
        Dim m As mystorage
        ' Removes one row for each recorded entry, and SaveUndoState records exactly one.
        For Each m In al
            intRow = m.Row
            sheetView.RemoveRows(intRow, 1)
        Next
        Return True
    End Function


End Class
