' Provides business rules over dbaSekokbnMaster, where the caller names the database and,
' optionally, the server on each call. Writes pass those names to Helper.GetConnection and run the
' whole entity list in one ReadCommitted transaction, committing all or rolling back all, then
' logging and rethrowing. Reads pass the names to the data-access object instead. List reads
' return a row-by-row copy of the data-access table, Exists returns a count as an Integer, and
' SelectUserEntity returns one entity. No fields are kept, so each call stands alone.
Option Explicit On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports EvmeFen
Imports System.Data.SqlClient
Imports System.Xml.XPath

Namespace BR
    Public Class brSekokbnMaster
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

        ''' <summary>
        ''' Differs from DeleteData1 only in calling Delete0 on each entity; both run their deletes
        ''' in one transaction per call.
        ''' </summary>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim db As IDbConnection = Nothing
            Dim tr As IDbTransaction = Nothing
            Try
                ' An omitted strServerName arrives as an empty string and is passed on unchanged
                ' to Helper.GetConnection.
                db = Helper.GetConnection("1", strMasterDBName, strServerName)
                db.Open()
                tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaSekokbnMaster
                    For Each obj As entitySekokbnMaster In DeleteArray
                        dba.Delete0(tr, obj)
                    Next
                End Using

                tr.Commit()

            Catch ex As Exception
                ' tr is Nothing if the connection could not be got or opened, so only a
                ' transaction that has begun is rolled back.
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
            ' This line is reached only after Commit, so the result is either True or a rethrown
            ' exception; an empty list still commits and returns True.
            Return True
        End Function

        Public Function DeleteData1(ByVal DeleteArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim db As IDbConnection = Nothing
            Dim tr As IDbTransaction = Nothing
            Try
                db = Helper.GetConnection("1", strMasterDBName, strServerName)
                db.Open()
                tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaSekokbnMaster
                    For Each obj As entitySekokbnMaster In DeleteArray
                        dba.Delete1(tr, obj)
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

        Public Function Exists(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Integer
            Dim kensu As Integer = 0
            Using db As New dbaSekokbnMaster
                ' CInt converts the data-access result to Integer. A fractional value is rounded
                ' to the nearest even integer, so 2.5 becomes 2, and a value outside the Integer
                ' range throws OverflowException.
                kensu = CInt(db.Exists(strMasterDBName, strServerName))
            End Using
            Return kensu
        End Function

        Public Function SelectListData0(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As DataTable
            Dim dt1 As DataTable = Nothing
            Using db1 As New dbaSekokbnMaster
                dt1 = db1.SelectListData0(strMasterDBName, strServerName)
            End Using
            If IsNothing(dt1) Then
                Return Nothing
            End If
            ' Clone copies the columns only, and ImportRow copies each row with its values and row
            ' state, giving the caller a table apart from the data-access one.
            Dim dt2 As DataTable = dt1.Clone
            For Each dr As DataRow In dt1.Rows
                dt2.ImportRow(dr)
            Next
            Return dt2
        End Function

        Public Function SelectListData(ByVal strMasterDBName As String, Optional ByVal strServerName As String = "", Optional ByVal strSekoKbn As String = "") As DataTable
            Dim dt1 As DataTable = Nothing
            Using db1 As New dbaSekokbnMaster
                ' strSekoKbn comes first in the data-access call, even though it is the last
                ' parameter of this method.
                dt1 = db1.SelectListData(strSekoKbn, strMasterDBName, strServerName)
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

        Public Function SelectUserEntity(ByVal strMasterDBName As String, ByVal strServerName As String, ByVal strSekoKbn As String) As entitySekokbnMaster
            ' The object created here is replaced by SelectUserData's result, so the caller gets
            ' exactly what that call returns.
            Dim ent As New entitySekokbnMaster
            Using db As New dbaSekokbnMaster
                ent = db.SelectUserData(strSekoKbn, strMasterDBName, strServerName)
            End Using
            Return ent
        End Function

        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Boolean
            Dim db As IDbConnection = Nothing
            Dim tr As IDbTransaction = Nothing
            Try
                db = Helper.GetConnection("1", strMasterDBName, strServerName)
                db.Open()
                tr = db.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaSekokbnMaster
                    ' All inserts run before any update, and both loops share one transaction, so
                    ' a failing update also undoes every insert of this call.
                    For Each obj As entitySekokbnMaster In regArray
                        dba.Insert1(tr, obj)
                    Next
                    For Each obj As entitySekokbnMaster In updArray
                        dba.Update1(tr, obj)
                    Next
                End Using

                tr.Commit()

            Catch ex As Exception
                If Not IsNothing(tr) Then
                    tr.Rollback()
                End If
                Logging.Error(ex)
                ' Throw rethrows the original exception, and the Finally block then disposes the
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


    End Class
End Namespace
