' Carries one record; PatternCode and Ichi start at Int32.MinValue, so an unset object never reads
' either as 0.
Namespace Entity
Public Class entityPatternSettei

#Region " プロパティ "
    Public Property PatternCode As Int32 = Int32.MinValue
    Public Property Ichi As Int32 = Int32.MinValue
    Public Property PatternMeisyo As String = String.Empty
    Public Property Biko As String = String.Empty
    Public Property Bunrui As String = String.Empty
#End Region

End Class
End Namespace
