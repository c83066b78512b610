' Business rule for one list screen. It reads rows through the matching data-access class and
' hands back copies it builds itself. It writes deletions, second-kind deletions, inserts and
' updates of entityMast objects. Each write method opens its own SQL Server connection, starts one
' ReadCommitted transaction and passes it to every data-access call, committing only after the
' whole list is processed. Any failure rolls the batch back, is logged and is rethrown, so a
' caller gets True or an exception and never False. No state is kept between calls.
Imports System.Collections
Imports MelleRa.DBA
Imports System.Data
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR


    ''' <summary>
    ''' The class holds no fields, and every public method creates and disposes its own data-access
    ''' object, so the methods can be called in any order.
    ''' </summary>
    Public Class brHyoshiToroku_TokkiJikou02
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' Overrides the base hook with no action, so this rule loads no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        '一覧検索の設定
        Public Function SelectListData() As DataTable

            Dim tblResult As DataTable

            '空の仮想データテーブルを一時保存する変数
            Dim blankData As DataTable

            'データテーブル作成
            Using dbaTekiyouToroku_tokkiJikou As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02

                ' The data-access object is disposed when the Using block ends, even on the early
                ' Return below, so the rows are copied into a clone that this method builds.
                tblResult = dbaTekiyouToroku_tokkiJikou.SelectListData()

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    ' Nothing from the data-access layer is passed straight through. An empty but
                    ' non-Nothing table yields an empty clone instead.
                    Return Nothing

                End If

                '仮想データテーブル作成
                blankData = tblResult.Clone()

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' ImportRow keeps each row's values and row state, so 5 fetched rows give a
                    ' 5-row result with the same schema.
                    blankData.ImportRow(row)

                Next

            End Using

            Return blankData

        End Function

        '検索ボタンクリック時に呼ばれる　一覧描画のデータを用意

        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, _
                                       ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, _
                                       ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            Dim tblResult As DataTable

            '空の仮想データテーブルを一時保存する変数
            Dim blankData As DataTable

            'データテーブル作成

            Using dbaHyoshiToroku_TokkiJikou02 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02

                ' The search criteria are forwarded unchanged, and all filtering happens in the
                ' data-access call rather than here.
                tblResult = dbaHyoshiToroku_TokkiJikou02.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    Return Nothing

                End If

                ' The clone has no rows yet, which is why its column types can still be changed.
                ' DataType cannot be changed once a column holds data, so these assignments must
                ' stay before the import loop.
                blankData = tblResult.Clone()
                '列のDataType設定
                blankData.Columns(0).DataType = System.Type.GetType("System.String")
                blankData.Columns(1).DataType = System.Type.GetType("System.String")
                blankData.Columns(2).DataType = System.Type.GetType("System.String")
                ' Column 3 becomes Int32 and columns 0-2 and 4-7 become String. The query must
                ' therefore return at least 8 columns, and each value in column 3 must convert to
                ' an integer, for example "12" is stored as 12.
                blankData.Columns(3).DataType = System.Type.GetType("System.Int32")
                blankData.Columns(4).DataType = System.Type.GetType("System.String")
                blankData.Columns(5).DataType = System.Type.GetType("System.String")
                blankData.Columns(6).DataType = System.Type.GetType("System.String")
                blankData.Columns(7).DataType = System.Type.GetType("System.String")

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' A value that cannot be stored under the new column type makes ImportRow
                    ' throw, and the exception leaves the method after the data-access object is
                    ' disposed.
                    blankData.ImportRow(row)

                Next

            End Using

            Return blankData

        End Function

        '削除処理
        '   引数１：削除対象のentityMastの一覧
        '   戻り値：削除：true
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            ' Both variables are declared outside Try so that Catch and Finally can reach them.
            ' They start as Nothing so that cleanup skips anything never created.
            Dim stConnectDB As IDbConnection = Nothing
            Dim trans As IDbTransaction = Nothing

            Try

                'DB接続文字列に接続開始
                stConnectDB = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                stConnectDB.Open()

                '処理単位でトランザクション宣言
                trans = stConnectDB.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' One data-access object serves the whole batch and every Delete gets the same
                ' transaction, so either every entity in delArray is deleted or none is.
                Using dbaHyoshiToroku_TokkiJikou02 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02
                    ' Each element is cast to entityMast. A non-entityMast element or a Nothing
                    ' list throws and rolls back deletions already made, while an empty list
                    ' commits an empty transaction and returns True.
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        dbaHyoshiToroku_TokkiJikou02.Delete(trans, entityM)
                    Next
                End Using


                'トランザクションコミット
                trans.Commit()

            Catch ex As Exception

                'ロールバック
                If Not IsNothing(trans) Then
                    ' Rollback runs only if the transaction was started. A failure in
                    ' GetConnection, Open or BeginTransaction leaves trans as Nothing, with
                    ' nothing to undo.
                    trans.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' A bare Throw rethrows the same exception with its stack trace after logging.
                Throw

            Finally

                If Not IsNothing(trans) Then
                    ' Finally runs on success and on failure, and it disposes the transaction
                    ' before the connection it belongs to.
                    trans.Dispose()
                End If
                If Not IsNothing(stConnectDB) Then
                    stConnectDB.Dispose()
                End If

            End Try

            ' Reached only after Commit succeeds, because every failure path rethrows.
            Return True

        End Function

        '確定フラグ　削除処理
        '   引数１：削除対象のentityMastの一覧
        '   戻り値：削除：true
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim stConnectDB As IDbConnection = Nothing
            Dim trans As IDbTransaction = Nothing

            Try

                'DB接続文字列に接続開始
                stConnectDB = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                stConnectDB.Open()

                '処理単位でトランザクション宣言
                trans = stConnectDB.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_TokkiJikou02 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        ' Delete2 runs for each entity inside this method's own transaction. A
                        ' DeleteData call and a DeleteData2 call therefore commit separately, and
                        ' one can succeed while the other fails.
                        dbaHyoshiToroku_TokkiJikou02.Delete2(trans, entityM)
                    Next
                End Using


                'トランザクションコミット
                trans.Commit()

            Catch ex As Exception

                'ロールバック
                If Not IsNothing(trans) Then
                    trans.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw

            Finally

                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(stConnectDB) Then
                    stConnectDB.Dispose()
                End If

            End Try

            Return True

        End Function

        '登録・更新処理

        Public Function RegistData(ByVal regArray As Collections.ArrayList, ByVal updArray As Collections.ArrayList) As Boolean

            Dim stConnectDB As IDbConnection = Nothing
            Dim trans As IDbTransaction = Nothing

            Try

                'DB接続文字列に接続開始
                stConnectDB = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                stConnectDB.Open()

                '処理単位でトランザクション宣言
                trans = stConnectDB.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dbaHyoshiToroku_TokkiJikou02 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02
                    '登録処理
                    For Each entity As SytaVan.Entity.entityMast In regArray
                        ' All inserts run before any update in the same transaction. A failed
                        ' insert stops the batch before any update and undoes every earlier
                        ' insert.
                        dbaHyoshiToroku_TokkiJikou02.Insert(trans, entity)
                    Next

                    '更新処理
                    For Each entity As SytaVan.Entity.entityMast In updArray
                        ' An empty regArray or updArray just skips its loop. If both are empty, an
                        ' empty transaction is committed and True is returned.
                        dbaHyoshiToroku_TokkiJikou02.Update(trans, entity)
                    Next

                End Using

                'トランザクションコミット
                trans.Commit()

            Catch ex As Exception

                'ロールバック
                If Not IsNothing(trans) Then
                    trans.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw

            Finally

                If Not IsNothing(trans) Then
                    trans.Dispose()
                End If
                If Not IsNothing(stConnectDB) Then
                    stConnectDB.Dispose()
                End If

            End Try

            Return True

        End Function

        '取引先エンティティ　から取得したデータ
        ' Returnの値をフォーム画面にデータの受渡し

        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMast

            'ローカル変数宣言
            Dim entiTorihikisaki As New SytaVan.Entity.entityMast

            Using mHyoT As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou02

                ' The result of SelectUserData for Meisyo is returned as is, and the data-access
                ' object is disposed before the return.
                entiTorihikisaki = mHyoT.SelectUserData(Meisyo)

            End Using

            'メソッドの戻り値
            Return entiTorihikisaki

        End Function
    End Class
End Namespace
