' Reads and writes rows of the パスワード詳細設定ファイル table. Each row belongs to a パスワード and a グループ, is
' told apart by コード, and carries a 仮登録フラグ, a 状態 and registration and update stamps. Public methods
' pair a parameter array with SQL from a private Create...SQL builder and hand both to Helper. The
' selects open their own connection and return Nothing for an empty result. The entity-only Insert
' runs its own transaction, while the two-argument Insert, Update, Update2 and Delete work inside
' a transaction that the caller owns and must finish.
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity


Namespace DBA

#Region " パスワード詳細設定ファイル "
''' <summary>
''' Stateless like the other data-access classes: it has no fields, and each call supplies all the
''' values it needs.
''' </summary>
Public Class dbaPasswordSyosaiSF
    Inherits DataAccessBase

#Region " パスワードで検索する区分のデータのリストを返す（パスワード・グループ） "
    ''' <summary>
    ''' パスワードで検索する区分のデータのリストを返す（パスワード・グループ）
    ''' </summary>
    ''' <param name="strPassword">パスワード</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData(ByVal strPassword As String, ByVal strGroup As String) As DataTable
        ' Returns all rows for one パスワード and グループ, ordered by コード, or Nothing when nothing
        ' matched.
        Dim ds As DataSet

        Dim params(1) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", strPassword)
        params(1) = Helper.CreateHasSettedParameter("@Group", strGroup)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strPassword), params)

        If IsNothing(ds) = True Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ds.Tables(0)
    End Function

    Private Function CreateListDataSQL(ByVal strPassword As String) As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	パスワード詳細設定ファイル ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   パスワード <> ''        ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   パスワード = @Password   ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   グループ = @Group   ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("	パスワード,コード ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " インサート "
    ''' <summary>
    ''' インサートする
    ''' </summary>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Insert(ByVal entity As Entity.entityPasswordSyosaiSF) As Integer
        ' Opens a connection and a ReadCommitted transaction, inserts through the transactional
        ' overload, commits, and returns the row count. Any exception triggers a rollback, if the
        ' transaction was begun, and is then rethrown. Finally disposes the transaction and then
        ' the connection.
        Dim ret As Integer = 0
        Dim objCnn As IDbConnection = Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
        Dim objTran As IDbTransaction = Nothing

        Try
            objCnn.Open()

            objTran = objCnn.BeginTransaction(IsolationLevel.ReadCommitted)
            ret = Insert(objTran, entity)

            objTran.Commit()
        Catch ex As Exception
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Throw
        Finally
            If Not IsNothing(objTran) Then
                objTran.Dispose()
            End If
            If Not IsNothing(objCnn) Then
                objCnn.Dispose()
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' インサートする
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiSF) As Integer
        ' Nine parameters, indexes 0 to 8, one for each placeholder in CreateInsertSQL. The caller
        ' supplies the transaction and later commits or rolls it back.
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@KariFlg", entity.KariFlg)
        params(2) = Helper.CreateHasSettedParameter("@Code", entity.Code)
        params(3) = Helper.CreateHasSettedParameter("@State", entity.State)
        params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        params(5) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(6) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(7) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(8) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
    End Function

    Private Function CreateInsertSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("INSERT INTO パスワード詳細設定ファイル ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	パスワード,         ")
            .Append(vbCrLf)
            .Append("	グループ,         ")
            .Append(vbCrLf)
            .Append("	仮登録フラグ,           ")
            .Append(vbCrLf)
            .Append("	コード,             ")
            .Append(vbCrLf)
            .Append("	状態,         ")
            .Append(vbCrLf)
            .Append("	登録日,             ")
            .Append(vbCrLf)
            .Append("	更新日,             ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,         ")
            .Append(vbCrLf)
            .Append("	更新ユーザ          ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
            .Append("VALUES ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	@Password,           ")
            .Append(vbCrLf)
            .Append("	@Group,           ")
            .Append(vbCrLf)
            .Append("	@KariFlg,         ")
            .Append(vbCrLf)
            .Append("	@Code,          ")
            .Append(vbCrLf)
            .Append("	@State,        ")
            .Append(vbCrLf)
            .Append("	@TorokuBi,          ")
            .Append(vbCrLf)
            .Append("	@KoshinBi,          ")
            .Append(vbCrLf)
            .Append("	@TorokuUser,        ")
            .Append(vbCrLf)
            .Append("	@KoshinUser         ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " アップデート "
    ''' <summary>
    ''' アップデートする
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiSF) As Integer
        ' Changes the 状態 and the update stamps of the one row keyed by パスワード, グループ and コード. It
        ' returns the affected count, which is 0 when the key is absent.
        Dim params(8) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@KariFlg", entity.KariFlg)
        params(2) = Helper.CreateHasSettedParameter("@Code", entity.Code)
        params(3) = Helper.CreateHasSettedParameter("@State", entity.State)
        params(4) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        params(5) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(6) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(7) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(8) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    ''' <summary>
    ''' 仮登録フラグ and the registration stamps are not in the SET list, so they keep their stored values
    ''' whatever the entity holds.
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("UPDATE パスワード詳細設定ファイル ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append("	状態         = @State, ")
            .Append(vbCrLf)
            .Append("	更新日       = @KoshinBi, ")
            .Append(vbCrLf)
            .Append("	更新ユーザ   = @KoshinUser ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	パスワード = @Password ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("	グループ = @Group ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("	コード = @Code ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' アップデートする
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiSF) As Integer
        ' Moves every row of the old パスワード within entity.Group to entity.PasswordU in one
        ' statement, across all コード values, and stamps each row with the update date and user.
        ' With three codes under (P1, G) and PasswordU = P2, all three rows become P2 and the call
        ' returns 3.
        Dim params(4) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(2) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(3) = Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU)
        params(4) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate2SQL(), params)
    End Function

    ''' <summary>
    ''' コード is absent from the WHERE clause, which is what makes the rename cover every code under
    ''' the password and group.
    ''' </summary>
    Private Function CreateUpdate2SQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("UPDATE パスワード詳細設定ファイル ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append("	パスワード   = @PasswordU, ")
            .Append(vbCrLf)
            .Append("	更新日       = @KoshinBi, ")
            .Append(vbCrLf)
            .Append("	更新ユーザ   = @KoshinUser ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	パスワード = @Password ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("	グループ = @Group ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " デリート "
    ''' <summary>
    ''' デリートする
    ''' </summary>
    ''' <param name="tran">トランザクション</param>
    ''' <param name="entity">エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiSF) As Integer
        ' Deletes all rows of the パスワード and グループ, whatever their コード, and returns the count
        ' removed, which is 0 when none matched.
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
    End Function

    Private Function CreateDeleteSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("DELETE FROM パスワード詳細設定ファイル ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	パスワード = @Password ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("	グループ = @Group ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " コード範囲で検索する区分のデータのリストを返す（パスワード・コード） "
    ''' <summary>
    ''' コード範囲で検索する区分のデータのリストを返す（パスワード・コード）
    ''' </summary>
    ''' <param name="strPassword">パスワード</param>
    ''' <param name="strCode_F">コード</param>
    ''' <param name="strCode_T">コード</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData2(ByVal strPassword As String, ByVal strCode_F As String, ByVal strCode_T As String, ByVal strGroup As String) As DataTable
        ' Returns the rows of one パスワード and グループ whose コード lies between strCode_F and strCode_T,
        ' both ends included, ordered by コード. It returns Nothing when no row falls in the range.
        Dim ds As DataSet

        Dim params(3) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@strPassword", strPassword)
        params(1) = Helper.CreateHasSettedParameter("@strCode_F", strCode_F)
        params(2) = Helper.CreateHasSettedParameter("@strCode_T", strCode_T)
        params(3) = Helper.CreateHasSettedParameter("@strGroup", strGroup)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2(), params)

        If IsNothing(ds) = True Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The range test is two comparisons joined by AND, so when strCode_F is greater than strCode_T
    ''' no row can pass. For example, F = 001 and T = 003 yields codes 001, 002 and 003 where
    ''' present, while F = 005 and T = 003 yields Nothing.
    ''' </summary>
    Private Function CreateListDataSQL2() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*   ")
            .Append(vbCrLf)
            .Append("From   ")
            .Append(vbCrLf)
            .Append("	パスワード詳細設定ファイル  ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   (パスワード = @strPassword) ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   ((コード >= @strCode_F)     ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("    (コード <= @strCode_T))    ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   (グループ = @strGroup)      ")
            .Append(vbCrLf)
            .Append("Order By                       ")
            .Append(vbCrLf)
            .Append("	コード                      ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

End Class
#End Region

End Namespace
