' Reads and writes rows of 承認管理マスタ, where each row ties a 担当者コード to a グループID, as
' entitySyoninKanriM records. Public methods build their SQL through private builders and pass
' every value as a named parameter. Reads run through Helper.ExecuteDataset or
' Helper.ExecuteScalar on a connection from Helper.GetConnection, and lookups return Nothing when
' nothing matches. The single-argument Insert manages its own transaction, while the transaction
' overloads of Insert, Update and Delete expect the caller to own the transaction. Because 担当者コード
' is the key for lookup, update and delete, callers identify a row by that code alone.
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.SqlTypes
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    Public Class dbaSyoninKanriM : Inherits DataAccessBase

#Region "  Exists "
        ''' <summary>
        ''' Runs COUNT(*) over all of 承認管理マスタ with no filter. It returns the scalar as text through
        ''' Converter.ConvNullToString, so a table with three rows yields "3" and an empty table
        ''' "0". Callers therefore compare or convert a string rather than receive a Boolean.
        ''' </summary>
        Public Function Exists() As String

            Dim strKonguDaka As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection, CommandType.Text, CreateExistsSQL()))

            Return strKonguDaka

        End Function

#End Region

#Region "  Select  "
        ''' <summary>
        ''' Looks up the assignment for one 担当者コード and maps it to an entity, returning Nothing when
        ''' the query gives no row.
        ''' </summary>
        Public Function SelectSyoninKanriDataEntity(ByVal strTantoCD As String) As entitySyoninKanriM

            Dim ds As DataSet
            Dim prd As IDataParameter = Helper.CreateHasSettedParameter("@TantoCD", strTantoCD)

            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, SelectSyoninKanriDataEntitySQL(), _
                                                          prd)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function


        ''' <summary>
        ''' Only the first row is mapped, and any further rows for the same code are ignored. Each
        ''' column goes through Converter.ConvNullToString, so all entity fields are strings, and
        ''' TantoCDU is not filled here.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entitySyoninKanriM

            Dim dataEntity As New entitySyoninKanriM
            Dim dr As DataRow

            With dataEntity
                dr = dt.Rows(0)

                .TantoCD = Converter.ConvNullToString(dr("担当者コード"))
                .GroupID = Converter.ConvNullToString(dr("グループID"))

                .TorokuBi = Converter.ConvNullToString(dr("登録日"))
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"))
                .KoshinBi = Converter.ConvNullToString(dr("更新日"))
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"))
            End With

            Return dataEntity
        End Function

        Private Function CreateExistsSQL() As String
            Dim strSql As New StringBuilder

            With strSql
                ' Counts every row in the table, regardless of 登録日 or group.
                .Append("SELECT COUNT(*) FROM 承認管理マスタ " & ControlChars.CrLf)
            End With

            Return strSql.ToString()
        End Function


        Private Function SelectSyoninKanriDataEntitySQL() As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("Select " & ControlChars.CrLf)
                .Append(vbTab & "* " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append(vbTab & "承認管理マスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append(vbTab & "担当者コード = @TantoCD " & ControlChars.CrLf)
            End With

            Return strSql.ToString()
        End Function

#End Region

#Region "  List表示  "

        ''' <summary>
        ''' Returns the list rows filtered by either, both or neither of the two codes, or Nothing
        ''' when no row matches. Both parameters are always created, even when the SQL leaves out
        ''' the clause that would use them.
        ''' </summary>
        Public Function SelectListData(ByVal strTantoCD As String, ByVal strGroupID As String) As DataTable

            Dim ds As DataSet
            Dim params(1) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@TantoCD", strTantoCD)
            params(1) = Helper.CreateHasSettedParameter("@GroupID", strGroupID)

            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, CreateListDataSQL(strTantoCD, strGroupID), params)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The fixed 登録日 &lt;&gt; '' condition keeps the WHERE clause non-empty, so each optional
        ''' filter is appended with AND. Rows with an empty or NULL 登録日 never appear.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strTantoCD As String, ByVal strGroupID As String) As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("Select " & ControlChars.CrLf)
                .Append(vbTab & "*  " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append(vbTab & "承認管理マスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append("   登録日 <> ''        " & ControlChars.CrLf)

                ' The two filters are independent. With both codes empty, every registered row is
                ' listed. With only グループID "G01", every staff code in that group is listed,
                ' ordered by 担当者コード. With both codes set, only the rows matching both are
                ' returned.
                If strTantoCD <> "" Then
                    .Append("AND " & ControlChars.CrLf)
                    .Append("   担当者コード = @TantoCD   " & ControlChars.CrLf)
                End If
                If strGroupID <> "" Then
                    .Append("AND " & ControlChars.CrLf)
                    .Append("   グループID = @GroupID   " & ControlChars.CrLf)
                End If

                .Append("Order By " & ControlChars.CrLf)
                .Append(vbTab & "担当者コード " & ControlChars.CrLf)

            End With

            Return strSql.ToString()

        End Function
#End Region

#Region "  Insert  "

        ''' <summary>
        ''' Wraps the transactional Insert in its own ReadCommitted transaction. It commits on
        ''' success and, on any exception, rolls back and rethrows. The transaction and connection
        ''' are disposed whether or not the insert succeeded.
        ''' </summary>
        Public Function Insert(ByVal entity As entitySyoninKanriM) As Integer

            Dim result As Integer = 0
            Dim conn As System.Data.IDbConnection = Helper.GetConnection

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()

                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' tran stays Nothing if opening the connection or beginning the transaction
                ' failed, which is why it is checked before Rollback. Throw without an argument
                ' keeps the original stack trace.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Inserts one assignment row inside the caller's transaction. All six columns, including
        ''' both registration and update stamps, come from the entity as given.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriM) As Integer

            Dim params(5) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@TantoCD", entity.TantoCD)
            params(1) = Helper.CreateHasSettedParameter("@GroupID", entity.GroupID)
            params(2) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            params(3) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            params(4) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(5) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        Private Function CreateInsertSQL() As String

            Dim strSql As New StringBuilder

            With strSql
                .Append("INSERT INTO 承認管理マスタ " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append(vbTab & "担当者コード,        " & ControlChars.CrLf)
                .Append(vbTab & "グループID,          " & ControlChars.CrLf)
                .Append(vbTab & "登録日,             " & ControlChars.CrLf)
                .Append(vbTab & "更新日,             " & ControlChars.CrLf)
                .Append(vbTab & "登録ユーザ,         " & ControlChars.CrLf)
                .Append(vbTab & "更新ユーザ          " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
                .Append("VALUES " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append(vbTab & "@TantoCD,        " & ControlChars.CrLf)
                .Append(vbTab & "@GroupID,           " & ControlChars.CrLf)
                .Append(vbTab & "@TorokuBi,          " & ControlChars.CrLf)
                .Append(vbTab & "@KoshinBi,          " & ControlChars.CrLf)
                .Append(vbTab & "@TorokuUser,        " & ControlChars.CrLf)
                .Append(vbTab & "@KoshinUser         " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
            End With

            Return strSql.ToString()
        End Function
#End Region

#Region "  Update  "

        ''' <summary>
        ''' Moves the staff code identified by entity.TantoCD to entity.GroupID and refreshes the
        ''' update stamp, inside the caller's transaction. 登録日 and 登録ユーザ are left as stored, and
        ''' 担当者コード itself never changes here.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriM) As Integer

            Dim params(5) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@TantoCD", entity.TantoCD)
            params(1) = Helper.CreateHasSettedParameter("@GroupID", entity.GroupID)
            params(2) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            params(3) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            params(4) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(5) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(entity.TantoCDU), params)
        End Function

        Private Function CreateUpdateSQL(ByVal strTantoCDU As String) As String

            Dim strSql As New StringBuilder

            With strSql
                .Append("UPDATE 承認管理マスタ " & ControlChars.CrLf)
                .Append("SET " & ControlChars.CrLf)
                .Append(vbTab & "グループID  = @GroupID, " & ControlChars.CrLf)
                .Append(vbTab & "更新日       = @KoshinBi, " & ControlChars.CrLf)
                .Append(vbTab & "更新ユーザ   = @KoshinUser " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append(vbTab & "担当者コード = @TantoCD " & ControlChars.CrLf)

            End With

            Return strSql.ToString()
        End Function
#End Region

#Region "  Delete "

        ''' <summary>
        ''' Removes the assignment row for entity.TantoCD inside the caller's transaction. No other
        ''' entity field is read.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriM) As Integer

            Dim prmTantoCD As IDataParameter = Helper.CreateHasSettedParameter("@TantoCD", entity.TantoCD)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmTantoCD)

        End Function

        Private Function CreateDeleteSQL() As String

            Dim strSql As New StringBuilder

            With strSql

                .Append("DELETE FROM 承認管理マスタ " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append(vbTab & "担当者コード = @TantoCD " & ControlChars.CrLf)
            End With

            Return strSql.ToString()

        End Function
#End Region
    End Class

End Namespace
