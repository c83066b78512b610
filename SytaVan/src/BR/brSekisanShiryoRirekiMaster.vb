' Provides business rules over dbaSekisanShiryoRirekiMaster for one fixed database. Reads return
' either a copied table or a single entity. Writes apply a whole batch of entities in one
' transaction. Each method creates its own data-access object in a Using block, and each write
' opens its own connection through Helper.GetConnection, so the class keeps no state between calls
' and needs no call order. A write either commits every item or rolls back every item, then logs
' the exception and rethrows it.
Option Explicit On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace BR
   Public Class brSekisanShiryoRirekiMaster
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

#Region "商品マスタ(明細)の全件取得"
        Public Function SelectListData() As DataTable
           Dim dt1 As DataTable = Nothing
           Using db1 As New dbaSekisanShiryoRirekiMaster
               dt1 = db1.SelectListData()
           End Using
           If IsNothing(dt1) Then
               Return Nothing
           End If
           ' Clone copies only the schema, and ImportRow then copies each row with its values and
           ' row state, so the caller gets a table separate from the one the data-access object
           ' returned.
           Dim dt2 As DataTable = dt1.Clone
           For Each dr As DataRow In dt1.Rows
               dt2.ImportRow(dr)
           Next
           Return dt2
       End Function
#End Region

#Region "表示用"
       Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
           Dim db As IDbConnection = Nothing
           Dim tr As IDbTransaction = Nothing
           Try
               db = Helper.GetConnection("1", "積算資料マスタ")
               db.Open()
               ' Every entity in the list is deleted under this one ReadCommitted transaction, so
               ' a failure on the third item also undoes the first two.
               tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

               Using dba As New dbaSekisanShiryoRirekiMaster
                   For Each obj As entitySekisanShiryoRirekiMaster In DeleteArray
                       dba.Delete1(tr, obj)
                   Next
               End Using

               tr.Commit()

           Catch ex As Exception
               ' tr is still Nothing when GetConnection or Open failed, so there is nothing to
               ' roll back in that case.
               If Not IsNothing(tr) Then
                   tr.Rollback()
               End If
               Logging.Error(ex)
               Throw
           Finally
               If Not IsNothing(tr) Then
                   tr.Dispose()
               End If
               If Not IsNothing(db) Then
                   db.Dispose()
               End If
           End Try
           ' This line is reached only after Commit, so the method either returns True or throws;
           ' an empty list commits an empty transaction and still returns True.
           Return True
       End Function

#End Region

#Region "エンティティ"
       Public Function SelectUserEntity1(ByVal EmpCd As String) As entitySekisanShiryoRirekiMaster
           Dim ent As entitySekisanShiryoRirekiMaster = Nothing
           Using db As New dbaSekisanShiryoRirekiMaster
               ' CDec throws InvalidCastException for text that is not a number, and it does so
               ' before any query runs.
               ent = db.SelectUserData1(CDec(EmpCd))
           End Using
           Return ent
       End Function

       Public Function SelectUserEntity2() As entitySekisanShiryoRirekiMaster
           Dim ent As entitySekisanShiryoRirekiMaster = Nothing
           Using db As New dbaSekisanShiryoRirekiMaster
               ent = db.SelectUserData2()
           End Using
           Return ent
       End Function
#End Region

       Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
           Dim db As IDbConnection = Nothing
           Dim tr As IDbTransaction = Nothing
           Try
               db = Helper.GetConnection("1", "積算資料マスタ")
               db.Open()
               tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

               Using dba As New dbaSekisanShiryoRirekiMaster
                   ' All inserts run before any update, inside the same transaction, so a failing
                   ' update also undoes the inserts made earlier in this call.
                   For Each obj As entitySekisanShiryoRirekiMaster In regArray
                       dba.Insert1(tr, obj)
                   Next
                   For Each obj As entitySekisanShiryoRirekiMaster In updArray
                       dba.Update1(tr, obj)
                   Next
               End Using

               tr.Commit()

           Catch ex As Exception
               If Not IsNothing(tr) Then
                   tr.Rollback()
               End If
               Logging.Error(ex)
               Throw
           Finally
               If Not IsNothing(tr) Then
                   tr.Dispose()
               End If
               If Not IsNothing(db) Then
                   db.Dispose()
               End If
           End Try
           Return True
       End Function


    End Class
End Namespace
