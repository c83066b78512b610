' Reads and writes rows of the table 点検経費計算明細ファイル through one SQL Server connection, which each
' method that opens its own connection requests from Helper.GetConnection with the same arguments.
' Rows are picked by the pair 明細つなぎ区分 and 行番号: the two select methods share one SQL builder with
' optional filters, and the update and both deletes use the same pair in their WHERE clauses.
' Insert and Update each come in two forms: one opens a connection and transaction, commits and
' cleans up, then hands the work to the other, which runs inside a transaction the caller
' supplies. The Delete methods come only in the transaction form, so the caller must open, commit
' and dispose the transaction.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
''' <summary>
''' Every method that builds SQL uses named parameters for the values, so the text changes only in
''' which conditions are included.
''' </summary>
Public Class dbaTenkenKeihiKeisanMeisaiFile
    Inherits DataAccessBase
    ''' <summary>
    ''' Both parameters are always bound, even when CreateListDataSQL leaves out the condition that
    ''' would use them. The result is Nothing when no row matches, never an empty table, so callers
    ''' must check for Nothing.
    ''' </summary>
    Public Function SelectListData(strSetMeisai As String, strGyoNo As String) As DataTable       '一覧検索
        Dim dataset As DataSet
        Dim prm(1) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
        dataset = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                           CommandType.Text, _
                                           CreateListDataSQL(strSetMeisai, strGyoNo), _
                                           prm)
        ' OrElse stops at the first true test, so Tables(0) is never read when the dataset itself
        ' is Nothing.
        If IsNothing(dataset) OrElse _
           IsNothing(dataset.Tables(0)) OrElse _
           dataset.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return dataset.Tables(0)
    End Function
    ''' <summary>
    ''' Filters are added only for non-empty arguments. For example, ("", "") returns every row
    ''' whose 明細つなぎ区分 is not empty, while ("A", "3") adds both equality conditions.
    ''' </summary>
    Private Function CreateListDataSQL(strSetMeisai As String, strGyoNo As String) As String
        Dim selectSQL As New StringBuilder

        With selectSQL
            '-- Select
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)

            '-- From
            .Append("From " & vbCrLf)
            .Append("	点検経費計算明細ファイル " & vbCrLf)

            '-- Where
            .Append("Where " & vbCrLf)
            ' This fixed first condition lets each optional filter begin with And, whichever ones
            ' are included. It also means rows with an empty 明細つなぎ区分 are never returned.
            .Append("	明細つなぎ区分 <> '' " & vbCrLf)
            If strSetMeisai <> "" Then
                .Append("And " & vbCrLf)
                .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            End If
            If strGyoNo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	行番号 = @GyoNo " & vbCrLf)
            End If

            '-- Order By
            .Append("Order By " & vbCrLf)
            ' This sort order decides which row SelectUserData converts when more than one
            ' matches.
            .Append("	明細つなぎ区分,行番号  " & vbCrLf)

        End With

        Return selectSQL.ToString()

    End Function
    ''' <summary>
    ''' Runs the same query as SelectListData but returns only the first row, as an entity. With an
    ''' empty argument that row is just the first in sort order, not a unique match.
    ''' </summary>
    Public Function SelectUserData(strSetMeisai As String, strGyoNo As String) As Entity.entityTenkenKeihikeisanMeisaiFile
        Dim dataset As DataSet
        Dim prm(1) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", strSetMeisai)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", strGyoNo)
        dataset = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                           CommandType.Text, _
                                           CreateListDataSQL(strSetMeisai, strGyoNo), _
                                           prm)
        If IsNothing(dataset) OrElse _
           IsNothing(dataset.Tables(0)) OrElse _
           dataset.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If
        Return ConvertDataSetToEntity(dataset.Tables(0))


    End Function
    ''' <summary>
    ''' The caller must pass a table with at least one row, because only Rows(0) is read. Null text
    ''' columns become "", while null 行番号 and 選択 become "0".
    ''' </summary>
    Private Function ConvertDataSetToEntity(dt As DataTable) As Entity.entityTenkenKeihikeisanMeisaiFile
        Dim entity As New Entity.entityTenkenKeihikeisanMeisaiFile

        With entity
            Dim dr As DataRow
            dr = dt.Rows(0)
            .MeisaiTsunagiKbn = Converter.ConvNullToString(dr("明細つなぎ区分"), "")
            .GyoNo = Converter.ConvNullToString(dr("行番号"), "0")
            .Sentaku = Converter.ConvNullToString(dr("選択"), "0")
            .Meisyo = Converter.ConvNullToString(dr("名称"), "")
            .KikiKakeritsu = Converter.ConvNullToString(dr("機器掛率"), "")
            .SogoKakeritsu = Converter.ConvNullToString(dr("総合掛率"), "")
            .Keisanshiki = Converter.ConvNullToString(dr("計算式"), "")
            ' A null date is not converted, so TorokuBi keeps whatever value a new entity gives
            ' it. Insert and Update test for that value and write it back as SQL NULL.
            If Not IsDBNull(dr("登録日")) Then
                .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", Nothing)
            End If
            ' Same handling as 登録日. Dates come back as text in yyyy/MM/dd form.
            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", Nothing)
            End If
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity

    End Function
    ''' <summary>
    ''' Returns whatever count the inner Insert passes back. The work is committed only when that
    ''' call finishes without an exception.
    ''' </summary>
    Public Overloads Function Insert(ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer
        Dim i_Ret As Integer = 0
        '-- コネクションの取得
        Dim conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            conn.Open()
            ' The transaction is created after Open. If Open throws, tran is still Nothing, so the
            ' Catch and Finally blocks skip it and dispose only the connection.
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            i_Ret = Insert(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' Throw with no argument rethrows the same exception after the rollback, so callers
            ' still see the failure.
            Throw

        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return i_Ret
    End Function
    ''' <summary>
    ''' Does not commit. It relies on the caller's transaction, so several inserts and deletes can
    ''' succeed or fail together.
    ''' </summary>
    Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer

        Dim prm(12) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prm(2) = Helper.CreateHasSettedParameter("@Sentaku", entity.Sentaku)
        prm(3) = Helper.CreateHasSettedParameter("@Meisyo", entity.Meisyo)
        prm(4) = Helper.CreateHasSettedParameter("@KikiKakeritsu", entity.KikiKakeritsu)
        prm(5) = Helper.CreateHasSettedParameter("@SogoKakeritsu", entity.SogoKakeritsu)
        prm(6) = Helper.CreateHasSettedParameter("@KeisanShiki", entity.Keisanshiki)
        ' An entity whose TorokuBi equals Nothing stores SQL NULL instead of that value. The same
        ' rule applies to KoshinBi below.
        If entity.TorokuBi = Nothing Then
            prm(7) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prm(7) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            prm(8) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prm(8) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prm(9) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        prm(10) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        prm(11) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)
        ' A new line is not deleted.
        prm(12) = Helper.CreateHasSettedParameter("@DelFlg", 0)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), prm)

    End Function

    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order and have the same length.
    ''' Adding a column means adding it to both lists and to the parameter array in Insert.
    ''' </summary>
    Private Function CreateInsertSQL() As String
        ' 更新用SQL文の作成
        Dim updateSQL As New StringBuilder

        With updateSQL
            .Append("INSERT INTO 点検経費計算明細ファイル " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" 明細つなぎ区分,  " & vbCrLf)
            .Append(" 行番号,  " & vbCrLf)
            .Append(" 選択,  " & vbCrLf)
            .Append(" 名称,  " & vbCrLf)
            .Append(" 機器掛率,  " & vbCrLf)
            .Append(" 総合掛率,  " & vbCrLf)
            .Append(" 計算式,  " & vbCrLf)
            .Append(" 登録日,  " & vbCrLf)
            .Append(" 更新日,  " & vbCrLf)
            .Append(" 登録ユーザ,  " & vbCrLf)
            .Append(" 更新ユーザ,  " & vbCrLf)
            .Append(" 削除フラグ  " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append(" @MeisaiTsunagiKbn,  " & vbCrLf)
            .Append(" @GyoNo,  " & vbCrLf)
            .Append(" @Sentaku,  " & vbCrLf)
            .Append(" @Meisyo,  " & vbCrLf)
            .Append(" @KikiKakeritsu,  " & vbCrLf)
            .Append(" @SogoKakeritsu,  " & vbCrLf)
            .Append(" @Keisanshiki,  " & vbCrLf)
            .Append(" @TorokuBi,  " & vbCrLf)
            .Append(" @KoshinBi,  " & vbCrLf)
            .Append(" @TorokuUser,  " & vbCrLf)
            .Append(" @KoshinUser,  " & vbCrLf)
            .Append(" @DelFlg  " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return updateSQL.ToString()

    End Function
    ''' <summary>
    ''' The 行番号 value decides how many rows go, through CreateDeleteSQL. Use Delete2 when exactly
    ''' one line must be removed.
    ''' </summary>
    Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer
        Dim prm(1) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(entity.GyoNo), prm)
    End Function
    Private Function CreateDeleteSQL(GyoNo As Integer) As String
        Dim deleteSQL As New StringBuilder

        With deleteSQL
            .Append("DELETE FROM 点検経費計算明細ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            If GyoNo <> 0 Then
                .Append("AND " & vbCrLf)
                .Append("	行番号 = @GyoNo " & vbCrLf)
            End If
        End With
        Return deleteSQL.ToString()
    End Function
    ''' <summary>
    ''' Unlike Delete, the WHERE clause always has both conditions, so a 行番号 of 0 matches only a row
    ''' whose 行番号 is 0.
    ''' </summary>
    Public Overloads Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer
        Dim prm(1) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), prm)
    End Function

    Private Function CreateDeleteSQL2() As String
        Dim deleteSQL As New StringBuilder

        With deleteSQL
            .Append("DELETE FROM 点検経費計算明細ファイル " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	明細つなぎ区分 = @MeisaiTsunagiKbn " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	行番号 = @GyoNo " & vbCrLf)
        End With
        Return deleteSQL.ToString()
    End Function


    ''' <summary>
    ''' Same connection, transaction, rollback and rethrow pattern as the first Insert, wrapped
    ''' around the transaction form of Update.
    ''' </summary>
    Public Overloads Function Update(ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer
        Dim i_Ret As Integer = 0
        '-- コネクションの取得
        Dim conn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            conn.Open()
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            i_Ret = Update(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw

        Finally
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(conn) Then
                conn.Dispose()
            End If

        End Try
        Return i_Ret
    End Function

    ''' <summary>
    ''' The two key parameters are used only to find the row and are never written. Changing 明細つなぎ区分
    ''' or 行番号 needs a delete and an insert instead.
    ''' </summary>
    Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityTenkenKeihikeisanMeisaiFile) As Integer

        Dim prm(11) As IDataParameter
        prm(0) = Helper.CreateHasSettedParameter("@MeisaiTsunagiKbn", entity.MeisaiTsunagiKbn)
        prm(1) = Helper.CreateHasSettedParameter("@GyoNo", entity.GyoNo)
        prm(2) = Helper.CreateHasSettedParameter("@Sentaku", entity.Sentaku)
        prm(3) = Helper.CreateHasSettedParameter("@Meisyo", entity.Meisyo)
        prm(4) = Helper.CreateHasSettedParameter("@KikiKakeritsu", entity.KikiKakeritsu)
        prm(5) = Helper.CreateHasSettedParameter("@SogoKakeritsu", entity.SogoKakeritsu)
        prm(6) = Helper.CreateHasSettedParameter("@KeisanShiki", entity.Keisanshiki)
        ' As in Insert, a date equal to Nothing is written as SQL NULL. A missing date therefore
        ' clears the stored one rather than leaving it unchanged.
        If entity.TorokuBi = Nothing Then
            prm(7) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            prm(7) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            prm(8) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            prm(8) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        prm(9) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        prm(10) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        prm(11) = Helper.CreateHasSettedParameter("@OldIchi", entity.OldIchi)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), prm)

    End Function
    ''' <summary>
    ''' Overwrites every data column except 削除フラグ, which keeps the value it had. With no matching
    ''' row nothing changes, and the count passed back to the caller reflects that.
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        ' 更新用SQL文の作成
        Dim updateSQL As New StringBuilder

        With updateSQL
            .Append("UPDATE 点検経費計算明細ファイル        " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 選択   = @Sentaku, " & vbCrLf)
            .Append(" 名称   = @Meisyo, " & vbCrLf)
            .Append(" 機器掛率   = @KikiKakeritsu, " & vbCrLf)
            .Append(" 総合掛率   = @SogoKakeritsu, " & vbCrLf)
            .Append(" 計算式   = @Keisanshiki, " & vbCrLf)
            .Append(" 登録日   = @TorokuBi, " & vbCrLf)
            .Append(" 更新日   = @KoshinBi, " & vbCrLf)
            .Append(" 登録ユーザ   = @TorokuUser, " & vbCrLf)
            .Append(" 更新ユーザ   = @KoshinUser " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	明細つなぎ区分            = @MeisaiTsunagiKbn      " & vbCrLf)
            .Append("AND  " & vbCrLf)
            .Append("	行番号              = @GyoNo          " & vbCrLf)
        End With

        Return updateSQL.ToString()
    End Function

End Class
End Namespace
