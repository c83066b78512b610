' Provides business rules over dbaSekisanShiryoShizaiMaster for one fixed database. The two list
' reads pass their optional filter codes straight to the matching data-access call. They return a
' copied DataTable, or Nothing when the data-access layer gives Nothing. DeleteData and RegistData
' run a whole list of entities through one ReadCommitted transaction on a connection from
' Helper.GetConnection, committing all or rolling back all, then logging and rethrowing. No fields
' are held, so calls are independent and can come in any order.
Option Explicit On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace BR
   Public Class brSekisanShiryoShizaiMaster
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
        Public Function SelectListData(Optional ByVal strShizaiCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
            Dim dt1 As DataTable = Nothing
            Using db1 As New dbaSekisanShiryoShizaiMaster
                ' Omitted filters arrive as empty strings and are passed on unchanged; which rows
                ' they select is left to the data-access call.
                dt1 = db1.SelectListData(strShizaiCD, strRirekiCD)
            End Using
            If IsNothing(dt1) Then
                Return Nothing
            End If
            ' Clone takes the columns only, and ImportRow copies each row with its values and row
            ' state into the new table.
            Dim dt2 As DataTable = dt1.Clone
            For Each dr As DataRow In dt1.Rows
                dt2.ImportRow(dr)
            Next
            Return dt2
        End Function

        Public Function SelectListData2(Optional ByVal strDaibunruiCD As String = "", Optional ByVal strCyubunruiCD As String = "", Optional ByVal strSyobunruiCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
            Dim dt1 As DataTable = Nothing
            Using db1 As New dbaSekisanShiryoShizaiMaster
                ' The four codes go to SelectListData2 in the same order they are declared here.
                dt1 = db1.SelectListData2(strDaibunruiCD, strCyubunruiCD, strSyobunruiCD, strRirekiCD)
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
#End Region

        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            Dim db As IDbConnection = Nothing
            Dim tr As IDbTransaction = Nothing
            Try
                db = Helper.GetConnection("1", "積算資料マスタ")
                db.Open()
                ' One transaction covers the whole list, so a delete that fails undoes the deletes
                ' already done in this call.
                tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaSekisanShiryoShizaiMaster
                    For Each obj As entitySekisanShiryoShizaiMaster In delArray
                        dba.Delete(tr, obj)
                    Next
                End Using

                tr.Commit()

            Catch ex As Exception
                ' tr is Nothing if the connection could not be got or opened, so the rollback is
                ' skipped then.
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
            ' This line is reached only after Commit; any failure leaves through the rethrown
            ' exception instead, so False is never returned.
            Return True
        End Function

        Public Function RegistData(ByVal regArray As ArrayList) As Boolean
            Dim db As IDbConnection = Nothing
            Dim tr As IDbTransaction = Nothing
            Try
                db = Helper.GetConnection("1", "積算資料マスタ")
                db.Open()
                tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaSekisanShiryoShizaiMaster
                    For Each obj As entitySekisanShiryoShizaiMaster In regArray
                        ' Each entity is inserted in list order; an empty list still opens a
                        ' connection and commits an empty transaction.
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
            Return True
        End Function

    End Class
End Namespace
