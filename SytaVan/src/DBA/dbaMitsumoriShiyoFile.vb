' Data access for the 見積仕様ファイル table on SQL Server: it reads rows filtered by 明細つなぎ区分 and 行番号,
' maps a row to entityMitsumoriShiyoFile, and inserts, updates and deletes rows. Each public
' method binds named parameters through Helper and runs SQL text built by a private Create…SQL
' function, so parameter names and SQL placeholders must stay in step. Insert and Update come in
' pairs: the entity-only overload opens a connection and its own ReadCommitted transaction, then
' hands off to the overload that takes a transaction. The Delete methods take only a caller's
' transaction, so the caller commits or rolls back. Both select methods share one query builder.
Option Strict On

Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
''' <summary>
''' Every statement here targets the single table 見積仕様ファイル, and the key is the pair 明細つなぎ区分 plus
''' 行番号.
''' </summary>
Public Class dbaMitsumoriShiyoFile
    Inherits DataAccessBase

#Region "SelectListData"
    ''' <summary>
    ''' Returns every matching row, or Nothing when no dataset comes back or it has zero rows, so
    ''' callers must test for Nothing rather than for an empty table. An empty string for either
    ''' argument drops that filter; for example ("", "") returns all rows whose 明細つなぎ区分 is not
    ''' empty.
    ''' </summary>
    Public Function SelectListData(ByVal strMitsumoriShiyoFile As String, ByVal strGyoNo As String) As DataTable
        Dim ds As DataSet

        ' Both parameters are bound every time, even when the built SQL leaves one of them out
        ' because its argument was empty.
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", strMitsumoriShiyoFile)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriShiyoFile, strGyoNo), params)

        ' A missing dataset and a table with no rows both fall through to the final Return
        ' Nothing.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
            Else
                Return ds.Tables(0)
            End If
        End If

        Return Nothing
    End Function

    Private Function CreateListDataSQL(ByVal strMitsumoriShiyoFile As String, ByVal strGyoNo As String) As String
        Dim sb As New StringBuilder
        With sb
            .Append("Select " & vbCrLf)
            .Append(vbTab & "*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append(vbTab & "見積仕様ファイル " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分 <> '' " & vbCrLf)
            If strMitsumoriShiyoFile <> "" Then
                .Append("And " & vbCrLf)
                .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            End If
            If strGyoNo <> "" Then
                .Append("And " & vbCrLf)
                .Append(vbTab & "行番号 = @GyoNo " & vbCrLf)
            End If
            ' This ordering decides which row SelectUserData picks when several rows match.
            .Append("Order By " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分,行番号  " & vbCrLf)
        End With
        Return sb.ToString()
    End Function
#End Region

#Region "SelectUserData"
    ''' <summary>
    ''' Runs the same query as SelectListData but converts only the first row. With an empty
    ''' argument several rows can match, and the first in 明細つなぎ区分, 行番号 order wins. Returns Nothing
    ''' when nothing matches.
    ''' </summary>
    Public Function SelectUserData(ByVal strMitsumoriShiyoFile As String, ByVal strGyoNo As String) As Entity.entityMitsumoriShiyoFile
        Dim ds As DataSet

        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", strMitsumoriShiyoFile)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriShiyoFile, strGyoNo), params)

        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
            Else
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads only row 0, so the table must have at least one row; SelectUserData calls this only
    ''' after checking that it does.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMitsumoriShiyoFile
        Dim entity_MitsumoriShiyoFile As New Entity.entityMitsumoriShiyoFile
        Dim dr As DataRow
        With entity_MitsumoriShiyoFile
            dr = dt.Rows(0)

            .MeisaiTsunagiKbn = CType(Converter.ConvNullToString(dr("明細つなぎ区分"), ""), Integer)
            ' A NULL 行番号 becomes 0.
            .GyoNo = CType(Converter.ConvNullToString(dr("行番号"), "0"), Integer)
            .MitsumoriShiyo = Converter.ConvNullToString(dr("見積仕様"), "")
            ' When a date column is DBNull, the entity's date property keeps its initial value.
            If IsDBNull(dr("登録日")) = False Then
                ' The value is formatted with the yyyy/MM/dd pattern and parsed back with CDate,
                ' so only what that pattern keeps reaches the entity.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", Nothing))
            End If
            If IsDBNull(dr("更新日")) = False Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", Nothing))
            End If
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

        End With

        Return entity_MitsumoriShiyoFile
    End Function
#End Region

#Region "Insert"
    ''' <summary>
    ''' Owns the connection and transaction. It commits on success, and on any exception it rolls
    ''' back and rethrows the same exception. Returns the affected-row count from the transaction
    ''' overload.
    ''' </summary>
    Public Function Insert(ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim conn As IDbConnection
        Dim count As Integer = 0
        conn = Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            count = Insert(tran, entity)

            tran.Commit()
        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction threw, so there is nothing to roll
            ' back in that case.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' Finally disposes the transaction and connection on both the success path and the
            ' failure path.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(conn) = False Then
                conn.Dispose()
            End If
        End Try

        Return count
    End Function


    ''' <summary>
    ''' Runs inside the caller's transaction and does not commit, so several writes can be grouped
    ''' into one unit.
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        params(2) = Helper.CreateHasSettedParameter("@MitsumoriShiyo", entity.MitsumoriShiyo)
        ' An unset registration date is sent as DBNull so the column gets NULL instead of a
        ' default date.
        If entity.TorokuBi = Nothing Then
            params(3) = Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If

        If entity.KoshinBi = Nothing Then
            params(5) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
        Else
            params(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        params(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
    End Function

    ''' <summary>
    ''' The column list and the VALUES list are matched by position, so both must keep the same
    ''' order, and each placeholder must match a parameter name bound in Insert.
    ''' </summary>
    Private Function CreateInsertSQL() As String
        Dim sb As New StringBuilder
        With sb
            .Append("INSERT INTO 見積仕様ファイル " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" 明細つなぎ区分,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            .Append(" 見積仕様,  " & vbCrLf)
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ  " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" @MeisaiTsunagiKbn,  " & vbCrLf)
            .Append(" @GyoNo,  " & vbCrLf)
            .Append(" @MitsumoriShiyo,  " & vbCrLf)
            .Append(" @TorokuBi,  " & vbCrLf)
            .Append(" @KoshinBi,  " & vbCrLf)
            .Append(" @TorokuUser,  " & vbCrLf)
            .Append(" @KoshinUser  " & vbCrLf)
            .Append(") " & vbCrLf)
        End With
        Return sb.ToString()
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' When entity.GyoNo is 0, the 行番号 condition is left out and every row with that 明細つなぎ区分 is
    ''' removed; otherwise only the one keyed row is removed.
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.GyoNo), params)
    End Function

    Private Function CreateDeleteSQL(ByVal GyoNo As Integer) As String
        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 見積仕様ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            If GyoNo <> 0 Then
                .Append("AND " & vbCrLf)
                .Append(vbTab & "行番号 = @GyoNo " & vbCrLf)
            End If
        End With

        Return sb.ToString()
    End Function
#End Region

#Region "Delete2"
    ''' <summary>
    ''' Unlike Delete, both keys are always required, so a GyoNo of 0 deletes only a row whose 行番号
    ''' is actually 0.
    ''' </summary>
    Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), params)
    End Function

    Private Function CreateDeleteSQL2() As String
        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 見積仕様ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "行番号 = @GyoNo " & vbCrLf)
        End With

        Return sb.ToString()
    End Function
#End Region


#Region "Delete3"
    Public Function Delete3(ByVal tran As IDbTransaction, ByVal strMeisaiTsunagiKbn As String, ByVal decGyoNo As Decimal) As Integer
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", strMeisaiTsunagiKbn)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", decGyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL3(), params)
    End Function

    Private Function CreateDeleteSQL3() As String
        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 見積仕様ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append(vbTab & "行番号 >= @GyoNo " & vbCrLf)
        End With

        Return sb.ToString()
    End Function
#End Region


#Region "Update"
    ''' <summary>
    ''' Follows the same connection, transaction, rollback and dispose pattern as the entity-only
    ''' Insert.
    ''' </summary>
    Public Function Update(ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim conn As IDbConnection
        Dim count As Integer = 0
        conn = Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

            count = Update(tran, entity)

            tran.Commit()
        Catch ex As Exception
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(conn) = False Then
                conn.Dispose()
            End If
        End Try

        Return count
    End Function

    ''' <summary>
    ''' All nine parameter slots are bound as in Insert, although the UPDATE text refers only to the
    ''' key, 見積仕様, 更新日 and 更新ユーザ.
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMitsumoriShiyoFile) As Integer
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        params(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        params(2) = Helper.CreateHasSettedParameter("@MitsumoriShiyo", entity.MitsumoriShiyo)
        If entity.TorokuBi = Nothing Then
            params(3) = Helper.CreateHasSettedParameter("@TorokuBi", System.DBNull.Value)
        Else
            params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If

        If entity.KoshinBi = Nothing Then
            params(5) = Helper.CreateHasSettedParameter("@KoshinBi", System.DBNull.Value)
        Else
            params(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        params(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    ''' <summary>
    ''' Only 見積仕様, 更新日 and 更新ユーザ change, so 登録日 and 登録ユーザ keep their inserted values. If no row has
    ''' the given key pair, nothing is changed and the count is 0.
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        Dim sb As New StringBuilder
        With sb
            .Append("UPDATE 見積仕様ファイル        " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 見積仕様 = @MitsumoriShiyo, " & vbCrLf)
            .Append(" 更新日   = @KoshinBi, " & vbCrLf)
            .Append(" 更新ユーザ   = @KoshinUser " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append(vbTab & "明細つなぎ区分            = @MeisaiTsunagiKbn      " & vbCrLf)
            .Append("AND  " & vbCrLf)
            .Append(vbTab & "行番号              = @GyoNo          " & vbCrLf)
        End With

        Return sb.ToString()
    End Function
#End Region

End Class


End Namespace
