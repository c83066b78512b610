' Handles list reads, deletes, registration and single-record lookup for one master table through
' a dbaMitsumoriMeisaiShiyo instance. A read copies the DBA's DataTable into a new table, or
' passes on Nothing. A write opens a fresh connection, begins a ReadCommitted transaction, gives
' that transaction to each DBA call and commits at the end. On any exception it rolls back, logs
' and rethrows, so a returned value is always True.
Imports System.Data
Imports System.Data.SqlClient
Imports Dba = SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' 見積明細管理(仕様)情報マスタ ビジネスルールクラス
''' </summary>
Public Class brMitsumoriMeisaiShiyo
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' The clone takes the schema without rows, and ImportRow then copies each row with its values,
    ''' so the caller can change the result without touching the DBA's table. An empty DBA result
    ''' gives an empty table.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
            Dim Res As DataTable = objDba.SelectListData()
            If IsNothing(Res) Then Return Nothing
            Dim dt As DataTable = Res.Clone
            For Each dr As DataRow In Res.Rows
                dt.ImportRow(dr)
            Next
            Return dt
        End Using
    End Function

    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
            Dim Res As DataTable = objDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(Res) Then Return Nothing
            Dim dt As DataTable = Res.Clone
            ' These reassignments work only because the clone has no rows yet; DataType is fixed
            ' once data is present. Column 3 becomes Int32 and the other seven columns become
            ' String, so a DBA result with fewer than eight columns makes Columns throw.
            dt.Columns(0).DataType = GetType(String)
            dt.Columns(1).DataType = GetType(String)
            dt.Columns(2).DataType = GetType(String)
            dt.Columns(3).DataType = GetType(Int32)
            dt.Columns(4).DataType = GetType(String)
            dt.Columns(5).DataType = GetType(String)
            dt.Columns(6).DataType = GetType(String)
            dt.Columns(7).DataType = GetType(String)
            For Each dr As DataRow In Res.Rows
                dt.ImportRow(dr)
            Next
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Deletes are all-or-nothing: each entityMast in delArray goes to Delete on the shared
    ''' transaction, and any failure undoes the deletes already done. A non-entityMast element fails
    ''' the loop cast and is handled the same way.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
                For Each mst As Entity.entityMast In delArray
                    objDba.Delete(trn, mst)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            ' Guards against a failure in GetConnection, Open or BeginTransaction, where no
            ' transaction exists yet.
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
    ''' Mirrors DeleteData with Delete2 in place of Delete.
    ''' </summary>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
                For Each mst As Entity.entityMast In delArray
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
    ''' Inserts from regArray come before updates from updArray, all on one transaction, so an
    ''' update failure also removes the new rows. Passing Nothing for either list throws in the loop
    ''' and rolls back.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' The DBA object only borrows trn; it is disposed here, before the commit that the
            ' method itself performs.
            Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
                For Each mst As Entity.entityMast In regArray
                    objDba.Insert(trn, mst)
                Next
                For Each mst2 As Entity.entityMast In updArray
                    objDba.Update(trn, mst2)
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
    ''' The lookup result replaces the new entityMast, so the caller gets SelectUserData's value for
    ''' Meisyo as is, Nothing included.
    ''' </summary>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
        Dim mst As New Entity.entityMast
        Using objDba As New Dba.dbaMitsumoriMeisaiShiyo
            mst = objDba.SelectUserData(Meisyo)
        End Using
        Return mst
    End Function

End Class
End Namespace
