' Business-rule layer over dbaPasswordSyosaiM. Its read methods fetch data through the data-access
' object and return either a row-by-row copy of a DataTable or the entity unchanged. Its write
' methods open their own SQL Server connection and run every insert, update or delete of one call
' inside a single ReadCommitted transaction. Each method creates and disposes its own
' dbaPasswordSyosaiM, so calls share no state and need no particular order. A write either commits
' in full and returns True, or rolls back, logs through Logging.Error and rethrows.
Option Strict Off
Option Explicit On

Imports SytaVan.DBA
Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
    ''' <summary>
    ''' Holds no fields, so one instance can serve any number of calls in any order.
    ''' </summary>
    Public Class brPasswordSyosaiM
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

            ' The Using block disposes the data-access object on every exit, including the early
            ' Return Nothing below.
            Using dba As New dbaPasswordSyosaiM

                Dim SourceTable As DataTable = dba.SelectListData(strPassword, strGroup)
                '戻り値無しの場合
                If IsNothing(SourceTable) = True Then
                    ' Only a Nothing result is passed through. A table with zero rows is not
                    ' caught here and comes back as an empty copy with the same columns.
                    Return Nothing
                End If

                ' Clone copies only the schema, so the loop fills a separate table. A source of 3
                ' rows gives a result with the same columns and 3 imported rows.
                Dim TargetTable As DataTable = SourceTable.Clone()
                For Each Row As DataRow In SourceTable.Rows
                    ' ImportRow carries over each row's values and its row state.
                    TargetTable.ImportRow(Row)
                Next

                tblResult = TargetTable

            End Using

            Return tblResult

        End Function

        ''' <summary>
        ''' パスワードマスタ情報取得
        ''' </summary>
        ''' <param name="strPassID">パスワードID</param>
        ''' <param name="strMenuID">メニューID</param>
        Public Function SelectPasswordSyosaiMEntity(ByVal strPassID As String, ByVal strMenuID As String) As Entity.entityPasswordSyosaiM

            Dim entResult As Entity.entityPasswordSyosaiM = Nothing

            Using dba As New dbaPasswordSyosaiM

                ' Whatever SelectPasswordSyosaiM returns is handed back as is, with no copy and no
                ' null check.
                entResult = dba.SelectPasswordSyosaiM(strPassID, strMenuID)

            End Using

            Return entResult

        End Function

        ''' <summary>パスワードマスタの削除</summary>
        ''' <param name="DeleteArray">削除情報(entityPasswordSyosaiMクラスの集合)</param>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

            '==============================================
            'データ削除
            '==============================================
            Dim connection As IDbConnection = Nothing
            Dim transaction As IDbTransaction = Nothing

            Try
                ' The read methods pass no connection or transaction down, but each write method
                ' opens its own connection with these same fixed arguments.
                connection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
                connection.Open()

                ' Every delete in the loop gets this transaction, so the whole list is removed
                ' together or not at all.
                transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New DBA.dbaPasswordSyosaiM
                    ' With Option Strict Off, each ArrayList element is cast at run time. A wrong
                    ' element type or a Nothing list throws, which leads to the rollback below. An
                    ' empty list commits an empty transaction and still returns True.
                    For Each Entity As Entity.entityPasswordSyosaiM In DeleteArray
                        '削除
                        dba.Delete(transaction, Entity)
                    Next
                End Using

                transaction.Commit()

            Catch ex As Exception
                ' The transaction is still Nothing if GetConnection, Open or BeginTransaction
                ' failed, so no rollback is attempted then.
                If Not (IsNothing(transaction)) Then transaction.Rollback()
                Logging.Error(ex)
                ' A bare Throw keeps the original stack trace. Failure therefore reaches the
                ' caller only as an exception, never as False.
                Throw
            Finally
                ' The transaction is disposed before its connection. The null checks cover
                ' failures that happened before either object existed.
                If Not (IsNothing(transaction)) Then transaction.Dispose()
                If Not (IsNothing(connection)) Then connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>パスワードマスタの登録</summary>
        ''' <param name="regArray">登録情報(entityPasswordSyosaiMクラスの集合)</param>
        ''' <param name="updArray">更新情報(entityPasswordSyosaiMクラスの集合)</param>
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


                Using dba As New DBA.dbaPasswordSyosaiM

                    ' All inserts run before any update in the same transaction. An update can
                    ' therefore reach a row inserted earlier in this call, and a failing update
                    ' also undoes the inserts.
                    For Each Entity As Entity.entityPasswordSyosaiM In regArray
                        '新規登録
                        dba.Insert(transaction, Entity)
                    Next

                    ' For example, 2 entries in regArray and 1 in updArray give Insert, Insert,
                    ' then Update, followed by one Commit.
                    For Each Entity As Entity.entityPasswordSyosaiM In updArray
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
        ''' <param name="insArray">登録情報(entityPasswordSyosaiMクラスの集合)</param>
        ''' <param name="updArray">更新情報(entityPasswordSyosaiMクラスの集合)</param>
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


                Using dba As New DBA.dbaPasswordSyosaiM

                    ' Same flow as RegistData, except that updates go through Update2; inserts
                    ' still come first.
                    For Each Entity As Entity.entityPasswordSyosaiM In insArray
                        '新規登録
                        dba.Insert(transaction, Entity)
                    Next

                    For Each Entity As Entity.entityPasswordSyosaiM In updArray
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
        Public Function SelectListData2(ByVal strID As String) As DataTable

            Dim tblResult As DataTable

            Using dba As New dbaPasswordSyosaiM

                ' Takes a single ID and otherwise works like SelectListData: it returns Nothing
                ' only when the data-access layer does, and a row-by-row copy otherwise.
                Dim SourceTable As DataTable = dba.SelectListData2(strID)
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
    End Class
End Namespace
