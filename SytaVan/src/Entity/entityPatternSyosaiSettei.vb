' Carries one record: a PatternCode that starts at Int32.MinValue, a CyuBunruiCode string, and ten
' Decimal rate fields that all start at 0, so an unset rate reads as zero.
Namespace Entity
Public Class entityPatternSyosaiSettei

#Region " プロパティ "
    Public Property PatternCode As Int32 = Int32.MinValue
    Public Property CyuBunruiCode As String = String.Empty
    Public Property KijyunTankaGenkaRitsu As Decimal = 0
    Public Property KijyunTankaMitsumoriRitsu As Decimal = 0
    Public Property TeikaGenkaRitsu As Decimal = 0
    Public Property TeikaMitsumoriRitsu As Decimal = 0
    Public Property HiroiSuryoGenkaRitsu As Decimal = 0
    Public Property HiroiSuryoMitsumoriRitsu As Decimal = 0
    Public Property BugakariCyoseiRitsu As Decimal = 0
    Public Property ZatsuzaiRitsu As Decimal = 0
    Public Property SonotaRitsu As Decimal = 0
    Public Property RiekiRitsu As Decimal = 0
#End Region

End Class
End Namespace
