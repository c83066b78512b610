' Provides business rules over dbaSekisanShiryoSyobunruiMeisyoMaster for one fixed database.
' SelectListData filters by strDaibunruiCD, strCyubunruiCD and strSyobunruiCD, while
' SelectListData2 filters by the first two plus strRirekiCD. Both return a row-by-row copy of the
' data-access table, or Nothing when that table is Nothing. DeleteData and RegistData each send a
' list of entities through a single ReadCommitted transaction that is committed whole or rolled
' back whole, with the exception logged and rethrown. Every call builds its own data-access object
' and connection, so no state is shared.
Option Explicit On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace BR
   Public Class brSekisanShiryoSyobunruiMeisyoMaster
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

       Public Function SelectListData(Optional ByVal strDaibunruiCD As String = "", Optional ByVal strCyubunruiCD As String = "", Optional ByVal strSyobunruiCD As String = "") As DataTable
           Dim dt1 As DataTable = Nothing
           Using db1 As New dbaSekisanShiryoSyobunruiMeisyoMaster
               ' All three codes are passed on unchanged, including the empty defaults.
               dt1 = db1.SelectListData(strDaibunruiCD, strCyubunruiCD, strSyobunruiCD)
           End Using
           If IsNothing(dt1) Then
               Return Nothing
           End If
           ' The clone has the same columns but no rows; ImportRow fills it, keeping each row's
           ' values and state.
           Dim dt2 As DataTable = dt1.Clone
           For Each dr As DataRow In dt1.Rows
               dt2.ImportRow(dr)
           Next
           Return dt2
       End Function

       Public Function SelectListData2(Optional ByVal strDaibunruiCD As String = "", Optional ByVal strCyubunruiCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
           Dim dt1 As DataTable = Nothing
           Using db1 As New dbaSekisanShiryoSyobunruiMeisyoMaster
               ' The third argument here is strRirekiCD, not strSyobunruiCD as in SelectListData.
               dt1 = db1.SelectListData2(strDaibunruiCD, strCyubunruiCD, strRirekiCD)
           End Using
           If IsNothing(dt1) Then
               Return Nothing
           End If
           Dim dt2 As DataTable = dt1.Clone
           For Each dr As DataRow In dt1.Rows
               dt2.ImportRow(dr)
           Next
           Return dt2
       End Function

       Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
           Dim db As IDbConnection = Nothing
           Dim tr As IDbTransaction = Nothing
           Try
               db = Helper.GetConnection("1", "積算資料マスタ")
               db.Open()
               ' A failure on any entity rolls back every delete made earlier in the same call.
               tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

               Using dba As New dbaSekisanShiryoSyobunruiMeisyoMaster
                   For Each obj As entitySekisanShiryoSyobunruiMeisyoMaster In delArray
                       dba.Delete(tr, obj)
                   Next
               End Using

               tr.Commit()

           Catch ex As Exception
               ' tr stays Nothing when GetConnection or Open throws, so only a started transaction
               ' is rolled back.
               If Not IsNothing(tr) Then
                   tr.Rollback()
               End If
               Logging.Error(ex)
               ' Throw keeps the original stack trace, and the Finally block still disposes the
               ' transaction and the connection.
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

       Public Function RegistData(ByVal regArray As ArrayList) As Boolean
           Dim db As IDbConnection = Nothing
           Dim tr As IDbTransaction = Nothing
           Try
               db = Helper.GetConnection("1", "積算資料マスタ")
               db.Open()
               tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

               Using dba As New dbaSekisanShiryoSyobunruiMeisyoMaster
                   For Each obj As entitySekisanShiryoSyobunruiMeisyoMaster In regArray
                       dba.Insert(tr, obj)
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
           ' This line is reached only after a successful Commit; an empty list commits nothing
           ' and still returns True.
           Return True
       End Function



    End Class
End Namespace
