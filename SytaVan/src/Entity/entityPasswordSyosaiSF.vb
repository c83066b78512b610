' Carries one record where KariFlg starts True and both dates take the clock time when the object
' is built.
Namespace Entity
Public Class entityPasswordSyosaiSF

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property Group As String = ""
    Public Property KariFlg As Boolean = True
    Public Property Code As String = ""
    Public Property State As Boolean = False
    ''' <summary>
    ''' Each initializer reads Date.Now on its own, so the two dates may differ slightly.
    ''' </summary>
    Public Property TorokuBi As Date = Date.Now
    Public Property KoshinBi As Date = Date.Now
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
    Public Property PasswordU As String = ""
#End Region

End Class
End Namespace
