''' <summary>
''' Holds a row index and a state string. SpreadInsertAction keeps one per insert and reads back
''' only Row on undo.
''' </summary>
Public Class mystorage
    Private _st As String
    Private _row As Integer

    Public Property State() As String
        Get
            Return _st
        End Get
        Set(ByVal value As String)
            _st = value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return _row
        End Get
        Set(ByVal value As Integer)
            _row = value
        End Set
    End Property
End Class
