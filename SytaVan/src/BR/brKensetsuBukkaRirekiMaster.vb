' Serves the KensetsuBukkaRireki master through dbaKensetsuBukkaRirekiMaster. It returns a
' detached copy of the list table and single entities, either looked up by a numeric code or
' picked without a key. Writes open their own connection and ReadCommitted transaction. They
' either apply a whole batch of deletes, or inserts followed by updates, or roll back, log and
' rethrow.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKensetsuBukkaRirekiMaster
    Inherits MelleRa.BR.BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base hook; no configuration is loaded.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' All-or-nothing batch delete: every entity in DeleteArray goes through Delete1 on one
    ''' transaction, and any failure rolls back the whole batch before the exception is rethrown.
    ''' </summary>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        ' If GetConnection or Open fails, tran is still Nothing, so the Catch skips the rollback
        ' and Finally disposes only what exists.
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKensetsuBukkaRirekiMaster()
                For Each ent As Entity.entityKensetsuBukkaRirekiMaster In DeleteArray
                    dba.Delete1(tran, ent)
                Next
            End Using
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Call Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If
        End Try
        ' Reached only after a commit, because every failure is rethrown; the function therefore
        ' never returns False.
        Return True
    End Function

    ''' <summary>
    ''' Takes no filter; Clone copies the schema and ImportRow copies each row, so the returned
    ''' table is separate from the data class's own.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaRirekiMaster
            Dt = Db.SelectListData
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function
    ''' <summary>
    ''' CDec turns EmpCd into a Decimal before any query runs, so a string such as "12" becomes 12,
    ''' while a non-numeric or empty string throws InvalidCastException here.
    ''' </summary>
    Public Function SelectUserEntity1(ByVal EmpCd As String) As Entity.entityKensetsuBukkaRirekiMaster
        Dim RtnEntity As Entity.entityKensetsuBukkaRirekiMaster = Nothing
        Using dba As New dbaKensetsuBukkaRirekiMaster()
            RtnEntity = dba.SelectUserData1(CDec(EmpCd))
        End Using
        Return RtnEntity
    End Function
    ''' <summary>
    ''' Takes no key; which record comes back, if any, is decided by SelectUserData2 in the data
    ''' class.
    ''' </summary>
    Public Function SelectUserEntity2() As Entity.entityKensetsuBukkaRirekiMaster
        Dim RtnEntity As Entity.entityKensetsuBukkaRirekiMaster = Nothing
        Using dba As New dbaKensetsuBukkaRirekiMaster()
            RtnEntity = dba.SelectUserData2()
        End Using
        Return RtnEntity
    End Function


    ''' <summary>
    ''' Inserts from regArray run before the updates from updArray, all on the same transaction, so
    ''' an update can see rows inserted earlier in this call; a failure in either loop rolls back
    ''' both.
    ''' </summary>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKensetsuBukkaRirekiMaster()
                For Each ent As Entity.entityKensetsuBukkaRirekiMaster In regArray
                    dba.Insert1(tran, ent)
                Next
                ' An empty updArray simply skips this loop, so the method also serves insert-only
                ' saves.
                For Each ent As Entity.entityKensetsuBukkaRirekiMaster In updArray
                    dba.Update1(tran, ent)
                Next
            End Using
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Call Logging.Error(ex)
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

End Class
End Namespace
