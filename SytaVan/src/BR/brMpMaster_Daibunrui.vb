' Business rules layered over the dbaMpMaster_Daibunrui data-access class. Each public method
' creates that DAO inside a Using block, delegates to it and disposes it on exit. The read methods
' copy the DAO's DataTable into a new table, retyping eight columns in the filtered variant, and
' pass Nothing through unchanged. Every write method opens a SQL Server connection through
' Helper.GetConnection, begins a ReadCommitted transaction, sends that transaction with every DAO
' call and commits once. Any exception triggers rollback, a Logging.Error call and a rethrow, so
' the only result they return is True.
Imports MelleRa.Container
Imports MelleRa.Utility
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen
Namespace BR
    ''' <summary>
    ''' 大分類ビジネスルールクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brMpMaster_Daibunrui
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' The base class hook is overridden with an empty body; this class contributes no
        ''' configuration step there.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>
        ''' 選択データの読み込み
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para>2011/01/06</para>
        ''' </history>
        Public Function SelectListData() As DataTable
            'データテーブルの宣言
            Dim DtRtn As DataTable
            'Daoクラスのインスタンス生成
            Using GcDba As New dbaMpMaster_Daibunrui
                'マスタの全件取得
                Dim dtrec As DataTable
                ' Nothing from the DAO is returned as Nothing; an empty table becomes an empty
                ' copy with matching columns.
                dtrec = GcDba.SelectListData
                'データテーブルの判定
                If IsNothing(dtrec) Then
                    '検索データがない場合
                    DtRtn = Nothing
                Else
                    ' Clone brings over columns and constraints only. Each source row is then
                    ' ImportRowed with its values and row state, giving the caller a DataTable
                    ' object separate from the DAO's.
                    DtRtn = dtrec.Clone()
                    'データを列挙
                    For Each drRec As DataRow In dtrec.Rows
                        'データの取込み
                        DtRtn.ImportRow(drRec)
                    Next
                End If
            End Using
            ' Either Nothing or the filled copy; the DAO was disposed when the Using block ended.
            Return DtRtn
        End Function

        ''' <summary>
        ''' 検索条件により該当するデータを取得するメソッド
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para>2011/01/06</para>
        ''' </history>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, _
                                        ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
            'データテーブルの宣言
            Dim DtRtn As DataTable
            'Daoクラスのインスタンス生成
            Using GcDba As New dbaMpMaster_Daibunrui
                '検索条件に該当するデータの取得
                Dim dtrec As DataTable
                ' Passes all eight search conditions to the DAO in arrival order, without checking
                ' them here.
                dtrec = GcDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
                'データテーブルの判定
                If IsNothing(dtrec) Then
                    '検索データがない場合
                    DtRtn = Nothing
                Else
                    ' Retyping has to happen on the empty clone: a DataColumn's DataType can only
                    ' be changed while the column has no data, so these assignments must stay
                    ' ahead of the import loop.
                    DtRtn = dtrec.Clone()
                    ' At least eight columns are required; indexing a missing one throws, and with
                    ' no Try here the error reaches the caller directly.
                    DtRtn.Columns(0).DataType = GetType(String)
                    DtRtn.Columns(1).DataType = GetType(String)
                    DtRtn.Columns(2).DataType = GetType(String)
                    ' Only column 3 becomes Integer; columns 0 to 2 and 4 to 7 become String.
                    ' ImportRow converts each value into these types, so a column 3 value of 12
                    ' held as another numeric type arrives as Integer 12.
                    DtRtn.Columns(3).DataType = GetType(Integer)
                    DtRtn.Columns(4).DataType = GetType(String)
                    DtRtn.Columns(5).DataType = GetType(String)
                    DtRtn.Columns(6).DataType = GetType(String)
                    DtRtn.Columns(7).DataType = GetType(String)
                    'データを列挙
                    For Each drRec As DataRow In dtrec.Rows
                        'データの取込み
                        DtRtn.ImportRow(drRec)
                    Next
                End If
            End Using
            ' Nothing only if the DAO gave Nothing; otherwise the retyped copy, possibly with zero
            ' rows.
            Return DtRtn
        End Function


        ''' <summary>
        ''' 選択されたデータの削除を行います
        ''' </summary>
        ''' <param name="delArray">削除するデータのオブジェクト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para>2011/02/21</para>
        ''' </history>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            'データベース接続オブジェクト作成
            Dim connection As System.Data.IDbConnection = Nothing
            'トランザクションオブジェクト作成
            Dim transaction As System.Data.IDbTransaction = Nothing
            ' Both variables start as Nothing so cleanup can tell whether setup failed before a
            ' connection or a transaction existed.
            Try
                ' The same connection arguments are used by all write methods in this class.
                connection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                ' The single transaction passed to each Delete call lets the Commit after the loop
                ' apply the whole list at once.
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'Daoクラスのインスタンス生成
                Using GcDba As New dbaMpMaster_Daibunrui
                    '列挙された各データを削除
                    For Each ent As entityMast In delArray
                        'マスタの削除
                        GcDba.Delete(transaction, ent)
                    Next
                End Using

                ' Reached only after each entity in delArray has been deleted. An empty list
                ' commits nothing and still returns True. A Nothing list, or an item that is not
                ' an entityMast, throws in the For Each and skips this commit.
                transaction.Commit()
            Catch ex As Exception
                ' Guards the case where GetConnection, Open or BeginTransaction threw before a
                ' transaction was created.
                If Not IsNothing(transaction) Then
                    ' Reverts work issued under this transaction, for example two completed
                    ' deletes when the third of five fails.
                    transaction.Rollback()
                End If
                '例外が発生した時の処理
                Logging.Error(ex)
                'スローされた例外をそのままスロー
                Throw
            Finally
                'コネクションが生成されていれば解放する
                If Not IsNothing(transaction) Then
                    ' Runs on every path; the transaction is disposed before its connection.
                    transaction.Dispose()
                End If
                ' Still Nothing only when GetConnection threw; otherwise the connection is
                ' released whether or not the commit happened.
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try
            '完了
            Return True
        End Function

        ''' <summary>
        ''' Follows the same transactional sequence as DeleteData, except that each entity is sent
        ''' to the DAO's Delete2 instead of Delete.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
            'データベース接続オブジェクト作成
            Dim connection As System.Data.IDbConnection = Nothing
            'トランザクションオブジェクト作成
            Dim transaction As System.Data.IDbTransaction = Nothing
            ' A failure before BeginTransaction leaves transaction as Nothing, so the Catch only
            ' logs and rethrows.
            Try
                connection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                ' Every Delete2 call shares this transaction, so the batch commits or rolls back
                ' as one.
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'Daoクラスのインスタンス生成
                Using GcDba As New dbaMpMaster_Daibunrui
                    '列挙された各データを削除
                    For Each ent As entityMast In delArray
                        'マスタの削除
                        GcDba.Delete2(transaction, ent)
                    Next
                End Using

                ' One commit for the full list; an empty delArray still returns True.
                transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(transaction) Then
                    ' Reverts any Delete2 calls already made before logging and rethrowing.
                    transaction.Rollback()
                End If
                '例外が発生した時の処理
                Logging.Error(ex)
                'スローされた例外をそのままスロー
                Throw
            Finally
                'コネクションが生成されていれば解放する
                If Not IsNothing(transaction) Then
                    ' Disposed before the connection, as in the other write methods.
                    transaction.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try
            '完了
            Return True
        End Function

        ''' <summary>
        ''' 全データの削除を行います
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para>2011/03/07</para>
        ''' </history>
        Public Function DeleteDataALL() As Boolean
            'データベース接続オブジェクト作成
            Dim connection As System.Data.IDbConnection = Nothing
            'トランザクションオブジェクト作成
            Dim transaction As System.Data.IDbTransaction = Nothing
            Try
                ' Uses the same connection arguments as the per-entity deletes.
                connection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                ' DeleteALL takes no entity list; its one call runs inside this transaction, so a
                ' failure is rolled back the same way as the per-entity deletes.
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'Daoクラスのインスタンス生成
                Using GcDba As New dbaMpMaster_Daibunrui
                    'マスタの削除
                    GcDba.DeleteALL(transaction)
                End Using
                'commit
                transaction.Commit()
            Catch ex As Exception
                ' Skipped if setup failed before the transaction began.
                If Not IsNothing(transaction) Then
                    transaction.Rollback()
                End If
                '例外が発生した時の処理
                Logging.Error(ex)
                'スローされた例外をそのままスロー
                Throw
            Finally
                'コネクションが生成されていれば解放する
                If Not IsNothing(transaction) Then
                    ' The same cleanup order applies here: transaction first, then connection.
                    transaction.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try
            '完了
            Return True
        End Function

        ''' <summary>
        ''' 登録・更新処理を行いデータをコミットいたします
        ''' </summary>
        ''' <param name="regArray">登録するデータ</param>
        ''' <param name="updArray">更新するデータ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para>2011/02/20</para>
        ''' </history>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            'データベース接続オブジェクト作成
            Dim connection As System.Data.IDbConnection = Nothing
            'トランザクションオブジェクト作成
            Dim transaction As System.Data.IDbTransaction = Nothing
            ' New and changed rows are written in one transaction, so the caller gets all of them
            ' committed or none.
            Try
                connection = Helper.GetConnection("1", "MPマスタ", "", DbCommon.ConnectionType.SqlServer)
                connection.Open()
                ' Both loops below receive this same transaction.
                transaction = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                'Daoクラスのインスタンス生成
                Using GcDba As New dbaMpMaster_Daibunrui

                    '列挙された各データを登録
                    For Each ent As entityMast In regArray
                        'マスタに登録
                        GcDba.Insert(transaction, ent)
                    Next

                    '列挙された各データを更新
                    For Each ent As entityMast In updArray
                        'マスタを更新
                        GcDba.Update(transaction, ent)
                    Next

                End Using

                ' All regArray inserts run before any updArray update, under one transaction, so
                ' an update can see a row inserted earlier in the same call. An empty list is
                ' skipped, but a Nothing list throws in its For Each and rolls back everything.
                transaction.Commit()
            Catch ex As Exception
                If Not IsNothing(transaction) Then
                    ' Undoes every insert and update issued so far, including inserts that
                    ' succeeded before a later update failed.
                    transaction.Rollback()
                End If
                '例外が発生した時の処理
                Logging.Error(ex)
                'スローされた例外をそのままスロー
                Throw

            Finally
                'コネクションが生成されていれば解放する
                If Not IsNothing(transaction) Then
                    transaction.Dispose()
                End If
                ' Released on every path, including after the Catch rethrows.
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try
            '完了
            Return True
        End Function

        ''' <summary>
        ''' Fetches an entityMast by Meisyo through the DAO's SelectUserData and returns the DAO's
        ''' result unchanged. No connection or transaction is opened here and there is no Try, so
        ''' DAO exceptions reach the caller without being logged by this class.
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
            Dim ent As New entityMast

            'Daoクラスのインスタンス生成
            Using CDba As New dbaMpMaster_Daibunrui

                '名称によりマスタエンティティオブジェクトを取得
                ent = CDba.SelectUserData(Meisyo)

            End Using
            'マスタエンティティを返す
            Return ent

        End Function

    End Class
End Namespace
