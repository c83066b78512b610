' Mediates between callers and dbaHyoshiToroku_TokkiJikou206 for listing, searching, deleting,
' registering and looking up entityMast records. Read paths take the data-access result and return
' a copied table, with fixed column types on the search path. Each write path opens a fresh SQL
' Server connection, begins a ReadCommitted transaction, loops the supplied ArrayList through the
' data-access class, and commits once. On any exception the transaction is rolled back, the error
' is logged and rethrown, and the connection is disposed in Finally.
Imports System.Data.SqlClient
Imports System.Collections
Imports SytaVan.Entity
Imports SytaVan.DBA
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
''' <summary>
''' 代表者登録（特記事項）ビジネスロジッククラス 
''' </summary>
''' <remarks></remarks>
Public Class brHyoshiToroku_TokkiJikou206
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()
        ' do nothing
    End Sub

    ''' <summary>
    ''' すべてのデータを取得する
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable
        Using dba As DBA.dbaHyoshiToroku_TokkiJikou206 = New DBA.dbaHyoshiToroku_TokkiJikou206()
            Dim usrTable As DataTable = dba.SelectListData()
            ' A Nothing result is returned as is, while an empty result still produces an empty
            ' copy carrying the same columns.
            If IsNothing(usrTable) Then
                Return Nothing
            End If

            Dim cloneTable As DataTable
            ' Importing into a schema clone gives the caller a separate table holding the same
            ' values and row states.
            cloneTable = usrTable.Clone()
            For Each row As DataRow In usrTable.Rows
                cloneTable.ImportRow(row)
            Next

            Return cloneTable
        End Using
    End Function

    ''' <summary>
    ''' 検索ボタン
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, ByVal strTorokubiEN As String, _
                                              ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
        Using dba As DBA.dbaHyoshiToroku_TokkiJikou206 = New DBA.dbaHyoshiToroku_TokkiJikou206()
            ' The search arguments are forwarded untouched, and their effect on the query is
            ' defined in the data-access class.
            Dim usrTable As DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
            If IsNothing(usrTable) Then
                Return Nothing
            End If

            Dim cloneTable As DataTable
            cloneTable = usrTable.Clone()
            ' Column types can only be reassigned before any row is added, which is why this block
            ' sits between Clone and the import loop.
            cloneTable.Columns.Item(0).DataType = GetType(String)
            cloneTable.Columns.Item(1).DataType = GetType(String)
            cloneTable.Columns.Item(2).DataType = GetType(String)
            ' Column 3 is typed Integer and the rest String, so an imported 7 in column 3 becomes
            ' Integer 7.
            cloneTable.Columns.Item(3).DataType = GetType(Integer)
            cloneTable.Columns.Item(4).DataType = GetType(String)
            cloneTable.Columns.Item(5).DataType = GetType(String)
            cloneTable.Columns.Item(6).DataType = GetType(String)
            cloneTable.Columns.Item(7).DataType = GetType(String)
            For Each row As DataRow In usrTable.Rows
                cloneTable.ImportRow(row)
            Next

            Return cloneTable
        End Using
    End Function

    ''' <summary>
    ''' 削除処理（物理削除）
    ''' </summary>
    ''' <param name="delArray">ArrayList</param>
    ''' <returns>True:成功</returns>
    ''' <remarks></remarks>
    Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            ' Every write method repeats this setup, so each call is its own unit of work with its
            ' own connection.
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using dba As dbaHyoshiToroku_TokkiJikou206 = New dbaHyoshiToroku_TokkiJikou206()
                ' A non-entityMast item or a failing delete throws inside the Try and rolls back
                ' every earlier delete in this call.
                For Each entity As entityMast In delArray
                    dba.Delete(tran, entity)
                Next
            End Using
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' The only way out besides an exception, so a returned True means the transaction
        ' committed.
        Return True
    End Function


    ''' <summary>
    ''' 削除処理（物理削除）
    ''' </summary>
    ''' <param name="delArray">ArrayList</param>
    ''' <returns>True:成功</returns>
    ''' <remarks></remarks>
    Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing

        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using dba As dbaHyoshiToroku_TokkiJikou206 = New dbaHyoshiToroku_TokkiJikou206()
                For Each entity As entityMast In delArray
                    ' This uses the same transaction handling as DeleteData, but with the
                    ' data-access Delete2 method.
                    dba.Delete2(tran, entity)
                Next
            End Using
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="regArray">ArrayList</param>
    ''' <param name="updArray">ArrayList</param>
    ''' <returns>True:成功</returns>
    ''' <remarks></remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
        Dim cn As IDbConnection = Nothing
        Dim tran As IDbTransaction = Nothing
        Try
            cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            Using dba As dbaHyoshiToroku_TokkiJikou206 = New dbaHyoshiToroku_TokkiJikou206()
                ' Because inserts run first in the shared transaction, updates in the same call
                ' can touch newly inserted rows, and one failure cancels all of them.
                For Each entity As entityMast In regArray
                    dba.Insert(tran, entity)
                Next
                For Each entity As entityMast In updArray
                    dba.Update(tran, entity)
                Next
            End Using

            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Office名を取得をする。
    ''' </summary>
    ''' <param name="Meisyo">Office名</param>
    ''' <returns>entityMast</returns>
    ''' <remarks></remarks>
    Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
        Dim entity As entityMast = New entityMast()
        Using dba As dbaHyoshiToroku_TokkiJikou206 = New dbaHyoshiToroku_TokkiJikou206()
            ' This returns SelectUserData's result for Meisyo after the Using block disposes the
            ' data-access object.
            entity = dba.SelectUserData(Meisyo)
        End Using
        Return entity
    End Function

End Class
End Namespace
