' Serves the DaibunruiMeisyo master to callers through dbaKensetsuBukkaDaibunruiMeisyoMaster. The
' two list queries pass an optional code to the data class and return a detached copy of the table
' it builds. Delete and insert take an ArrayList of entities and apply all of them inside one
' ReadCommitted transaction on a newly opened connection. Each call creates and disposes its own
' data-access object, so no state is shared between calls. A write either commits every entity or
' rolls back, logs and rethrows.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKensetsuBukkaDaibunruiMeisyoMaster
    Inherits MelleRa.BR.BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base hook, so this class loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub
    ''' <summary>
    ''' An omitted code is passed on as an empty string, and the data class decides what that filter
    ''' means. Clone copies only the columns, and ImportRow then copies each row with its values and
    ''' row state, so the caller gets a table that is independent of the one the data class built.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strDaibunruiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaDaibunruiMeisyoMaster
            Dt = Db.SelectListData(strDaibunruiCD)
            ' A Nothing result is passed straight through; returning inside Using still disposes
            ' Db.
            If IsNothing(Dt) Then Return Nothing
            RtnDt = Dt.Clone
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function

    ''' <summary>
    ''' Same copy pattern as SelectListData, but filtered by a Rireki code through the data class's
    ''' second query.
    ''' </summary>
    Public Function SelectListData2(Optional ByVal strRirekiCD As String = "") As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKensetsuBukkaDaibunruiMeisyoMaster
            Dt = Db.SelectListData2(strRirekiCD)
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

        ' Both variables start as Nothing so Catch and Finally can tell how far setup got: if
        ' GetConnection or Open throws, there is no transaction to roll back, and only a
        ' connection that was created is disposed.
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKensetsuBukkaDaibunruiMeisyoMaster()
                ' Each ArrayList element is cast to the entity type; an element of any other type
                ' throws InvalidCastException, which rolls back every delete already sent.
                For Each ent As Entity.entityKensetsuBukkaDaibunruiMeisyoMaster In delArray
                    dba.Delete(tran, ent)
                Next
            End Using
            ' Commit runs only after every entity has gone through, so an empty list commits an
            ' empty transaction and still returns True.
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
        ' Failures never reach this line because the Catch rethrows, so the result is always True
        ' and callers learn of failure only through the exception.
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

            Using dba As New dbaKensetsuBukkaDaibunruiMeisyoMaster()
                For Each ent As Entity.entityKensetsuBukkaDaibunruiMeisyoMaster In regArray
                    ' Inserts run in list order within the one transaction, so a failing insert
                    ' also undoes the rows inserted before it.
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
