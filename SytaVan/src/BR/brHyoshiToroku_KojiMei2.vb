' Wraps dbaHyoshiToroku_KojiMei2 so that screens can list, look up by name, delete and register
' entityMast records. Each method creates its own dba instance in a Using block, so no state is
' shared between calls. Query results are rebuilt into a new DataTable before the dba is disposed.
' Deletes and registrations take the entities from an ArrayList and apply them all within a single
' ReadCommitted transaction on a connection obtained from the base class. The transaction is
' committed once at the end or rolled back, logged and rethrown on the first exception.
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon

Namespace BR
    ''' <summary>
    ''' ArList処理を司るクラス
    ''' </summary>
    Public Class brHyoshiToroku_KojiMei2
        Inherits MelleRa.BR.BaseBusinessRule

        ''' <summary>
        ''' The override does nothing, so no settings are read when this business rule is set up.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()
        End Sub

        ''' <summary>
        ''' マスターデータを検索する
        ''' </summary>
        Public Function SelectListData() As System.Data.DataTable
            Dim resDt As System.Data.DataTable

            'マスターデータを取得する
            Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                Dim resData As System.Data.DataTable = dba.SelectListData
                If IsNothing(resData) Then
                    ' A Nothing result from the dba is returned unchanged rather than turned into
                    ' an empty table.
                    Return Nothing
                End If
                'データセット内容をクローン
                resDt = resData.Clone

                'データのインポート
                For Each dtrow As DataRow In resData.Rows
                    ' Rows are imported one by one into the schema-only clone, giving the caller a
                    ' table that no longer depends on the dba.
                    resDt.ImportRow(dtrow)
                Next

                '取得データの返却
            End Using
            Return resDt

        End Function

        ''' <summary>
        ''' マスターデータを検索する
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String _
                                      , ByVal bolDelFlg As Boolean _
                                      , ByVal strTorokubiSt As String _
                                      , ByVal strTorokubiEN As String _
                                      , ByVal strKoshinbiST As String _
                                      , ByVal strKoshinbiEN As String _
                                      , ByVal strTorokuUser As String _
                                      , ByVal strKoshinUser As String) As System.Data.DataTable

            Dim resDt As System.Data.DataTable

            'データのインポート
            Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                ' The eight filter values are forwarded as given; this layer neither checks nor
                ' reorders them.
                Dim resData As System.Data.DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
                If IsNothing(resData) Then
                    Return Nothing
                End If
                'データセット内容をクローン
                resDt = resData.Clone
                ' Changing DataType is only allowed before the table holds rows, so all the
                ' retyping happens between Clone and the import loop.
                resDt.Columns(0).DataType = GetType(String)
                resDt.Columns(1).DataType = GetType(String)
                resDt.Columns(2).DataType = GetType(String)
                ' Column index 3 becomes Integer while indexes 0–2 and 4–7 become String;
                ' ImportRow then converts each source value to these types.
                resDt.Columns(3).DataType = GetType(Integer)
                resDt.Columns(4).DataType = GetType(String)
                resDt.Columns(5).DataType = GetType(String)
                resDt.Columns(6).DataType = GetType(String)
                resDt.Columns(7).DataType = GetType(String)


                For Each dtrow As DataRow In resData.Rows
                    resDt.ImportRow(dtrow)
                Next

            End Using

            Return resDt
        End Function

        ''' <summary>
        ''' マスターデータを削除する
        ''' </summary>
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            Dim cn As System.Data.IDbConnection = Nothing
            Dim sqlTransaction As System.Data.IDbTransaction = Nothing

            Try
                ' Connection arguments are fixed, so every write in this class goes to the same
                ' SQL Server connection settings.
                cn = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
                cn.Open()
                sqlTransaction = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                    'データベース更新処理開始
                    For Each entity As SytaVan.Entity.entityMast In delArray
                        dba.Delete(sqlTransaction, entity)
                    Next
                End Using
                ' The commit happens only after the loop has finished, making the batch
                ' all-or-nothing.
                sqlTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(sqlTransaction) Then
                    sqlTransaction.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' The exception is logged and then rethrown, so a failed delete never returns
                ' False.
                Throw
            Finally
                ' The transaction is released before the connection that owns it, and each is
                ' checked for Nothing in case setup failed early.
                If Not IsNothing(sqlTransaction) Then sqlTransaction.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' マスターデータを削除する
        ''' </summary>
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
            Dim cn As System.Data.IDbConnection = Nothing
            Dim sqlTransaction As System.Data.IDbTransaction = Nothing

            Try
                cn = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
                cn.Open()
                sqlTransaction = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                    'データベース更新処理開始
                    For Each entity As SytaVan.Entity.entityMast In delArray
                        ' Only the dba call differs from DeleteData: Delete2 is used, with the
                        ' same rollback and disposal handling.
                        dba.Delete2(sqlTransaction, entity)
                    Next
                End Using
                sqlTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(sqlTransaction) Then
                    sqlTransaction.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(sqlTransaction) Then sqlTransaction.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return True
        End Function

        ''' <summary>
        ''' マスターデータの登録
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList _
                                 , ByVal updArray As ArrayList) As Boolean

            Dim cn As System.Data.IDbConnection = Nothing
            Dim sqlTransaction As System.Data.IDbTransaction = Nothing

            Try
                cn = GetConnection("1", "外堀", "", ConnectionType.SqlServer)
                cn.Open()
                sqlTransaction = cn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)

                Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                    'データベース更新処理開始
                    For Each entity As SytaVan.Entity.entityMast In regArray
                        ' Inserts for regArray all run before the updates for updArray, and both
                        ' share one transaction.
                        dba.Insert(sqlTransaction, entity)
                    Next

                    For Each entity As SytaVan.Entity.entityMast In updArray
                        dba.Update(sqlTransaction, entity)
                    Next
                End Using

                ' A single commit covers both lists, so an error in any update also discards the
                ' inserts.
                sqlTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(sqlTransaction) Then
                    sqlTransaction.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(sqlTransaction) Then sqlTransaction.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try

            Return True
        End Function

        ''' <summary>
        ''' マスターデータの名称チェック
        ''' </summary>
        ''' <param name="Meisyo">名称</param>
        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMast
            Dim resEntity As New SytaVan.Entity.entityMast
            Using dba As New SytaVan.DBA.dbaHyoshiToroku_KojiMei2
                ' The dba result is what the caller receives, and the dba is disposed before the
                ' return.
                resEntity = dba.SelectUserData(Meisyo)
            End Using
            Return resEntity
        End Function

    End Class
End Namespace
