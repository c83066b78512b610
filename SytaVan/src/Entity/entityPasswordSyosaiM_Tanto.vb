' Carries one record with the same members and defaults as entityPasswordSyosai_Tanto. Here Group
' is a Boolean that starts False, not the String used in entityPasswordSyosaiM.
Namespace Entity
Public Class entityPasswordSyosaiM_Tanto

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property Group As Boolean = False
    Public Property Kbn As String = ""
    Public Property TantoCD As String = ""
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
    Public Property PasswordU As String = ""
#End Region

End Class
End Namespace
