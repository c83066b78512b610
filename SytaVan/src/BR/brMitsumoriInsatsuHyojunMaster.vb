' Wraps the dbaMitsumoriInsatsuHyojunMaster data-access class in business-rule methods. The list
' read returns a detached copy of the dba's table, and the single-entity read returns the dba's
' object directly. Deletion, and insertion followed by update, each run every entity through the
' dba inside one ReadCommitted transaction. The transaction is committed only when all calls
' succeed, and otherwise rolled back, logged and rethrown. Both write methods open the connection
' with the same arguments and release it in Finally.
Imports System
Imports System.Collections
Imports System.Data
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace BR


Public Class brMitsumoriInsatsuHyojunMaster
    Inherits MelleRa.BR.BaseBusinessRule


    Protected Overrides Sub LoadConfigurator()
    End Sub
    ''' <summary>
    ''' 見積書表紙 Master取得
    ''' </summary>
    Public Function SelectListData(Optional ByVal strTanmatsuNo As String = "") As DataTable
        ' Copies the dba's rows into a clone of its schema, so the returned table stands apart
        ' from the one fetched. Nothing is returned when the dba yields Nothing.
        Dim dataList As DataTable
        Dim newList As DataTable

        ' 一覧の取得
        Using objDba As New DBA.dbaMitsumoriInsatsuHyojunMaster
            dataList = objDba.SelectListData(strTanmatsuNo)
            If IsNothing(dataList) Then
                Return Nothing
            Else
                newList = dataList.Clone
                ' データをコピー
                For Each Row As DataRow In dataList.Rows
                    newList.ImportRow(Row)
                Next
            End If
        End Using

        Return newList
    End Function

    ''' <summary>
    ''' 選択中のデータを返す
    ''' </summary>
    Public Function SelectUserEntity(ByVal strTanmatsuNo As String) As entityMitsumoriInsatsuHyojunMaster
        Dim Ret As New entityMitsumoriInsatsuHyojunMaster
        Using objDba As New DBA.dbaMitsumoriInsatsuHyojunMaster
            ' SelectUserData's result is returned as is, including Nothing if it yields that.
            Ret = objDba.SelectUserData(strTanmatsuNo)
        End Using

        Return Ret
    End Function
    ''' <summary>
    ''' データ削除処理
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim Cn As IDbConnection = Nothing
        Dim Trn As IDbTransaction = Nothing

        Try

            ' Uses the same connection arguments as RegistData below, so both write paths target
            ' the same database.
            Cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            Trn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaMitsumoriInsatsuHyojunMaster
                For Each Entity As entityMitsumoriInsatsuHyojunMaster In delArray
                    ' A failure on any entity stops the loop and rolls back the deletes already
                    ' made.
                    objDba.Delete(Trn, Entity)
                Next
            End Using

            Trn.Commit()

        Catch ex As Exception
            If Not IsNothing(Trn) Then
                Trn.Rollback()
            End If
            Logging.Error(ex)
            ' The method returns True on success and otherwise throws. It never returns False.
            Throw

        Finally
            If Not IsNothing(Trn) Then
                Trn.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If

        End Try
        Return True

    End Function
    ''' <summary>
    ''' データを登録
    ''' </summary>
    ''' <remarks>追加更新データ実施</remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim Cn As IDbConnection = Nothing
        Dim Tran As IDbTransaction = Nothing


        Try
            Cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            ' One transaction spans the inserts and the updates together.
            Tran = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaMitsumoriInsatsuHyojunMaster
                ' 追加データ
                For Each Entity As entityMitsumoriInsatsuHyojunMaster In regArray
                    ' Inserts from regArray run first, then the updates from updArray, each in
                    ' list order.
                    objDba.Insert(Tran, Entity)
                Next

                ' 更新データ
                For Each Entity As entityMitsumoriInsatsuHyojunMaster In updArray
                    objDba.Update(Tran, Entity)
                Next
            End Using

            ' Commit happens once, after both loops. Empty lists commit an empty transaction.
            Tran.Commit()

        Catch ex As Exception
            ' Tran is Nothing if the failure came before BeginTransaction, so there is nothing to
            ' roll back.
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            Logging.Error(ex)
            Throw

        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If

        End Try
        Return True


    End Function
End Class
End Namespace
