' Carries one record as settable properties; DelFlg is exposed as an Integer but held as a
' Boolean.
Namespace Entity
Public Class entityPasswordKanriM

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property UserName As String = ""
    Public Property KanriFlg As Boolean = False
    Public Property TantoCD As String = ""
    Public Property Password2 As String = ""
    Public Property GroupID As String = ""

    Private _DelFlg As Boolean = False
    ''' <summary>
    ''' Any nonzero value stores True, and reading gives CInt(True) = -1, so setting 1 then reading
    ''' returns -1, while 0 round-trips as 0.
    ''' </summary>
    Public Property DelFlg As Integer
        Get
            Return CInt(_DelFlg)
        End Get
        Set(value As Integer)
            _DelFlg = CBool(value)
        End Set
    End Property

    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
    Public Property PasswordU As String = ""
#End Region

End Class
End Namespace
