' Reads and updates the ランク連携マスタ table through MelleRa.DBA.Helper. SQL text is built in private
' StringBuilder helpers and values are bound as named parameters. SelectListData returns the whole
' table or only the rows for one rank, and it returns Nothing when no rows come back. Update
' either joins a transaction supplied by the caller, or opens its own connection and ReadCommitted
' transaction. In that second case it commits on success and rolls back and rethrows on failure.
Option Explicit On

Imports SytaVan.Base
Imports MelleRa
Imports System.Text
Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' ランク連携マスタDBAクラス
''' </summary>
''' <remarks></remarks>
Public Class dbaRankRenkeiSettei
    Inherits MelleRa.DBA.DataAccessBase

#Region "ランク連携マスタの一覧データを取得する"
    ''' <summary>
    ''' ランク連携マスタの一覧データを取得する
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strRank As String) As DataTable

        Dim params(1) As System.Data.IDataParameter
        Dim ds As DataSet

        ' The Rank parameter is created even when no rank filter is applied; in that case the SQL
        ' text contains no @Rank placeholder.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Rank", strRank)
        ' The same strRank value is passed to CreateListDataSQL, so the WHERE clause is included
        ' exactly when the value is non-empty.
        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strRank), params)

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' ランク連携マスタの一覧取得用SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL(ByVal strRank As String) As String

        Dim sbSQL As New StringBuilder


        With sbSQL
            .Append("Select ")
            .Append(vbCrLf)
            .Append(vbTab & "*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append(vbTab & "ランク連携マスタ ")
            .Append(vbCrLf)

            ' In VB, Nothing compared with "" by <> yields False, so both Nothing and an empty
            ' string skip the filter, and every row is returned, ordered by rank.
            If strRank <> "" Then
                .Append("Where ")
                .Append(vbCrLf)
                .Append(vbTab & "ランク = @Rank ")
                .Append(vbCrLf)
            End If

            .Append("Order By ")
            .Append(vbCrLf)
            .Append(vbTab & "ランク ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

#End Region

#Region "ランク連携マスタのUPDATE処理を行う"
    ''' <summary>
    ''' ランク連携マスタUPDATE処理を行う(トランザクション指定ナシ)
    ''' </summary>
    ''' <param name="entity">ランク連携マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityRankRenkeiSettei) As Integer

        Dim Flag As Integer
        Dim cn As System.Data.IDbConnection
        Dim tran As System.Data.IDbTransaction = Nothing

        Flag = 0
        cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Try
            cn.Open()
            ' The transaction begun here is passed to the two-argument Update, which runs the
            ' statement.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Flag = Update(tran, entity)
            tran.Commit()

        Catch ex As Exception
            ' Rollback happens only if the transaction was created; the exception is then rethrown
            ' unchanged.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw

        Finally
            ' Finally disposes the transaction and then the connection on both success and
            ' failure.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return Flag

    End Function

    ''' <summary>
    ''' ランク連携マスタUPDATE処理を行う
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">ランク連携マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As System.Data.IDbTransaction, _
                           ByVal entity As entityRankRenkeiSettei) As Integer

        Dim params(1) As System.Data.IDataParameter

        ' Rank selects the row to change, and PatternMeisyo supplies the only column written.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Rank", entity.Rank)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("PatternMeisyo", entity.PatternMeisyo)

        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL, params)

    End Function


    ''' <summary>
    ''' ランク連携マスタUPDATE SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String


        Dim sbSQL As New StringBuilder


        With sbSQL
            .Append("UPDATE ランク連携マスタ           ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append(vbTab & "パターン名称   = @PatternMeisyo  ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            ' Rank is the only condition, so every row with this rank receives the new pattern
            ' name.
            .Append(vbTab & "ランク = @Rank    ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

#End Region

End Class
End Namespace
