' Business-rule layer for one settings table: reads pass through to dbaKojiyasanInsatsuSettei, and
' writes are wrapped in a database transaction. Each method makes its own
' dbaKojiyasanInsatsuSettei in a Using block, so no state is shared between calls. SelectListData
' copies the fetched DataTable into a clone whose columns are all retyped to String. RegistData,
' DeleteData and DeleteData2 each open a connection, begin a ReadCommitted transaction, and pass
' that transaction to every dba call. They then commit, or on any exception roll back, log and
' rethrow, and always dispose the transaction and then the connection.
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    ''' <summary>
    ''' Businessruleクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brKojiyasanInsatsuSettei
        Inherits MelleRa.BR.BaseBusinessRule
        Protected Overrides Sub LoadConfigurator()
        End Sub

#Region "メソッド"

        ''' <summary>
        ''' Returns Nothing when the dba returns Nothing; otherwise returns a new table with the
        ''' same columns and rows, but with columns 0 to 15 typed as String.
        ''' </summary>
        Public Function SelectListData(ByVal strKubun As String) As DataTable

            'SELECT実行処理
            Dim rtnTable As DataTable
            Using dba As New dbaKojiyasanInsatsuSettei
                Dim DADT As DataTable = dba.SelectListData(strKubun)

                ' Returning here still leaves the Using block, so the dba object is disposed
                ' before Nothing reaches the caller.
                If IsNothing(DADT) Then
                    Return Nothing
                End If

                'データ作成ロジック    
                rtnTable = DADT.Clone

                'データの部分追加
                rtnTable.Columns(0).DataType = System.Type.GetType("System.String") 'nullableの所は、ここで設定しておかないと、エラーがでたりでなかったりする（麻痺データ型)
                ' Column types can be changed only while the clone has no rows, so every retyping
                ' must come before the ImportRow loop. The source table must have at least 16
                ' columns or Columns(15) throws.
                rtnTable.Columns(1).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(2).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(3).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(4).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(5).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(6).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(7).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(8).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(9).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(10).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(11).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(12).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(13).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(14).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(15).DataType = System.Type.GetType("System.String")

                'データの挿入
                Dim dr As DataRow
                ' ImportRow copies each row into the String-typed columns, so a numeric 12 in the
                ' source is read back as "12".
                For Each dr In DADT.Rows
                    rtnTable.ImportRow(dr)
                Next

            End Using

            ' An empty source gives an empty table, not Nothing, so callers must check Nothing and
            ' zero rows separately.
            Return rtnTable
        End Function

        ''' <summary>
        ''' No access modifier is given, so this is Public as a VB class member. It returns whatever
        ''' the dba yields for the key pair, which may be Nothing.
        ''' </summary>
        Function SelectDataEntity(ByVal strKubun As String, ByVal strIchi As String) As entityKojiyasanInsatsuSettei
            Dim Entity As entityKojiyasanInsatsuSettei = Nothing
            Using dba As New dbaKojiyasanInsatsuSettei()
                Entity = dba.SelectDataEntity(strKubun, strIchi)
            End Using
            Return Entity
        End Function

        ''' <summary>
        ''' Inserts every entity in regArray, then updates every entity in updArray, in one
        ''' transaction. Any failure rolls back the whole batch, including inserts that had already
        ''' succeeded.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                ' If Open throws, tran is still Nothing, so the Catch skips Rollback and only the
                ' connection is disposed.
                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKojiyasanInsatsuSettei
                    Dim s As entityKojiyasanInsatsuSettei

                    '追加データ
                    For Each s In regArray
                        ' For Each casts each ArrayList element to the entity type, and an element
                        ' of another type throws InvalidCastException, which triggers the
                        ' rollback.
                        dba.Insert(tran, s)
                    Next

                    '更新データ
                    For Each s In updArray
                        ' Updates run after all inserts on the same transaction, so an update can
                        ' see rows that this call inserted.
                        dba.Update(tran, s)
                    Next

                End Using
                ' With two empty lists, nothing is executed, the empty transaction commits and
                ' True is returned.
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' A bare Throw rethrows with the original stack trace after logging, so the caller
                ' sees the failure instead of a False result.
                Throw
            Finally
                ' The transaction is disposed before its connection, on both the success and
                ' failure paths.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose() 'コネクションは行儀良く捨てましょう。
                End If
            End Try
            ' Reached only after Commit, so True is the only possible return value and failure is
            ' signalled solely by exception.
            Return True 'コミット成功
        End Function

        ''' <summary>
        ''' Returns the Boolean as text, so callers get "True" or "False" and must compare against
        ''' those strings.
        ''' </summary>
        Public Function isExists(ByVal strKubun As String) As String
            Dim blnRet As Boolean
            Using dba As New dbaKojiyasanInsatsuSettei
                blnRet = dba.Exists(strKubun)
            End Using

            Return CStr(blnRet)
        End Function

        ''' <summary>
        ''' Deletes each entity in DeleteArray in one transaction. One failed delete rolls back all
        ''' of them, and an empty list commits nothing and returns True.
        ''' </summary>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKojiyasanInsatsuSettei
                    Dim s As entityKojiyasanInsatsuSettei
                    For Each s In DeleteArray
                        dba.Delete(tran, s)
                    Next
                End Using
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose() 'コネクションは行儀良く捨てましょう。
                End If
            End Try
            Return True 'コミット成功
        End Function

        ''' <summary>
        ''' Deletes by the single strKubun value through Delete2, using the same open, commit or
        ''' rollback, and dispose sequence as DeleteData.
        ''' </summary>
        Public Function DeleteData2(ByVal strKubun As String) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKojiyasanInsatsuSettei
                    dba.Delete2(tran, strKubun)
                End Using
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose() 'コネクションは行儀良く捨てましょう。
                End If
            End Try
            Return True 'コミット成功
        End Function

        ''' <summary>
        ''' Same pattern as SelectDataEntity, but looked up by strKubun with strForm instead of
        ''' strIchi, and it can return Nothing.
        ''' </summary>
        Function SelectDataEntity2(ByVal strKubun As String, ByVal strForm As String) As entityKojiyasanInsatsuSettei
            Dim Entity As entityKojiyasanInsatsuSettei = Nothing
            Using dba As New dbaKojiyasanInsatsuSettei()
                Entity = dba.SelectDataEntity2(strKubun, strForm)
            End Using
            Return Entity
        End Function

#End Region


    End Class

End Namespace
