' Wraps the dbaReMitsumoriHyoshi5 data-access object in a list read, a single-entity read keyed by
' number, intSyoninKbn and intGyoIchi, and transactional writes. Each method creates its own dba.
' Every write method opens a connection via Helper.GetConnection, runs all its dba calls inside
' one read-committed transaction, and commits. If anything throws, it rolls back, logs and
' rethrows. This class offers only insert-then-update registration and two delete variants.
Imports MelleRa.BR
Imports MelleRa.DBA
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR

    ''' <summary>
    ''' 3P_見積表紙5データアクセスのビジネスルールクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class brReMitsumoriHyoshi5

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
        ''' Returns a schema clone of the dba table filled with copies of its rows, or Nothing when
        ''' the dba yields Nothing.
        ''' </summary>
        Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable

            Using dba As New dbaReMitsumoriHyoshi5
                Dim dt As DataTable = dba.SelectListData(strMitsumoriNo)
                If IsNothing(dt) Then
                    Return Nothing
                End If
                Dim dtRes As DataTable = dt.Clone
                For Each dr As DataRow In dt.Rows
                    dtRes.ImportRow(dr)
                Next

                Return dtRes
            End Using

        End Function


        ''' <summary>
        ''' Returns the dba's entity for the number and the two integer keys unchanged; a missing
        ''' match comes back as whatever the dba returns, possibly Nothing.
        ''' </summary>
        Public Overloads Function SelectDataEntity(ByVal strMitsumoriNo As String, ByVal intSyoninKbn As Integer, ByVal intGyoIchi As Integer) As entityMitsumoriHyoshi5
            Dim entity As entityMitsumoriHyoshi5 = Nothing
            Using dba As New dbaReMitsumoriHyoshi5
                entity = dba.SelectDataEntity(strMitsumoriNo, intSyoninKbn, intGyoIchi)
            End Using

            Return entity
        End Function

        ''' <summary>
        ''' Inserts come before updates within one transaction. Any exception, including an element
        ''' in either list that is not an entityMitsumoriHyoshi5, rolls back the whole batch and is
        ''' rethrown, so the method never returns False.
        ''' </summary>
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi5
                    For Each doc As entityMitsumoriHyoshi5 In regArray
                        dba.Insert(Tn, doc)
                    Next

                    For Each doc As entityMitsumoriHyoshi5 In updArray
                        dba.Update(Tn, doc)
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
        ''' DeleteData0 calls dba.Delete0 and DeleteData calls dba.Delete. Otherwise the two are
        ''' identical, and each commits all of its deletions together or none of them.
        ''' </summary>
        Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi5
                    For Each doc As entityMitsumoriHyoshi5 In DeleteArray
                        dba.Delete0(Tn, doc)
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

        Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean

            Dim Cn As IDbConnection = Nothing
            Dim Tn As IDbTransaction = Nothing
            Try
                Cn = Helper.GetConnection("1", "大手門")
                Cn.Open()
                Tn = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaReMitsumoriHyoshi5
                    For Each doc As entityMitsumoriHyoshi5 In DeleteArray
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
#End Region

    End Class
End Namespace
