' Business rules for the password approval notification records, built like
' brPasswordSyoninRouteFile over dbaPasswordSyoninTsuuchiFile. The one list read returns a copy of
' the data-access table. The batch delete, the batch insert and update, and the single-entity
' update each open their own SQL Server connection and ReadCommitted transaction. Each write
' commits the whole call or rolls it back, then logs and rethrows.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード（販売計画）納品時承認通知FILE（Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordSyoninTsuuchiFile
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData(ByVal strPassword As String,
                                   ByVal blnKariFlg As Boolean,
                                   ByVal intSyoninKbn As Integer,
                                   Optional ByVal strSyoninSetteiCD As String = "") As DataTable
        Dim data As DataTable
        Using objDba As New DBA.dbaPasswordSyoninTsuuchiFile
            ' Unlike the route-file read, strPassword, blnKariFlg and intSyoninKbn are required
            ' here; only strSyoninSetteiCD defaults to an empty string.
            data = objDba.SelectListData(strPassword, blnKariFlg, intSyoninKbn, strSyoninSetteiCD)
            If IsNothing(data) = True Then
                Return Nothing
            End If
            ' Nothing is passed on as Nothing. Otherwise Copy gives the caller the schema and
            ' rows, detached from the disposed data-access object.
            Return data.Copy
        End Using
    End Function


    ''' <summary>
    ''' エンティティのデータを削除
    ''' </summary>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            ' The connection is opened per call, so these deletes never join a caller's
            ' transaction.
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninTsuuchiFile
                For Each objEntity As Entity.entityPasswordSyoninTsuuchiFile In DeleteArray
                    ' An item that is not an entityPasswordSyoninTsuuchiFile fails the cast and
                    ' rolls back all deletes already made.
                    objDba.Delete(objTran, objEntity)
                Next
            End Using
            objTran.Commit()

        Catch ex As Exception
            ' objTran stays Nothing if the failure came before BeginTransaction.
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCon) Then
                objCon.Dispose()
            End If
        End Try
        ' The result is always True when this line is reached; failures leave through the rethrown
        ' exception.
        Return True

    End Function


    ''' <summary>
    ''' エンティティのデータを更新
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninTsuuchiFile
                For Each objEntity As Entity.entityPasswordSyoninTsuuchiFile In regArray
                    ' All inserts run before the updates, in list order, in one transaction.
                    objDba.Insert(objTran, objEntity)
                Next
                For Each objEntity As Entity.entityPasswordSyoninTsuuchiFile In updArray
                    objDba.Update(objTran, objEntity)
                Next
            End Using
            ' The commit covers both lists, and empty lists commit an empty transaction.
            objTran.Commit()

        Catch ex As Exception
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCon) Then
                objCon.Dispose()
            End If
        End Try
        Return True

    End Function

    ''' <summary>
    ''' エンティティのデータを更新
    ''' </summary>
    Public Function RegistData2(ByVal entity As Entity.entityPasswordSyoninTsuuchiFile) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninTsuuchiFile
                ' A single entity is written through Update2 inside its own transaction.
                objDba.Update2(objTran, entity)
            End Using
            objTran.Commit()

        Catch ex As Exception
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            ' The transaction is disposed before its connection on every path.
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCon) Then
                objCon.Dispose()
            End If
        End Try
        Return True
    End Function

End Class
End Namespace
