' Looks up a single KensetsuBukkaTaniMeisyo entity by its Tani code through the data class, whose
' result, including Nothing, is returned unchanged.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKensetsuBukkaTaniMeisyoMaster
    Inherits MelleRa.BR.BaseBusinessRule
    Protected Overrides Sub LoadConfigurator()

    End Sub
    Public Function SelectDataEntityNew(ByVal strTaniCode As String) As Entity.entityKensetsuBukkaTaniMeisyoMaster
        Dim RtnEntity As Entity.entityKensetsuBukkaTaniMeisyoMaster = Nothing
        Using dba As New dbaKensetsuBukkaTaniMeisyoMaster()
            ' The data-access object is disposed as soon as the lookup returns.
            RtnEntity = dba.SelectDataEntity(strTaniCode)
        End Using
        Return RtnEntity
    End Function
End Class
End Namespace
