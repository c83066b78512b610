' Business rule for one list screen. It reads rows through the matching data-access class and
' returns copies it builds itself. It writes deletions, second-kind deletions, inserts and updates
' of entityMast objects. Each write method opens its own SQL Server connection and one
' ReadCommitted transaction, passes that transaction to every data-access call, and commits only
' after the whole list is processed. A failure rolls the batch back, is logged and is rethrown, so
' callers see True or an exception, never False. Nothing is kept between calls.
Imports System.Collections
Imports MelleRa.DBA
Imports System.Data
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR


    ''' <summary>
    ''' The class has no fields, and each public method creates and disposes its own data-access
    ''' object, so no call order is required.
    ''' </summary>
    Public Class brHyoshiToroku_TokkiJikou03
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
            Using dbaTekiyouToroku_tokkiJikou As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03

                ' The data-access object is disposed at the end of the Using block, even on the
                ' early Return below, so the rows are copied into a clone built by this method.
                tblResult = dbaTekiyouToroku_tokkiJikou.SelectListData()

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    ' Nothing from the data-access call is returned unchanged. An empty
                    ' non-Nothing table gives an empty clone.
                    Return Nothing

                End If

                '仮想データテーブル作成
                blankData = tblResult.Clone()

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' ImportRow keeps each row's values and row state. For example, 3 fetched rows
                    ' give a 3-row table with the same columns.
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

            Using dbaHyoshiToroku_TokkiJikou03 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03

                ' The eight criteria are passed through unchanged, and the data-access call does
                ' all the filtering.
                tblResult = dbaHyoshiToroku_TokkiJikou03.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    Return Nothing

                End If

                ' Column types are changed while the clone is still empty. DataType cannot change
                ' on a column that already holds data, so these lines must come before the import
                ' loop.
                blankData = tblResult.Clone()
                '列のDataType設定
                blankData.Columns(0).DataType = System.Type.GetType("System.String")
                blankData.Columns(1).DataType = System.Type.GetType("System.String")
                blankData.Columns(2).DataType = System.Type.GetType("System.String")
                ' Columns 0-2 and 4-7 become String and column 3 becomes Int32. The result needs
                ' at least 8 columns, and column 3 values must convert to integers, for example
                ' "7" is stored as 7.
                blankData.Columns(3).DataType = System.Type.GetType("System.Int32")
                blankData.Columns(4).DataType = System.Type.GetType("System.String")
                blankData.Columns(5).DataType = System.Type.GetType("System.String")
                blankData.Columns(6).DataType = System.Type.GetType("System.String")
                blankData.Columns(7).DataType = System.Type.GetType("System.String")

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' A value that cannot be stored under its new column type makes ImportRow
                    ' throw, and the data-access object is still disposed as the exception leaves.
                    blankData.ImportRow(row)

                Next

            End Using

            Return blankData

        End Function

        '削除処理
        '   引数１：削除対象のentityMastの一覧
        '   戻り値：削除：true
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            ' Both variables are declared before Try so that Catch and Finally can use them. They
            ' start as Nothing so that cleanup skips anything never opened.
            Dim stConnectDB As IDbConnection = Nothing
            Dim trans As IDbTransaction = Nothing

            Try

                'DB接続文字列に接続開始
                stConnectDB = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                stConnectDB.Open()

                '処理単位でトランザクション宣言
                trans = stConnectDB.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' Every Delete shares one transaction, so all entities in delArray are removed
                ' together or not at all.
                Using dbaHyoshiToroku_TokkiJikou03 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03
                    ' Each element is cast to entityMast. A wrong element type or a Nothing list
                    ' throws and undoes deletions already made, while an empty list commits
                    ' nothing and returns True.
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        dbaHyoshiToroku_TokkiJikou03.Delete(trans, entityM)
                    Next
                End Using


                'トランザクションコミット
                trans.Commit()

            Catch ex As Exception

                'ロールバック
                If Not IsNothing(trans) Then
                    ' Rollback runs only when the transaction exists. If GetConnection, Open or
                    ' BeginTransaction fails, trans is still Nothing and there is nothing to undo.
                    trans.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' A bare Throw passes the original exception and its stack trace to the caller
                ' after it is logged.
                Throw

            Finally

                If Not IsNothing(trans) Then
                    ' Finally runs on every path, and it disposes the transaction before its
                    ' connection.
                    trans.Dispose()
                End If
                If Not IsNothing(stConnectDB) Then
                    stConnectDB.Dispose()
                End If

            End Try

            ' Reached only when Commit succeeded, since every failure path rethrows.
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

                Using dbaHyoshiToroku_TokkiJikou03 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        ' Each entity goes through Delete2 inside this method's own transaction.
                        ' DeleteData and DeleteData2 therefore commit independently, and one can
                        ' succeed while the other fails.
                        dbaHyoshiToroku_TokkiJikou03.Delete2(trans, entityM)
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

                Using dbaHyoshiToroku_TokkiJikou03 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03
                    '登録処理
                    For Each entity As SytaVan.Entity.entityMast In regArray
                        ' Inserts all run before updates, and they share one transaction. A failed
                        ' insert skips every update and undoes the inserts already done.
                        dbaHyoshiToroku_TokkiJikou03.Insert(trans, entity)
                    Next

                    '更新処理
                    For Each entity As SytaVan.Entity.entityMast In updArray
                        ' An empty regArray or updArray just skips its loop. With both empty, an
                        ' empty transaction is committed and True is returned.
                        dbaHyoshiToroku_TokkiJikou03.Update(trans, entity)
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

            Using mHyoT As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou03

                ' Whatever SelectUserData returns for Meisyo is handed back as is, after the
                ' data-access object is disposed.
                entiTorihikisaki = mHyoT.SelectUserData(Meisyo)

            End Using

            'メソッドの戻り値
            Return entiTorihikisaki

        End Function
    End Class
End Namespace
