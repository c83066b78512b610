' Business rule for one list screen. It reads rows through the matching data-access class and
' returns copies built here. It writes deletions, second-kind deletions, inserts and updates of
' entityMast objects. Each write method opens its own SQL Server connection and one ReadCommitted
' transaction, hands that transaction to every data-access call, and commits once the whole list
' is done. Failures roll back the batch, are logged and are rethrown, so a caller sees True or an
' exception, never False. No state persists between calls.
Imports System.Collections
Imports MelleRa.DBA
Imports System.Data
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR


    ''' <summary>
    ''' The class has no fields, and every public method makes and disposes its own data-access
    ''' object, so the methods are independent of call order.
    ''' </summary>
    Public Class brHyoshiToroku_TokkiJikou04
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
            Using dbaTekiyouToroku_tokkiJikou As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04

                ' The data-access object is disposed when the Using block exits, even through the
                ' early Return below, so rows are copied into a clone that this method builds.
                tblResult = dbaTekiyouToroku_tokkiJikou.SelectListData()

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    ' A Nothing result is passed straight through. An empty table that is not
                    ' Nothing gives an empty clone.
                    Return Nothing

                End If

                '仮想データテーブル作成
                blankData = tblResult.Clone()

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' ImportRow copies each row's values and row state. For example, 4 fetched
                    ' rows give a 4-row table with an identical schema.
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

            Using dbaHyoshiToroku_TokkiJikou04 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04

                ' The criteria go to the data-access call unchanged, and no filtering happens in
                ' this method.
                tblResult = dbaHyoshiToroku_TokkiJikou04.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                '取得したDataTableがNothingの時、Nothingを返す。
                If IsNothing(tblResult) Then

                    Return Nothing

                End If

                ' The clone is still empty here, so its column types can be changed. Changing
                ' DataType fails once a column holds data, so these assignments must precede the
                ' import loop.
                blankData = tblResult.Clone()
                '列のDataType設定
                blankData.Columns(0).DataType = System.Type.GetType("System.String")
                blankData.Columns(1).DataType = System.Type.GetType("System.String")
                blankData.Columns(2).DataType = System.Type.GetType("System.String")
                ' Column 3 is made Int32 and columns 0-2 and 4-7 are made String. The result must
                ' have at least 8 columns, and column 3 values must convert to integers, for
                ' example "30" is stored as 30.
                blankData.Columns(3).DataType = System.Type.GetType("System.Int32")
                blankData.Columns(4).DataType = System.Type.GetType("System.String")
                blankData.Columns(5).DataType = System.Type.GetType("System.String")
                blankData.Columns(6).DataType = System.Type.GetType("System.String")
                blankData.Columns(7).DataType = System.Type.GetType("System.String")

                ' データテーブル内の全データを仮想データテーブルにコピー
                For Each row As DataRow In tblResult.Rows

                    ' A value that cannot be stored under its new column type makes ImportRow
                    ' throw, and the exception leaves after the data-access object is disposed.
                    blankData.ImportRow(row)

                Next

            End Using

            Return blankData

        End Function

        '削除処理
        '   引数１：削除対象のentityMastの一覧
        '   戻り値：削除：true
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            ' Both variables are declared before Try so that Catch and Finally see them. Starting
            ' as Nothing lets cleanup skip whatever was never created.
            Dim stConnectDB As IDbConnection = Nothing
            Dim trans As IDbTransaction = Nothing

            Try

                'DB接続文字列に接続開始
                stConnectDB = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                stConnectDB.Open()

                '処理単位でトランザクション宣言
                trans = stConnectDB.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                ' All Delete calls share one transaction, so the entities in delArray are deleted
                ' together or not at all.
                Using dbaHyoshiToroku_TokkiJikou04 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04
                    ' Each element is cast to entityMast. A Nothing list or an element of another
                    ' type throws and rolls back earlier deletions, while an empty list commits
                    ' nothing and returns True.
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        dbaHyoshiToroku_TokkiJikou04.Delete(trans, entityM)
                    Next
                End Using


                'トランザクションコミット
                trans.Commit()

            Catch ex As Exception

                'ロールバック
                If Not IsNothing(trans) Then
                    ' Rollback happens only if the transaction was begun. A failure in
                    ' GetConnection, Open or BeginTransaction leaves trans as Nothing.
                    trans.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' A bare Throw rethrows the logged exception with its original stack trace.
                Throw

            Finally

                If Not IsNothing(trans) Then
                    ' Finally runs whether or not an error occurred, and it disposes the
                    ' transaction before the connection that owns it.
                    trans.Dispose()
                End If
                If Not IsNothing(stConnectDB) Then
                    stConnectDB.Dispose()
                End If

            End Try

            ' Reached only after a successful Commit, because every failure path rethrows.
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

                Using dbaHyoshiToroku_TokkiJikou04 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04
                    For Each entityM As SytaVan.Entity.entityMast In delArray
                        ' Delete2 runs for each entity within this method's own transaction. A
                        ' DeleteData call and a DeleteData2 call commit separately, so one can
                        ' succeed while the other fails.
                        dbaHyoshiToroku_TokkiJikou04.Delete2(trans, entityM)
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

                Using dbaHyoshiToroku_TokkiJikou04 As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04
                    '登録処理
                    For Each entity As SytaVan.Entity.entityMast In regArray
                        ' Every insert runs before any update in the same transaction. An insert
                        ' failure prevents all updates and undoes the inserts already made.
                        dbaHyoshiToroku_TokkiJikou04.Insert(trans, entity)
                    Next

                    '更新処理
                    For Each entity As SytaVan.Entity.entityMast In updArray
                        ' An empty regArray or updArray just skips its loop. If both are empty, an
                        ' empty transaction is committed and True is returned.
                        dbaHyoshiToroku_TokkiJikou04.Update(trans, entity)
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

            Using mHyoT As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou04

                ' The result of SelectUserData for Meisyo is returned unchanged, and the
                ' data-access object is disposed first.
                entiTorihikisaki = mHyoT.SelectUserData(Meisyo)

            End Using

            'メソッドの戻り値
            Return entiTorihikisaki

        End Function
    End Class
End Namespace
