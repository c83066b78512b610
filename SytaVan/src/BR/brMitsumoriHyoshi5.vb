' Wraps the dbaMitsumoriHyoshi5 data-access class in business-rule methods. The read methods open
' a dba instance, fetch a table or entity, and return it, with tables copied into a new DataTable
' first. The write methods open a SQL Server connection and pass every entity in the given list to
' the dba under one ReadCommitted transaction, committing once at the end. Any exception rolls
' back the whole batch, is logged and rethrown, so the caller sees either all changes or none. The
' connection and transaction are disposed in Finally on both paths.
Imports System
Imports System.Collections
Imports System.Data
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace BR


Public Class brMitsumoriHyoshi5

    Inherits MelleRa.BR.BaseBusinessRule

    ''' <summary>
    ''' Overrides the base hook with an empty body, so nothing is configured for this rule.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()

    End Sub

    ''' <summary>
    ''' The defaults "" and -1 are passed to the dba unchanged. The result is Nothing when the dba
    ''' returns Nothing, and otherwise a separate copy of the dba's table.
    ''' </summary>
    Public Function SelectListData(Optional ByVal strMitsumoriNo As String = "", Optional ByVal intSyoninKbn As Integer = -1) As DataTable
        Dim dataList As DataTable
        Dim newList As DataTable
        ' 一覧の取得
        Using objDba As New DBA.dbaMitsumoriHyoshi5
            dataList = objDba.SelectListData(strMitsumoriNo, intSyoninKbn)
            If IsNothing(dataList) Then
                ' Returning from inside the Using block still disposes objDba.
                Return Nothing
            Else
                ' Clone copies only the columns and constraints. The loop then imports each row,
                ' keeping its values and RowState. A dba table of 3 rows gives a new table with
                ' the same schema and the same 3 rows.
                newList = dataList.Clone
                ' データをコピー
                For Each Row As DataRow In dataList.Rows
                    newList.ImportRow(Row)
                Next
            End If
        End Using

        Return newList

    End Function

    ''' <summary>
    ''' Follows the same fetch-and-copy steps as SelectListData. Here the first argument is required
    ''' and the optional number defaults to "".
    ''' </summary>
    Public Function SelectListData2(ByVal strTantoCD As String, Optional ByVal strMitsumoriNo As String = "") As DataTable
        Dim dataList As DataTable
        Dim newList As DataTable
        ' 一覧の取得
        Using objDba As New DBA.dbaMitsumoriHyoshi5
            dataList = objDba.SelectListData2(strTantoCD, strMitsumoriNo)
            If IsNothing(dataList) Then
                Return Nothing
            Else
                newList = dataList.Clone
                ' データをコピー
                For Each Row As DataRow In dataList.Rows
                    newList.ImportRow(Row)
                Next
            End If
        End Using

        Return newList

    End Function

    ''' <summary>
    ''' Returns the dba's entity as is, with no copy, so a Nothing from the dba reaches the caller.
    ''' </summary>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String, ByVal intSyoninKbn As Integer, ByVal intGyoIchi As Integer) As entityMitsumoriHyoshi5
        Dim Ret As entityMitsumoriHyoshi5 = Nothing

        Using objDba As New DBA.dbaMitsumoriHyoshi5
            Ret = objDba.SelectDataEntity(strMitsumoriNo, intSyoninKbn, intGyoIchi)

        End Using

        Return Ret
    End Function


    ''' <summary>
    ''' データを登録
    ''' </summary>
    ''' <remarks>追加更新データ実施</remarks>
    Public Function RegistData(ByVal regArray As ArrayList, ByVal updArray As ArrayList) As Boolean

        Dim Cn As IDbConnection = Nothing
        Dim Tran As IDbTransaction = Nothing


        Try
            Cn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            ' One transaction covers every insert and update. If any one fails, none of them
            ' persist.
            Tran = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaMitsumoriHyoshi5
                ' 追加データ
                For Each Entity As entityMitsumoriHyoshi5 In regArray
                    ' Each ArrayList element is cast to entityMitsumoriHyoshi5. An element of
                    ' another type throws InvalidCastException, which rolls back the batch.
                    objDba.Insert(Tran, Entity)
                Next

                ' 更新データ
                For Each Entity As entityMitsumoriHyoshi5 In updArray
                    ' Updates run only after all inserts, each in list order.
                    objDba.Update(Tran, Entity)
                Next
            End Using

            ' Commit is reached only after both loops finish. Empty lists still commit an empty
            ' transaction.
            Tran.Commit()

        Catch ex As Exception
            ' Tran is still Nothing if GetConnection, Open or BeginTransaction failed, so the
            ' rollback is skipped.
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            Logging.Error(ex)
            ' Rethrowing keeps the original stack trace. As a result, the method never returns
            ' False: it returns True or throws.
            Throw

        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If

        End Try
        Return True


    End Function


    ''' <summary>
    ''' データ削除処理（行ごと）
    ''' </summary>
    Public Function DeleteData0(ByVal DeleteArray As ArrayList) As Boolean
        Dim Cn As IDbConnection = Nothing
        Dim Tran As IDbTransaction = Nothing

        Try
            Cn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            Tran = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaMitsumoriHyoshi5
                For Each Entity As entityMitsumoriHyoshi5 In DeleteArray
                    ' Deletes go through Delete0 one entity at a time, in list order, inside the
                    ' single transaction.
                    objDba.Delete0(Tran, Entity)
                Next
            End Using

            Tran.Commit()

        Catch ex As Exception
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            Logging.Error(ex)
            Throw

        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Both flags are passed unchanged to every Delete call, so all entities in one call are
    ''' deleted with the same settings.
    ''' </summary>
    Public Function DeleteData(ByVal DeleteArray As ArrayList, ByVal blnSyoninKbn As Boolean, ByVal blnGyoNo As Boolean) As Boolean
        Dim Cn As IDbConnection = Nothing
        Dim Tran As IDbTransaction = Nothing

        Try
            Cn = MelleRa.DBA.Helper.GetConnection("1", "大手門", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Cn.Open()
            Tran = Cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Using objDba As New DBA.dbaMitsumoriHyoshi5
                For Each Entity As entityMitsumoriHyoshi5 In DeleteArray
                    objDba.Delete(Tran, Entity, blnSyoninKbn, blnGyoNo)
                Next
            End Using

            ' Nothing is committed unless every Delete call succeeded.
            Tran.Commit()

        Catch ex As Exception
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            Logging.Error(ex)
            Throw

        Finally
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cn) Then
                Cn.Dispose()
            End If

        End Try
        Return True
    End Function

End Class
End Namespace
