' Carries one record identical in members and defaults to entityPasswordSyosaiM_Tanto, so values
' copy across property by property with no conversion.
Namespace Entity
Public Class entityPasswordSyosai_Tanto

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
