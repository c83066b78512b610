' Serves the KensetsuBukkaShizai master through dbaKensetsuBukkaShizaiMaster. Two list queries,
' filtered by a Hinmoku or Syobunrui code together with a Rireki code, each return a detached copy
' of the data class's table. Delete and insert apply an ArrayList of entities inside one
' ReadCommitted transaction and either commit all of them or roll back, log and rethrow. Each call
' builds and disposes its own data-access object.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKensetsuBukkaShizaiMaster
    Inherits MelleRa.BR.BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base hook; nothing is configured.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' Both codes default to empty strings and are forwarded unchanged. Clone gives an empty table
    ''' with the same columns, and ImportRow fills it row by row, keeping values and row state.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strHinmokuCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaShizaiMaster
            Dt = Db.SelectListData(strHinmokuCD, strRirekiCD)
            ' Nothing from the data class is returned as is; the Using block still disposes Db on
            ' this early return.
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function
    ''' <summary>
    ''' Same copy pattern, but the data class's second query is filtered by a Syobunrui code instead
    ''' of a Hinmoku code.
    ''' </summary>
    Public Function SelectListData2(Optional ByVal strSyobunruiCD As String = "", Optional ByVal strRirekiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaShizaiMaster
            Dt = Db.SelectListData2(strSyobunruiCD, strRirekiCD)
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function

    ''' <summary>
    ''' Batch delete on a fresh connection; tran stays Nothing if opening fails, so the rollback and
    ''' dispose steps below only touch what was created.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKensetsuBukkaShizaiMaster()
                ' A list element that is not this entity type fails the cast and rolls back the
                ' deletes already made.
                For Each ent As Entity.entityKensetsuBukkaShizaiMaster In delArray
                    dba.Delete(tran, ent)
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
        ' Only reachable after Commit, so a True result means the whole batch was saved.
        Return True
    End Function
    ''' <summary>
    ''' Insert
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using dba As New dbaKensetsuBukkaShizaiMaster()
                ' Inserts follow list order on one transaction; if one fails, the earlier ones are
                ' undone with it.
                For Each ent As Entity.entityKensetsuBukkaShizaiMaster In regArray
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
