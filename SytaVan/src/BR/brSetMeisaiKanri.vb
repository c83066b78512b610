' Wraps one data-access class for reading and writing records. Reads create a data-access object,
' copy or return its result and dispose it. Writes open a SQL Server connection and run every
' entity of the given ArrayLists through the data-access object inside one ReadCommitted
' transaction, then commit. Any exception rolls the whole batch back, is logged and is rethrown.
' RegistData also passes an update flag to every update and returns the value produced by the last
' insert.
Option Strict On
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports MelleRa.BR
Imports EvmeFen
Namespace BR
    Public Class brSetMeisaiKanri
        Inherits BaseBusinessRule

        Protected Overrides Sub LoadConfigurator()
            'スーパークラスで作成済み
        End Sub

#Region " List Method "
        ''' <summary>
        ''' All three filters default to empty strings and go unchanged to the data-access query.
        ''' The rows are copied into a new table made from a schema Clone before the data-access
        ''' object is disposed, and a Nothing result is returned as Nothing.
        ''' </summary>
        Public Function SelectListData(Optional strGyoNo As String = "", Optional strHinagataMeisyo As String = "", Optional strBunrui As String = "") As DataTable
            Dim dt As DataTable
            Dim dba As New DBA.dbaSetMeisaiKanri()
            Try
                dt = dba.SelectListData(strGyoNo, strHinagataMeisyo, strBunrui)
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

#Region " Select Entity Method "

        ''' <summary>
        ''' Returns what SelectUserData gives for the key, after Using has disposed the data-access
        ''' object.
        ''' </summary>
        Public Function SelectUserEntity(ByVal strGyoNo As String) As Entity.entitySetMeisaiKanri
            Dim ent As New Entity.entitySetMeisaiKanri
            Using dba As New DBA.dbaSetMeisaiKanri()
                ent = dba.SelectUserData(strGyoNo)
            End Using
            Return ent
        End Function

#End Region

#Region " Delete method "

        ''' <summary>
        ''' Deletes all entities in one transaction; a throw from any of them rolls back the others,
        ''' is logged and is rethrown, so True is the only value ever returned.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaSetMeisaiKanri()
                    For Each ent As Entity.entitySetMeisaiKanri In delArray
                        dba.Delete(tran, ent)
                    Next
                End Using

                tran.Commit()

            Catch ex As Exception

                ' Rollback is skipped when the connection could not be obtained or opened, because
                ' no transaction was started then.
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

#Region " Regist method "

        ''' <summary>
        ''' blnKoshin defaults to True and is handed to every Update call. The Integer result is 0
        ''' when regArray is empty, and otherwise the value returned by the last Insert.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList, Optional blnKoshin As Boolean = True) As Integer
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Dim intGyoNo As Integer = 0
            Try

                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaSetMeisaiKanri()
                    For Each ent As Entity.entitySetMeisaiKanri In updArray
                        dba.Update(tran, ent, blnKoshin)
                    Next
                    For Each ent As Entity.entitySetMeisaiKanri In regArray
                        ' Each Insert overwrites intGyoNo, so only the last value survives: if
                        ' three inserts return 10, 11 and 12, the method returns 12. Updates run
                        ' first, so the value always comes from the end of the batch.
                        intGyoNo = dba.Insert(tran, ent)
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

            ' Reached only after Commit; on failure the exception is rethrown and no value is
            ' returned.
            Return intGyoNo
        End Function

#End Region

    End Class
End Namespace
