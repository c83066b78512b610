' Passes list queries and batch writes for one screen tab through to the data-access class
' dbaHyoshiToroku_TokkiJikou05. Each call creates a fresh instance of that class and disposes it
' before returning. The two read methods copy the fetched rows into a new table with the same
' columns, and the second one retypes its first eight columns first. The three write methods each
' open their own connection and ReadCommitted transaction, send every entity in the given lists
' through it, and commit once at the end, so a batch is stored whole or not at all. No method
' reads or writes fields of this class, so the calls need no particular order.
Imports MelleRa.DBA.Helper
Imports EvmeFen

Namespace BR
    ''' --------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    '''  表紙登録_特記事項5タブのビジネスルール
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' <para>2018/04/18 新規作成</para>
    ''' </history>
    ''' --------------------------------------------------------------------------------------------------------------------------

    Public Class brHyoshiToroku_TokkiJikou05
        Inherits MelleRa.BR.BaseBusinessRule
        '''----------------------------------------------------------------------
        ''' <summary>
        '''     Initialize Method
        ''' </summary>
        '''----------------------------------------------------------------------
        Protected Overrides Sub LoadConfigurator()

        End Sub


        '-----------------------------------------------------------------------
        ' <summary>
        '     一覧データを全て取得します。
        ' </summary>
        ' <returns>一覧のDataTable</returns>
        ' <remarks></remarks>
        ' <history>
        ' 	2018/04/18	Create
        ' </history>
        '-----------------------------------------------------------------------
        Public Function SelectListData() As DataTable
            ' The DBA object lives only for this call, and Using disposes it on every exit,
            ' including the early Return Nothing.
            Using objDba As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou05
                Dim WORK_dt As DataTable = objDba.SelectListData
                ' A Nothing result from the DBA is passed straight back, so callers must check for
                ' Nothing as well as for an empty table.
                If IsNothing(WORK_dt) Then
                    Return Nothing
                End If
                ' Clone copies only the column schema, not the rows, which gives an empty table
                ' with identical columns.
                Dim resultDt As DataTable = WORK_dt.Clone
                '↑成形後返却するDataTable
                For Each WORK_dr As DataRow In WORK_dt.Rows
                    ' ImportRow copies each row's values and row state into resultDt, so five
                    ' fetched rows give a five-row table owned by resultDt rather than WORK_dt.
                    resultDt.ImportRow(WORK_dr)
                Next
                ' Returning inside Using still disposes objDba before the caller receives the
                ' table.
                Return resultDt
            End Using
        End Function



        ''' <summary>
        ''' DB共通ロジック_表示登録_特記事項からデータ取り込み5タブ
        ''' </summary>
        ''' <param name="strName"></param>
        ''' <param name="bolDelFlg"></param>
        ''' <param name="strTorokubiSt"></param>
        ''' <param name="strTorokubiEN"></param>
        ''' <param name="strKoshinbiST"></param>
        ''' <param name="strKoshinbiEN"></param>
        ''' <param name="strTorokuUser"></param>
        ''' <param name="strKoshinUser"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean _
                                                                  , ByVal strTorokubiSt As String _
                                                                  , ByVal strTorokubiEN As String _
                                                                  , ByVal strKoshinbiST As String _
                                                                  , ByVal strKoshinbiEN As String _
                                                                  , ByVal strTorokuUser As String _
                                                                  , ByVal strKoshinUser As String) As DataTable
            Using objDba As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou05
                ' The eight filter arguments go to the DBA unchanged and in the same order, so any
                ' handling of empty strings or of the flag happens there.
                Dim WORK_dt As DataTable = objDba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
                If IsNothing(WORK_dt) Then
                    Return Nothing
                End If
                ' The table is cloned first and retyped afterwards because DataColumn.DataType can
                ' only be changed while the table holds no data, so these assignments must stay
                ' ahead of the import loop.
                Dim resultDt As DataTable = WORK_dt.Clone
                '↑成形後返却するDataTable
                resultDt.Columns.Item(0).DataType = GetType(System.String)
                ' Columns are addressed by position, so the DBA result must have at least eight
                ' columns in this order; fewer makes Item throw, and reordering the select list
                ' would retype the wrong columns.
                resultDt.Columns.Item(1).DataType = GetType(System.String)
                resultDt.Columns.Item(2).DataType = GetType(System.String)
                ' Column 3 is the only one declared Int32, while columns 0–2 and 4–7 are declared
                ' String.
                resultDt.Columns.Item(3).DataType = GetType(System.Int32)
                resultDt.Columns.Item(4).DataType = GetType(System.String)
                resultDt.Columns.Item(5).DataType = GetType(System.String)
                resultDt.Columns.Item(6).DataType = GetType(System.String)
                resultDt.Columns.Item(7).DataType = GetType(System.String)
                For Each WORK_dr As DataRow In WORK_dt.Rows
                    ' Each source row is copied into the retyped table, so the result holds as
                    ' many rows as WORK_dt.
                    resultDt.ImportRow(WORK_dr)
                Next
                Return resultDt
            End Using
        End Function

        ''' <summary>
        ''' 選択された行のデータを削除します。
        ''' </summary>
        ''' <param name="delArray">削除する項目のArrayList</param>
        ''' <returns>処理の成否</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para> 2018/04/18 Create</para>
        ''' </history>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            ' Both start as Nothing so Catch and Finally can tell how far setup got; if
            ' GetConnection or Open throws, there is no transaction to roll back.
            Dim DBCon As System.Data.IDbConnection = Nothing
            Dim DBTrans As System.Data.IDbTransaction = Nothing
            Try
                ' This method opens the connection it gets from the base class's GetConnection and
                ' disposes it in Finally.
                DBCon = GetConnection("1", "外堀")
                DBCon.Open()
                ' One ReadCommitted transaction covers the whole list, so the deletes are
                ' committed or rolled back together.
                DBTrans = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)
                Using objDba As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou05
                    ' Each element is cast to entityMast as it is read. A non-entity element or a
                    ' Nothing list throws and rolls back the batch, and an empty list commits an
                    ' empty transaction and returns True.
                    For Each entityMast As SytaVan.Entity.entityMast In delArray
                        ' The transaction is passed so each delete runs inside it.
                        objDba.Delete(DBTrans, entityMast)
                    Next
                End Using
                ' Commit is reached only after every delete has returned without an exception.
                DBTrans.Commit()
            Catch ex As Exception
                ' Rollback discards the deletes already run, and then the error is logged and
                ' rethrown with a bare Throw, which keeps the original stack trace.
                If Not IsNothing(DBTrans) Then DBTrans.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to, on success and
                ' failure alike.
                If Not IsNothing(DBTrans) Then DBTrans.Dispose()
                If Not IsNothing(DBCon) Then DBCon.Dispose()
            End Try
            ' This line runs only when no exception occurred, because Catch always rethrows, so
            ' the method never returns False and failures reach callers only as exceptions.
            Return True
        End Function

        ''' <summary>
        ''' 選択された行のデータを削除します。
        ''' </summary>
        ''' <param name="delArray">削除する項目のArrayList</param>
        ''' <returns>処理の成否</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para> 2018/04/18 Create</para>
        ''' </history>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
            Dim DBCon As System.Data.IDbConnection = Nothing
            Dim DBTrans As System.Data.IDbTransaction = Nothing
            Try
                DBCon = GetConnection("1", "外堀")
                DBCon.Open()
                DBTrans = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)
                Using objDba As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou05
                    For Each entityMast As SytaVan.Entity.entityMast In delArray
                        ' Same transaction pattern as DeleteData, except each entity goes to
                        ' Delete2, so the difference between the two deletes lies in the DBA.
                        objDba.Delete2(DBTrans, entityMast)
                    Next
                End Using
                DBTrans.Commit()
            Catch ex As Exception
                If Not IsNothing(DBTrans) Then DBTrans.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(DBTrans) Then DBTrans.Dispose()
                If Not IsNothing(DBCon) Then DBCon.Dispose()
            End Try
            Return True
        End Function


        ''' <summary>
        ''' 選択された行のデータを更新・新規登録します。
        ''' </summary>
        ''' <param name="updArray">一括更新する項目のArrayList</param>
        ''' <param name="regArray">一括登録する項目のArrayList</param>
        ''' <returns>処理の成否</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' <para> 2018/04/18 Create</para>
        ''' </history>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            ' The signature takes regArray first and updArray second, the reverse of the param
            ' tags above, so positional callers must pass the insert list first.
            Dim DBCon As System.Data.IDbConnection = Nothing
            Dim DBTrans As System.Data.IDbTransaction = Nothing
            Try
                DBCon = GetConnection("1", "外堀")
                DBCon.Open()
                DBTrans = DBCon.BeginTransaction(IsolationLevel.ReadCommitted)
                ' One DBA instance and one transaction serve both loops, and all inserts run
                ' before any update, so two new and three changed entities commit as a single unit
                ' of five.
                Using objDba As New SytaVan.DBA.dbaHyoshiToroku_TokkiJikou05
                    'レコード登録処理
                    For Each entityMast As SytaVan.Entity.entityMast In regArray

                        '新規登録処理
                        objDba.Insert(DBTrans, entityMast)
                    Next

                    'レコード更新処理
                    For Each entityMast As SytaVan.Entity.entityMast In updArray

                        '更新処理
                        objDba.Update(DBTrans, entityMast)
                    Next
                End Using
                ' Commit follows both loops. A Nothing regArray throws before any insert, and a
                ' Nothing updArray or a failed insert or update rolls back everything from both
                ' lists.
                DBTrans.Commit()
            Catch ex As Exception
                If Not IsNothing(DBTrans) Then DBTrans.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(DBTrans) Then DBTrans.Dispose()
                If Not IsNothing(DBCon) Then DBCon.Dispose()
            End Try
            ' As in DeleteData, True is the only value this method can return.
            Return True
        End Function

        ''' <summary>
        ''' Looks up one entity by Meisyo, and the object returned is whatever the DBA's
        ''' SelectUserData yields.
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMast

            Dim entityMast As New SytaVan.Entity.entityMast
            Using objdba As New DBA.dbaHyoshiToroku_TokkiJikou05
                ' The DBA is disposed when Using ends, after its result has been assigned.
                entityMast = objdba.SelectUserData(Meisyo)
            End Using

            Return entityMast
        End Function

    End Class
End Namespace
