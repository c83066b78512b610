' Reads and writes the TokkiJikou203 registration data by passing each request to a
' dbaHyoshiToroku_TokkiJikou203 object, which is disposed when the method ends. The list reads
' return a copy of the DataTable from the data-access layer, and the filtered one sets eight
' column types before copying. Each write method opens its own SQL Server connection, starts a
' read-committed transaction, runs the matching data-access call for each entity in the lists, and
' commits only if all of them succeed. With no fields, the class carries nothing from one call to
' the next.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports SytaVan.DBA

Namespace BR
Public Class brHyoshiToroku_TokkiJikou203
    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Intentionally empty, so no configuration is loaded here.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub
    '表示登録_TokkiJikou203データを取得します
    Public Function SelectListData() As DataTable

        Dim dtRet As DataTable

        Using dbaObj As New dbaHyoshiToroku_TokkiJikou203
            dtRet = dbaObj.SelectListData
            ' A Nothing result is returned as Nothing. A table with no rows still produces an
            ' empty copy with its columns.
            If IsNothing(dtRet) Then
                Return Nothing
            Else
                ' Clone gives the schema without rows. ImportRow then copies each row's values and
                ' state, so the result does not share rows with dtRet.
                Dim dtView As DataTable = dtRet.Clone()

                For Each drFrom As DataRow In dtRet.Rows
                    dtView.ImportRow(drFrom)
                Next

                Return dtView
            End If
        End Using


    End Function

    '表示登録_TokkiJikou203データを取得します
    Public Function SelectListData2(ByVal strName As String, _
                                    ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokubiSt As String, _
                                    ByVal strTorokubiEN As String, _
                                    ByVal strKoshinbiST As String, _
                                    ByVal strKoshinbiEN As String, _
                                    ByVal strTorokuUser As String, _
                                    ByVal strKoshinUser As String) As DataTable

        Dim dtRet As DataTable

        Using dbaObj As New dbaHyoshiToroku_TokkiJikou203
            dtRet = dbaObj.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(dtRet) Then
                Return Nothing
            Else
                Dim dtView As DataTable = dtRet.Clone()
                ' Retyping has to happen on the empty clone, because DataType is fixed once rows
                ' are present. Imported data then lands as strings, except column 3, which holds
                ' Integer values. Fewer than eight result columns make Columns(7) throw.
                dtView.Columns(0).DataType = GetType(String)
                dtView.Columns(1).DataType = GetType(String)
                dtView.Columns(2).DataType = GetType(String)
                dtView.Columns(3).DataType = GetType(Integer)
                dtView.Columns(4).DataType = GetType(String)
                dtView.Columns(5).DataType = GetType(String)
                dtView.Columns(6).DataType = GetType(String)
                dtView.Columns(7).DataType = GetType(String)
                For Each drFrom As DataRow In dtRet.Rows
                    dtView.ImportRow(drFrom)
                Next
                Return dtView
            End If
        End Using


    End Function

    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As dbaHyoshiToroku_TokkiJikou203 = New dbaHyoshiToroku_TokkiJikou203()
                ' Elements must be entityMast objects. Anything else fails the cast and rolls back
                ' the deletes already done.
                For Each Entity As entityMast In delArray
                    dba.Delete(tran, Entity)

                Next Entity
            End Using

            ' Reached only if every delete succeeded. An empty list commits nothing and still
            ' returns True.
            tran.Commit()
        Catch ex As Exception
            ' tran stays Nothing when the connection step failed, so rollback is skipped. The
            ' exception is always logged and rethrown, so the method never returns False.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()
        End Try
        Return True
    End Function
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As dbaHyoshiToroku_TokkiJikou203 = New dbaHyoshiToroku_TokkiJikou203()
                For Each Entity As entityMast In delArray
                    ' All Delete2 calls run under tran, so a single failure rolls back the whole
                    ' list.
                    dba.Delete2(tran, Entity)
                Next Entity
            End Using

            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()
        End Try
        Return True
    End Function

    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dba As dbaHyoshiToroku_TokkiJikou203 = New dbaHyoshiToroku_TokkiJikou203()

                For Each Entity As entityMast In regArray
                    dba.Insert(tran, Entity)

                Next Entity

                ' Updates start only after every insert has run, in the same transaction, so a
                ' failed update also undoes those inserts.
                For Each Entity2 As entityMast In updArray
                    dba.Update(tran, Entity2)

                Next Entity2
            End Using

            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            EvmeFen.Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cn) Then cn.Dispose()
        End Try
        Return True
    End Function

    Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
        Dim Entity As New entityMast
        Using dba As dbaHyoshiToroku_TokkiJikou203 = New dbaHyoshiToroku_TokkiJikou203()
            ' Replaces the entityMast made above with the SelectUserData result for Meisyo, which
            ' is returned as is, including Nothing.
            Entity = dba.SelectUserData(Meisyo)
        End Using
        Return Entity
    End Function

End Class
End Namespace
