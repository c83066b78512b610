' Serves KingakuRitsuCyosei records through dbaKingakuRitsuCyosei, using different connection
' arguments from the KensetsuBukka classes. Reads return detached copies of the data class's
' tables, and one search retypes its first three columns before copying. Single records are looked
' up by code. Writes run a batch of deletes, or inserts followed by updates, inside one
' ReadCommitted transaction that commits everything or rolls back, logs and rethrows.
Imports SytaVan.DBA
Imports MelleRa.DBA.DbCommon
Imports Entity = SytaVan.Entity
Imports MelleRa.BR
Imports MelleRa.DBA.Helper
Imports EvmeFen
Namespace BR
Public Class brKingakuRitsuCyosei
    Inherits MelleRa.BR.BaseBusinessRule
    ''' <summary>
    ''' Empty override of the base hook; nothing is configured.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub
    ''' <summary>
    ''' All entities in DeleteArray are deleted on one transaction; a failure, including a list
    ''' element of another type, rolls back the deletes already made and is rethrown after logging.
    ''' </summary>
    Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        ' If the connection cannot be created or opened, tran is still Nothing, so the Catch skips
        ' the rollback and Finally disposes only the connection if it exists.
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKingakuRitsuCyosei()
                For Each ent As Entity.entityKingakuRitsuCyosei In DeleteArray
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
        Return True
    End Function

    ''' <summary>
    ''' Unfiltered list: Clone copies the columns, ImportRow copies each row, and a Nothing result
    ''' is passed through with Db still disposed.
    ''' </summary>
    Public Function SelectListData() As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKingakuRitsuCyosei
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
    ''' Every filter is forwarded to the data class unchanged, including the delete flag and the
    ''' from/to pairs for registration and update dates; how empty values are treated is decided
    ''' there.
    ''' </summary>
    Public Function SelectListData2(ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Dim Dt As DataTable
        Dim RtnDt As DataTable
        Using Db = New dbaKingakuRitsuCyosei
            Dt = Db.SelectListData2(strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser)
            If IsNothing(Dt) Then Return Nothing
            ' Initialize
            RtnDt = Dt.Clone
            ' CHANGE THE DATA TYPE
            RtnDt.Columns(0).DataType = GetType(System.String)
            ' DataType can only be changed while the table has no rows, so the columns must be
            ' retyped on the empty clone before any import. ImportRow then converts each value to
            ' the new type, so a numeric 5 in the first column arrives as "5", and a value that
            ' cannot be converted makes the import throw.
            RtnDt.Columns(1).DataType = GetType(System.String)
            ' The third column becomes Decimal, so a text value "1.5" arrives as 1.5 and its
            ' values compare as numbers rather than as text.
            RtnDt.Columns(2).DataType = GetType(System.Decimal)
            ' DATA IMPORT
            For Each row As DataRow In Dt.Rows
                RtnDt.ImportRow(row)
            Next
        End Using
        Return RtnDt
    End Function
    ''' <summary>
    ''' Inserts from regArray run before updates from updArray on the same transaction, so an update
    ''' can see rows inserted earlier in this call; any failure rolls back both loops.
    ''' </summary>
    Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim conn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            conn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            conn.Open()
            tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
            Using dba As New dbaKingakuRitsuCyosei()
                For Each ent As Entity.entityKingakuRitsuCyosei In regArray
                    dba.Insert1(tran, ent)
                Next
                For Each ent As Entity.entityKingakuRitsuCyosei In updArray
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
        ' Reached only after Commit, because the Catch rethrows, so the method never returns
        ' False.
        Return True
    End Function

    ''' <summary>
    ''' Returns whatever SelectUserData1 gives for Code, so the instance created on the next line is
    ''' replaced by the data class's result, whether that is an entity or Nothing.
    ''' </summary>
    Public Function SelectUserEntity(ByVal Code As String) As Entity.entityKingakuRitsuCyosei
        Dim RtnEntity As New Entity.entityKingakuRitsuCyosei
        Using dba As New dbaKingakuRitsuCyosei()
            RtnEntity = dba.SelectUserData1(Code)
        End Using
        Return RtnEntity
    End Function

End Class
End Namespace
