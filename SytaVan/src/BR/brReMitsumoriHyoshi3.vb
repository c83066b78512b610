' Wraps the dbaReMitsumoriHyoshi3 data-access object in read and write operations on
' entityMitsumoriHyoshi3 records. Each method creates its own dba in a Using block, so the class
' keeps no fields of its own and the methods can be called in any order. The read methods return
' what the dba produces; the list read copies it into a new table first. Every write method
' follows the same sequence: get a connection from Helper.GetConnection, open it, begin one
' read-committed transaction, pass that transaction to each dba call, and commit. On any exception
' the write methods roll back, log through Logging and rethrow.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' 3P_見積表紙3データアクセスのビジネスルールクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brReMitsumoriHyoshi3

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
        ''' Returns a new table with the same columns and rows as the dba result, or Nothing when
        ''' the dba returns Nothing; strMitsumoriNo defaults to an empty string and is passed
        ''' through unchanged.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable

            Using dba As New dbaReMitsumoriHyoshi3
                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
                If IsNothing(dt) Then
                    Return Nothing
                End If
                ' Clone copies only the schema, and ImportRow then copies each row's values and
                ' row state, so the returned table is separate from the one the dba produced
                ' before it is disposed at End Using.
                Dim dtRes As DataTable = dt.Clone
                For Each dr As DataRow In dt.Rows
                    dtRes.ImportRow(dr)
                Next

                Return dtRes
            End Using

        End Function


        ''' <summary>
        ''' Returns the dba's entity for the given number and strRoumuKbn as it is, which may be
        ''' Nothing; the dba is disposed before the value is returned.
        ''' </summary>
        Public Overloads Function SelectDataEntity(ByVal strMitsumoriNo As String, ByVal strRoumuKbn As String) As entityMitsumoriHyoshi3
            Dim entity As entityMitsumoriHyoshi3 = Nothing
            Using dba As New dbaReMitsumoriHyoshi3
                entity = dba.SelectDataEntity(strMitsumoriNo, strRoumuKbn)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' Inserts every entity in regArray, then updates every entity in updArray, all in one
        ''' transaction, so a failure on any row undoes the whole batch. The method never returns
        ''' False, because any failure is rethrown. Empty lists commit an empty transaction. A
        ''' Nothing list, or an element that is not an entityMitsumoriHyoshi3, throws inside the Try
        ''' and causes a rollback.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                ' This method owns the transaction, and the dba only receives it, so commit,
                ' rollback and disposal all stay here.
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi3
                    For Each doc As entityMitsumoriHyoshi3 In regArray
                        dba.Insert(Tn, doc)
                    Next

                    For Each doc As entityMitsumoriHyoshi3 In updArray
                        dba.Update(Tn, doc)
                    Next
                End Using

                Tn.Commit()
            Catch e As Exception
                ' Tn is still Nothing if GetConnection, Open or BeginTransaction fails, so in that
                ' case there is nothing to roll back and only the connection is disposed.
                If Not IsNothing(Tn) Then
                    Tn.Rollback()
                End If
                Logging.[Error](e)
                ' A bare Throw rethrows the same exception with its original stack trace after it
                ' has been logged.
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
        ''' Uses the same transaction sequence as RegistData but runs only dba.Update2 over
        ''' updArray. Either every update commits or none do.
        ''' </summary>
        Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi3
                    For Each doc As entityMitsumoriHyoshi3 In updArray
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
        ''' DeleteData and DeleteData1 differ only in whether they call dba.Delete or dba.Delete1
        ''' for each entity; all deletions in one call commit or roll back together.
        ''' </summary>
        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi3
                    For Each doc As entityMitsumoriHyoshi3 In DeleteArray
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

                Using dba As New dbaReMitsumoriHyoshi3
                    For Each doc As entityMitsumoriHyoshi3 In DeleteArray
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
        ''' Passes both numbers and strMachine unchanged to a single dba.CopyData call inside its
        ''' own transaction, so the copy commits as one unit or is rolled back.
        ''' </summary>
        Public Function CopyData(ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi3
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
