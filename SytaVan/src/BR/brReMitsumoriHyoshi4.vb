' Wraps the dbaReMitsumoriHyoshi4 data-access object in read and write operations on
' entityMitsumoriHyoshi4 records. The three entity reads differ only in which dba query they call
' and which keys they pass: a number alone, or a number with strCyubunruiCD. The methods hold no
' fields of their own, and each creates and disposes its own dba. Every write method opens a
' connection through Helper.GetConnection and begins one read-committed transaction. It passes
' that transaction into each dba call, then commits. On any exception it rolls back, logs and
' rethrows, and it always disposes the transaction and the connection in Finally.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' 3P_見積表紙4データアクセスのビジネスルールクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brReMitsumoriHyoshi4

        Inherits BaseBusinessRule

#Region "プロパティ"

#End Region

#Region "パブリックメソッド"


        ''' <summary>
        ''' コンフィグローダー 
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub LoadConfigurator()
        End Sub




        ''' <summary>
        ''' Copies the dba's table into a new table with the same schema and rows. It returns
        ''' Nothing when the dba returns Nothing, and an empty copy when the dba table has no rows.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable

            Using dba As New dbaReMitsumoriHyoshi4
                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
                If IsNothing(dt) Then
                    Return Nothing
                End If
                ' The rows are imported into a clone rather than returning dt itself, which gives
                ' the caller a table that is separate from the dba object disposed when the Using
                ' block ends.
                Dim dtRes As DataTable = dt.Clone
                For Each dr As DataRow In dt.Rows
                    dtRes.ImportRow(dr)
                Next

                Return dtRes
            End Using

        End Function

        ''' <summary>
        ''' Looks up one entity by number alone and returns it unchanged, which may be Nothing.
        ''' </summary>
        Public Overloads Function SelectDataEntity(ByVal strMitsumoriNo As String) As entityMitsumoriHyoshi4
            Dim entity As entityMitsumoriHyoshi4 = Nothing
            Using dba As New dbaReMitsumoriHyoshi4
                entity = dba.SelectDataEntity(strMitsumoriNo)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' SelectDataEntity2 and SelectDataEntity3 take the same two keys but call different dba
        ''' queries, so they can return different entities for the same input. Each returns the dba
        ''' result unchanged, which may be Nothing.
        ''' </summary>
        Public Overloads Function SelectDataEntity2(ByVal strMitsumoriNo As String, ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim entity As entityMitsumoriHyoshi4 = Nothing
            Using dba As New dbaReMitsumoriHyoshi4
                entity = dba.SelectDataEntity2(strMitsumoriNo, strCyubunruiCD)
            End Using

            Return entity
        End Function

        Public Overloads Function SelectDataEntity3(ByVal strMitsumoriNo As String, ByVal strCyubunruiCD As String) As entityMitsumoriHyoshi4
            Dim entity As entityMitsumoriHyoshi4 = Nothing
            Using dba As New dbaReMitsumoriHyoshi4
                entity = dba.SelectDataEntity3(strMitsumoriNo, strCyubunruiCD)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' Runs all inserts from regArray before any updates from updArray in one transaction, so
        ''' an update that depends on a row inserted in the same call sees that row. Any exception
        ''' undoes every row and is rethrown; True is returned only after a commit.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                ' ReadCommitted is the isolation level used by every write in these classes. The
                ' dba calls run on this transaction's connection rather than opening their own.
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi4
                    For Each doc As entityMitsumoriHyoshi4 In regArray
                        dba.Insert(Tn, doc)
                    Next

                    For Each doc As entityMitsumoriHyoshi4 In updArray
                        dba.Update(Tn, doc)
                    Next
                End Using

                Tn.Commit()
            Catch e As Exception
                ' Rollback runs only when the transaction was actually started; a failure in
                ' GetConnection, Open or BeginTransaction leaves Tn as Nothing.
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                Throw
            Finally
                ' Finally runs after both commit and rollback, disposing the transaction before
                ' the connection that created it.
                If Not IsNothing(Tn) Then
                    Tn.Dispose()
                End If
                If Not IsNothing(Cn) Then
                    Cn.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Applies dba.Update2 to each entity in updArray under one transaction; an empty list
        ''' simply commits nothing.
        ''' </summary>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi4
                    For Each doc As entityMitsumoriHyoshi4 In updArray
                        dba.Update2(Tn, doc)
                    Next
                End Using

                Tn.Commit()
            Catch e As Exception
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                Throw
            Finally
                If Not IsNothing(Tn) Then
                    Tn.Dispose()
                End If
                If Not IsNothing(Cn) Then
                    Cn.Dispose()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Deletes each entity through dba.Delete. DeleteData1 below is identical except that it
        ''' calls dba.Delete1. A mid-list failure rolls back the deletions already made in the same
        ''' call.
        ''' </summary>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi4
                    For Each doc As entityMitsumoriHyoshi4 In DeleteArray
                        dba.Delete(Tn, doc)
                    Next
                End Using

                Tn.Commit()
            Catch e As Exception
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                Throw
            Finally
                If Not IsNothing(Tn) Then
                    Tn.Dispose()
                End If
                If Not IsNothing(Cn) Then
                    Cn.Dispose()
                End If
            End Try

            Return True
        End Function
        Public Function DeleteData1(ByVal DeleteArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi4
                    For Each doc As entityMitsumoriHyoshi4 In DeleteArray
                        dba.Delete1(Tn, doc)
                    Next
                End Using

                Tn.Commit()
            Catch e As Exception
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                Throw
            Finally
                If Not IsNothing(Tn) Then
                    Tn.Dispose()
                End If
                If Not IsNothing(Cn) Then
                    Cn.Dispose()
                End If
            End Try

            Return True
        End Function
        ''' <summary>
        ''' Hands the two numbers and strMachine to one dba.CopyData call. The copy is committed or
        ''' rolled back as a single unit, and failures are logged and rethrown.
        ''' </summary>
        Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi4
                    dba.CopyData(Tn, strSMitsumoriNo, strDMitsumoriNo, strMachine)
                End Using

                Tn.Commit()
            Catch e As Exception
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                Throw
            Finally
                If Not IsNothing(Tn) Then
                    Tn.Dispose()
                End If
                If Not IsNothing(Cn) Then
                    Cn.Dispose()
                End If
            End Try

            Return True
        End Function
#End Region

    End Class
End Namespace
