' Carries one record that matches entityPasswordSyoninRouteFile field for field, apart from the
' integers Shinsei and Syonin in place of SoshinUmu and HenshinUmu. All the integers start at 0.
Namespace Entity
Public Class entityPasswordSyoninTsuuchiFile

#Region " プロパティ "
    Public Property Password As String = ""
    Public Property SyoninKbn As Integer = 0
    Public Property SyoninSetteiCD As String = ""
    Public Property Gyoichi As Integer = 0
    Public Property TantosyaCD As String = ""
    Public Property Shinsei As Integer = 0
    Public Property Syonin As Integer = 0
    Public Property KariFlg As Boolean = False
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = ""
    Public Property KoshinUser As String = ""
#End Region

End Class
End Namespace
