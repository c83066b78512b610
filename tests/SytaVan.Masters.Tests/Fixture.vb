<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<CollectionDefinition("stand-in")>
Public Class StandInCollection
    Implements ICollectionFixture(Of StandIn)
End Class

''' <summary>Shared shortcuts of the master tests.</summary>
Public Module Lists

    ''' <summary>An ArrayList of the given entities, as callers hand them to RegistData.</summary>
    Public Function L(ParamArray items As Object()) As ArrayList
        Return New ArrayList(items)
    End Function

    ''' <summary>The values of one column of a table, in row order, as text.</summary>
    Public Function Col(table As DataTable, column As String) As String()
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(column))).ToArray()
    End Function

End Module
