' Carries one record made of an ID string and integer fields that all start at 0. Unlike the other
' Password entities here, it has no date or user fields.
Namespace Entity
Public Class entityPasswordKomokuSetM

#Region " プロパティ "
    Public Property ID As String = ""
    Public Property GroupNo As Integer = 0
    Public Property Kaiso As Integer = 0
    Public Property KomokuNo As Integer = 0
    Public Property OyaKomokuNo As Integer = 0
    Public Property SyosaiSetteiKbn As Integer = 0
    Public Property KomokuMei As String = ""
    Public Property FormMei As String = ""
    Public Property Hyoji As Integer = 0
    Public Property FolderKbn As Integer = 0
    Public Property PasswordSetteiKbn As Integer = 0
#End Region

End Class
End Namespace
