' Business rules for one master table, built on dbaHinmeiKbn2Master. The two read methods get a
' DataTable from that class and return a copy in a new table built from it. The delete and save
' methods open a connection from MelleRa.DBA.Helper and start one ReadCommitted transaction, then
' pass that same transaction to every dba call. The batch is committed only when all the calls
' succeed. On any exception they roll back, log the error and rethrow, so they either return True
' or throw.
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR
    'ビジネスルール
    Public Class brHinmeiKbn2Master
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>LoadConfigurator　OVERRIDE</summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>マスタデータの取得</summary>
        ''' <returns>DataTable（エラーの場合Nothing）</returns>
        Public Function SelectListData() As DataTable
            ' The Using block disposes the data-access object on every exit path, including the
            ' early Return Nothing.
            Using dba As New dbaHinmeiKbn2Master

                Dim _DtRegist As DataTable
                Dim dtReturn As DataTable    'DataTableは値渡しに注意

                'データ取得処理呼び出し
                _DtRegist = dba.SelectListData()

                ' A Nothing from the data layer is passed straight on to the caller, so callers
                ' must test for Nothing before using the table.
                If IsNothing(_DtRegist) Then
                    Return Nothing
                Else
                    ' Clone copies only the schema, with no rows. ImportRow then copies each row's
                    ' values and row state, so the caller gets a separate table and not the one
                    ' the data layer built.
                    dtReturn = _DtRegist.Clone()
                    For Each _dRow As DataRow In _DtRegist.Rows
                        dtReturn.ImportRow(_dRow)
                    Next
                End If

                Return dtReturn
            End Using
        End Function

        ''' <summary>
        ''' Works like SelectListData, with search conditions passed through unchanged. The
        ''' difference is that the returned table's eight columns are given fixed types.
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String _
                                        , ByVal bolDelFlg As Boolean _
                                        , ByVal strTorokubiSt As String _
                                        , ByVal strTorokubiEN As String _
                                        , ByVal strKoshinbiST As String _
                                        , ByVal strKoshinbiEN As String _
                                        , ByVal strTorokuUser As String _
                                        , ByVal strKoshinUser As String _
                                        ) As DataTable
            Using dba As New dbaHinmeiKbn2Master

                Dim _DtRegist As DataTable
                Dim dtReturn As DataTable    'DataTableは値渡しに注意

                'データ取得処理呼び出し
                _DtRegist = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)

                If IsNothing(_DtRegist) Then
                    Return Nothing
                Else
                    dtReturn = _DtRegist.Clone()
                    ' Column types are set on the empty clone before any row is imported, because
                    ' a DataColumn's type can't change once it holds data. The result needs at
                    ' least eight columns, or Columns(7) throws. Imported values are converted to
                    ' these types, with column 3 becoming Integer and the rest String.
                    dtReturn.Columns(0).DataType = GetType(String)
                    dtReturn.Columns(1).DataType = GetType(String)
                    dtReturn.Columns(2).DataType = GetType(String)
                    dtReturn.Columns(3).DataType = GetType(Integer)
                    dtReturn.Columns(4).DataType = GetType(String)
                    dtReturn.Columns(5).DataType = GetType(String)
                    dtReturn.Columns(6).DataType = GetType(String)
                    dtReturn.Columns(7).DataType = GetType(String)
                    For Each _dRow As DataRow In _DtRegist.Rows
                        dtReturn.ImportRow(_dRow)
                    Next
                End If

                Return dtReturn
            End Using
        End Function

        ''' <summary>
        ''' Deletes every entity in delArray inside one transaction, so either all rows go or none
        ''' do. An empty list commits an empty transaction and still returns True.
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean

            Dim _connLogin As IDbConnection = Nothing
            Dim _tran As IDbTransaction = Nothing

            Try
                '共通Helperより、取得ログインDBへの接続オブジェクトを取得
                _connLogin = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                _connLogin.Open()

                ' One ReadCommitted transaction is shared by every Delete call below, which ties
                ' all the deletions together.
                _tran = _connLogin.BeginTransaction(IsolationLevel.ReadCommitted) '2008.05.13

                Using dba As New dbaHinmeiKbn2Master
                    For Each Ent As entityMast In delArray
                        '更新処理seq
                        dba.Delete(_tran, Ent)
                    Next
                End Using

                _tran.Commit()

            Catch ex As Exception

                ' _tran is still Nothing if getting or opening the connection failed, so the
                ' rollback is skipped in that case. Throw then rethrows the original exception
                ' after it has been logged.
                If Not IsNothing(_tran) Then _tran.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to. Both checks
                ' allow for a failure that happened before either object was created.
                If Not IsNothing(_tran) Then _tran.Dispose()
                If Not IsNothing(_connLogin) Then _connLogin.Dispose()
            End Try

            Return True
        End Function

        ''' <summary>
        ''' The same single-transaction pattern as DeleteData, but each entity goes through
        ''' dba.Delete2 instead of dba.Delete.
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean

            Dim _connLogin As IDbConnection = Nothing
            Dim _tran As IDbTransaction = Nothing

            Try
                '共通Helperより、取得ログインDBへの接続オブジェクトを取得
                _connLogin = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                _connLogin.Open()

                _tran = _connLogin.BeginTransaction(IsolationLevel.ReadCommitted) '2008.05.13

                Using dba As New dbaHinmeiKbn2Master
                    For Each Ent As entityMast In delArray
                        '更新処理seq
                        dba.Delete2(_tran, Ent)
                    Next
                End Using

                _tran.Commit()

            Catch ex As Exception

                If Not IsNothing(_tran) Then _tran.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(_tran) Then _tran.Dispose()
                If Not IsNothing(_connLogin) Then _connLogin.Dispose()
            End Try

            Return True
        End Function

        ''' <summary>マスタデータの更新</summary>
        ''' <param name="regArray">更新処理ArrayList（新規データ）</param>
        ''' <param name="updArray">更新処理ArrayList（更新データ）</param>
        ''' <returns>True  ：成功</returns>
        ''' <remarks>新規の場合、レコード作成。既存の場合、レコードアップデート。</remarks>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim _connLogin As IDbConnection = Nothing
            Dim _tran As IDbTransaction = Nothing

            Try
                '共通Helperより、取得ログインDBへの接続オブジェクトを取得
                _connLogin = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                _connLogin.Open()

                _tran = _connLogin.BeginTransaction(IsolationLevel.ReadCommitted) '2008.05.13

                Using dba As New dbaHinmeiKbn2Master

                    ' All inserts from regArray run before any updates from updArray, and both run
                    ' in the same transaction. A failure in either loop therefore rolls back the
                    ' inserts as well.
                    For Each Ent As entityMast In regArray
                        '新規作成
                        dba.Insert(_tran, Ent)
                    Next

                    For Each Ent As entityMast In updArray
                        '更新処理seq
                        dba.Update(_tran, Ent)
                    Next

                End Using
                ' The commit is reached only when every Insert and Update has finished without an
                ' exception.
                _tran.Commit()

            Catch ex As Exception

                If Not IsNothing(_tran) Then _tran.Rollback()
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(_tran) Then _tran.Dispose()
                If Not IsNothing(_connLogin) Then _connLogin.Dispose()
            End Try

            Return True
        End Function

        ''' <summary>マスタデータの取得</summary>
        ''' <param name="Meisyo">
        ''' Meisyo：名称
        ''' </param>
        ''' <returns><see cref="entityMast">entityMast</see>　参照</returns>
        Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast

            Dim _entMast As New entityMast

            Using _dbaUser As New dbaHinmeiKbn2Master

                ' The entityMast created when declared is replaced by whatever SelectUserData
                ' returns, and that value is returned as it is.
                _entMast = _dbaUser.SelectUserData(Meisyo)

            End Using

            Return _entMast
        End Function

    End Class

End Namespace
