' Carries one record with the same fields as entityPasswordSyoninTsuuchiFile, except that
' SoshinUmu and HenshinUmu take the place of Shinsei and Syonin. KariFlg starts False and the
' dates start at Date.MinValue.
Namespace Entity
Public Class entityPasswordSyoninRouteFile

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property SyoninKbn As Integer = 0
    Public Property SyoninSetteiCD As String = ""
    Public Property Gyoichi As Integer = 0
    Public Property TantosyaCD As String = ""
    Public Property SoshinUmu As Integer = 0
    Public Property HenshinUmu As Integer = 0
    Public Property KariFlg As Boolean = False
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
#End Region

End Class
End Namespace
