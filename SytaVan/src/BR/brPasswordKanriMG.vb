' Business rules for the password management master group, built the same way as brPasswordKanriM
' but over dbaPasswordKanriMG and entityPasswordKanriMG. The list read returns a detached copy of
' the data-access table, and the entity read returns the data-access result as is. Writes run
' every item in one ReadCommitted SQL Server transaction, which is committed whole or rolled back,
' logged and rethrown.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード管理マスターグループ（Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordKanriMG
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' パスワードマスタから、該当するパスワードを選定
    ''' </summary>
    Public Function SelectListData(Optional ByVal strID As String = "") As System.Data.DataTable
        Using objDba As New DBA.dbaPasswordKanriMG
            '●データの取得
            Dim data As DataTable = objDba.SelectListData(strID)
            ' A Nothing result is passed on unchanged.
            If IsNothing(data) = True Then
                Return Nothing
            End If

            ' Copying the schema and then the rows detaches the returned table from the
            ' data-access object, which is disposed when the Using block ends.
            Dim result As DataTable = data.Clone()
            For Each r As DataRow In data.Rows
                result.ImportRow(r)
            Next
            Return result
        End Using
    End Function

    ''' <summary>
    ''' グループナンバーマスタから該当の情報を選定
    ''' </summary>
    Public Function SelectPasswordKanriMGDataEntity(ByVal strID As String) As Entity.entityPasswordKanriMG
        Dim objEntity As Entity.entityPasswordKanriMG = Nothing
        Using objDba As New DBA.dbaPasswordKanriMG
            ' The data-access result is returned unchanged, Nothing included.
            objEntity = objDba.SelectPasswordKanriMGDataEntity(strID)
        End Using
        Return objEntity
    End Function

    ''' <summary>
    ''' エンティティのデータを削除
    ''' </summary>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            ' Each call opens its own connection, so these deletes never join a transaction the
            ' caller holds.
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordKanriMG
                ' A list item that is not an entityPasswordKanriMG fails the cast and rolls back
                ' the whole batch.
                For Each objEntity As Entity.entityPasswordKanriMG In DeleteArray
                    objDba.Delete(objTran, objEntity)
                Next
            End Using
            objTran.Commit()

        Catch ex As Exception
            ' objTran is Nothing when the failure came before BeginTransaction.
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
        ' This line is reached only after a commit, so the result is always True; failures surface
        ' as exceptions.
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

            Using objDba As New DBA.dbaPasswordKanriMG
                ' All inserts run before any update, so an update may rely on a row inserted by
                ' the same call.
                For Each objEntity As Entity.entityPasswordKanriMG In regArray
                    objDba.Insert(objTran, objEntity)
                Next

                For Each objEntity As Entity.entityPasswordKanriMG In updArray
                    objDba.Update(objTran, objEntity)
                Next
            End Using
            objTran.Commit()

        Catch ex As Exception
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            ' The transaction is disposed before its connection, whether or not the commit
            ' succeeded.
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
