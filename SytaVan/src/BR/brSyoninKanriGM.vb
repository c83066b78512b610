' Business-rule layer that reads and writes one table through DBA.dbaSyoninKanriGM, working on
' entitySyoninKanriGM objects. It reads either a detached DataTable copy or a single entity by ID.
' Deletes and inserts-then-updates each run in one ReadCommitted transaction opened per call,
' which is committed on success and otherwise rolled back, logged and rethrown. Calls share no
' state.
Option Explicit On

Imports EvmeFen

Namespace BR
Public Class brSyoninKanriGM
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override, so no configuration runs here.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#Region " Select "

    ''' <summary>
    ''' The default empty strID is passed to the data class unchanged. Any filtering it implies is
    ''' decided there.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strID As String = "") As DataTable
        Using objDba As New DBA.dbaSyoninKanriGM

            Dim result As DataTable = objDba.SelectListData(strID)

            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' The rows are copied into a cloned table so that the returned DataTable is detached
            ' from the data class's own result.
            Dim result2 As DataTable = result.Clone

            For Each dr As DataRow In result.Rows
                result2.ImportRow(dr)
            Next
            Return result2

        End Using
    End Function

    Public Function SelectSyoninKanriGMDataEntity(ByVal strID As String) As Entity.entitySyoninKanriGM

        Dim objResult As Entity.entitySyoninKanriGM = Nothing

        Using objDba As New DBA.dbaSyoninKanriGM

            ' The result is whatever the data class returns for this ID, and it stays Nothing if
            ' that call yields nothing.
            objResult = objDba.SelectSyoninKanriGMDataEntity(strID)

        End Using

        Return objResult

    End Function
#End Region

#Region " Delete "

    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            ' A failure here or in Open leaves tran as Nothing, so the catch skips the rollback
            ' and only logs and rethrows.
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSyoninKanriGM

                ' Items must be entitySyoninKanriGM objects. Any other type throws during the loop
                ' and rolls back earlier deletes.
                For Each objEntity As Entity.entitySyoninKanriGM In DeleteArray
                    objDba.Delete(tran, objEntity)
                Next

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then tran.Rollback()

            Logging.Error(ex)
            Throw

        Finally

            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()

        End Try

        Return True

    End Function

#End Region

#Region " Registeration "

    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSyoninKanriGM

                ' Insert
                For Each objEntity As Entity.entitySyoninKanriGM In regArray
                    objDba.Insert(tran, objEntity)
                Next

                ' Update
                For Each objEntity As Entity.entitySyoninKanriGM In updArray
                    ' Updates follow the inserts in the same transaction, so a failure in either
                    ' loop undoes both.
                    objDba.Update(tran, objEntity)
                Next

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then tran.Rollback()

            Logging.Error(ex)
            Throw

        Finally

            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()

        End Try

        ' Returned only after a successful commit, because failures leave by Throw.
        Return True

    End Function

#End Region

End Class
End Namespace
