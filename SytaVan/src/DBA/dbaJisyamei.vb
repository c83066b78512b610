' Reads, inserts, updates and deletes rows of the 自社名マスタ table for one 自社コード. Each public method
' builds its SQL text in a private StringBuilder function and binds entity values as named
' parameters. Insert and Update each have two forms: the entity-only form opens a connection,
' starts a ReadCommitted transaction, calls the overload that takes a transaction, then commits or
' rolls back. The transaction overloads let a caller group several statements into one unit.
' Delete exists only in the transaction form, so its caller must open, commit and dispose the
' transaction itself.
Imports MelleRa.DBA
Imports SytaVan.Entity
Namespace DBA
Public Class dbaJisyamei
    Inherits MelleRa.DBA.DataAccessBase

#Region "Select"
    ''' <summary>
    ''' データ抽出
    ''' </summary>
    ''' <param name="strJisyaCD">[IN]自社コード</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData(ByVal strJisyaCD As String) As DataTable

        Dim ds As DataSet
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("JisyaCD", strJisyaCD)
        ' The connection arguments match those used in Insert and Update, so reads and writes go
        ' to the same database; the query runs without any transaction.
        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL(), params)

        ' Nothing stands for a missing dataset, a missing first table and zero rows alike, so
        ' callers test for Nothing rather than for an empty table; a 自社コード with no rows yields
        ' Nothing.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = True Then
                Return Nothing
            Else
                If ds.Tables(0).Rows.Count = 0 Then
                    Return Nothing
                Else
                    Return ds.Tables(0)
                End If
            End If
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' SQL作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String
        ' Each Append ends with vbNewLine, so keywords and names on separate pieces never run
        ' together; the padding spaces only lay out the text.
        Dim sb As New System.Text.StringBuilder

        With sb
            .Append("Select               " & vbNewLine)
            .Append("	*       " & vbNewLine)
            .Append("From                 " & vbNewLine)
            .Append("	自社名マスタ  " & vbNewLine)
            .Append("Where                 " & vbNewLine)
            .Append("	自社コード = @JisyaCD  " & vbNewLine)
            .Append("ORDER BY             " & vbNewLine)
            .Append("   行番号            " & vbNewLine)
        End With

        Return sb.ToString

    End Function

#End Region

#Region "Insert"
    ''' <summary>
    ''' Insert処理（Transaction開始～）
    ''' </summary>
    ''' <param name="entity">自社名マスタエンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal entity As entityJisyamei) As Integer
        Dim cn As IDbConnection
        Dim ret As Integer = 0
        cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            ' The connection must be open before BeginTransaction can be called on it.
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' The inner overload does the actual insert on this transaction; its row count is kept
            ' in ret and returned only after Commit succeeds.
            ret = Insert(tran, entity)
            tran.Commit()
        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction failed, so the check avoids
            ' calling Rollback on nothing; Throw then rethrows the original exception with its
            ' stack intact.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            Throw
        Finally
            ' This runs on both success and failure: the transaction is disposed first, then the
            ' connection it belongs to.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Insert処理
    ''' </summary>
    ''' <param name="tran">IDbTransactionオブジェクト</param>
    ''' <param name="entity">自社名マスタエンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityJisyamei) As Integer
        ' Nine parameters fill indices 0 to 8, and each name must match an @ placeholder in
        ' CreateInsertSQL; adding a column means changing the array size, this list, and both the
        ' column list and the VALUES list.
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("JisyaCD", entity.JisyaCD)
        params(1) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
        params(2) = Helper.CreateHasSettedParameter("Moji", entity.Moji)
        params(3) = Helper.CreateHasSettedParameter("Size", entity.Size)
        params(4) = Helper.CreateHasSettedParameter("FontMei", entity.FontMei)
        params(5) = Helper.CreateHasSettedParameter("StyleBold", entity.StyleBold)
        params(6) = Helper.CreateHasSettedParameter("StyleItalic", entity.StyleItalic)
        params(7) = Helper.CreateHasSettedParameter("HaichiYoko", entity.HaichiYoko)
        params(8) = Helper.CreateHasSettedParameter("HaichiTate", entity.HaichiTate)
        ' Returns the count reported by ExecuteNonQuery, e.g. 1 when one row is inserted.
        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL(), params)
    End Function
    ''' <summary>
    ''' SQL作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL() As String
        Dim sb As New System.Text.StringBuilder
        With sb
            .Append("INSERT INTO 自社名マスタ " & vbNewLine)
            .Append("( " & vbNewLine)
            ' The column list and the VALUES list below pair up by position, so their order must
            ' stay the same.
            .Append("	自社コード,         " & vbNewLine)
            .Append("	行番号,           " & vbNewLine)
            .Append("	印刷文字,             " & vbNewLine)
            .Append("	サイズ,             " & vbNewLine)
            .Append("	フォント名,             " & vbNewLine)
            .Append("	[スタイル(bold)],             " & vbNewLine)
            .Append("	[スタイル(italic)],             " & vbNewLine)
            .Append("	文字横配置,             " & vbNewLine)
            .Append("	文字縦配置             " & vbNewLine)
            .Append(") " & vbNewLine)
            .Append("VALUES " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append("	@JisyaCD,           " & vbNewLine)
            .Append("	@GyoNo,          " & vbNewLine)
            .Append("	@Moji,          " & vbNewLine)
            .Append("	@Size,          " & vbNewLine)
            .Append("	@FontMei,          " & vbNewLine)
            .Append("	@StyleBold,          " & vbNewLine)
            .Append("	@StyleItalic,          " & vbNewLine)
            .Append("	@HaichiYoko,          " & vbNewLine)
            .Append("	@HaichiTate           " & vbNewLine)
            .Append(") " & vbNewLine)
        End With
        Return sb.ToString
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' Update処理（Transaction開始～）
    ''' </summary>
    ''' <param name="entity">自社名マスタエンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal entity As entityJisyamei) As Integer
        Dim cn As IDbConnection
        Dim ret As Integer = 0
        cn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            ' Same pattern as the Insert wrapper: commit only after the inner Update returns, roll
            ' back and rethrow on any exception.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ret = Update(tran, entity)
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
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Update処理
    ''' </summary>
    ''' <param name="tran">IDbTransactionオブジェクト</param>
    ''' <param name="entity">自社名マスタエンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityJisyamei) As Integer
        ' Update binds the same nine values as Insert, but JisyaCD and GyoNo are used only in the
        ' WHERE clause, to pick the row.
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("JisyaCD", entity.JisyaCD)
        params(1) = Helper.CreateHasSettedParameter("GyoNo", entity.GyoNo)
        params(2) = Helper.CreateHasSettedParameter("Moji", entity.Moji)
        params(3) = Helper.CreateHasSettedParameter("Size", entity.Size)
        params(4) = Helper.CreateHasSettedParameter("FontMei", entity.FontMei)
        params(5) = Helper.CreateHasSettedParameter("StyleBold", entity.StyleBold)
        params(6) = Helper.CreateHasSettedParameter("StyleItalic", entity.StyleItalic)
        params(7) = Helper.CreateHasSettedParameter("HaichiYoko", entity.HaichiYoko)
        params(8) = Helper.CreateHasSettedParameter("HaichiTate", entity.HaichiTate)
        ' The result is the count reported by ExecuteNonQuery; a zero tells the caller that no row
        ' matched that 自社コード and 行番号 pair.
        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL(), params)
    End Function
    ''' <summary>
    ''' Update処理SQL作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL() As String
        Dim sb As New System.Text.StringBuilder
        With sb
            ' The key columns 自社コード and 行番号 are not in SET, so an update can change a row's print
            ' settings but never move it to another key.
            .Append("UPDATE 自社名マスタ           " & vbNewLine)
            .Append("SET " & vbNewLine)
            .Append("	印刷文字             = @Moji,        " & vbNewLine)
            .Append("	サイズ               = @Size,        " & vbNewLine)
            .Append("	フォント名           = @FontMei,     " & vbNewLine)
            .Append("	[スタイル(Bold)]     = @StyleBold,   " & vbNewLine)
            .Append("	[スタイル(Italic)]   = @StyleItalic, " & vbNewLine)
            .Append("	文字横配置           = @HaichiYoko,  " & vbNewLine)
            .Append("	文字縦配置           = @HaichiTate   " & vbNewLine)
            ' Both key columns are matched, so at most the rows sharing that exact pair are
            ' changed.
            .Append("WHERE " & vbNewLine)
            .Append("	自社コード = @JisyaCD   " & vbNewLine)
            .Append("AND " & vbNewLine)
            .Append("	行番号 = @GyoNo   " & vbNewLine)
        End With

        Return sb.ToString
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' Delete処理
    ''' </summary>
    ''' <param name="tran">IDbTransactionオブジェクト</param>
    ''' <param name="entity">自社名マスタエンティティ</param>
    ''' <returns>処理件数</returns>
    ''' <remarks></remarks>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityJisyamei) As Integer
        ' Only JisyaCD is read from the entity; the other fields, including GyoNo, play no part in
        ' the delete.
        Dim params(0) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@JisyaCD", entity.JisyaCD)
        Return Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL(), params)
    End Function

    ''' <summary>
    ''' Delete処理SQL作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL() As String
        Dim sb As New System.Text.StringBuilder
        With sb
            ' With no 行番号 condition, this removes every line stored for the 自社コード at once.
            .Append("DELETE FROM 自社名マスタ " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	自社コード = @JisyaCD " & vbNewLine)
        End With
        Return sb.ToString
    End Function

#End Region

End Class
End Namespace
