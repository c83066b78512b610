' Reads, inserts, updates, physically deletes and copies rows of the table 見積表紙データ３, whose rows
' are identified by estimate number (見積番号) plus labour kind (労務区分). Each public operation gets its
' SQL text from a private Create…SQL function, binds named parameters built from an
' entityMitsumoriHyoshi3 or from plain strings, and passes both to Helper. Insert, Update and
' Update2 each have two overloads: the entity-only one opens its own connection and a
' ReadCommitted transaction and calls the transactional one, which can also be called inside a
' caller's transaction so several changes commit or roll back together. Delete, Delete1 and
' CopyData exist only in the transactional form, so the caller owns commit and rollback for them.
' The reads return Nothing instead of an empty result when no row matches.
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.Data
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA
''' <summary>
''' 見積表紙データ３のDataAccess
''' </summary>
Public Class dbaMitsumoriHyoshi3
    Inherits DataAccessBase

#Region "取得"

    ''' <summary>
    ''' 見積表紙データを取得する
    ''' </summary>
    ''' <returns>データテーブル</returns>
    Public Function SelectListData(ByVal strMitsumoriNo As String) As DataTable
        ' Returns the full table, which may hold many rows. Only @MitsumoriNo is bound, and when
        ' strMitsumoriNo is "" the SQL has no number filter, so every row with a non-empty number
        ' comes back, sorted by number and then labour kind.
        Dim ds As DataSet
        Dim parameters(0) As IDataParameter
        '-- パラメータ
        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), CommandType.Text, CreateListDataSQL(strMitsumoriNo), parameters)

        ' A query that matches nothing yields Nothing rather than an empty table, so callers must
        ' test for Nothing before touching Rows.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' 見積表紙データを取得するSQLを作る
    ''' </summary>
    ''' <returns>SQL</returns>
    Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, Optional ByVal strRoumuKbn As String = "") As String
        ' Builds the SELECT text from a fixed base plus up to two optional filters. It only
        ' decides which filters appear; the values are bound as parameters by the caller.
        Dim sb As New StringBuilder
        '--SQL

        With sb
            .Append("Select " & vbCrLf)
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	見積表紙データ３ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition gives the Where clause a fixed first term so each optional filter can
            ' simply start with And. It also means rows whose estimate number is empty are never
            ' returned by either read method.
            .Append("	見積番号 <> '' " & vbCrLf)
            ' A filter is added only when its argument is non-empty, so passing "" widens the
            ' search instead of matching empty values.
            If strMitsumoriNo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	見積番号 = @MitsumoriNo " & vbCrLf)

            End If
            If strRoumuKbn <> "" Then
                .Append("And " & vbCrLf)
                .Append("	労務区分 = @RoumuKbn " & vbCrLf)

            End If
            ' The ordering matters to SelectDataEntity, which keeps only the first row. Among
            ' several matches it therefore gets the lowest number, and within that the lowest
            ' labour kind.
            .Append("Order By            " & vbCrLf)
            .Append("	見積番号, 労務区分 " & vbCrLf)
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積表紙データを取得する
    ''' </summary>
    ''' <param name="strMitsumoriNo">見積番号</param>
    ''' <param name="strRoumuKbn">労務区分</param>
    ''' <returns>Entityモデル</returns>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String, ByVal strRoumuKbn As String) As entityMitsumoriHyoshi3
        ' Binds both keys and adds each filter only when it is non-empty. For example, with
        ' strRoumuKbn = "" and three labour-kind rows under one number, all three match and the
        ' entity is built from the one with the smallest 労務区分. The method returns Nothing when
        ' nothing matches.
        Dim ds As DataSet
        Dim parameters(1) As IDataParameter
        '-- パラメータ
        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
        parameters(1) = Helper.CreateHasSettedParameter("@RoumuKbn", strRoumuKbn)
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門"), CommandType.Text, CreateListDataSQL(strMitsumoriNo, strRoumuKbn), parameters)

        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If
        Return Nothing

    End Function


    ''' <summary>
    ''' DataTableをEntityに変換する
    ''' </summary>
    ''' <param name="dt">データテーブル</param>
    ''' <returns>Entityモデル</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriHyoshi3
        ' Reads only Rows(0) and ignores any further rows. Callers call it only after checking
        ' that the table has at least one row.
        Dim ent As New entityMitsumoriHyoshi3
        Dim dr As DataRow
        dr = dt.Rows(0)
        With ent
            .MitsumoriNo = Converter.ConvNullToString(dr("見積番号"), "")
            .RomuKbn = Converter.ConvNullToString(dr("労務区分"), "")
            .RomuName = Converter.ConvNullToString(dr("労務名称"), "")
            ' A null price becomes the text "0" and then the value 0. A stored value that CDec
            ' cannot parse would throw an exception here.
            .GenkaTanka = CDec(Converter.ConvNullToString(dr("原労務単価"), "0"))
            .UriTanka = CDec(Converter.ConvNullToString(dr("売労務単価"), "0"))
            ' The date is formatted to year/month/day and parsed back, which drops the time of
            ' day. A null date leaves the entity field untouched, and Insert and Update then write
            ' it as NULL if it equals Nothing.
            If IsDBNull(dr("登録日")) = False Then
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd"))
            End If
            If IsDBNull(dr("更新日")) = False Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd"))
            End If
            ' Only a null value or a value equal to "False" gives 0. "True" and any other value
            ' both give 1, so unexpected contents count as deleted.
            If IsDBNull(dr("削除フラグ")) = True Then
                .DelFlg = 0
            Else
                Select Case dr("削除フラグ")
                    Case "False"
                        .DelFlg = 0
                    Case "True"
                        .DelFlg = 1
                    Case Else
                        .DelFlg = 1
                End Select
            End If
            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")


        End With

        Return ent
    End Function


#End Region

#Region "登録"

    ''' <summary>
    ''' 見積表紙情報を登録する
    ''' </summary>
    ''' <param name="entity">登録する情報を設定したEntity</param>
    ''' <returns>登録件数</returns>
    Public Function Insert(ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Runs the insert in its own connection and transaction by calling the transactional
        ' overload. Use the other overload when the insert must commit together with other
        ' changes.
        Dim ret As Integer = 0
        Dim con As IDbConnection = Helper.GetConnection("1", "大手門")
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Insert(tran, entity)

            tran.Commit()

            Return ret

        Catch ex As Exception
            ' tran stays Nothing if Open or BeginTransaction failed, so rollback is attempted only
            ' for a transaction that was started. The bare Throw then rethrows the original
            ' exception with its stack trace.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' The Finally block also runs after the Return in the Try, so the transaction and
            ' connection are disposed on both success and failure.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(con) = False Then
                con.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 見積表紙情報を登録する
    ''' </summary>
    ''' <param name="tran">トランザクション処理で使用するトランザクション</param>
    ''' <param name="entity">登録する情報を設定したEntity</param>
    ''' <returns>処理件数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Binds all ten columns from the entity and inserts one row within the caller's
        ' transaction. Commit and rollback are left to whoever owns tran.
        Dim parameters(9) As IDataParameter
        '-- パラメータ生成
        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        parameters(1) = Helper.CreateHasSettedParameter("@RomuKbn", entity.RomuKbn)
        parameters(2) = Helper.CreateHasSettedParameter("@RomuName", entity.RomuName)
        parameters(3) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
        parameters(4) = Helper.CreateHasSettedParameter("@UriTanka", entity.UriTanka)
        ' A date equal to Nothing, the unset default for its type, is sent as DBNull so the column
        ' gets NULL instead of a placeholder value.
        If entity.TorokuBi = Nothing Then
            parameters(5) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            parameters(5) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            parameters(6) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            parameters(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If

        parameters(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        parameters(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        parameters(9) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), parameters)
    End Function


    ''' <returns>見積表紙情報登録SQL</returns>
    Private Function CreateInsertSQL() As String
        ' The column list and the VALUES list pair up by position. Adding a column needs an entry
        ' in both lists and a matching parameter in Insert.
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            .Append("INSERT INTO 見積表紙データ３ " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	見積番号,       " & vbCrLf)
            .Append("	労務区分,       " & vbCrLf)
            .Append("	労務名称,       " & vbCrLf)
            .Append("	原労務単価,     " & vbCrLf)
            .Append("	売労務単価,     " & vbCrLf)
            .Append("	登録日,         " & vbCrLf)
            .Append("	更新日,         " & vbCrLf)
            .Append("	登録ユーザ,     " & vbCrLf)
            .Append("	更新ユーザ,     " & vbCrLf)
            .Append("	削除フラグ      " & vbCrLf)

            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@MitsumoriNo,   " & vbCrLf)
            .Append("	@RomuKbn,       " & vbCrLf)
            .Append("	@RomuName,      " & vbCrLf)
            .Append("	@GenkaTanka,    " & vbCrLf)
            .Append("	@UriTanka,      " & vbCrLf)
            .Append("	@TorokuBi,      " & vbCrLf)
            .Append("	@KoshinBi,      " & vbCrLf)
            .Append("	@TorokuUser,    " & vbCrLf)
            .Append("	@KoshinUser,    " & vbCrLf)
            .Append("	@DelFlg         " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return sb.ToString
    End Function

#End Region
#Region "更新"

    ''' <summary>
    ''' 見積表紙情報を更新する
    ''' </summary>
    ''' <param name="entity">更新する見積表紙情報を設定したEntityモデル</param>
    ''' <returns>更新件数</returns>
    Public Function Update(ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Same connection, transaction, rollback and dispose pattern as the single-argument
        ' Insert, wrapped around the transactional Update.
        Dim ret As Integer = 0
        Dim con As IDbConnection = Helper.GetConnection("1", "大手門")
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update(tran, entity)

            tran.Commit()

            Return ret

        Catch ex As Exception

            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(con) = False Then
                con.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 見積表紙情報を更新する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">更新する見積表紙情報を設定したEntityモデル</param>
    ''' <returns>更新件数</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Overwrites all ten columns, including the registration date and user, with whatever the
        ' entity holds. The entity should therefore carry the stored values, for example from
        ' SelectDataEntity, or those columns are replaced.
        Dim parameters(9) As IDataParameter
        '-- パラメータ生成

        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        parameters(1) = Helper.CreateHasSettedParameter("@RomuKbn", entity.RomuKbn)
        parameters(2) = Helper.CreateHasSettedParameter("@RomuName", entity.RomuName)
        parameters(3) = Helper.CreateHasSettedParameter("@GenkaTanka", entity.GenkaTanka)
        parameters(4) = Helper.CreateHasSettedParameter("@UriTanka", entity.UriTanka)
        If entity.TorokuBi = Nothing Then
            parameters(5) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
        Else
            parameters(5) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        End If
        If entity.KoshinBi = Nothing Then
            parameters(6) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            parameters(6) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        parameters(7) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        parameters(8) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

        parameters(9) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)


        '-- SQL実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), parameters)

    End Function

    ''' <returns>見積表紙情報更新SQL</returns>
    Private Function CreateUpdateSQL() As String
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            .Append("UPDATE 見積表紙データ３ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' The key columns are set from the same parameters the WHERE clause matches on, so
            ' this cannot move a row to another key. A changed number or labour kind simply
            ' matches no row and updates nothing.
            .Append(" 見積番号   = @MitsumoriNo,  " & vbCrLf)
            .Append(" 労務区分   = @RomuKbn,      " & vbCrLf)
            .Append(" 労務名称   = @RomuName,     " & vbCrLf)
            .Append(" 原労務単価 = @GenkaTanka,   " & vbCrLf)
            .Append(" 売労務単価 = @UriTanka,     " & vbCrLf)
            .Append(" 登録日     = @TorokuBi,     " & vbCrLf)
            .Append(" 更新日     = @KoshinBi,     " & vbCrLf)
            .Append(" 登録ユーザ = @TorokuUser,   " & vbCrLf)
            .Append(" 更新ユーザ = @KoshinUser,   " & vbCrLf)
            .Append(" 削除フラグ = @DelFlg        " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append(" 見積番号   = @MitsumoriNo   " & vbCrLf)
            .Append(" AND  " & vbCrLf)
            .Append(" 労務区分   = @RomuKbn       " & vbCrLf)
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Wraps the transactional Update2 in its own connection and ReadCommitted transaction, with
    ''' the same rollback-and-rethrow and dispose handling as Insert.
    ''' </summary>
    Public Function Update2(ByVal entity As entityMitsumoriHyoshi3) As Integer
        Dim ret As Integer = 0
        Dim con As IDbConnection = Helper.GetConnection("1", "大手門")
        Dim tran As IDbTransaction = Nothing

        Try
            con.Open()
            tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update2(tran, entity)

            tran.Commit()

            Return ret

        Catch ex As Exception

            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(con) = False Then
                con.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 見積表紙情報を更新する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">更新する見積表紙情報を設定したEntityモデル</param>
    ''' <returns>更新件数</returns>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Uses only the estimate number, update date, update user and delete flag from the entity.
        ' The other entity fields are ignored.
        Dim parameters(7) As IDataParameter
        '-- パラメータ生成
        ' 見積書式３
        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        If entity.KoshinBi = Nothing Then
            parameters(1) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
        Else
            parameters(1) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        End If
        parameters(2) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        parameters(3) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)

        '-- SQL実行
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), parameters)

    End Function

    ''' <returns>見積表紙情報更新SQL</returns>
    Private Function CreateUpdateSQL2() As String
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            .Append("UPDATE 見積表紙データ３ " & vbCrLf)
            .Append("SET " & vbCrLf)

            .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
            .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
            .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)

            ' The WHERE clause has only the estimate number, so every labour-kind row of that
            ' estimate gets the same update date, user and delete flag in one statement.
            .Append(" WHERE " & vbCrLf)
            .Append("	見積番号          =  @MitsumoriNo        " & vbCrLf)
        End With

        Return sb.ToString
    End Function

#End Region

#Region "削除"

    ''' <summary>
    ''' 見積表紙情報を削除する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除する見積表紙情報の見積番号と労務区分をセットしたEntity</param>
    ''' <returns>更新件数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Physically removes the single row matching both the number and the labour kind, inside
        ' the caller's transaction. There is no overload that opens its own connection.
        Dim parameters(2) As IDataParameter

        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)
        parameters(1) = Helper.CreateHasSettedParameter("@RomuKbn", entity.RomuKbn)


        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), parameters)
    End Function

    ''' <summary>
    ''' 見積表紙情報を物理削除するSQLを作る
    ''' </summary>
    ''' <returns>SQL</returns>
    Private Function CreateDeleteSQL() As String
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            .Append("DELETE FROM 見積表紙データ３ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	見積番号   = @MitsumoriNo " & vbCrLf)
            .Append(" AND " & vbCrLf)
            .Append("	労務区分   = @RomuKbn     " & vbCrLf)
        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' 見積表紙情報を物理削除する
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">削除する見積表紙情報の見積番号をセットしたEntity</param>
    ''' <returns>更新件数</returns>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi3) As Integer
        ' Physically removes every labour-kind row of the estimate number, since only the number
        ' is bound and matched.
        Dim parameters(2) As IDataParameter

        parameters(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)


        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), parameters)
    End Function

    ''' <summary>
    ''' 見積表紙情報を物理削除するSQLを作る
    ''' </summary>
    ''' <returns>SQL</returns>
    Private Function CreateDeleteSQL1() As String
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            .Append("DELETE FROM 見積表紙データ３ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	見積番号   = @MitsumoriNo " & vbCrLf)

        End With

        Return sb.ToString
    End Function

#End Region

#Region "見積複写"


    ''' <summary>
    ''' Runs one INSERT…SELECT in the caller's transaction that duplicates every row of the source
    ''' estimate under the destination number. If the source has no rows, nothing is inserted.
    ''' </summary>
    Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer
        Dim parameters(2) As IDataParameter

        parameters(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
        parameters(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
        parameters(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)


        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), parameters)
    End Function

    ''' <summary>
    ''' 見積表紙情報を複写するSQLを作る
    ''' </summary>
    ''' <returns>SQL</returns>
    Private Function CreateCopySQL() As String
        Dim sb As New StringBuilder

        '-- SQL
        With sb
            ' No column list is given, so the SELECT list must match the table's columns in count
            ' and order. A column added to the table needs a matching entry here in the same
            ' position.
            .Append("INSERT INTO 見積表紙データ３ " & vbCrLf)
            .Append(" SELECT              " & vbCrLf)
            ' Only the estimate number changes and both dates take the server time of the copy.
            ' Users and the delete flag are copied as they are, so soft-deleted rows are copied
            ' too and stay soft-deleted.
            .Append("	@DMitsumoriNo AS 見積番号,    " & vbCrLf)
            .Append("	労務区分,       " & vbCrLf)
            .Append("	労務名称,       " & vbCrLf)
            .Append("	原労務単価,     " & vbCrLf)
            .Append("	売労務単価,     " & vbCrLf)
            .Append("	GETDATE() 登録日,           " & vbCrLf)
            .Append("	GETDATE() 更新日,           " & vbCrLf)
            .Append("	登録ユーザ,     " & vbCrLf)
            .Append("	更新ユーザ,     " & vbCrLf)
            .Append("	削除フラグ      " & vbCrLf)
            .Append("  FROM   見積表紙データ３ AS 見積表紙データ " & vbCrLf)
            ' Only the source number filters the rows, so every labour kind of the source estimate
            ' is copied.
            .Append(" WHERE   見積番号 = @SMitsumoriNo " & vbCrLf)

        End With

        Return sb.ToString
    End Function

#End Region

End Class
End Namespace
