' Business rules for the password approval route records, covering two list reads, a batch delete,
' a batch insert and update, and a single-entity update. Each method uses its own
' dbaPasswordSyoninRouteFile, disposed before returning. List reads return a copy of the
' data-access table. Every write opens its own SQL Server connection and ReadCommitted
' transaction, so each call commits whole or is rolled back, logged and rethrown.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード（販売計画）納品時承認経路FILE（Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordSyoninRouteFile
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData(Optional ByVal strPassword As String = "",
                                   Optional ByVal blnKariFlg As Boolean = False,
                                   Optional ByVal intSyoninKbn As Integer = 0,
                                   Optional ByVal strSyoninSetteiCD As String = "") As DataTable
        Dim data As DataTable
        Using objDba As New DBA.dbaPasswordSyoninRouteFile
            ' Omitted arguments reach the data-access query as an empty string, False and 0.
            data = objDba.SelectListData(strPassword, blnKariFlg, intSyoninKbn, strSyoninSetteiCD)
            If IsNothing(data) = True Then
                Return Nothing
            End If
            ' Copy duplicates the schema and rows in one step, so the caller keeps a table
            ' detached from the disposed data-access object.
            Return data.Copy
        End Using
    End Function

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData2(Optional ByVal strPassword As String = "",
                                   Optional ByVal blnKariFlg As Boolean = False,
                                   Optional ByVal intSyoninKbn As Integer = 0,
                                   Optional ByVal strSyoninSetteiCD As String = "") As DataTable
        Dim data As DataTable
        Using objDba As New DBA.dbaPasswordSyoninRouteFile
            ' Takes the same arguments and defaults as SelectListData, but sends them to the
            ' data-access SelectListData2 query.
            data = objDba.SelectListData2(strPassword, blnKariFlg, intSyoninKbn, strSyoninSetteiCD)
            If IsNothing(data) = True Then
                Return Nothing
            End If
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
            ' The connection is opened per call, so this delete never joins a transaction the
            ' caller holds.
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninRouteFile
                For Each objEntity As Entity.entityPasswordSyoninRouteFile In DeleteArray
                    ' Each list item is cast to entityPasswordSyoninRouteFile. A wrong type or a
                    ' failing delete rolls back all deletes in the call.
                    objDba.Delete(objTran, objEntity)
                Next
            End Using
            objTran.Commit()

        Catch ex As Exception
            ' objTran is Nothing when GetConnection, Open or BeginTransaction threw, leaving
            ' nothing to roll back.
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            ' The rethrow keeps the stack trace, so the method never returns False.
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
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninRouteFile
                For Each objEntity As Entity.entityPasswordSyoninRouteFile In regArray
                    ' Every insert in regArray runs before any update in updArray, within the same
                    ' transaction.
                    objDba.Insert(objTran, objEntity)
                Next
                For Each objEntity As Entity.entityPasswordSyoninRouteFile In updArray
                    objDba.Update(objTran, objEntity)
                Next
            End Using
            ' Both lists commit together, and an exception in either rolls back both.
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
    Public Function RegistData2(ByVal entity As Entity.entityPasswordSyoninRouteFile) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordSyoninRouteFile
                ' One entity goes through Update2 in its own transaction, so even a single update
                ' is rolled back, logged and rethrown on failure.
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
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCon) Then
                objCon.Dispose()
            End If
        End Try
        ' This line is reached only after a commit.
        Return True
    End Function

End Class
End Namespace
