' Serves one master table's list queries, deletes, registration and single-record lookup by
' handing each to a dbaMitsumoriMeisaiKikaku instance. Reads return a detached copy of the DBA's
' DataTable, or Nothing when the DBA returns Nothing. Each write method opens its own connection,
' runs every DBA call on one ReadCommitted transaction and commits only when all of them succeed.
' Any exception is rolled back, logged and rethrown, so callers get True or an exception and never
' False.
Imports System.Data
Imports System.Data.SqlClient
Imports Dba = SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' 見積明細管理(規格)情報マスタ ビジネスルールクラス
''' </summary>
Public Class brMitsumoriMeisaiKikaku
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' Imports each DBA row into an empty clone of its schema, so the returned table does not share
    ''' rows with the DBA's table; an empty result gives an empty table.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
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
        Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
            Dim Res As DataTable = objDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(Res) Then Return Nothing
            Dim dt As DataTable = Res.Clone
            ' Column types are reset while the clone is still empty, because a DataColumn's
            ' DataType cannot change once the table holds data; importing first would make these
            ' assignments throw. The DBA result needs at least eight columns. Imported values are
            ' converted to the new types, for example a numeric 3 in column 3 becomes Int32 3.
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
    ''' Every entity in delArray is deleted in one transaction, so either all deletes commit or none
    ''' do. An empty list still opens a connection and commits an empty transaction. An element that
    ''' is not an entityMast fails the loop cast and is rolled back like a failed delete.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
                For Each mst As Entity.entityMast In delArray
                    objDba.Delete(trn, mst)
                Next
            End Using
            trn.Commit()
        Catch ex As Exception
            ' trn is still Nothing when GetConnection, Open or BeginTransaction threw, so a
            ' rollback is attempted only once a transaction exists.
            If Not IsNothing(trn) Then
                trn.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            ' The transaction is released before its connection, and each only if it was created.
            If Not IsNothing(trn) Then
                trn.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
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
    ''' Inserts all of regArray before updating all of updArray on the same transaction, so a
    ''' failing update also undoes the inserts already made. Both lists must be non-null, because
    ''' For Each over Nothing throws and the work is rolled back.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim trn As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' objDba is disposed before Commit, because the connection and transaction belong to
            ' this method and not to the DBA object.
            Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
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
    ''' Returns whatever SelectUserData gives for Meisyo, including Nothing; the entityMast created
    ''' on the declaration line is overwritten.
    ''' </summary>
    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
        Dim mst As New Entity.entityMast
        Using objDba As New Dba.dbaMitsumoriMeisaiKikaku
            mst = objDba.SelectUserData(Meisyo)
        End Using
        Return mst
    End Function

End Class
End Namespace
