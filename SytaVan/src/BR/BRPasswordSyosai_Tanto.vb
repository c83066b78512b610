' Business-rule layer over dbaPasswordSyosai_Tanto. It reads a list of rows for a password, a
' group flag and a category code, and returns a copied DataTable. It also applies inserts, updates
' and deletes, each batch inside one ReadCommitted SQL Server transaction. Every method builds and
' disposes its own data-access object, so calls share no state and can come in any order. Write
' methods pair each action with a second variant that calls Update2 or Delete2. On any error a
' write rolls back, logs and rethrows; otherwise it returns True.
Option Strict Off
Option Explicit On

Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    ''' <summary>
    ''' Keeps no fields; every call works on its own connection or data-access object.
    ''' </summary>
    Public Class brPasswordSyosai_Tanto
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' 初期処理
        ''' </summary>
        ''' <remarks>パッケージの情報を読み込むと同時に、設定情報をセットする</remarks>
        Protected Overrides Sub LoadConfigurator()

        End Sub

        ''' <summary>パスワード情報取得</summary>
        ''' <param name="strPassword">パスワード</param>
        ''' <param name="blnGroup">True:担当グループ設定 False:グループ設定</param>
        ''' <param name="strKbn">1:登録　2:紹介・地盤・PL調査依頼　3:見積・診断報告書</param>
        ''' <returns>処理結果</returns>
        Public Function SelectListData(ByVal strPassword As String, ByVal blnGroup As Boolean, ByVal strKbn As String) As DataTable

            Dim tblResult As DataTable

            Using dba As New dbaPasswordSyosai_Tanto

                ' The flag and the category code are passed down unchanged. The filtering they
                ' select happens inside the data-access layer, not here.
                Dim SourceTable As DataTable = dba.SelectListData(strPassword, blnGroup, strKbn)
                '戻り値無しの場合
                If IsNothing(SourceTable) = True Then
                    ' Only a Nothing result gives Nothing. A result with zero rows still yields an
                    ' empty table with the source's columns.
                    Return Nothing
                End If

                ' Clone plus ImportRow gives the caller a table of its own. For a 5-row source,
                ' the result has 5 rows with the same values and row states.
                Dim TargetTable As DataTable = SourceTable.Clone()
                For Each Row As DataRow In SourceTable.Rows
                    TargetTable.ImportRow(Row)
                Next

                tblResult = TargetTable

            End Using

            Return tblResult

        End Function

        ''' <summary>パスワードマスタの登録</summary>
        ''' <param name="regArray">登録情報(entityPasswordSyosai_Tantoクラスの集合)</param>
        ''' <param name="updArray">更新情報(entityPasswordSyosai_Tantoクラスの集合)</param>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            '==============================================
            '新規データ登録およびデータ更新
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                ' All write methods here open a fresh connection with these same fixed arguments
                ' and close it in Finally.
                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaPasswordSyosai_Tanto
                    ' Each element is cast to entityPasswordSyosai_Tanto at run time. A wrong type
                    ' or a Nothing list throws and triggers the rollback.
                    For Each Entity As Entity.entityPasswordSyosai_Tanto In regArray
                        '新規登録
                        dba.Insert(transaction, Entity)
                    Next

                    ' Updates follow the inserts inside the same transaction, so one failure
                    ' anywhere discards the whole batch.
                    For Each Entity As Entity.entityPasswordSyosai_Tanto In updArray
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

        ''' <summary>パスワードマスタのデータ更新</summary>
        ''' <param name="updArray">更新情報(entityPasswordSyosai_Tantoクラスの集合)</param>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

            '==============================================
            'データ更新
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaPasswordSyosai_Tanto
                    ' Unlike RegistData, this method takes no insert list and sends each entity
                    ' through Update2. An empty list commits nothing and still returns True.
                    For Each Entity As Entity.entityPasswordSyosai_Tanto In updArray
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

        ''' <summary>パスワードマスタの削除</summary>
        ''' <param name="DeleteArray">削除情報(entityPasswordSyosai_Tantoクラスの集合)</param>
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

                Using dba As New DBA.dbaPasswordSyosai_Tanto
                    ' Rows are deleted in list order through the shared transaction and become
                    ' permanent only at the Commit below.
                    For Each Entity As Entity.entityPasswordSyosai_Tanto In DeleteArray
                        '削除
                        dba.Delete(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                ' Rollback is skipped when the failure came before BeginTransaction, because the
                ' transaction is still Nothing then.
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                ' The caught exception is rethrown unchanged, so this method never returns False.
                Throw
            Finally
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>パスワードマスタのデータ更新</summary>
        ''' <param name="DeleteArray">削除情報(entityPasswordSyosai_Tantoクラスの集合)</param>
        Public Function DeleteData2(ByVal DeleteArray As ArrayList) As Boolean

            '==============================================
            'データ削除
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaPasswordSyosai_Tanto
                    ' Each entity goes through Delete2 rather than Delete. Both run in the same
                    ' transaction and follow the same commit or rollback path.
                    For Each Entity As Entity.entityPasswordSyosai_Tanto In DeleteArray
                        '更新
                        dba.Delete2(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                ' Logging happens before the rethrow, so every failed batch is recorded even if
                ' the caller also handles the error.
                Throw
            Finally
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            ' Reached only after Commit has succeeded.
            Return True

        End Function
    End Class
End Namespace
