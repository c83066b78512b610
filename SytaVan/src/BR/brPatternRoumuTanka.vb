' Business rule layer over dbaPatternRoumuTanka that reads lists and single entities and writes
' batches of entityPatternRoumuTanka. The read methods copy the DBA's DataTable into a new table,
' and one of them retypes the columns first. The write methods each open their own connection and
' ReadCommitted transaction, then make one DBA call per entity and commit. On any exception they
' roll back, log and rethrow. No fields are kept, so every call is independent of the others.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.DBA
Imports SytaVan.Entity

Namespace BR
    Public Class brPatternRoumuTanka
        Inherits BaseBusinessRule

        ''' <summary>
        ''' Left empty, so this rule adds no configuration of its own.
        ''' </summary>
        Protected Overrides Sub LoadConfigurator()

        End Sub

#Region " データ登録・更新・削除 "
        ''' <summary>
        ''' Runs Delete1 for each entity in DeleteArray inside one transaction, so a batch is
        ''' removed entirely or not at all.
        ''' </summary>
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternRoumuTanka As New dbaPatternRoumuTanka

                    For Each entPatternRoumuTanka As entityPatternRoumuTanka In DeleteArray
                        dbPatternRoumuTanka.Delete1(Transaction, entPatternRoumuTanka)
                    Next

                End Using

                ' Reached only after every delete succeeded. A failure on any entity jumps to the
                ' Catch, which undoes the earlier deletes.
                Transaction.Commit()

            Catch ex As Exception
                ' Skipped when opening the connection failed, because no transaction exists yet.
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
        ''' Same as DeleteData1, but each entity goes through Delete2.
        ''' </summary>
        Public Function DeleteData2(ByVal DeleteArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternRoumuTanka As New dbaPatternRoumuTanka

                    For Each entPatternRoumuTanka As entityPatternRoumuTanka In DeleteArray
                        dbPatternRoumuTanka.Delete2(Transaction, entPatternRoumuTanka)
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
        ''' Returns Nothing if the DBA returns Nothing. Otherwise it returns a new table with the
        ''' DBA table's schema and copies of all its rows.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPatternRoumuTanka As New dbaPatternRoumuTanka
                dt = dbPatternRoumuTanka.SelectListData()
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
        ''' strPatternCode is an Integer despite its prefix, and it is passed straight to the DBA
        ''' query.
        ''' </summary>
        Public Function SelectListData2(ByVal strPatternCode As Integer) As DataTable
            Dim dt As DataTable
            Dim dtAns As DataTable
            Dim dr As DataRow

            Using dbPatternRoumuTanka As New dbaPatternRoumuTanka
                dt = dbPatternRoumuTanka.SelectListData2(strPatternCode)
                If IsNothing(dt) Then
                    SelectListData2 = Nothing
                    Exit Function
                End If

                ' Column types can be changed here only because the clone has no rows yet, so rows
                ' imported afterwards take these types. For example, a whole-number 3 in column 0
                ' is held as Decimal 3, and columns 1 and 2 are held as strings. The DBA result
                ' needs at least five columns, or Columns(4) throws.
                dtAns = dt.Clone
                dtAns.Columns(0).DataType = GetType(Decimal)
                dtAns.Columns(1).DataType = GetType(String)
                dtAns.Columns(2).DataType = GetType(String)
                dtAns.Columns(3).DataType = GetType(Decimal)
                dtAns.Columns(4).DataType = GetType(Decimal)
                For Each dr In dt.Rows
                    dtAns.ImportRow(dr)
                Next
            End Using

            Return dtAns
        End Function

#Region " Tabel1 "
        ''' <summary>
        ''' Inserts every entity in regArray with Insert1, then updates every entity in updArray
        ''' with Update1, in one transaction, with inserts always running before updates. A Nothing
        ''' list, or an element of another type, throws and rolls the batch back. The method returns
        ''' True or throws.
        ''' </summary>
        Public Function RegistData1(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Connection As System.Data.IDbConnection = Nothing
            Dim Transaction As System.Data.IDbTransaction = Nothing

            Try

                Connection = Helper.GetConnection("1", "外堀")
                Connection.Open()
                Transaction = Connection.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dbPatternRoumuTanka As New dbaPatternRoumuTanka

                    For Each entPatternRoumuTanka As entityPatternRoumuTanka In regArray
                        dbPatternRoumuTanka.Insert1(Transaction, entPatternRoumuTanka)
                    Next


                    For Each entPatternRoumuTanka As entityPatternRoumuTanka In updArray
                        dbPatternRoumuTanka.Update1(Transaction, entPatternRoumuTanka)
                    Next

                End Using

                ' Reached only after both loops complete, so a failing update also undoes the
                ' inserts made earlier in this call.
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
#End Region

        ''' <summary>
        ''' Returns the DBA's entity as it is, which is Nothing if the DBA gives none. The DBA
        ''' object is disposed before the method returns.
        ''' </summary>
        Public Function SelectUserEntity0() As entityPatternRoumuTanka
            Dim entityPassword As entityPatternRoumuTanka = Nothing

            Using dbPatternRoumuTanka As New dbaPatternRoumuTanka
                entityPassword = dbPatternRoumuTanka.SelectUserData0()

            End Using

            Return entityPassword

        End Function

#End Region

    End Class
End Namespace
