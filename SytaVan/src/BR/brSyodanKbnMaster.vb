' Business-rule layer for another master table, built the same way and delegating all database
' work to DBA.dbaSyodanKbnMaster. The selects copy the data class's DataTable into a new one, and
' the second select also forces fixed column types before the copy. Writes take ArrayLists of
' entityMast and run them in one ReadCommitted transaction per call, which is committed only if
' every item succeeds and otherwise rolled back, logged and rethrown. Each method builds and
' disposes its own data-access object and connection, so calls share no state.
Option Explicit On

Imports EvmeFen

Namespace BR
Public Class brSyodanKbnMaster
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Empty override, so nothing is configured when the base class calls this hook.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#Region " Select "

    ''' <summary>
    ''' 登録されている、相談区分マスタ情報を取得します。
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function SelectListData() As DataTable
        Using objDba As New DBA.dbaSyodanKbnMaster

            Dim result As DataTable = objDba.SelectListData

            ' Returns Nothing unchanged when the data class finds nothing to return, so callers
            ' must test for it.
            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' Clone gives an empty table with the same schema. ImportRow fills it, so the caller's
            ' table is separate from the data class's.
            Dim result2 As DataTable = result.Clone

            For Each dr As DataRow In result.Rows
                result2.ImportRow(dr)
            Next
            Return result2

        End Using
    End Function


    ''' <summary>
    ''' 登録されている、相談区分マスタ情報を取得します。
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using objDba As New DBA.dbaSyodanKbnMaster

            Dim result As DataTable = objDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' Column types can only be changed while the table is empty, which is why this
            ' retyping has to happen before any row is imported.
            Dim result2 As DataTable = result.Clone

            ' At least eight columns are required. Column 3 is typed Int32 and the rest String, so
            ' importing converts, for example, a numeric 12 in column 1 to "12", and a value in
            ' column 3 that is not convertible to an integer throws.
            result2.Columns(0).DataType = GetType(System.String)
            result2.Columns(1).DataType = GetType(System.String)
            result2.Columns(2).DataType = GetType(System.String)
            result2.Columns(3).DataType = GetType(System.Int32)
            result2.Columns(4).DataType = GetType(System.String)
            result2.Columns(5).DataType = GetType(System.String)
            result2.Columns(6).DataType = GetType(System.String)
            result2.Columns(7).DataType = GetType(System.String)

            For Each dr As DataRow In result.Rows
                result2.ImportRow(dr)
            Next
            Return result2

        End Using
    End Function

#End Region

#Region " Delete "

    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            ' If getting or opening the connection fails, tran stays Nothing, so no rollback is
            ' attempted and the exception is logged and rethrown.
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSyodanKbnMaster

                ' Every delete shares one transaction, so one failure, including a cast error from
                ' an item that is not an entityMast, undoes them all.
                For Each objEntity As Entity.entityMast In delArray
                    objDba.Delete(tran, objEntity)
                Next

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then tran.Rollback()

            Logging.Error(ex)
            ' Rethrows the original exception after logging it, so failure never shows up as a
            ' False result.
            Throw

        Finally

            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()

        End Try

        ' Only a committed run gets here, so the result is always True.
        Return True

    End Function

    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSyodanKbnMaster

                For Each objEntity As Entity.entityMast In delArray
                    ' Same flow as DeleteData, but each item is sent to Delete2.
                    objDba.Delete2(tran, objEntity)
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

            Using objDba As New DBA.dbaSyodanKbnMaster

                ' Insert
                For Each objEntity As Entity.entityMast In regArray
                    ' Inserts come first and updates second in the same transaction, so both lists
                    ' are applied together or not at all. An empty list simply skips its loop.
                    objDba.Insert(tran, objEntity)
                Next

                ' Update
                For Each objEntity As Entity.entityMast In updArray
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

        Return True

    End Function

#End Region

    Public Function SelectUserEntity(ByVal Meisyo As String) As Entity.entityMast

        Dim strReturn As Entity.entityMast = New Entity.entityMast

        Using objDba As New DBA.dbaSyodanKbnMaster

            ' Replaces the freshly created entity with the data class's result, so that result is
            ' what the caller receives.
            strReturn = objDba.SelectUserData(Meisyo)

        End Using

        Return strReturn

    End Function

End Class
End Namespace
