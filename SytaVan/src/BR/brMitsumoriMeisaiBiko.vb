' Business rules for two related sets of records, with each class wrapping its own data-access
' object and following the same pattern. Write methods open a SQL Server connection through
' Helper.GetConnection and start one ReadCommitted transaction. They pass that transaction to
' every data-access call and commit once; on any exception they roll back, log and rethrow, so a
' batch is applied whole or not at all. Read methods call the data-access object without a
' transaction and copy the result into a new DataTable, and the filtered read also forces declared
' column types. Neither class keeps state between calls; each method creates and disposes its own
' connection and data-access object.
Imports MelleRa.BR
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR

#Region " Bi Model [見積明細部]"

    ''' <summary>
    ''' Works through dbaMitsumoriMeisaiBiko and entityMitsumoriMeisaiBiko; brMitsumoriMeisaiBiko2
    ''' below follows the same pattern against dbaMitsumoriMeisaiBiko2.
    ''' </summary>
    Public Class brMitsumoriMeisaiBiko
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


        ''' <summary>
        ''' Apply 外堀 system method.
        ''' </summary>
        ''' <History>
        ''' 作成：2012/06/01
        ''' </History>
        Public Function DeleteData1(ByVal DeleteArray As Collections.ArrayList) As Boolean

            ' Both start as Nothing so the Catch and Finally blocks can tell how far setup got: if
            ' GetConnection, Open or BeginTransaction throws, there is no transaction to roll
            ' back, and only what was created is disposed.
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing
            Try

                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The data-access object is disposed as soon as the loop ends, so the Commit below
                ' runs after it is gone and depends only on dbTransaction.
                Using dbaObj = New DBA.dbaMitsumoriMeisaiBiko
                    ' Each ArrayList element is cast to entityMitsumoriMeisaiBiko. An element of
                    ' another type, or a list that is Nothing, throws and rolls back every delete
                    ' already sent. An empty list sends nothing and still commits.
                    For Each Entity As SytaVan.Entity.entityMitsumoriMeisaiBiko In DeleteArray
                        dbaObj.Delete1(dbTransaction, Entity)
                    Next
                End Using
                ' Reached only if every Delete1 call succeeded; the single commit makes the batch
                ' atomic, so a failure on the third of five entities leaves none of the five
                ' deleted.
                dbTransaction.Commit()

            Catch ex As Exception
                ' This guard covers failures before BeginTransaction returned, when there is
                ' nothing to roll back.
                If Not IsNothing(dbTransaction) Then
                    dbTransaction.Rollback()
                End If
                Logging.Error(ex)
                ' The rethrow keeps the original exception and stack for the caller, so the method
                ' never returns False; a returned True means success.
                Throw
            Finally
                ' The transaction is disposed before the connection it belongs to, and both are
                ' disposed whether the method commits or throws.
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
        ''' Returns every row from dba.SelectListData as a separate copy, or Nothing when the
        ''' data-access call returns Nothing.
        ''' </summary>
        Public Function SelectListData() As DataTable

            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko
            Try
                Dim tb As DataTable = dba.SelectListData
                If IsNothing(tb) Then Return Nothing

                ' Clone copies only the schema; ImportRow then copies each row with its values and
                ' row state, so the caller gets a table not shared with the data-access layer.
                Dim result As DataTable = tb.Clone
                For Each dr As DataRow In tb.Rows
                    result.ImportRow(dr)
                Next
                Return result

            Finally
                ' Runs on every exit, including the early Return Nothing and any exception,
                ' because this method has no Using block.
                dba.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Passes all eight arguments unchanged to dba.SelectListData2 and returns a copy of its
        ''' rows with fixed column types, or Nothing when that call returns Nothing.
        ''' </summary>
        Public Function SelectListData2(ByVal strMeisyo As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokuBi_F As String, _
                                        ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, _
                                        ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable

            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko
            Try
                Dim tb As DataTable = dba.SelectListData2(strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser)
                If IsNothing(tb) Then Return Nothing

                Dim result As DataTable = tb.Clone
                ' Column types can be changed here only because the clone has no rows yet. The ten
                ' assignments assume the query returns at least ten columns in this order;
                ' otherwise the first missing index throws. Imported values are stored with these
                ' types, e.g. a numeric 5 in column 3 is held as Decimal 5 and in column 5 as
                ' Integer 5.
                result.Columns(0).DataType = GetType(String)
                result.Columns(1).DataType = GetType(String)
                result.Columns(2).DataType = GetType(String)
                result.Columns(3).DataType = GetType(Decimal)
                result.Columns(4).DataType = GetType(Decimal)
                result.Columns(5).DataType = GetType(Integer)
                result.Columns(6).DataType = GetType(String)
                result.Columns(7).DataType = GetType(String)
                result.Columns(8).DataType = GetType(String)
                result.Columns(9).DataType = GetType(String)

                For Each dr As DataRow In tb.Rows
                    result.ImportRow(dr)
                Next
                Return result

            Finally
                dba.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Inserts every entity in regArray, then updates every entity in updArray, all in one
        ''' transaction. Because inserts run first, an update can target a row inserted earlier in
        ''' the same call, and a failure in either loop undoes both.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As Collections.ArrayList, ByVal updArray As Collections.ArrayList) As Boolean
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing

            Try
                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko
                    For Each ent As SytaVan.Entity.entityMitsumoriMeisaiBiko In regArray
                        dba.Insert1(dbTransaction, ent)
                    Next
                    For Each ent As SytaVan.Entity.entityMitsumoriMeisaiBiko In updArray
                        dba.Update1(dbTransaction, ent)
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

        ''' <summary>
        ''' Looks up a single entity by the given value through dba.SelectUserData1 without a
        ''' transaction; the entity created on the first line is replaced by whatever that call
        ''' returns.
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMitsumoriMeisaiBiko
            Dim eneity As New entityMitsumoriMeisaiBiko
            Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko
                eneity = dba.SelectUserData1(Meisyo)
            End Using
            Return eneity
        End Function

        ''' <summary>
        ''' Runs dba.Update2 once, with no input, inside its own transaction, committing on success
        ''' and rolling back, logging and rethrowing on failure.
        ''' </summary>
        Public Function RegistData2() As Boolean
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing

            Try
                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko
                    dba.Update2(dbTransaction)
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

    End Class
#End Region



#Region " Bi Model 返却"

    ''' <summary>
    ''' Offers the same reads and writes as brMitsumoriMeisaiBiko, routed to
    ''' dbaMitsumoriMeisaiBiko2; its writes still take entityMitsumoriMeisaiBiko elements, while
    ''' SelectUserEntity returns entityMast.
    ''' </summary>
    Public Class brMitsumoriMeisaiBiko2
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


        ''' <summary>
        ''' Apply 外堀 system method.
        ''' </summary>
        ''' <History>
        ''' 作成：2012/06/01
        ''' </History>
        Public Function DeleteData1(ByVal DeleteArray As Collections.ArrayList) As Boolean

            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing
            Try

                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Each element is cast to entityMitsumoriMeisaiBiko even though the data-access
                ' class differs; a failing cast or a failing Delete1 call rolls back the whole
                ' batch.
                Using dbaObj = New DBA.dbaMitsumoriMeisaiBiko2
                    For Each Entity As SytaVan.Entity.entityMitsumoriMeisaiBiko In DeleteArray
                        dbaObj.Delete1(dbTransaction, Entity)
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

        Public Function SelectListData() As DataTable

            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko2
            Try
                Dim tb As DataTable = dba.SelectListData
                If IsNothing(tb) Then Return Nothing

                Dim result As DataTable = tb.Clone
                For Each dr As DataRow In tb.Rows
                    result.ImportRow(dr)
                Next
                Return result

            Finally
                dba.Dispose()
            End Try
        End Function

        Public Function SelectListData2(ByVal strMeisyo As String, _
                                        ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokuBi_F As String, _
                                        ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, _
                                        ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, _
                                        ByVal strKoshinUser As String) As DataTable

            Dim dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko2
            Try
                Dim tb As DataTable = dba.SelectListData2(strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser)
                If IsNothing(tb) Then Return Nothing

                ' Eight columns instead of ten, with only column 3 Integer and the rest String; a
                ' result with fewer than eight columns throws at the first missing index.
                Dim result As DataTable = tb.Clone
                result.Columns(0).DataType = GetType(String)
                result.Columns(1).DataType = GetType(String)
                result.Columns(2).DataType = GetType(String)
                result.Columns(3).DataType = GetType(Integer)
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

        Public Function RegistData1(ByVal regArray As Collections.ArrayList, ByVal updArray As Collections.ArrayList) As Boolean
            Dim dbConnection As IDbConnection = Nothing
            Dim dbTransaction As IDbTransaction = Nothing

            Try
                dbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted)
                ' As in brMitsumoriMeisaiBiko.RegistData1, inserts run before updates within the
                ' single transaction.
                Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko2
                    For Each ent As SytaVan.Entity.entityMitsumoriMeisaiBiko In regArray
                        dba.Insert1(dbTransaction, ent)
                    Next
                    For Each ent As SytaVan.Entity.entityMitsumoriMeisaiBiko In updArray
                        dba.Update1(dbTransaction, ent)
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

        ''' <summary>
        ''' Returns whatever dbaMitsumoriMeisaiBiko2.SelectUserData1 yields for the given value,
        ''' typed as entityMast; no transaction is used.
        ''' </summary>
        Public Function SelectUserEntity(ByVal Meisyo As String) As SytaVan.Entity.entityMast
            Dim eneity As New entityMast
            Using dba As New SytaVan.DBA.dbaMitsumoriMeisaiBiko2
                eneity = dba.SelectUserData1(Meisyo)
            End Using
            Return eneity
        End Function

    End Class
#End Region

End Namespace
