' Business-rule layer over dbaPasswordSyosaiSF. It offers two list queries that return a copied
' DataTable, plus a delete batch and two insert-then-update batches. Each write opens its own SQL
' Server connection and wraps the whole list in one ReadCommitted transaction. Every method
' creates and disposes its own data-access object, so no state is shared and no call order is
' needed. On error a write rolls back, logs through Logging.Error and rethrows; on success it
' returns True.
Option Strict Off
Option Explicit On

Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    ''' <summary>
    ''' Stateless: each method builds what it needs and disposes it before returning.
    ''' </summary>
    Public Class brPasswordSyosaiSF
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' 初期処理
        ''' </summary>
        ''' <remarks>パッケージの情報を読み込むと同時に、設定情報をセットする</remarks>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>パスワード情報取得</summary>
        ''' <returns>処理結果</returns>
        Public Function SelectListData(ByVal strPassword As String, ByVal strGroup As String) As DataTable

            Dim tblResult As DataTable

            Using dba As New dbaPasswordSyosaiSF

                ' A Nothing result is returned as Nothing, and the Using block still disposes the
                ' data-access object on that early exit.
                Dim SourceTable As DataTable = dba.SelectListData(strPassword, strGroup)
                '戻り値無しの場合
                If IsNothing(SourceTable) = True Then
                    Return Nothing
                End If

                Dim TargetTable As DataTable = SourceTable.Clone()
                For Each Row As DataRow In SourceTable.Rows
                    TargetTable.ImportRow(Row)
                Next

                tblResult = TargetTable

            End Using

            Return tblResult

        End Function

        ''' <summary>パスワードマスタの削除</summary>
        ''' <param name="DeleteArray">削除情報(entityPasswordSyosaiSFクラスの集合)</param>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

            '==============================================
            'データ削除
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaPasswordSyosaiSF
                    ' Elements are cast to entityPasswordSyosaiSF at run time. Any failure,
                    ' including a bad cast, rolls back deletes already issued in this call.
                    For Each Entity As Entity.entityPasswordSyosaiSF In DeleteArray
                        '削除
                        dba.Delete(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>パスワードマスタの登録</summary>
        ''' <param name="regArray">登録情報(entityPasswordSyosaiSFクラスの集合)</param>
        ''' <param name="updArray">更新情報(entityPasswordSyosaiSFクラスの集合)</param>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            '==============================================
            '新規データ登録およびデータ更新
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try

                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)


                Using dba As New DBA.dbaPasswordSyosaiSF

                    ' Inserts run first, then updates, all under one transaction. With 1 insert
                    ' and 3 updates, a failure on the third update also removes the insert.
                    For Each Entity As Entity.entityPasswordSyosaiSF In regArray
                        '新規登録
                        dba.Insert(transaction, Entity)
                    Next

                    ' An empty updArray still lets the inserts commit, and the method returns
                    ' True.
                    For Each Entity As Entity.entityPasswordSyosaiSF In updArray
                        'データ更新
                        dba.Update(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            Return True

        End Function


        ''' <summary>パスワードマスタの登録</summary>
        ''' <param name="insArray">登録情報(entityPasswordSyosaiSFクラスの集合)</param>
        ''' <param name="updArray">更新情報(entityPasswordSyosaiSFクラスの集合)</param>
        Public Function RegistData2(ByVal insArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            '==============================================
            '新規データ登録およびデータ更新
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try

                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)


                Using dba As New DBA.dbaPasswordSyosaiSF

                    For Each Entity As Entity.entityPasswordSyosaiSF In insArray
                        '新規登録
                        dba.Insert(transaction, Entity)
                    Next

                    ' This method differs from RegistData only in calling Update2 for each entry
                    ' of the update list.
                    For Each Entity As Entity.entityPasswordSyosaiSF In updArray
                        'データ更新
                        dba.Update2(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            Return True

        End Function


        ''' <summary>パスワード情報取得</summary>
        ''' <returns>処理結果</returns>
        Public Function SelectListData2(ByVal strPassword As String, ByVal strCode_F As String, ByVal strCode_T As String, ByVal strGroup As String) As DataTable

            Dim tblResult As DataTable

            Using dba As New dbaPasswordSyosaiSF

                ' All four arguments are handed on unchanged and in the same order. Any range or
                ' group filtering is done by the data-access layer.
                Dim SourceTable As DataTable = dba.SelectListData2(strPassword, strCode_F, strCode_T, strGroup)
                '戻り値無しの場合
                If IsNothing(SourceTable) = True Then
                    Return Nothing
                End If

                ' The copy keeps the columns and every row, so an empty source yields an empty
                ' table rather than Nothing.
                Dim TargetTable As DataTable = SourceTable.Clone()
                For Each Row As DataRow In SourceTable.Rows
                    TargetTable.ImportRow(Row)
                Next

                tblResult = TargetTable

            End Using

            ' Holds the copied table, or the result when the source had no rows.
            Return tblResult

        End Function
    End Class
End Namespace
