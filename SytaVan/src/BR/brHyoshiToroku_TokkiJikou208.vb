' Puts a business-rule layer over dbaHyoshiToroku_TokkiJikou208. List reads are copied into fresh
' DataTables, and the second list read also resets the column types. Writes take ArrayLists of
' entityMast and apply them one by one inside a single ReadCommitted transaction on a connection
' from MelleRa.DBA.Helper.GetConnection. Each method builds and disposes its own
' dbaHyoshiToroku_TokkiJikou208, so calls share no state and may come in any order.
Option Explicit On
Option Strict On
Imports MelleRa.BR
Imports SytaVan.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace BR
    ''' <summary>
    ''' Needs no setup beyond construction: both the constructor and the LoadConfigurator override
    ''' do nothing.
    ''' </summary>
    Public Class brHyoshiToroku_TokkiJikou208
        Inherits BaseBusinessRule

        '------------------------------------------------------------
        '   コンストラクタ
        '------------------------------------------------------------
        Public Sub New()

        End Sub

        '------------------------------------------------------------
        '   初期化処理
        '------------------------------------------------------------
        Protected Overrides Sub LoadConfigurator()
            '必要なし
        End Sub

        '------------------------------------------------------------
        '   データ取得処理
        '------------------------------------------------------------
        Public Function SelectListData() As DataTable
            Using dba As New dbaHyoshiToroku_TokkiJikou208
                Dim dt As DataTable = dba.SelectListData
                ' A Nothing result is returned as is; the Using block still disposes the dba on
                ' this early exit.
                If IsNothing(dt) Then
                    Return Nothing
                End If

                Dim rtn As DataTable
                ' The clone carries schema only, and each ImportRow copies values and RowState,
                ' giving the caller a table detached from the one the dba produced.
                rtn = dt.Clone()

                For Each row As DataRow In dt.Rows
                    rtn.ImportRow(row)
                Next
                Return rtn
            End Using
        End Function
        '2013-10-30 カラムの型が全くデータに対し不適切なので設定し直し
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean, ByVal strTorokubiSt As String, _
                                         ByVal strTorokubiEN As String, ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String, _
                                         ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable
            Using dba As New dbaHyoshiToroku_TokkiJikou208
                Dim dt As DataTable = dba.SelectListData2(strName, bolDelFlg, strTorokubiSt, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser)
                If IsNothing(dt) Then
                    Return Nothing
                End If

                Dim dt_Retutn As DataTable
                ' Retyping must come before any row is imported, because a column with data cannot
                ' change its DataType; fewer than eight source columns makes Columns(7) throw.
                dt_Retutn = dt.Clone()

                dt_Retutn.Columns(0).DataType = GetType(String)
                dt_Retutn.Columns(1).DataType = GetType(String)
                dt_Retutn.Columns(2).DataType = GetType(String)
                ' Only column 3 becomes Integer; columns 0–2 and 4–7 become String, and columns
                ' beyond index 7 keep their original type.
                dt_Retutn.Columns(3).DataType = GetType(Integer)
                dt_Retutn.Columns(4).DataType = GetType(String)
                dt_Retutn.Columns(5).DataType = GetType(String)
                dt_Retutn.Columns(6).DataType = GetType(String)
                dt_Retutn.Columns(7).DataType = GetType(String)

                For Each row As DataRow In dt.Rows
                    ' Each imported value is converted to its column's new type, e.g. a numeric 7
                    ' in column 2 becomes "7", and a column-3 value not convertible to Integer
                    ' throws.
                    dt_Retutn.ImportRow(row)
                Next
                Return dt_Retutn
            End Using
        End Function

        '------------------------------------------------------------
        '   データ削除処理
        '------------------------------------------------------------
        Public Function DeleteData(ByVal delArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            ' Both start as Nothing so the Catch and Finally blocks can tell how far setup got
            ' before a failure.
            Dim trn As IDbTransaction = Nothing
            Try
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                cn.Open()
                ' One ReadCommitted transaction covers all deletes in this call, so they persist
                ' together or not at all.
                trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaHyoshiToroku_TokkiJikou208
                    For Each row As entityMast In delArray
                        '削除処理
                        dba.Delete(trn, row)
                    Next
                End Using
                ' Reached only after every delete succeeded; an empty delArray commits nothing and
                ' still returns True.
                trn.Commit()

            Catch ex As Exception
                If Not IsNothing(trn) Then
                    ' Rolls back every delete made so far, then the exception is logged and
                    ' rethrown unchanged.
                    trn.Rollback()
                End If

                Logging.Error(ex)
                Throw
            Finally
                ' Runs on both paths, disposing the transaction first and then its connection.
                If Not IsNothing(trn) Then
                    trn.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return True
        End Function
        '2013-10-31
        Public Function DeleteData2(ByVal delArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim trn As IDbTransaction = Nothing
            Try
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                cn.Open()
                ' Same flow as DeleteData, but each entity is passed to dba.Delete2.
                trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaHyoshiToroku_TokkiJikou208
                    For Each row As entityMast In delArray
                        '削除処理
                        dba.Delete2(trn, row)
                    Next
                End Using
                trn.Commit()

            Catch ex As Exception
                If Not IsNothing(trn) Then
                    trn.Rollback()
                End If

                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(trn) Then
                    trn.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return True
        End Function
        '------------------------------------------------------------
        '   データ登録・更新処理
        '------------------------------------------------------------
        Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean
            Dim cn As IDbConnection = Nothing
            Dim trn As IDbTransaction = Nothing
            Try
                cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
                cn.Open()
                trn = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                Using dba As New dbaHyoshiToroku_TokkiJikou208
                    ' Inserts all finish before updates start; both share the transaction, so a
                    ' failure in either loop rolls back the other.
                    For Each row As entityMast In regArray
                        '登録処理
                        dba.Insert(trn, row)
                    Next

                    For Each row As entityMast In updArray
                        '更新処理
                        dba.Update(trn, row)
                    Next
                End Using
                ' Both lists must be non-Nothing and hold only entityMast items, otherwise the For
                ' Each throws before this commit.
                trn.Commit()

            Catch ex As Exception
                If Not IsNothing(trn) Then
                    trn.Rollback()
                End If

                Logging.Error(ex)
                Throw
            Finally
                If Not IsNothing(trn) Then
                    trn.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return True
        End Function

        Public Function SelectUserEntity(ByVal Meisyo As String) As entityMast
            Dim ret As New entityMast
            Using dba As New dbaHyoshiToroku_TokkiJikou208
                ' Returns exactly what dba.SelectUserData gives for Meisyo, Nothing included; the
                ' entityMast created above is discarded.
                ret = dba.SelectUserData(Meisyo)
            End Using
            Return ret
        End Function

    End Class
End Namespace
