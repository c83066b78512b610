' Wraps one data-access class so callers can read and write records. List and single-record reads
' create a data-access object, take its result and dispose it. Each write method opens its own SQL
' Server connection and starts a ReadCommitted transaction. It then passes every entity of an
' ArrayList, with that transaction, to the data-access object and commits. Any exception rolls the
' batch back, is logged and is rethrown, so a write method returns True whenever it returns at
' all. No state is kept between calls, so the methods can be called in any order.
Option Strict On
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports MelleRa.BR
Imports EvmeFen

Namespace BR
    Public Class brSetMeisaiFile
        Inherits BaseBusinessRule

        Protected Overrides Sub LoadConfigurator()
            'スーパークラスで作成済み
        End Sub

#Region " List Method "
        ''' <summary>
        ''' Both filters default to empty strings and are passed unchanged to the data-access query;
        ''' what an empty filter selects is decided there.
        ''' </summary>
        Public Function SelectListData(Optional strMeisaiTsunagiKbn As String = "", Optional strGyoNo As String = "") As DataTable
            Dim dt As DataTable
            Dim dba As New DBA.dbaSetMeisaiFile()
            Try
                dt = dba.SelectListData(strMeisaiTsunagiKbn, strGyoNo)
                ' A Nothing result is passed straight through, and the Finally block still
                ' disposes the data-access object.
                If IsNothing(dt) Then
                    Return Nothing
                End If
                ' Clone copies only the schema, and ImportRow copies each row with its values and
                ' row state. The caller therefore gets a table separate from the one produced by
                ' the data-access object, which Finally disposes. An empty result gives an empty
                ' table with the same columns.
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
        ''' Returns exactly what SelectUserData gives for the two keys; Using disposes the
        ''' data-access object before the return.
        ''' </summary>
        Public Function SelectUserEntity(ByVal strMeisaiTsunagiKbn As String, strGyoNo As String) As Entity.entitySetMeisaiFile
            Dim ent As New Entity.entitySetMeisaiFile
            Using dba As New DBA.dbaSetMeisaiFile()
                ent = dba.SelectUserData(strMeisaiTsunagiKbn, strGyoNo)
            End Using
            Return ent
        End Function

#End Region

#Region " Delete method "

        ''' <summary>
        ''' Deletes every entity in delArray within one transaction, so either all deletes commit
        ''' or, if any call throws, all are rolled back. An empty list commits an empty transaction
        ''' and returns True.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaSetMeisaiFile()
                    ' For Each casts each ArrayList item to the entity type; an item of another
                    ' type throws InvalidCastException, which rolls back the deletes already made.
                    For Each ent As Entity.entitySetMeisaiFile In delArray
                        dba.Delete(tran, ent)
                    Next
                End Using

                tran.Commit()

            Catch ex As Exception

                ' tran is still Nothing if getting or opening the connection failed, so a rollback
                ' is only attempted once a transaction exists.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Logging.Error(ex)
                ' Throw rethrows the original exception with its stack, so callers see the failure
                ' instead of a False result.
                Throw
            Finally
                ' The transaction is disposed before its connection; both Nothing checks cover
                ' failures that happened before the variable was assigned.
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
        ''' Same transaction handling as DeleteData, but each entity goes to Delete2 instead of
        ''' Delete; the data-access class decides what differs between the two.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaSetMeisaiFile()
                    For Each ent As Entity.entitySetMeisaiFile In delArray
                        dba.Delete2(tran, ent)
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

#Region " Regist method "

        ''' <summary>
        ''' Updates run before inserts, all in one transaction, so a failure in any insert also
        ''' undoes the updates already made. Empty lists commit without changes.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try

                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaSetMeisaiFile()
                    For Each ent As Entity.entitySetMeisaiFile In updArray
                        dba.Update(tran, ent)
                    Next
                    For Each ent As Entity.entitySetMeisaiFile In regArray
                        dba.Insert(tran, ent)
                    Next
                End Using

                ' Commit is reached only after every update and insert has succeeded.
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

    End Class
End Namespace
