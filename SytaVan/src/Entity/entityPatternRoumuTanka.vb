' Carries one record; its unmarked properties are Public by default, and PatternCode here is
' Decimal rather than Int32.
Namespace Entity
Public Class entityPatternRoumuTanka
    Property PatternCode As Decimal = 0
    Property RoumuKubun As String = String.Empty
    Property RoumuMeisyo As String = String.Empty
    Property RoumuTankaGenka As Decimal = 0
    Property RoumuTankaMitsumori As Decimal = 0
End Class
End Namespace
