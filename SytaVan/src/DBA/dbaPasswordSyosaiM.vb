' Reads and writes rows of the パスワード詳細マスタ table, where the queries address a row by パスワード, グループ
' and ID and each row carries an integer 属性 plus registration and update stamps. Each public
' method builds a parameter array, takes SQL text from a matching private Create...SQL builder,
' and passes both to Helper. The select methods open their own connection and return Nothing
' instead of an empty result. Only the entity-only Insert manages a transaction itself. The
' two-argument Insert, Update, Update2 and Delete run inside a transaction that the caller has
' begun and must commit or roll back.
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports EvmeFen


Namespace DBA

#Region " パスワード詳細マスタ "
''' <summary>
''' Holds no fields of its own, so one instance can serve any number of calls. The query methods
''' each get a connection from Helper.GetConnection with the same fixed arguments, and the write
''' methods run against the transaction passed to them.
''' </summary>
Public Class dbaPasswordSyosaiM
    Inherits DataAccessBase


#Region " パスワードで検索する区分のデータのリストを返す（パスワード・グループ） "
    ''' <summary>
    ''' パスワードで検索する区分のデータのリストを返す（パスワード・グループ）
    ''' </summary>
    ''' <param name="strPassword">パスワード</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData(ByVal strPassword As String, ByVal strGroup As String) As DataTable
        ' Returns the rows for one パスワード within one グループ. It returns Nothing when the query gives
        ' no DataSet, no first table or zero rows, so callers must test for Nothing rather than
        ' for an empty table.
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

    ''' <summary>
    ''' Builds a fixed query text, putting vbCrLf and trailing spaces after each fragment so that
    ''' neighbouring tokens never fuse. Both conditions on パスワード must hold, so an empty password
    ''' matches nothing: with strPassword = "" the test パスワード = '' contradicts パスワード &lt;&gt; '',
    ''' and SelectListData returns Nothing. Because パスワード is fixed by the filter, ordering by
    ''' パスワード,ID amounts to ordering by ID.
    ''' </summary>
    Private Function CreateListDataSQL(ByVal strPassword As String) As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	パスワード詳細マスタ ")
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
            .Append("	パスワード,ID ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " パスワードで検索するデータのリストを返す（パスワード・ID） "
    ''' <summary>
    ''' パスワードで検索するデータのリストを返す（パスワード・ID）
    ''' </summary>
    ''' <param name="strPassID">パスワード</param>
    ''' <returns>entityPasswordSyosaiM</returns>
    Public Function SelectPasswordSyosaiM(ByVal strPassID As String, ByVal strMenuID As String) As entityPasswordSyosaiM
        ' Looks up the row addressed by パスワード (@PassID) and ID (@MenuID) and maps it to an entity.
        ' It returns Nothing when there is no DataSet, no table or no row.
        Dim ds As DataSet

        Dim params(1) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@PassID", strPassID)
        params(1) = Helper.CreateHasSettedParameter("@MenuID", strMenuID)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreatePasswordSyosaiMSQL(), params)

        If IsNothing(ds) = True Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' Only the first row is mapped; if the pair matched several rows, the rest are dropped.
        Return ConvertDataSetToEntity(ds.Tables(0))
    End Function

    ''' <summary>
    ''' DataTable → Entity
    ''' </summary>
    ''' <param name="dt">DataTable</param>
    ''' <returns>entityPasswordSyosaiM</returns>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityPasswordSyosaiM

        ' Fills only Password, ID, Attribute and Group. Every other entity property, including the
        ' registration and update stamps, keeps the value a new entity starts with.
        Dim entity As New entityPasswordSyosaiM

        With entity
            ' At least one row exists here, because SelectPasswordSyosaiM returns before this call
            ' when the table is empty. A NULL 属性 becomes "" and CInt then raises an exception, so
            ' 属性 must hold a number, for example "3" becomes 3.
            Dim dr As DataRow = dt.Rows(0)

            ' パスワード
            .Password = Converter.ConvNullToString(dr("パスワード"), "")

            ' ID
            .ID = Converter.ConvNullToString(dr("ID"), "")

            ' 属性
            .Attribute = CInt(Converter.ConvNullToString(dr("属性"), ""))

            ' グループ
            .Group = Converter.ConvNullToString(dr("グループ"), "")

        End With
        Return entity
    End Function

    Private Function CreatePasswordSyosaiMSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	パスワード詳細マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   パスワード = @PassID   ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   ID = @MenuID   ")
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
    Public Function Insert(ByVal entity As Entity.entityPasswordSyosaiM) As Integer
        ' Opens a connection, wraps the single INSERT in a ReadCommitted transaction, commits, and
        ' returns the affected-row count.
        Dim ret As Integer = 0
        Dim objCnn As IDbConnection = Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
        Dim objTran As IDbTransaction = Nothing

        Try
            objCnn.Open()

            objTran = objCnn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Delegates to the transactional overload so both paths share one parameter list and
            ' one INSERT text.
            ret = Insert(objTran, entity)

            objTran.Commit()
        Catch ex As Exception
            ' objTran is still Nothing when Open or BeginTransaction failed, so rollback is
            ' attempted only once a transaction exists. Throw then rethrows the original
            ' exception.
            If Not IsNothing(objTran) Then
                objTran.Rollback()
            End If
            Throw
        Finally
            ' Runs on success and on failure alike, releasing the transaction first and then the
            ' connection it belongs to.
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
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiM) As Integer
        ' Eight entries, indexes 0 to 7, one for each placeholder in CreateInsertSQL. Their order
        ' differs from the column list, and the statement refers to each one by name.
        Dim params(7) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(2) = Helper.CreateHasSettedParameter("@Attribute", entity.Attribute)
        params(3) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        params(4) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(5) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(7) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
    End Function

    Private Function CreateInsertSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("INSERT INTO パスワード詳細マスタ ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	パスワード,         ")
            .Append(vbCrLf)
            .Append("	グループ,         ")
            .Append(vbCrLf)
            .Append("	ID,                 ")
            .Append(vbCrLf)
            .Append("	属性,             ")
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
            .Append("	@Group,             ")
            .Append(vbCrLf)
            .Append("	@ID,                ")
            .Append(vbCrLf)
            .Append("	@Attribute,          ")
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
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiM) As Integer
        ' Changes only 属性 and the update stamps of the row keyed by パスワード, グループ and ID. It returns
        ' the affected count, which is 0 when that key is absent.
        Dim params(7) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@ID", entity.ID)
        params(2) = Helper.CreateHasSettedParameter("@Attribute", entity.Attribute)
        params(3) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)
        params(4) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(5) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)
        params(6) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(7) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), params)
    End Function

    ''' <summary>
    ''' The three key columns appear only in the WHERE clause, so this statement never moves a row
    ''' to another key; renaming a password is done by Update2.
    ''' </summary>
    Private Function CreateUpdateSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("UPDATE パスワード詳細マスタ ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append("	属性    = @Attribute, ")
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
            .Append("   グループ = @Group   ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("	ID = @ID ")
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
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiM) As Integer
        ' Renames a password for every row with the old パスワード (entity.Password) in entity.Group,
        ' whatever its ID. For example, rows (P1, G, a) and (P1, G, b) with PasswordU = P2 both
        ' become P2, and the call returns 2.
        Dim params(4) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
        params(2) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)
        params(3) = Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU)
        params(4) = Helper.CreateHasSettedParameter("@Group", entity.Group)

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate2SQL(), params)
    End Function

    ''' <summary>
    ''' ID is left out of the WHERE clause, which is what lets one statement cover every ID under
    ''' the password and group.
    ''' </summary>
    Private Function CreateUpdate2SQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("UPDATE パスワード詳細マスタ ")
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
            .Append("   グループ = @Group   ")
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
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityPasswordSyosaiM) As Integer
        ' Removes every row for the password and group at once, across all IDs, and returns how
        ' many rows went, or 0 when none matched.
        Dim params(1) As IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Password", entity.Password)
        params(1) = Helper.CreateHasSettedParameter("@Group", entity.Group)
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
    End Function

    Private Function CreateDeleteSQL() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("DELETE FROM パスワード詳細マスタ ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	パスワード = @Password ")
            .Append(vbCrLf)
            .Append("AND ")
            .Append(vbCrLf)
            .Append("   グループ = @Group   ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

#Region " IDで検索する区分のデータのリストを返す（ID）"
    ''' <summary>
    ''' IDで検索する区分のデータのリストを返す（ID）
    ''' </summary>
    ''' <param name="strID">ID</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData2(ByVal strID As String) As DataTable
        ' Lists every row with the given ID across all passwords and groups, ordered by パスワード. It
        ' returns Nothing when there are none.
        Dim ds As DataSet

        Dim params(0) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@strID", strID)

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
    ''' There is no condition on パスワード here, so rows with an empty パスワード are included.
    ''' </summary>
    Private Function CreateListDataSQL2() As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	パスワード詳細マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   ID = @strID      ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("   パスワード      ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

End Class
#End Region

End Namespace
