' Carries one record as settable properties; numbers start at 0, strings start empty, and both
' dates start at Date.MinValue, which is what Nothing gives a Date.
Namespace Entity
Public Class entityMitsumoriShiyoKanri

#Region " プロパティ "
    Public Property GyoNo As Integer = 0
    Public Property MeisaiTsunagiKbn As Integer = 0
    Public Property PatternMei As String = ""
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
#End Region

    Private _OldGyoNo As Integer = 0

End Class
End Namespace
