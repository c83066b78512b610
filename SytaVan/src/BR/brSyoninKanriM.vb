' Business-rule layer over DBA.dbaSyoninKanriM, working on entitySyoninKanriM objects. It offers
' an existence check returned as text, a single-entity lookup, and a DataTable read copied out of
' the data class's own table. Deletes, and inserts followed by updates, each run in one
' ReadCommitted transaction opened per call, which is committed on success and otherwise rolled
' back, logged and rethrown. Every method creates and disposes its own data-access object, so
' calls share no state.
Option Explicit On

Imports EvmeFen

Namespace BR
Public Class brSyoninKanriM
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override, so this hook does nothing.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#Region " Select "

    ''' <summary>
    ''' The result is text, either "True" or "False", so callers comparing it must use those strings
    ''' rather than a Boolean.
    ''' </summary>
    Public Function isExists() As String
        Dim bolReturn As Boolean

        Using objDba As New DBA.dbaSyoninKanriM

            ' CBool accepts whatever Exists returns and throws InvalidCastException if that value
            ' cannot be read as a Boolean.
            bolReturn = CBool(objDba.Exists)

        End Using
        Return CStr(bolReturn)
    End Function

    Public Function SelectSyoninKanriDataEntity(ByVal strPass As String) As Entity.entitySyoninKanriM

        Dim objResult As Entity.entitySyoninKanriM = Nothing

        Using objDba As New DBA.dbaSyoninKanriM

            ' Returns the data class's entity for the given argument, or Nothing if the data class
            ' yields nothing.
            objResult = objDba.SelectSyoninKanriDataEntity(strPass)

        End Using

        Return objResult

    End Function

    ''' <summary>
    ''' Both optional filters default to empty strings and go to the data class as they are.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strID As String = "", _
                                   Optional ByVal strGroupID As String = "") As DataTable
        Using objDba As New DBA.dbaSyoninKanriM

            Dim result As DataTable = objDba.SelectListData(strID, strGroupID)

            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' The rows are imported into an empty clone so that the caller gets its own table
            ' instead of the data class's instance.
            Dim result2 As DataTable = result.Clone

            For Each dr As DataRow In result.Rows
                result2.ImportRow(dr)
            Next
            Return result2

        End Using
    End Function
#End Region

#Region " Delete "

    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            ' If the connection cannot be obtained or opened, tran stays Nothing, so the catch
            ' only logs and rethrows.
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSyoninKanriM

                ' All deletes share one transaction. An item that is not an entitySyoninKanriM
                ' throws, and the work already done is rolled back.
                For Each objEntity As Entity.entitySyoninKanriM In DeleteArray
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

            Using objDba As New DBA.dbaSyoninKanriM

                ' Insert
                For Each objEntity As Entity.entitySyoninKanriM In regArray
                    ' Inserts run before updates within one transaction, so a row inserted here
                    ' can be updated by the same call, and a failure undoes both lists.
                    objDba.Insert(tran, objEntity)
                Next

                ' Update
                For Each objEntity As Entity.entitySyoninKanriM In updArray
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

        ' Only reached after Commit succeeds, because errors are rethrown.
        Return True

    End Function

#End Region

End Class
End Namespace
