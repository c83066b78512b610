' Business rule layer over dbaPatternSettei. List reads return a copied DataTable, and entity
' lookups return one entityPatternSettei by no key, by numeric code or by name. Write methods run
' batches of entities through DBA calls inside a single ReadCommitted transaction per call. Each
' write opens its own connection and commits only after every entity is processed; on any
' exception it rolls back, logs and rethrows. Both registration methods update through Update1 and
' differ in the insert call, and RegistData1 also carries strID in and out. No state is held
' between calls.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brPatternSettei
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Left empty, so this rule adds no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

#Region " データ登録・更新・削除 "
        ''' <summary>
        ''' Runs Delete1 for each entity in DeleteArray in one transaction, so one failing delete
        ''' undoes the whole batch.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternSettei As New dbaPatternSettei

                    For Each entPatternSettei As entityPatternSettei In DeleteArray
                        dbPatternSettei.Delete1(Transaction, entPatternSettei)
                    Next

                End Using

                Transaction.Commit()

            Catch ex As Exception
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Returns Nothing when the DBA does. Otherwise it returns a new table with the DBA table's
        ''' schema and copies of its rows.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPatternSettei As New dbaPatternSettei
                dt = dbPatternSettei.SelectListData()
                If IsNothing(dt) Then
                    SelectListData = Nothing
                    Exit Function
                End If

                dtAns = dt.Clone
                For Each dr In dt.Rows
                    dtAns.ImportRow(dr)
                Next
            End Using

            Return dtAns
        End Function

        ''' <summary>
        ''' The three filters are passed unchanged to the DBA's SelectListData2.
        ''' </summary>
        Public Function SelectListData2(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String) As DataTable
            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPatternSettei As New dbaPatternSettei
                dt = dbPatternSettei.SelectListData2(strPatternMeisyo, strBiko, strBunrui)
                If IsNothing(dt) Then
                    SelectListData2 = Nothing
                    Exit Function
                End If

                ' All five columns are switched to String on the empty clone, before any row is
                ' added, so imported values are held as text; for example, a numeric 7 becomes the
                ' text 7. The DBA result needs at least five columns, or Columns(4) throws.
                dtAns = dt.Clone
                dtAns.Columns(0).DataType = GetType(String)
                dtAns.Columns(1).DataType = GetType(String)
                dtAns.Columns(2).DataType = GetType(String)
                dtAns.Columns(3).DataType = GetType(String)
                dtAns.Columns(4).DataType = GetType(String)
                For Each dr In dt.Rows
                    dtAns.ImportRow(dr)
                Next
            End Using

            Return dtAns
        End Function
        ''' <summary>
        ''' Takes no key and returns the single entity from the DBA's SelectUserData0, or Nothing if
        ''' it yields none.
        ''' </summary>
        Public Function SelectUserEntity0() As entityPatternSettei
            Dim entityPassword As entityPatternSettei = Nothing

            Using dbPatternSettei As New dbaPatternSettei
                entityPassword = dbPatternSettei.SelectUserData0()

            End Using

            Return entityPassword

        End Function

        ''' <summary>
        ''' Looks up one entity by the Integer code strPatternCode and returns the DBA result as it
        ''' is.
        ''' </summary>
        Public Function SelectUserEntity1(ByVal strPatternCode As Integer) As entityPatternSettei
            Dim entityPassword As entityPatternSettei = Nothing

            Using dbPatternSettei As New dbaPatternSettei
                entityPassword = dbPatternSettei.SelectUserData1(strPatternCode)

            End Using

            Return entityPassword

        End Function

        ''' <summary>
        ''' Looks up one entity by pattern name and returns the DBA result as it is.
        ''' </summary>
        Public Function SelectUserEntity2(ByVal strPatternMeisyo As String) As entityPatternSettei
            Dim entityPassword As entityPatternSettei = Nothing

            Using dbPatternSettei As New dbaPatternSettei
                entityPassword = dbPatternSettei.SelectUserData2(strPatternMeisyo)

            End Using

            Return entityPassword

        End Function

#Region " Tabel1 "
        ''' <summary>
        ''' Inserts every entity in regArray with Insert1, then updates every entity in updArray
        ''' with Update1, in one transaction. strID is handed to each Insert1 call, and because
        ''' RegistData1 takes it ByRef, a value Insert1 writes back (if Insert1 also takes it ByRef)
        ''' reaches the caller. With several inserts, only the last written value remains, and a
        ''' rollback does not reset it.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList, ByRef strID As Integer) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternSettei As New dbaPatternSettei

                    For Each entPatternSettei As entityPatternSettei In regArray
                        dbPatternSettei.Insert1(Transaction, entPatternSettei, strID)
                    Next


                    For Each entPatternSettei As entityPatternSettei In updArray
                        dbPatternSettei.Update1(Transaction, entPatternSettei)
                    Next

                End Using

                ' Reached only after both loops finish. With an empty regArray, Insert1 is never
                ' called, so strID keeps the caller's value.
                Transaction.Commit()

            Catch ex As Exception
                ' Transaction is Nothing if the connection could not be opened, so only a
                ' transaction that was started gets rolled back.
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try

            Return True

        End Function
#End Region

        ''' <summary>
        ''' Same as SelectListData2, but it reads through the DBA's SelectListData3, using the same
        ''' three filters and the same all-String column typing.
        ''' </summary>
        Public Function SelectListData3(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String) As DataTable
            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPatternSettei As New dbaPatternSettei
                dt = dbPatternSettei.SelectListData3(strPatternMeisyo, strBiko, strBunrui)
                If IsNothing(dt) Then
                    SelectListData3 = Nothing
                    Exit Function
                End If

                dtAns = dt.Clone
                dtAns.Columns(0).DataType = GetType(String)
                dtAns.Columns(1).DataType = GetType(String)
                dtAns.Columns(2).DataType = GetType(String)
                dtAns.Columns(3).DataType = GetType(String)
                dtAns.Columns(4).DataType = GetType(String)
                For Each dr In dt.Rows
                    dtAns.ImportRow(dr)
                Next
            End Using

            Return dtAns
        End Function

#Region " Tabel2 "
        ''' <summary>
        ''' Inserts regArray with Insert2 instead of Insert1 and takes no strID. It updates updArray
        ''' through the same Update1 as RegistData1, all in one transaction.
        ''' </summary>
        Public Function RegistData2(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternSettei As New dbaPatternSettei

                    For Each entPatternSettei As entityPatternSettei In regArray
                        dbPatternSettei.Insert2(Transaction, entPatternSettei)
                    Next


                    For Each entPatternSettei As entityPatternSettei In updArray
                        dbPatternSettei.Update1(Transaction, entPatternSettei)
                    Next

                End Using

                ' Reached only after both loops, so any exception before this point undoes every
                ' insert and update of this call.
                Transaction.Commit()

            Catch ex As Exception
                If Not IsNothing(Transaction) Then Transaction.Rollback()
                '例外を標準のログハンドラで記録
                Logging.Error(ex)
                Throw
            Finally
                ' Both disposals run on success and failure alike, and the transaction is released
                ' before its connection.
                If Not IsNothing(Transaction) Then Transaction.Dispose()
                If Not IsNothing(Connection) Then Connection.Dispose()
            End Try

            Return True

        End Function
#End Region

#End Region

    End Class
End Namespace
