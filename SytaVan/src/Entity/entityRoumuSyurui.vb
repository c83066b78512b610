' Carries one record of three strings, a delete flag, and the date and user fields. DelFlg starts
' at Int32.MinValue, so an unset flag reads differently from 0.
Namespace Entity
Public Class entityRoumuSyurui

#Region " プロパティ "
    Public Property RoumuKubun As String = String.Empty
    Public Property RoumuMeisyo As String = String.Empty
    Public Property RoumuKubun2 As String = String.Empty
    Public Property DelFlg As Int32 = Int32.MinValue
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = String.Empty
    Public Property KoshinUser As String = String.Empty
#End Region

End Class
End Namespace
