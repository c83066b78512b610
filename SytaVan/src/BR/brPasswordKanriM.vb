' Business rules for the password management master: each method creates a dbaPasswordKanriM,
' delegates to it and disposes it before returning. Reads return the data-access entity as is, or
' a detached copy of its DataTable. Writes open their own SQL Server connection and a
' ReadCommitted transaction that every data-access call shares, so a batch commits or rolls back
' as a whole. Failures are logged and rethrown.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード管理マスター（Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordKanriM
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' パスワードがあるかの判定メソッド
    ''' </summary>
    Public Function isExists() As String

        ' The declared return type is String, so this Boolean is returned as the text True or
        ' False.
        Dim sel_bl As Boolean

        Using objDba As New DBA.dbaPasswordKanriM
            sel_bl = objDba.Exists()
        End Using

        Return sel_bl

    End Function

    ''' <summary>
    ''' パスワードマスタから、該当するパスワードを選定
    ''' </summary>
    Public Function SelectPasswordKanriDataEntity(ByVal strPass As String) As Entity.entityPasswordKanriM
        Dim objEntity As Entity.entityPasswordKanriM = Nothing
        Using objDba As New DBA.dbaPasswordKanriM
            ' The data-access result is returned unchanged, Nothing included, after the Using
            ' block disposes the data-access object.
            objEntity = objDba.SelectPasswordKanriDataEntity(strPass)
        End Using
        Return objEntity
    End Function

    ''' <summary>
    ''' パスワードマスタから、該当するパスワードを選定
    ''' </summary>
    Public Function SelectPasswordKanriDataEntity2(ByVal strPass As String, ByVal strPass2 As String) As Entity.entityPasswordKanriM
        Dim objEntity As Entity.entityPasswordKanriM = Nothing
        Using objDba As New DBA.dbaPasswordKanriM
            objEntity = objDba.SelectPasswordKanriDataEntity2(strPass, strPass2)
        End Using
        Return objEntity
    End Function

    ''' <summary>
    ''' パスワードマスタから、該当するパスワードを選定
    ''' </summary>
    Public Function SelectListData(Optional ByVal strID As String = "",
                                   Optional ByVal strGroupID As String = "") As System.Data.DataTable
        Using objDba As New DBA.dbaPasswordKanriM
            '●データの取得
            Dim data As DataTable = objDba.SelectListData(strID, strGroupID)
            ' A Nothing result is passed on as Nothing, not turned into an empty table.
            If IsNothing(data) = True Then
                Return Nothing
            End If

            ' Clone copies only the schema, and ImportRow then copies each row's values and row
            ' state. With 3 source rows, the caller gets a table of the same shape holding those 3
            ' rows, detached from the disposed data-access object.
            Dim result As DataTable = data.Clone()
            For Each r As DataRow In data.Rows
                result.ImportRow(r)
            Next
            Return result
        End Using
    End Function

    ''' <summary>
    ''' エンティティのデータを削除
    ''' </summary>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

        Dim objCon As System.Data.IDbConnection = Nothing
        Dim objTran As System.Data.IDbTransaction = Nothing

        Try
            objCon = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            objCon.Open()

            objTran = objCon.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaPasswordKanriM
                ' Each item is cast to entityPasswordKanriM. An item of another type throws and
                ' rolls back the deletes already made.
                For Each objEntity As Entity.entityPasswordKanriM In DeleteArray
                    objDba.Delete(objTran, objEntity)
                Next
            End Using
            ' Commit runs only after every delete succeeds. An empty list commits an empty
            ' transaction.
            objTran.Commit()

        Catch ex As Exception
            ' objTran is still Nothing if GetConnection, Open or BeginTransaction threw, so there
            ' is nothing to roll back.
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Logging.Error(ex)
            ' Rethrowing keeps the original stack trace, so this method never returns False.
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

            Using objDba As New DBA.dbaPasswordKanriM
                For Each objEntity As Entity.entityPasswordKanriM In regArray
                    ' Every insert in regArray runs before any update in updArray, in list order,
                    ' inside the same transaction.
                    objDba.Insert(objTran, objEntity)
                Next

                For Each objEntity As Entity.entityPasswordKanriM In updArray
                    objDba.Update(objTran, objEntity)
                Next
            End Using
            ' Both lists commit together, and a failure in either rolls back both.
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

End Class
End Namespace
