' Reads and writes one master table for callers above the data layer, handing every database
' operation to DBA.dbaSokatsuToroku_Maker. The two select methods return a detached copy of the
' table that the data class builds, so callers never hold that class's own DataTable. The delete
' and register methods each open their own connection and ReadCommitted transaction, pass every
' entityMast in the given ArrayList through it, then commit, or else roll back, log and rethrow.
' No state is kept between calls, because every method creates and disposes its own data-access
' object.
Option Explicit On

Imports EvmeFen

Namespace BR
Public Class brSokatsuToroku_Maker
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Overrides the base hook with an empty body, so no setup runs here.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

#Region " Select "

    ''' <summary>
    ''' 登録されている、総括登録マスタ情報を取得します。
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function SelectListData() As DataTable
        Using objDba As New DBA.dbaSokatsuToroku_Maker

            Dim result As DataTable = objDba.SelectListData

            ' A Nothing from the data class is passed straight on, so callers must check for it
            ' before reading rows.
            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' Clone copies only the columns and constraints, not the rows. Each row is then
            ' imported, so the returned table is independent of the one the data class built.
            Dim result2 As DataTable = result.Clone

            For Each dr As DataRow In result.Rows
                result2.ImportRow(dr)
            Next
            Return result2

        End Using
    End Function


    ''' <summary>
    ''' 登録されている、総括登録マスタ情報を取得します。
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using objDba As New DBA.dbaSokatsuToroku_Maker

            Dim result As DataTable = objDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

            If IsNothing(result) Then Return Nothing

#If DEBUG Then
            Call EvmeFen.DebugObj.ShowTableStruct(result)
#End If

            ' The schema is retyped on the empty clone because a DataColumn's DataType can only be
            ' changed while its table holds no rows, so doing this after ImportRow would throw.
            Dim result2 As DataTable = result.Clone

            ' The query result must have at least eight columns, or this raises an index error.
            ' Column 3 becomes Int32 and the others String, so on import a value such as 5 in
            ' column 0 is stored as "5", while column 3 must hold something convertible to an
            ' integer.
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
            ' The connection arguments are fixed. If this call or Open fails, tran is still
            ' Nothing, so the catch only logs and rethrows, and Finally disposes whatever was
            ' created.
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSokatsuToroku_Maker

                ' An item that is not an entityMast throws InvalidCastException partway through
                ' the loop, which rolls back the deletes already sent. An empty list commits an
                ' empty transaction and returns True.
                For Each objEntity As Entity.entityMast In delArray
                    objDba.Delete(tran, objEntity)
                Next

            End Using

            tran.Commit()

        Catch ex As Exception

            If Not IsNothing(tran) Then tran.Rollback()

            Logging.Error(ex)
            ' Throw with no argument keeps the original stack trace, so the caller sees a failure
            ' as an exception and never as a False return.
            Throw

        Finally

            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()

        End Try

        ' This line is reached only after Commit, so True means every item was applied.
        Return True

    End Function

    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaSokatsuToroku_Maker

                For Each objEntity As Entity.entityMast In delArray
                    ' Transaction handling matches DeleteData, but each item goes through Delete2
                    ' instead of Delete.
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

            Using objDba As New DBA.dbaSokatsuToroku_Maker

                ' Insert
                For Each objEntity As Entity.entityMast In regArray
                    ' Inserts run before updates inside one transaction, so an update can see a
                    ' row inserted by the same call, and either both lists take effect or neither
                    ' does.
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

        Using objDba As New DBA.dbaSokatsuToroku_Maker

            ' The entity created above is discarded and replaced by the object SelectUserData
            ' returns, so the caller gets exactly that object.
            strReturn = objDba.SelectUserData(Meisyo)

        End Using

        Return strReturn

    End Function

End Class
End Namespace
