' Wraps the dbaMitsumoriShiyoData calls for one data table: a filtered list read, four delete
' variants, registration, a copy between two values of strMitsumoriNo and an Update6 call. Reads
' return a detached copy of the DBA table, or Nothing. Every write method opens its own connection
' with the same GetConnection arguments, which differ from those of the two master rules. It runs
' its DBA calls on one ReadCommitted transaction and commits only if all succeed. Failures are
' rolled back, logged and rethrown, so False is never returned.
Imports System.Data
Imports System.Data.SqlClient
Imports Dba = SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' 見積仕様書情報データ ビジネスルールクラス
''' </summary>
Public Class brMitsumoriShiyoData
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' Both filters default to empty strings and reach the DBA unchanged. Rows are copied into an
    ''' empty clone so the returned table is detached from the DBA's, and an empty result gives an
    ''' empty table.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", Optional ByVal strGyoichi As String = "") As DataTable
        Using objDba As New Dba.dbaMitsumoriShiyoData
            Dim Res As DataTable = objDba.SelectListData(strMitsumoriNo, strGyoichi)
            If IsNothing(Res) Then Return Nothing
            Dim dt As DataTable = Res.Clone
            For Each dr As DataRow In Res.Rows
                dt.ImportRow(dr)
            Next
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' A single Delete call for strMitsumoriNo, still wrapped in a transaction, so anything Delete
    ''' changed before failing is rolled back.
    ''' </summary>
    Public Function DeleteData(ByVal strMitsumoriNo As String) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                objDba.Delete(trn, strMitsumoriNo)
            End Using
            trn.Commit()
        Catch ex As Exception
            ' A failure in GetConnection, Open or BeginTransaction leaves trn as Nothing, so
            ' rollback runs only when a transaction was begun.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Applies Delete2 to each entityMitsumoriShiyoData in delArray as one unit. An element of
    ''' another type fails the loop cast and everything is rolled back, and an empty list commits an
    ''' empty transaction.
    ''' </summary>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                For Each mst As Entity.entityMitsumoriShiyoData In delArray
                    objDba.Delete2(trn, mst)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Passes the strMitsumoriNo and decGyoichi pair to Delete3 in a transaction of its own.
    ''' </summary>
    Public Function DeleteData3(ByVal strMitsumoriNo As String, ByVal decGyoichi As Decimal) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                objDba.Delete3(trn, strMitsumoriNo, decGyoichi)
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as DeleteData2, except that each element goes through Delete4.
    ''' </summary>
    Public Function DeleteData4(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                For Each mst As Entity.entityMitsumoriShiyoData In delArray
                    objDba.Delete4(trn, mst)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Unlike the two master rules, updates run before inserts here: all of updArray goes through
    ''' Update, then all of regArray through Insert, on one transaction. A failing insert therefore
    ''' also undoes the updates. Both lists must be non-null, or the loop throws and rolls back.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' objDba is disposed before Commit; the transaction and connection stay owned by this
            ' method.
            Using objDba As New Dba.dbaMitsumoriShiyoData
                For Each mst As Entity.entityMitsumoriShiyoData In updArray
                    objDba.Update(trn, mst)
                Next
                For Each mst2 As Entity.entityMitsumoriShiyoData In regArray
                    objDba.Insert(trn, mst2)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Passes strSMitsumoriNo, strDMitsumoriNo and strMachine unchanged to the DBA's CopyData.
    ''' Whatever it writes commits or rolls back as one unit.
    ''' </summary>
    Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                objDba.CopyData(trn, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The only database work is the single Update6 call for strMitsumoriNo, run in its own
    ''' transaction.
    ''' </summary>
    Public Function RegistData6(ByVal strMitsumoriNo As String) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriShiyoData
                objDba.Update6(trn, strMitsumoriNo)
            End Using
            trn.Commit()
        Catch ex As Exception
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' Reached only after Commit, because every failure above is rethrown.
        Return True
    End Function

End Class
End Namespace
