' Carries one record of text fields, three Decimal amounts, two dates and a delete flag. Each
' property starts at a set default, so reading an untouched string gives an empty string, never
' Nothing.
Namespace Entity
Public Class entityMpMaster

#Region " プロパティ "
    Public Property Maker As String = String.Empty
    Public Property Daibunrui As String = String.Empty
    Public Property Cyubunrui As String = String.Empty
    Public Property Hyojijun As String = String.Empty
    Public Property SyohinCode As String = String.Empty
    Public Property SyohinMei As String = String.Empty
    Public Property KikakuMei As String = String.Empty
    Public Property Teika As Decimal = 0
    Public Property Genka As Decimal = 0
    Public Property Baika As Decimal = 0
    Public Property Tani As String = String.Empty
    Public Property Comment As String = String.Empty
    Public Property Spec As String = String.Empty
    Public Property TorokuBi As Date = Nothing
    Public Property KoshinBi As Date = Nothing
    Public Property TorokuUser As String = String.Empty
    Public Property KoshinUser As String = String.Empty
    ''' <summary>
    ''' Starts at Integer.MinValue, not 0, so a freshly built object never reads as DelFlg = 0.
    ''' </summary>
    Public Property DelFlg As Integer = Integer.MinValue
#End Region

End Class
End Namespace
