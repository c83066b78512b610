''' <summary>デバッグ用の出力クラス (called under #If DEBUG)</summary>
Public Class DebugObj

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Writes the table's name and row count, then each column's name and type, to the debug
    ''' output.
    ''' </summary>
    Public Shared Sub ShowTableStruct(ByVal dt As DataTable)
        Debug.WriteLine(dt.TableName & " (" & dt.Rows.Count & ")")
        For Each col As DataColumn In dt.Columns
            Debug.WriteLine(vbTab & col.ColumnName & " : " & col.DataType.Name)
        Next
    End Sub

End Class
