' Reads, saves, deletes and copies data for cover page ① of a quotation through
' dbaReMitsumoriHyoshi1, with entityMitsumoriHyoshi1 as the single-record type. Reads return the
' data-access object's entity as is, or a row-by-row copy of its table. Every write method opens
' its own connection from the helper and begins a ReadCommitted transaction. It hands that
' transaction to the data-access call for each entity, or for the copy, and commits; any exception
' rolls back, is logged and is rethrown. RegistData2, RegistData4 and RegistData5 differ only in
' applying Update2, Update4 or Update5 to every entity.
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports EvmeFen

Namespace BR
Public Class brReMitsumoriHyoshi1
    Inherits MelleRa.BR.BaseBusinessRule

    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' 見積書の表紙①のデータを取得する
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積Ｎｏ</param>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks>2015.02.08</remarks>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "") As DataTable

        Dim Result As DataTable

        Using dac As New DBA.dbaReMitsumoriHyoshi1

            ' An omitted strMitsumoriNo is passed on as an empty string; the data-access object
            ' decides what that selects.
            Dim ResultTemp As DataTable = dac.SelectListData(strMitsumoriNo)

            If IsNothing(ResultTemp) Then
                Return Nothing
            End If

            ' Clone copies the schema only and ImportRow copies each row with its values and
            ' state, so the caller gets a table of its own; a Nothing from the data-access object
            ' is returned as Nothing.
            Result = ResultTemp.Clone()

            For Each row As DataRow In ResultTemp.Rows
                Result.ImportRow(row)
            Next

        End Using

        Return Result

    End Function

    ''' <summary>
    ''' 見積書の表紙①のデータを取得する
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積Ｎｏ</param>
    ''' <returns>取得エンティティ</returns>
    ''' <remarks>2015.02.08</remarks>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As Entity.entityMitsumoriHyoshi1
        Dim Result As Entity.entityMitsumoriHyoshi1 = Nothing

        Using dac As New DBA.dbaReMitsumoriHyoshi1
            ' No check is made here; Nothing comes back whenever the data-access object returns
            ' it.
            Result = dac.SelectDataEntity(strMitsumoriNo)
        End Using

        Return Result
    End Function

    ''' <summary>
    ''' 見積書の表紙①のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.01.26</remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        ' Starting as Nothing lets Catch skip Rollback and Finally skip Dispose when the
        ' connection or transaction was never created.
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dac As New DBA.dbaReMitsumoriHyoshi1()

                ' Inserts for regArray all run before updates for updArray on the same
                ' transaction, so an update may touch a row inserted earlier in this call; if any
                ' item fails, none of the inserts or updates are kept.
                For Each a As Entity.entityMitsumoriHyoshi1 In regArray
                    dac.Insert(tr, a)
                Next

                For Each a As Entity.entityMitsumoriHyoshi1 In updArray
                    dac.Update(tr, a)
                Next

            End Using

            ' Until this Commit, other ReadCommitted sessions do not see the new or changed rows.
            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            ' The bare Throw keeps the original stack trace; this function never returns False,
            ' since True is reached only after Commit.
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                ' The transaction is disposed before the connection it belongs to; disposing the
                ' connection also closes it.
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 見積書の表紙①のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.02</remarks>
    Public Function RegistData2(ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dac As New DBA.dbaReMitsumoriHyoshi1()

                For Each a As Entity.entityMitsumoriHyoshi1 In updArray
                    ' Each entity goes through Update2; an element that is not an
                    ' entityMitsumoriHyoshi1 fails the cast and rolls back every update already
                    ' made in this call.
                    dac.Update2(tr, a)
                Next


            End Using

            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 見積書の表紙①のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.05</remarks>
    Public Function RegistData4(ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dac As New DBA.dbaReMitsumoriHyoshi1()

                For Each a As Entity.entityMitsumoriHyoshi1 In updArray
                    ' Same transaction pattern as RegistData2, but every entity is applied with
                    ' Update4.
                    dac.Update4(tr, a)
                Next


            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' 見積書の表紙①のデータを登録・更新する
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.06</remarks>
    Public Function RegistData5(ByVal updArray As ArrayList) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using dac As New DBA.dbaReMitsumoriHyoshi1()

                For Each a As Entity.entityMitsumoriHyoshi1 In updArray
                    ' Same pattern again with Update5; an empty updArray commits an empty
                    ' transaction and returns True.
                    dac.Update5(tr, a)
                Next


            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 見積書の表紙①のデータを削除
    ''' </summary>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.02</remarks>
    Public Function DeleteData(ByVal DeleteArray As ArrayList) As Boolean


        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dac As New DBA.dbaReMitsumoriHyoshi1()

                ' All deletes share one transaction, so a failure on any entity restores the rows
                ' deleted before it.
                For Each a As Entity.entityMitsumoriHyoshi1 In DeleteArray
                    dac.Delete(tr, a)
                Next


            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function


    ''' <summary>
    ''' 見積書の表紙データをコピーする
    ''' </summary>
    ''' <param name="strSMitsumoriNo">コピー元見積書番号</param>
    ''' <param name="strDMitsumoriNo">コピー先見積書番号</param>
    ''' <param name="strMachine">端末名</param>
    ''' <returns>戻り値 True:成功 　False:失敗</returns>
    ''' <remarks>2015.02.15</remarks>
    Public Function CopyData(ByVal strSMitsumoriNo As String, _
                             ByVal strDMitsumoriNo As String, _
                             ByVal strMachine As String) As Boolean

        ' Transaction Start
        Dim cn As IDbConnection = Nothing
        Dim tr As IDbTransaction = Nothing
        Try
            cn = MelleRa.DBA.Helper.GetConnection("1", "大手門")
            cn.Open()
            tr = cn.BeginTransaction(IsolationLevel.ReadCommitted)


            Using dac As New DBA.dbaReMitsumoriHyoshi1()
                ' The copy from strSMitsumoriNo to strDMitsumoriNo, passed strMachine as well, is
                ' one data-access call on the transaction, so whatever it writes is committed or
                ' rolled back together.
                dac.CopyData(tr, strSMitsumoriNo, strDMitsumoriNo, strMachine)
            End Using


            tr.Commit()

        Catch ex As Exception
            If Not IsNothing(tr) Then
                tr.Rollback()
            End If
            Logging.Error(ex)
            Throw
        Finally
            If Not (IsNothing(tr)) Then
                tr.Dispose()
            End If
            If Not (IsNothing(cn)) Then
                cn.Dispose()
            End If
        End Try

        Return True
    End Function

End Class
End Namespace
