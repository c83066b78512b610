' Business rules for password item ID settings, covering list reads, a count and a batch delete.
' Each method creates its own data-access object and disposes it before returning. List reads hand
' back a detached copy of the data-access table. The delete runs every entity in one ReadCommitted
' SQL Server transaction, which is committed whole or rolled back, logged and rethrown.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード項目IDの設定(命令コード) （Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordKomokuSetM
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData(ByVal intKaiso As Integer, ByVal bolKanri As Boolean) As DataTable
        Using objDba As New DBA.dbaPasswordKomokuSetM
            ' intKaiso and bolKanri go to the data-access query unchanged, and a Nothing result is
            ' returned as Nothing.
            Dim data As DataTable = objDba.SelectListData(intKaiso, bolKanri)
            If IsNothing(data) = True Then
                Return Nothing
            End If

            Dim result As DataTable = data.Clone()
            For Each r As DataRow In data.Rows
                result.ImportRow(r)
            Next
            Return result
        End Using
    End Function

    ''' <summary>
    ''' 件数取得メソッド
    ''' </summary>
    Public Function SelectCount(ByVal strTabNo As String, Optional ByVal strHyoji As String = "") As Integer
        ' The count goes through dbaPasswordKomokuM, the same call that
        ' brPasswordKomokuM.SelectCount makes, so both return the same number for the same
        ' arguments.
        Using objDba As New DBA.dbaPasswordKomokuM
            Return objDba.SelectCount(strTabNo, strHyoji)
        End Using
    End Function

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData2(ByVal strID As String) As DataTable
        Using objDba As New DBA.dbaPasswordKomokuSetM
            Dim data As DataTable = objDba.SelectListData2(strID)
            If IsNothing(data) = True Then
                Return Nothing
            End If

            ' The schema is cloned and the rows imported, so the caller's table does not depend on
            ' the disposed data-access object.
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

            Using objDba As New DBA.dbaPasswordKomokuSetM
                ' Deletes run in list order. Any failure, including an item of another type, rolls
                ' back every delete in the call.
                For Each objEntity As Entity.entityPasswordKomokuSetM In DeleteArray
                    objDba.Delete(objTran, objEntity)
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
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCon) Then
                objCon.Dispose()
            End If
        End Try
        ' This line is reached only after a commit, so the return is always True.
        Return True

    End Function

End Class
End Namespace
