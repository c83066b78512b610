' Business rules for one set of master records held as entityMast, handing every query and change
' to dbaMitsumoriMeisaiHinmei. Reads run without a transaction and return a separate DataTable
' copy, and the filtered read also fixes column types. Each write method opens its own SQL Server
' connection via Helper.GetConnection and runs every item of its ArrayList in one ReadCommitted
' transaction. It commits once, and on any exception it rolls back, logs and rethrows. No state is
' kept between calls; every method creates and disposes its own connection and data-access object.
Imports MelleRa.BR
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen


Namespace BR

    Public Class brMitsumoriMeisaiHinmei
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Load configurator class
        ''' </summary>
        ''' <remarks>
        ''' Only call when use configurator
        ''' </remarks>
        ''' <History>
        ''' 作成：2012/06/01
        ''' </History>
        Protected Overrides Sub LoadConfigurator()
            ' Do no thing, this function is for generating code only.
        End Sub

#Region " Custom Method "

        ''' <summary>
        ''' Apply Custom method.
        ''' </summary>
        ''' <History>
        ''' 作成：2012/06/01
        ''' </History>
        Public Function SelectListData() As DataTable

            ' The data-access object is disposed in Finally, so it is released on the early Return
            ' Nothing path as well as on exceptions.
            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiHinmei
            Try
                Dim tb As DataTable = dba.SelectListData
                If IsNothing(tb) Then Return Nothing

                ' Clone gives an empty table with the same schema, and ImportRow copies each row
                ' in, so the caller's table is independent of the one the data-access layer built.
                Dim result As DataTable = tb.Clone
                For Each dr As DataRow In tb.Rows
                    result.ImportRow(dr)
                Next
                Return result

            Finally
                dba.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' 見積明細:品名の検索処理
        ''' </summary>
        ''' <returns>
        ''' DataTable
        ''' </returns>
        ''' <History>
        ''' 作成：2012/04/18
        ''' 修正：2012/05/28 ＤＢ定義変更によるソース修正
        ''' </History>
        Public Function SelectListData2(ByVal strName As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokubiSt As String, _
                                        ByVal strTorokubiEN As String, _
                                        ByVal strKoshinbiST As String, _
                                        ByVal strKoshinbiEN As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable

            ' All eight arguments go unchanged to dba.SelectListData2, and Nothing from that call
            ' is passed back as Nothing.
            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiHinmei
            Try
                Dim tb As DataTable = dba.SelectListData2(strName, _
                                                          bolDelFlg, _
                                                          strTorokubiSt, _
                                                          strTorokubiEN, _
                                                          strKoshinbiST, _
                                                          strKoshinbiEN, _
                                                          strTorokuUser, _
                                                          strKoshinUser)
                If IsNothing(tb) Then Return Nothing

                ' Types are reassigned while the clone is still empty, which DataTable allows. The
                ' query must return at least eight columns in this order, or the first missing
                ' index throws. Column 3 becomes Int32, so an imported value such as 7 in that
                ' column is stored as an integer, and the other seven columns become String.
                Dim result As DataTable = tb.Clone
                result.Columns(0).DataType = GetType(String)
                result.Columns(1).DataType = GetType(String)
                result.Columns(2).DataType = GetType(String)
                result.Columns(3).DataType = GetType(Int32)
                result.Columns(4).DataType = GetType(String)
                result.Columns(5).DataType = GetType(String)
                result.Columns(6).DataType = GetType(String)
                result.Columns(7).DataType = GetType(String)

                For Each dr As DataRow In tb.Rows
                    result.ImportRow(dr)
                Next
                Return result

            Finally
                dba.Dispose()
            End Try
        End Function

        ''' <remarks>
        ''' Delete update
        ''' </remarks>
        ''' <History>
        ''' 作成：2012/06/04
        ''' </History>
        Public Function DeleteData(ByVal delArray As Collections.ArrayList) As Boolean

            ' Calls dba.Delete for each entityMast in delArray inside one transaction. An element
            ' of another type fails the cast, and that or any Delete failure rolls back the
            ' deletes already sent. An empty list commits with no changes.
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing
            Try

                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaObj = New DBA.dbaMitsumoriMeisaiHinmei
                    For Each Ent As SytaVan.Entity.entityMast In delArray
                        dbaObj.Delete(dbTransaction, Ent)
                    Next
                End Using
                ' Commit is reached only after every element was processed and the data-access
                ' object was disposed.
                dbTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Rollback()
                End If
                Logging.Error(ex)
                ' Because the exception is rethrown after logging, the method returns True
                ' whenever it returns at all.
                Throw
            Finally
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Dispose()
                End If
                If Not IsNothing(dbConnection) Then
                    dbConnection.Dispose()
                End If
            End Try
            Return True

        End Function
        ''' <remarks>
        ''' Delete update
        ''' </remarks>
        ''' <History>
        ''' 作成：2012/06/04
        ''' </History>
        Public Function DeleteData2(ByVal delArray As Collections.ArrayList) As Boolean

            ' Uses the same transaction handling as DeleteData, but sends each element to
            ' dba.Delete2 instead of dba.Delete; that method decides which rows change.
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing
            Try

                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbaObj = New DBA.dbaMitsumoriMeisaiHinmei
                    For Each Ent As SytaVan.Entity.entityMast In delArray
                        dbaObj.Delete2(dbTransaction, Ent)
                    Next
                End Using
                dbTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Dispose()
                End If
                If Not IsNothing(dbConnection) Then
                    dbConnection.Dispose()
                End If
            End Try
            Return True

        End Function
        ''' <remarks>
        ''' New and update
        ''' </remarks>
        ''' <History>
        ''' 作成：2012/06/04
        ''' </History>
        Public Function RegistData(ByVal regArray As Collections.ArrayList, ByVal updArray As Collections.ArrayList) As Boolean
            ' Inserts all of regArray before updating any of updArray on one transaction, so an
            ' update may refer to a row inserted in the same call, and a failure anywhere undoes
            ' both lists.
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing

            Try
                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiHinmei
                    For Each ent As SytaVan.Entity.entityMast In regArray
                        dba.Insert(dbTransaction, ent)
                    Next
                    For Each ent As SytaVan.Entity.entityMast In updArray
                        dba.Update(dbTransaction, ent)
                    Next
                End Using

                dbTransaction.Commit()
            Catch ex As Exception
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Rollback()
                End If
                Logging.Error(ex)
                Throw
            Finally
                ' The transaction is disposed before its connection, on both the success path and
                ' the failure path.
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Dispose()
                End If
                If Not IsNothing(dbConnection) Then
                    dbConnection.Dispose()
                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' 見積明細:品名用の検索ボタンの重複チェック処理
        ''' </summary>
        ''' <History>
        ''' 作成：2012/04/18
        ''' </History>
        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMast
            ' The new entityMast is replaced by the result of dba.SelectUserData for the given
            ' value; the lookup runs without a transaction, and Using disposes the data-access
            ' object.
            Dim eneity As New entityMast
            Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiHinmei
                eneity = dba.SelectUserData(Meisyo)
            End Using
            Return eneity

        End Function

#End Region

    End Class
End Namespace
