' Wraps one lookup of an entitySekisanShiryoTaniMeisyoMaster by code, using a short-lived
' data-access object.
Option Explicit On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace BR
   Public Class brSekisanShiryoTaniMeisyoMaster
       Inherits MelleRa.BR.BaseBusinessRule

#Region " Business Rule "

#Region " Constructor "

       ''' <summary>
       ''' Constructor
       ''' </summary>
       ''' <remarks>Support TypeScript LoadConfigurator Method </remarks>
       Public Sub New()
           MyBase.New()
       End Sub
#End Region

#Region " Overrided "

       ''' <summary>
       ''' Load Configurator
       ''' </summary>
       ''' <remarks></remarks>
       Protected Overrides Sub LoadConfigurator()
       End Sub
#End Region

#End Region

#Region "単位名称マスタ"
        Public Function SelectDataEntityNew(ByVal strTaniCode As String) As entitySekisanShiryoTaniMeisyoMaster
            Dim ent As entitySekisanShiryoTaniMeisyoMaster = Nothing
            Using dba As New dbaSekisanShiryoTaniMeisyoMaster
                ' strTaniCode is passed as it is, and whatever entity SelectDataEntity returns is
                ' handed back unchanged. The Using block disposes the data-access object first, so
                ' only the entity outlives the call.
                ent = dba.SelectDataEntity(strTaniCode)
            End Using
            Return ent
        End Function
#End Region


    End Class
End Namespace
