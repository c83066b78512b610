' Reads and writes rows through dbaMitsumoriShiyoKanri. Reads copy the dba table into a new
' DataTable or pass an entity straight through. DeleteData and RegistData each open a connection,
' run all their dba calls on one ReadCommitted transaction and commit once at the end. An
' exception rolls that transaction back, is logged and rethrown, and the Finally block disposes
' the transaction and the connection.
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR
Public Class brMitsumoriShiyoKanri
    Inherits MelleRa.BR.BaseBusinessRule

#Region " データ取得 "

    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' Copies the result row by row into a schema clone so it outlives the disposal of the dba
    ''' object. Returns Nothing when the dba layer returns no table.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strGyoNo As String = "" _
                                 , Optional ByVal strPatternMeisyo As String = "") As DataTable

        Using db As New dbaMitsumoriShiyoKanri
            Dim dt As DataTable = db.SelectListData(strGyoNo, strPatternMeisyo)

            If IsNothing(dt) Then
                Return Nothing
            End If

            'クローンを生成
            Dim dtClone As DataTable = dt.Clone
            'データをコピー
            For Each dr As DataRow In dt.Rows
                dtClone.ImportRow(dr)
            Next

            Return dtClone

        End Using

    End Function

#End Region

#Region "ユーザー検索時データ取得 "

    '************************************************************************************************
    '* 処理概要     : 見積書管理Mのデータを取得する
    '* 引数         : String      - (I) 行No
    '* 返り値       : entityMitsumoriShiyoKanri
    '************************************************************************************************
    Public Function SelectUserEntity(ByVal strGyoNo As String) As entityMitsumoriShiyoKanri
        Dim entity As New entityMitsumoriShiyoKanri
        Using db As New dbaMitsumoriShiyoKanri
            ' The result is returned unchanged, and it replaces the entity created on the line
            ' above.
            entity = db.SelectUserData(strGyoNo)
        End Using

        Return entity
    End Function

#End Region

#Region " データ削除 "

    ''' <summary>
    ''' All deletions share one transaction, so a failing row also rolls back the rows deleted
    ''' before it. Success returns True and failure rethrows.
    ''' </summary>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoKanri
                For Each entity As entityMitsumoriShiyoKanri In delArray
                    TranDB.Delete(tx, entity)
                Next

            End Using


            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        Return True

    End Function

#End Region

#Region " データ登録・更新 "

    ''' <summary>
    ''' This method returns a count instead of True, and only the Insert results are summed, so
    ''' updates never add to it. blnKoshin is True unless given and is passed unchanged to every
    ''' Update call. Updates run before inserts.
    ''' </summary>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList, Optional blnKoshin As Boolean = True) As Integer

        Dim cn As IDbConnection = Nothing
        Dim tx As IDbTransaction = Nothing
        Dim InsCnt As Integer = 0

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using TranDB As New dbaMitsumoriShiyoKanri
                For Each entity As entityMitsumoriShiyoKanri In updArray
                    TranDB.Update(tx, entity, blnKoshin)
                Next

                For Each entity As entityMitsumoriShiyoKanri In regArray
                    ' InsCnt adds up each insert's result, so the result is the total of all
                    ' Insert values. For example, three inserts that each return 1 give 3, and an
                    ' empty regArray gives 0.
                    InsCnt += TranDB.Insert(tx, entity)
                Next

            End Using


            'コミット
            tx.Commit()

        Catch ex As Exception
            If IsNothing(tx) = False Then
                tx.Rollback()
            End If

            Logging.Error(ex)
            Throw

        Finally
            If IsNothing(tx) = False Then
                tx.Dispose()
            End If

            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        ' InsCnt is reached only after a successful commit. On failure the exception propagates
        ' and no count is returned.
        Return InsCnt

    End Function

#End Region

End Class
End Namespace
