' Wraps one data-access class with numbered variants of reads, registration and deletion. Each
' read creates a data-access object, takes its result and disposes it. Each write opens a SQL
' Server connection and starts a ReadCommitted transaction, which it passes to every data-access
' call it makes before committing. On any exception it rolls back, logs and rethrows. Calls share
' no state, so their order is up to the caller, and the write methods return True whenever they
' return.
Option Strict On
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports MelleRa.BR
Imports EvmeFen

Namespace BR
    Public Class brShizaiMasterMeisyoFile
        Inherits BaseBusinessRule

        Protected Overrides Sub LoadConfigurator()
            ''スーパークラスで作成済み
        End Sub

#Region " List Method "

        ''' <summary>
        ''' Copies the rows into a table cloned from the result's schema, so the returned table is
        ''' separate from the disposed data-access object. Nothing passes through unchanged, and an
        ''' empty result gives an empty table.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim dt As DataTable
            Dim dba As New DBA.dbaShizaiMasterMeisyoFile()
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

#Region " SelectEntity "

        ''' <summary>
        ''' Starts from Nothing and returns whatever SelectUserData1 gives for Code.
        ''' </summary>
        Public Function SelectUserEntity1(Code As String) As Entity.entityShizaiMasterMeisyoFile
            Dim ent As Entity.entityShizaiMasterMeisyoFile = Nothing
            Using dba As New DBA.dbaShizaiMasterMeisyoFile
                ent = dba.SelectUserData1(Code)
            End Using
            Return ent
        End Function

        ''' <summary>
        ''' Same pattern as SelectUserEntity1, but keyed by strDBname through SelectUserData2.
        ''' </summary>
        Public Function SelectUserEntity2(ByVal strDBname As String) As Entity.entityShizaiMasterMeisyoFile
            Dim ent As Entity.entityShizaiMasterMeisyoFile = Nothing
            Using dba As New DBA.dbaShizaiMasterMeisyoFile
                ent = dba.SelectUserData2(strDBname)
            End Using
            Return ent
        End Function

        ''' <summary>
        ''' Same pattern again through SelectUserData3; this method and SelectUserEntity2 differ
        ''' only in which data-access query they call.
        ''' </summary>
        Public Function SelectUserEntity3(ByVal strDBname As String) As Entity.entityShizaiMasterMeisyoFile
            Dim ent As Entity.entityShizaiMasterMeisyoFile = Nothing
            Using dba As New DBA.dbaShizaiMasterMeisyoFile
                ent = dba.SelectUserData3(strDBname)
            End Using
            Return ent
        End Function

#End Region

#Region " Regist method "

        ''' <summary>
        ''' Inserts every entity in regArray, then updates every entity in updArray, all in one
        ''' transaction, so a failed update also undoes the inserts. Empty lists commit without
        ''' changes.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaShizaiMasterMeisyoFile
                    ' For Each casts each item to the entity type; an item of another type throws
                    ' and the whole batch is rolled back.
                    For Each reg As Entity.entityShizaiMasterMeisyoFile In regArray
                        dba.Insert1(tran, reg)
                    Next
                    For Each upd As Entity.entityShizaiMasterMeisyoFile In updArray
                        dba.Update1(tran, upd)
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

#Region " Delete Method "

        ''' <summary>
        ''' Takes no entities: Delete0 is called once with the transaction, and the data-access
        ''' class decides what it removes. Each method here runs its own transaction, so DeleteData0
        ''' followed by RegistData1 means two separate commits, and a failure in the second does not
        ''' restore what the first removed.
        ''' </summary>
        Public Function DeleteData0() As Boolean
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaShizaiMasterMeisyoFile
                    dba.Delete0(tran)
                End Using
                tran.Commit()
            Catch ex As Exception
                ' tran is Nothing if the connection failed before BeginTransaction, so the
                ' rollback is skipped then.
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
        ''' Calls Delete1 for each entity in DeleteArray within one transaction; an empty list
        ''' commits nothing and returns True.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim conn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing
            Try
                conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New DBA.dbaShizaiMasterMeisyoFile
                    For Each upd As Entity.entityShizaiMasterMeisyoFile In DeleteArray
                        dba.Delete1(tran, upd)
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
                ' Disposal runs on both the success and the failure path, transaction first and
                ' then connection.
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
