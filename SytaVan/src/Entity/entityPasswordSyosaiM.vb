' Carries one record where Group is a String and Attribute is an Integer; the dates start at
' Date.MinValue and every string starts empty.
Namespace Entity
Public Class entityPasswordSyosaiM

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property Group As String = ""
    Public Property ID As String = ""
    Public Property Attribute As Integer = 0
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
    Public Property PasswordU As String = ""
#End Region

End Class
End Namespace
