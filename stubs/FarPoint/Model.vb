' Stand-in for the commercial grid control's selection model and undo base
' (FarPoint.Win.Spread.Model, .UndoRedo): not the vendor's code, only what EvmeFen's files call,
' written from those call sites.
Namespace FarPoint.Win.Spread.Model

    Public Enum SelectionPolicy
        [Single]
        Range
        MultiRange
    End Enum

    ''' <summary>A selected block. Column -1 (and ColumnCount -1) marks whole rows, Row -1 whole columns.</summary>
    Public Class CellRange
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property RowCount As Integer
        Public ReadOnly Property ColumnCount As Integer

        Public Sub New(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            Me.Row = row : Me.Column = column : Me.RowCount = rowCount : Me.ColumnCount = columnCount
        End Sub
    End Class

End Namespace

Namespace FarPoint.Win.Spread.UndoRedo

    ''' <summary>An action that can be done and undone.</summary>
    Public MustInherit Class UndoAction
        Public MustOverride Function PerformUndoAction(ByVal sender As Object) As Boolean
        Protected MustOverride Function SaveUndoState() As Boolean
        Public MustOverride Function Undo(ByVal sender As Object) As Boolean
    End Class

End Namespace
