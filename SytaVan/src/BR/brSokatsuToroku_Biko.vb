' Wraps one data-access class whose write methods take Entity.entityMast items. Reads create a
' data-access object, copy its table into a new one and dispose it, and SelectListData2 also fixes
' the column types of that copy. Writes open a SQL Server connection and start a ReadCommitted
' transaction. They pass that transaction to every data-access call for the items of an ArrayList,
' then commit. On any exception they roll back, log and rethrow, so they only ever return True.
Option Strict On
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports MelleRa.BR
Imports EvmeFen

Namespace BR
    Public Class brSokatsuToroku_Biko
        Inherits BaseBusinessRule

        Protected Overrides Sub LoadConfigurator()
            ''スーパークラスで作成済み
        End Sub

#Region " List Method "
        ''' <summary>
        ''' Returns a copy of the data-access result built with Clone and ImportRow, so the result
        ''' outlives the disposed data-access object; Nothing is returned as Nothing.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim dt As DataTable
            Dim dba As New DBA.dbaSokatsuToroku_Biko()
            Try
                dt = dba.SelectListData()
                If IsNothing(dt) Then
                    Return Nothing
                End If
                Dim dt2 = dt.Clone()
                For Each dr As DataRow In dt.Rows
                    dt2.ImportRow(dr)
                Next
                Return dt2
            Finally
                If Not dba Is Nothing Then
                    dba.Dispose()
                End If
            End Try
        End Function


#End Region

#Region " Search Method "
        ''' <summary>
        ''' All eight arguments go unchanged to the data-access query; this method only reshapes the
        ''' result.
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String, bolDelFlg As Boolean, strTorokubiSt As String, strTorokubiEN As String, strKoshinbiST As String, strKoshinbiEN As String, strTorokuUser As String, strKoshinUser As String) As DataTable
            Dim dt As DataTable
            Dim dba As New DBA.dbaSokatsuToroku_Biko()
            Try
                dt = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
                If IsNothing(dt) Then
                    Return Nothing
                End If
                Dim dt2 = dt.Clone()
                ' Column types are changed on the Clone while it has no rows, because DataType
                ' can't be changed once a column holds data. Afterwards column 3 is Integer and
                ' columns 0 to 2 and 4 to 7 are String. The query result must have at least eight
                ' columns, or the index throws.
                dt2.Columns(0).DataType = GetType(String)
                dt2.Columns(1).DataType = GetType(String)
                dt2.Columns(2).DataType = GetType(String)
                dt2.Columns(3).DataType = GetType(Integer)
                dt2.Columns(4).DataType = GetType(String)
                dt2.Columns(5).DataType = GetType(String)
                dt2.Columns(6).DataType = GetType(String)
                dt2.Columns(7).DataType = GetType(String)

                ' ImportRow copies each source row into the retyped columns; Finally disposes the
                ' data-access object whether or not the copy succeeds.
                For Each dr As DataRow In dt.Rows
                    dt2.ImportRow(dr)
                Next
                Return dt2
            Finally
                If Not dba Is Nothing Then
                    dba.Dispose()
                End If
            End Try
        End Function
#End Region

#Region " Delete Method "
        ''' <summary>
        ''' Calls Delete for each entity in one transaction; any exception rolls back all deletes
        ''' made so far, is logged and is rethrown.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaSokatsuToroku_Biko()
                    ' For Each casts each item to Entity.entityMast; an item of another type
                    ' throws and triggers the rollback.
                    For Each upd As Entity.entityMast In delArray
                        dba.Delete(tran, upd)
                    Next
                End Using

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Same transaction handling as DeleteData, but each entity is routed to Delete2.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaSokatsuToroku_Biko()
                    For Each upd As Entity.entityMast In delArray
                        dba.Delete2(tran, upd)
                    Next
                End Using

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

#Region " Regist Method "
        ''' <summary>
        ''' Inserts every regArray entity before updating every updArray entity, in one transaction,
        ''' so an update failure also undoes the inserts. Empty lists commit without changes.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaSokatsuToroku_Biko()
                    For Each reg As Entity.entityMast In regArray
                        dba.Insert(tran, reg)
                    Next
                    For Each upd As Entity.entityMast In updArray
                        dba.Update(tran, upd)
                    Next
                End Using

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

#Region " Select Entity Method "
        ''' <summary>
        ''' Returns exactly what SelectUserData gives for Meisyo, once Using has disposed the
        ''' data-access object.
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast
            Dim ent As New Entity.entityMast

            Using dba As New DBA.dbaSokatsuToroku_Biko()
                ent = dba.SelectUserData(Meisyo)
            End Using

            Return ent
        End Function
#End Region

    End Class
End Namespace
