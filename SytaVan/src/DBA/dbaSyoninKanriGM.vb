' Reads and writes rows of the 承認管理グループマスタ table as entitySyoninKanriGM records. Each public
' method is paired with a private builder that returns the SQL text. Every value travels as a
' named parameter from Helper.CreateHasSettedParameter instead of being written into that text.
' Reads run through Helper.ExecuteDataset on a connection from Helper.GetConnection and return
' Nothing when no row comes back. The single-argument Insert manages its own transaction, while
' the transaction overloads of Insert, Update and Delete leave opening, committing and rolling
' back to the caller.
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.SqlTypes
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    Public Class dbaSyoninKanriGM : Inherits DataAccessBase

#Region "  List表示  "

        Public Function SelectListData(ByVal strID As String) As DataTable

            Dim ds As DataSet
            Dim params(0) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@ID", strID)

            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, CreateListDataSQL(strID), params)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' The fixed 登録日 &lt;&gt; '' condition keeps the WHERE clause non-empty, so the optional ID
        ''' filter can be appended with a plain AND. Under SQL comparison rules, rows whose 登録日 is
        ''' empty or NULL are both left out. Results come back ordered by ID.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strID As String) As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("Select " & ControlChars.CrLf)
                .Append(vbTab & "*  " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append(vbTab & "承認管理グループマスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append("   登録日 <> ''        " & ControlChars.CrLf)

                ' An empty strID means no ID filter: "" lists every registered group, while "G01"
                ' yields only rows with that ID.
                If strID <> "" Then
                    .Append("AND " & ControlChars.CrLf)
                    .Append("   ID = @ID   " & ControlChars.CrLf)
                End If

                .Append("Order By " & ControlChars.CrLf)
                .Append(vbTab & "ID " & ControlChars.CrLf)

            End With

            Return strSql.ToString()

        End Function
#End Region

#Region "  Select  "

        ''' <summary>
        ''' Looks up one group by ID and maps it to an entity, returning Nothing when no row matches
        ''' so the caller can tell "not found" apart from an empty record.
        ''' </summary>
        Public Function SelectSyoninKanriGMDataEntity(ByVal strID As String) As entitySyoninKanriGM

            Dim ds As DataSet
            Dim prd As IDataParameter = Helper.CreateHasSettedParameter("@ID", strID)

            ds = Helper.ExecuteDataset(Helper.GetConnection, CommandType.Text, SelectSyoninKanriGMDataEntitySQL(), _
                                                          prd)

            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ConvertDataSetToEntityMG(ds.Tables(0))
        End Function

        ''' <summary>
        ''' Only the first row of the table is mapped, and any further rows are ignored. Every
        ''' column passes through Converter.ConvNullToString, so the entity holds strings only, and
        ''' IDU is not filled here.
        ''' </summary>
        Private Function ConvertDataSetToEntityMG(ByVal dt As DataTable) As entitySyoninKanriGM

            Dim dataEntity As New entitySyoninKanriGM
            Dim dr As DataRow

            With dataEntity
                dr = dt.Rows(0)

                .ID = Converter.ConvNullToString(dr("ID"))
                .Name = Converter.ConvNullToString(dr("名称"))

                .TorokuBi = Converter.ConvNullToString(dr("登録日"))
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"))
                .KoshinBi = Converter.ConvNullToString(dr("更新日"))
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"))
            End With

            Return dataEntity
        End Function

        Private Function SelectSyoninKanriGMDataEntitySQL() As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("Select " & ControlChars.CrLf)
                .Append(vbTab & "* " & ControlChars.CrLf)
                .Append("From " & ControlChars.CrLf)
                .Append(vbTab & "承認管理グループマスタ " & ControlChars.CrLf)
                .Append("Where " & ControlChars.CrLf)
                .Append(vbTab & "ID = @ID " & ControlChars.CrLf)
            End With

            Return strSql.ToString()
        End Function
#End Region

#Region "  Insert  "

        ''' <summary>
        ''' Wraps the transactional Insert in a transaction of its own. It opens a connection,
        ''' begins a transaction at ReadCommitted and commits on success. On any exception it rolls
        ''' back and rethrows. It disposes the transaction and connection in every case and returns
        ''' whatever Helper.ExecuteNonQuery reported.
        ''' </summary>
        Public Function Insert(ByVal entity As entitySyoninKanriGM) As Integer

            Dim result As Integer = 0
            Dim conn As System.Data.IDbConnection = Helper.GetConnection

            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()

                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if conn.Open or BeginTransaction threw, so there is
                ' nothing to roll back. The bare Throw keeps the original exception and its stack
                ' trace for the caller.
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(conn) Then conn.Dispose()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Adds one group row inside the caller's transaction, and the caller decides whether to
        ''' commit or roll back. The value comes straight from Helper.ExecuteNonQuery.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriGM) As Integer

            Dim params(6) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
            params(1) = Helper.CreateHasSettedParameter("@Name", entity.Name)
            params(2) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            params(3) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            params(4) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(5) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(6) = Helper.CreateHasSettedParameter("@IDU", entity.IDU)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        Private Function CreateInsertSQL() As String

            Dim strSql As New StringBuilder

            With strSql
                .Append("INSERT INTO 承認管理グループマスタ " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append(vbTab & "ID,         " & ControlChars.CrLf)
                .Append(vbTab & "名称,           " & ControlChars.CrLf)
                .Append(vbTab & "登録日,             " & ControlChars.CrLf)
                .Append(vbTab & "更新日,             " & ControlChars.CrLf)
                .Append(vbTab & "登録ユーザ,         " & ControlChars.CrLf)
                .Append(vbTab & "更新ユーザ          " & ControlChars.CrLf)
                .Append(") " & ControlChars.CrLf)
                .Append("VALUES " & ControlChars.CrLf)
                .Append("( " & ControlChars.CrLf)
                .Append(vbTab & "@ID,           " & ControlChars.CrLf)
                .Append(vbTab & "@Name,         " & ControlChars.CrLf)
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
        ''' Changes the name and the update stamp of the row whose ID equals entity.ID, inside the
        ''' caller's transaction. 登録日 and 登録ユーザ keep their stored values.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriGM) As Integer

            Dim params(6) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@ID", entity.ID)
            params(1) = Helper.CreateHasSettedParameter("@Name", entity.Name)
            params(2) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
            params(3) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
            params(4) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
            params(5) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
            params(6) = Helper.CreateHasSettedParameter("@IDU", entity.IDU)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(entity.IDU), params)
        End Function

        Private Function CreateUpdateSQL(ByVal strIDU As String) As String

            Dim strSql As New StringBuilder

            With strSql
                .Append("UPDATE 承認管理グループマスタ " & ControlChars.CrLf)
                .Append("SET " & ControlChars.CrLf)
                ' A non-empty IDU renames the key. With ID "G01" and IDU "G02", the row found as
                ' G01 ends up with ID G02. With an empty IDU the ID stays as it is. The trailing
                ' comma is valid because the 名称 assignment always follows.
                If strIDU <> "" Then
                    .Append(vbTab & "ID   = @IDU, " & ControlChars.CrLf)
                End If
                .Append(vbTab & "名称         = @Name, " & ControlChars.CrLf)
                .Append(vbTab & "更新日       = @KoshinBi, " & ControlChars.CrLf)
                .Append(vbTab & "更新ユーザ   = @KoshinUser " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append(vbTab & "ID = @ID " & ControlChars.CrLf)

            End With

            Return strSql.ToString()
        End Function
#End Region

#Region "  Delete "

        ''' <summary>
        ''' Removes the row whose ID equals entity.ID inside the caller's transaction. Only ID is
        ''' read from the entity, and the returned count comes from Helper.ExecuteNonQuery.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entitySyoninKanriGM) As Integer

            Dim prmID As IDataParameter = Helper.CreateHasSettedParameter("@ID", entity.ID)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), prmID)
        End Function

        Private Function CreateDeleteSQL() As String

            Dim strSql As New StringBuilder

            With strSql

                .Append("DELETE FROM 承認管理グループマスタ " & ControlChars.CrLf)
                .Append("WHERE " & ControlChars.CrLf)
                .Append(vbTab & "ID = @ID " & ControlChars.CrLf)
            End With

            Return strSql.ToString()

        End Function
#End Region

    End Class

End Namespace
