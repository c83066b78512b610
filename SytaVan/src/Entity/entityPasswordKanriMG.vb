' Carries one record whose two flags are stored in a different form from the one they are exposed
' in: KanriFlg as text and DelFlg as a Boolean. Each is converted on every get and set.
Namespace Entity
Public Class entityPasswordKanriMG

#Region " プロパティ "
    Public Property ID As String = ""
    Public Property Name As String = ""

    Private _KanriFlg As String = "False"
    ''' <summary>
    ''' Kept as the text "True" or "False". Reading before any set returns False.
    ''' </summary>
    Public Property KanriFlg As Boolean
        Get
            Return CBool(_KanriFlg)
        End Get
        Set(value As Boolean)
            _KanriFlg = CStr(value)
        End Set
    End Property

    Private _DelFlg As Boolean = False
    ''' <summary>
    ''' Same conversion as in entityPasswordKanriM: setting 5 or 1 stores True and reads back as -1,
    ''' while setting 0 reads back as 0.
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
    Public Property IDU As String = ""
#End Region

End Class
End Namespace
