' Business rules for one master table through dbaKosyuMeisyo: list queries, a filtered search, a
' single-entity lookup and transactional insert, update and delete batches. The read methods copy
' the dba's DataTable into a clone, and the filtered search also fixes the column types before the
' rows are copied. The write methods share one pattern: open a connection, begin a ReadCommitted
' transaction and pass it to each dba call. They commit at the end, or roll back, log and rethrow
' on any exception, and always dispose the transaction and connection.
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    ''' <summary>
    ''' Businessruleクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brKosyuMeisyo
        Inherits MelleRa.BR.BaseBusinessRule
        Protected Overrides Sub LoadConfigurator()
        End Sub
#Region "メソッド"

        ''' <summary>
        ''' Deletes every entity in DeleteArray under one transaction, so a failure on any item
        ''' rolls back the deletes already done in this call.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKosyuMeisyo
                    Dim s As entityKosyuMeisyo
                    For Each s In DeleteArray
                        dba.Delete1(tran, s)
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
        ''' Copies the dba result into a clone with the source column types kept, unlike
        ''' SelectListData2; a Nothing result from the dba is returned as Nothing.
        ''' </summary>
        Public Function SelectListData() As DataTable

            'SELECT実行処理
            Dim rtnTable As DataTable
            Using dba As New dbaKosyuMeisyo
                Dim DADT As DataTable = dba.SelectListData()

                If IsNothing(DADT) Then
                    Return Nothing
                End If

                'データ作成ロジック    
                rtnTable = DADT.Clone

                'データの挿入
                Dim dr As DataRow
                ' ImportRow keeps each row's values and row state, and the returned table is a
                ' separate object from the dba's table.
                For Each dr In DADT.Rows
                    rtnTable.ImportRow(dr)
                Next

            End Using

            Return rtnTable
        End Function

        ''' <summary>
        ''' The _F and _T pairs are handed to the dba unchanged as from/to bounds. This method does
        ''' no validation, so how empty strings or reversed ranges are treated depends on
        ''' dbaKosyuMeisyo.SelectListData2.
        ''' </summary>
        Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, _
                                        ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            'SELECT実行処理
            Dim rtnTable As DataTable
            Using dba As New dbaKosyuMeisyo
                Dim DADT As DataTable = dba.SelectListData2(strCode_F, strCode_T, _
                                                            strMeisyo, bolDelFlg, _
                                                            strTorokuBi_F, strTorokuBi_T, _
                                                            strKoshinBi_F, strKoshinBi_T, _
                                                            strTorokuUser, strKoshinUser)

                If IsNothing(DADT) Then
                    Return Nothing
                End If

                'データ作成ロジック    
                rtnTable = DADT.Clone

                'データの部分追加
                rtnTable.Columns(0).DataType = System.Type.GetType("System.String") 'nullableの所は、ここで設定しておかないと、エラーがでたりでなかったりする（麻痺データ型)
                rtnTable.Columns(1).DataType = System.Type.GetType("System.String")
                ' Column 2 alone is forced to Int32 and columns 0, 1 and 3 to 6 to String. The
                ' source must have at least seven columns, and a column-2 value that cannot
                ' convert to Int32 fails during import.
                rtnTable.Columns(2).DataType = System.Type.GetType("System.Int32")
                rtnTable.Columns(3).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(4).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(5).DataType = System.Type.GetType("System.String")
                rtnTable.Columns(6).DataType = System.Type.GetType("System.String")

                'データの挿入
                Dim dr As DataRow
                ' Rows are imported only after the column types are set, because DataType cannot
                ' change once the table holds data.
                For Each dr In DADT.Rows
                    rtnTable.ImportRow(dr)
                Next

            End Using

            Return rtnTable
        End Function

        ''' <summary>
        ''' Returns the entity the dba finds for EmpCd, or Nothing when the dba returns Nothing.
        ''' </summary>
        Public Function SelectUserEntity1(ByVal EmpCd As String) As entityKosyuMeisyo
            Dim Entity As entityKosyuMeisyo = Nothing
            Using dba As New dbaKosyuMeisyo()

                Entity = dba.SelectUserData1(EmpCd)
            End Using
            Return Entity
        End Function

        ''' <summary>
        ''' Inserts all of regArray first, then updates all of updArray, inside one transaction. Any
        ''' exception undoes both lists, and empty lists commit nothing and return True.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim tran As IDbTransaction = Nothing

            Try
                '接続を開く
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

                cn.Open()
                'BeginTransaction
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted) 'トランザクション開始

                Using dba As New dbaKosyuMeisyo
                    Dim s As entityKosyuMeisyo

                    '追加データ
                    For Each s In regArray
                        ' Every element must be an entityKosyuMeisyo; For Each casts it and throws
                        ' on any other type, which rolls back the batch.
                        dba.Insert1(tran, s)
                    Next

                    '更新データ
                    For Each s In updArray
                        dba.Update1(tran, s)
                    Next

                End Using
                tran.Commit() 'コミット/ロールバック

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                EvmeFen.Logging.Error(ex)
                ' Rethrows after logging, so True at the end is reached only after a successful
                ' commit.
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

#End Region

    End Class
End Namespace
