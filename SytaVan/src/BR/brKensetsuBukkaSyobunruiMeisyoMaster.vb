' Serves the KensetsuBukkaSyobunruiMeisyo master through dbaKensetsuBukkaSyobunruiMeisyoMaster.
' One list query is filtered by a Syobunrui code, and the other by a Cyubunrui code together with
' a Rireki code; both return a detached copy of the data class's table. Batch delete and insert
' use a ReadCommitted transaction on a newly opened connection. They commit every entity or roll
' back, log and rethrow.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKensetsuBukkaSyobunruiMeisyoMaster
    Inherits MelleRa.BR.BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base hook; no configuration is loaded.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' An omitted code reaches the data class as an empty string. Clone takes only the schema, and
    ''' ImportRow copies each row, so edits to the result do not touch the data class's table.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strSyobunruiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaSyobunruiMeisyoMaster
            Dt = Db.SelectListData(strSyobunruiCD)
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function

    ''' <summary>
    ''' Two optional filters, Cyubunrui and Rireki, go to the second query. The returned table is
    ''' copied the same way as in SelectListData, and Nothing is passed through unchanged.
    ''' </summary>
    Public Function SelectListData2(Optional ByVal strCyubunruiCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaSyobunruiMeisyoMaster
            Dt = Db.SelectListData2(strCyubunruiCD, strRirekiCD)
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function
    ''' <summary>
    ''' Delete
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        ' GetConnection and Open run inside Try so a failure there is still logged and rethrown;
        ' tran remains Nothing in that case, which skips the rollback.
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKensetsuBukkaSyobunruiMeisyoMaster()
                ' Every element must be this entity type, or the cast throws and the whole batch
                ' rolls back.
                For Each ent As Entity.entityKensetsuBukkaSyobunruiMeisyoMaster In delArray
                    dba.Delete(tran, ent)
                Next
            End Using
            ' The commit covers every delete at once, and an empty list commits nothing and
            ' returns True.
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
    ''' <summary>
    ''' Insert
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        ' Same transaction shape as DeleteData: failures roll back, are logged and rethrown, so
        ' the True at the end always means a commit.
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using dba As New dbaKensetsuBukkaSyobunruiMeisyoMaster()
                For Each ent As Entity.entityKensetsuBukkaSyobunruiMeisyoMaster In regArray
                    ' Rows are inserted in list order on the shared transaction, and a failure
                    ' undoes the earlier inserts too.
                    dba.Insert(tran, ent)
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
