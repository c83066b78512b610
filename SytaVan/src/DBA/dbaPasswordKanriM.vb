Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
''' <summary>
''' Reads and writes the パスワード管理マスタ table, where rows are looked up, updated and deleted by their
''' パスワード value. Reads and the one-argument Insert get a connection from Helper.GetConnection with
''' the same fixed arguments. Update, Delete and the two-argument Insert run on a transaction the
''' caller supplies, so several writes can be committed or rolled back together. Values reach SQL
''' Server as named parameters; the SQL builders only decide which clauses appear.
''' </summary>
Public Class dbaPasswordKanriM
    Inherits MelleRa.DBA.DataAccessBase


#Region " データクラス存在チェック "

    ''' <summary>
    ''' Counts every row of the table, because the query has no WHERE clause, so rows in any
    ''' deletion or registration state are included. The scalar comes back as text through
    ''' Converter.ConvNullToString with String.Empty as its fallback, so callers must compare the
    ''' result as a string, not as a number.
    ''' </summary>
    Public Function Exists() As String

        '' (SQL実行処理)
        Dim dbResult As String = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                       CommandType.Text, _
                                                       CreateExistsSQL()), _
                                                      String.Empty)

        Return dbResult

    End Function

    '' (SQL文作成処理)
    Private Function CreateExistsSQL() As String

        Dim sb As New StringBuilder

        With sb
            .Append("SELECT COUNT(*) FROM パスワード管理マスタ " & vbCrLf)
        End With

        Return sb.ToString()

    End Function

#End Region

#Region " データクラス取得処理 "

    '' (データクラス取得処理)
    Public Function SelectPasswordKanriDataEntity(ByVal strPass As String) As Entity.entityPasswordKanriM

        '' (パラメータ作成処理)
        Dim prmPassword As IDataParameter = _
       Helper.CreateHasSettedParameter("@Password", strPass)

        '' (データセット取得処理)
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  SelectPasswordKanriDataEntitySQL(), _
                                                                  prmPassword)

        '' (データセット未設定チェック)
        If IsNothing(ds) = True Then
            ' Looks up rows whose パスワード equals strPass exactly, passing it as @Password. A missing
            ' DataSet, a missing first table and zero rows all return Nothing, so callers must
            ' test for Nothing before reading the entity and cannot tell these cases apart.
            Return Nothing
        End If

        '' (データテーブル未設定チェック)
        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            '' (取得件数がゼロの時はNULL値を返す)
            Return Nothing
        End If

        '' (データテーブルからデータクラスへの型変換処理)
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' Follows the same flow as SelectPasswordKanriDataEntity, but a row is returned only when both
    ''' パスワード and パスワード2 match. With strPass "a" and strPass2 "b", a row holding "a" and "c" yields
    ''' Nothing.
    ''' </summary>
    Public Function SelectPasswordKanriDataEntity2(ByVal strPass As String, ByVal strPass2 As String) As Entity.entityPasswordKanriM

        '' (パラメータ作成処理)
        Dim prmPassword(1) As IDataParameter
        ' The parameter names must stay identical to the @Password and @Password2 placeholders in
        ' SelectPasswordKanriDataEntitySQL2, because they are bound by name, not by array
        ' position.
        prmPassword(0) = Helper.CreateHasSettedParameter("@Password", strPass)
        prmPassword(1) = Helper.CreateHasSettedParameter("@Password2", strPass2)

        '' (データセット取得処理)
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  SelectPasswordKanriDataEntitySQL2(), _
                                                                  prmPassword)

        '' (データセット未設定チェック)
        If IsNothing(ds) = True Then
            Return Nothing
        End If

        '' (データテーブル未設定チェック)
        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            '' (取得件数がゼロの時はNULL値を返す)
            Return Nothing
        End If

        '' (データテーブルからデータクラスへの型変換処理)
        Return ConvertDataSetToEntity(ds.Tables(0))

    End Function

    ''' <summary>
    ''' Maps only the first row of dt into a new entity, so the caller must have checked that at
    ''' least one row exists; Rows(0) on an empty table throws. Each text column goes through
    ''' ConvNullToString with String.Empty as the fallback. DelFlg, TorokuBi, KoshinBi, the user
    ''' fields and PasswordU are not read here and keep the entity's defaults.
    ''' </summary>
    Private Function ConvertDataSetToEntity(dt As DataTable) As Entity.entityPasswordKanriM

        Dim objEntity As New Entity.entityPasswordKanriM
        Dim dr As DataRow

        ''============================================================
        ''   パスワード
        ''============================================================
        With objEntity

            ' Row 0 is used even when several rows match. 管理者FLG goes through CBool on its text:
            ' "True" or "1" gives True, and "False" or "0" gives False. If a null column comes
            ' back as String.Empty, CBool("") throws InvalidCastException.
            dr = dt.Rows(0)

            '' (パスワード)
            .Password = Converter.ConvNullToString(dr.Item("パスワード"), String.Empty)


            '' (利用者名称)
            .UserName = Converter.ConvNullToString(dr.Item("利用者名"), String.Empty)

            '' (管理者FLG)
            .KanriFlg = CBool(Converter.ConvNullToString(dr.Item("管理者FLG"), String.Empty))

            '' (担当者コード)
            .TantoCD = Converter.ConvNullToString(dr.Item("担当者コード"), String.Empty)

            '' (パスワード2)
            .Password2 = Converter.ConvNullToString(dr.Item("パスワード2"), String.Empty)

            '' (グループID)
            .GroupID = Converter.ConvNullToString(dr.Item("グループID"), String.Empty)

        End With

        '' (クラスオブジェクトの返却)
        Return objEntity

    End Function

    '' (データクラス取得用SQL生成処理)
    Private Function SelectPasswordKanriDataEntitySQL() As String

        ''================================================================================
        ''　　パスワード管理マスタの取得
        ''================================================================================

        Dim sb As New StringBuilder()

        ''============================================================
        '' パスワード管理マスタの取得
        ''============================================================
        With sb

            ' SELECT * means ConvertDataSetToEntity finds values by column name, so renaming a
            ' table column makes dr.Item throw ArgumentException there rather than fail in this
            ' query.
            .Append("Select " & vbCrLf)
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード管理マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' The exact パスワード match is the only filter. 削除フラグ and 登録日 are not checked, so rows in
            ' any deletion state are returned.
            .Append("	パスワード = @Password " & vbCrLf)

        End With

        '' (SQL文内容を返す)
        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Builds the same query as SelectPasswordKanriDataEntitySQL with a second equality on パスワード2,
    ''' joined by AND so that both conditions must hold.
    ''' </summary>
    Private Function SelectPasswordKanriDataEntitySQL2() As String

        ''================================================================================
        ''　　パスワード管理マスタの取得
        ''================================================================================

        Dim sb As New StringBuilder()

        ''============================================================
        '' パスワード管理マスタの取得
        ''============================================================
        With sb

            .Append("Select " & vbCrLf)
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード管理マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            .Append("	パスワード = @Password " & vbCrLf)
            .Append("And " & vbCrLf)
            .Append("	パスワード2 = @Password2 " & vbCrLf)

        End With

        '' (SQL文内容を返す)
        Return sb.ToString()

    End Function
#End Region

#Region " データテーブル取得処理 "

    '' (データテーブル取得処理)
    Public Function SelectListData(ByVal strPassword As String, ByVal strGroupID As String) As DataTable

        '' (パラメータ作成処理)
        Dim prmUserName(1) As IDataParameter
        ' Both parameters are always attached, even when CreateListDataSQL leaves a placeholder
        ' out because the matching argument is empty.
        prmUserName(0) = Helper.CreateHasSettedParameter("@Password", strPassword)
        prmUserName(1) = Helper.CreateHasSettedParameter("@GroupID", strGroupID)

        '' (データセット取得処理)
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  CreateListDataSQL(strPassword, strGroupID), _
                                                                  prmUserName)

        '' (データセット未設定チェック)
        If IsNothing(ds) = True Then
            ' Zero rows give Nothing rather than an empty DataTable, so callers that bind or loop
            ' over the result must handle Nothing.
            Return Nothing
        End If

        '' (データテーブル未設定チェック)
        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            '' (取得件数がゼロの時はNULL値を返す)
            Return Nothing
        End If

        '' (データテーブル値変換処理)
        Return ds.Tables(0)

    End Function


    '' (データテーブル取得用SQL生成処理)
    Private Function CreateListDataSQL(ByVal strPassword As String, ByVal strGroupID As String) As String

        ' Builds a query whose WHERE clause depends on which arguments are non-empty, while the
        ' values still travel as parameters. For example, strPassword "" and strGroupID "G1" give
        ' WHERE 登録日 <> '' AND グループID = @GroupID ORDER BY 担当者コード. With both arguments empty, every
        ' row with a non-empty 登録日 is listed.
        Dim sb As New StringBuilder()

        With sb

            .Append("Select " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード管理マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This fixed first condition lets each optional filter start with AND. It also drops
            ' rows whose 登録日 is an empty string, and rows where it is NULL, because NULL <> '' is
            ' not true in SQL.
            .Append("   登録日 <> ''        " & vbCrLf)
            ' VB string comparison treats Nothing as equal to "", so a Nothing argument also skips
            ' this filter.
            If strPassword <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   パスワード = @Password   " & vbCrLf)
            End If
            If strGroupID <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   グループID = @GroupID   " & vbCrLf)
            End If
            ' Rows come back sorted by 担当者コード whichever filters were applied.
            .Append("Order By " & vbCrLf)
            .Append("	担当者コード " & vbCrLf)

        End With

        '' (SQL文内容を返す)
        Return sb.ToString()

    End Function

#End Region
    '' ----------------------------------------------------------------------------------------------------
    '' パスワード管理マスタ更新処理
    '' ----------------------------------------------------------------------------------------------------

#Region "Insert"
    '' (データクラス挿入処理)
    Public Function Insert(ByVal entity As Entity.entityPasswordKanriM) As Integer

        '' (初期化)
        Dim cnt As Integer = 0

        '' (コネクション生成)
        Dim conBase As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        ' Starts as Nothing so the Catch and Finally blocks can tell whether BeginTransaction was
        ' reached. If Open throws, there is nothing to roll back.
        Dim tran As IDbTransaction = Nothing

        ' Opens the connection, starts a ReadCommitted transaction, delegates to the transaction
        ' overload of Insert and commits. Any exception rolls the transaction back and is rethrown
        ' with Throw, which keeps the original stack trace.
        Try
            '' (DBオープン処理)
            conBase.Open()

            '' (トランザクション)
            tran = conBase.BeginTransaction(IsolationLevel.ReadCommitted)

            '' (データテーブル更新処理委譲)
            cnt = Insert(tran, _
                         entity)

            '' (トランザクションのコミット)
            tran.Commit()

        Catch ex As Exception

            '' (トランザクションのロールバック)
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If

            '' (例外スロー)
            Throw

        Finally

            '' (終了処理)
            If IsNothing(tran) = False Then
                ' The transaction is disposed before the connection that owns it, on both the
                ' success path and the failure path.
                tran.Dispose()
            End If

            '' (終了処理)
            If IsNothing(conBase) = False Then
                conBase.Dispose()
            End If

        End Try

        ' Returns the affected-row count from ExecuteNonQuery. A failed insert never reaches this
        ' line because its exception is rethrown.
        Return cnt

    End Function

    '' (データクラス挿入処理)
    Public Function Insert(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entityPasswordKanriM) As Integer

        '' (パラメータ作成処理)
        Dim param() As IDataParameter = {Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                         Helper.CreateHasSettedParameter("@UserName", entity.UserName), _
                                         Helper.CreateHasSettedParameter("@KanriFlg", entity.KanriFlg), _
                                         Helper.CreateHasSettedParameter("@TantoCD", entity.TantoCD), _
                                         Helper.CreateHasSettedParameter("@Password2", entity.Password2), _
                                         Helper.CreateHasSettedParameter("@GroupID", entity.GroupID), _
                                         Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg), _
                                         Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi), _
                                         Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi), _
                                         Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser), _
                                         Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser), _
                                         Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU) _
                                        }

        '' (SQL挿入処理)
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateInsertSQL(), _
                                      param)

    End Function

    '' (データテーブル挿入SQL生成処理)
    Private Function CreateInsertSQL() As String

        Dim sb As New StringBuilder

        With sb

            '' (パスワード管理マスタ)
            .Append("INSERT INTO パスワード管理マスタ " & vbCrLf)
            ' Columns and VALUES placeholders pair by position, so both lists must keep the same
            ' order and length, ten each here. 削除フラグ is not listed, so this statement supplies no
            ' value for it.
            .Append("( " & vbCrLf)
            .Append("	パスワード,         " & vbCrLf)
            .Append("	利用者名,           " & vbCrLf)
            .Append("	管理者FLG,             " & vbCrLf)
            .Append("	担当者コード,         " & vbCrLf)
            .Append("	パスワード2,          " & vbCrLf)
            .Append("	グループID,          " & vbCrLf)
            .Append("	登録日,             " & vbCrLf)
            .Append("	更新日,             " & vbCrLf)
            .Append("	登録ユーザ,         " & vbCrLf)
            .Append("	更新ユーザ          " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@Password,           " & vbCrLf)
            .Append("	@UserName,         " & vbCrLf)
            .Append("	@KanriFlg,          " & vbCrLf)
            .Append("	@TantoCD,        " & vbCrLf)
            .Append("	@Password2,        " & vbCrLf)
            .Append("	@GroupID,             " & vbCrLf)
            .Append("	@TorokuBi,          " & vbCrLf)
            .Append("	@KoshinBi,          " & vbCrLf)
            .Append("	@TorokuUser,        " & vbCrLf)
            .Append("	@KoshinUser         " & vbCrLf)
            .Append(") " & vbCrLf)

        End With

        Return sb.ToString()

    End Function

#End Region

#Region "Update"
    '' (データクラス更新処理)
    Public Function Update(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entityPasswordKanriM) As Integer

        '' (パラメータ作成処理)
        Dim param() As IDataParameter = {Helper.CreateHasSettedParameter("@Password", entity.Password), _
                                         Helper.CreateHasSettedParameter("@UserName", entity.UserName), _
                                         Helper.CreateHasSettedParameter("@KanriFlg", entity.KanriFlg), _
                                         Helper.CreateHasSettedParameter("@TantoCD", entity.TantoCD), _
                                         Helper.CreateHasSettedParameter("@Password2", entity.Password2), _
                                         Helper.CreateHasSettedParameter("@GroupID", entity.GroupID), _
                                         Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg), _
                                         Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi), _
                                         Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi), _
                                         Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser), _
                                         Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser), _
                                         Helper.CreateHasSettedParameter("@PasswordU", entity.PasswordU) _
                                        }

        '' (SQL更新処理)
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL(entity.PasswordU), _
                                      param)

    End Function

    '' (データテーブル更新SQL生成処理)
    Private Function CreateUpdateSQL(ByVal strPasswordU As String) As String

        ' Builds the UPDATE statement. When strPasswordU is non-empty, the key column itself is
        ' rewritten while the WHERE clause still matches the old @Password. For example, Password
        ' "a" with PasswordU "b" turns the row keyed "a" into "b"; with PasswordU "" the key stays
        ' unchanged. 登録日 and 登録ユーザ never appear in the SET list, so creation data survives
        ' updates.
        Dim sb As New StringBuilder()

        ''==============================================================
        ''  パスワード管理マスタ更新
        ''==============================================================

        With sb

            .Append("UPDATE パスワード管理マスタ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' The optional assignment comes first so that every appended SET line except the last
            ' fixed one can end in a comma.
            If strPasswordU <> "" Then
                .Append("	パスワード   = @PasswordU, " & vbCrLf)
            End If
            .Append("	利用者名     = @UserName, " & vbCrLf)
            .Append("	管理者FLG    = @KanriFlg, " & vbCrLf)
            .Append("	担当者コード = @TantoCD, " & vbCrLf)
            .Append("	パスワード2  = @Password2, " & vbCrLf)
            .Append("	グループID  = @GroupID, " & vbCrLf)
            .Append("	削除フラグ   = @DelFlg, " & vbCrLf)
            .Append("	更新日       = @KoshinBi, " & vbCrLf)
            ' The last assignment has no trailing comma, so adding a column after it requires
            ' adding one here.
            .Append("	更新ユーザ   = @KoshinUser " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Every row with this パスワード is updated, and a return value of 0 from Update means no
            ' row matched.
            .Append("	パスワード = @Password " & vbCrLf)

        End With

        Return sb.ToString()

    End Function
#End Region

#Region "Delete"
    '' (データクラス削除処理)
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entityPasswordKanriM) As Integer

        '' (パラメータ作成処理)
        Dim prmPassword As IDataParameter = Helper.CreateHasSettedParameter("@Password", entity.Password)

        '' (SQL文実行処理)
        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, _
                                                    System.Data.CommandType.Text, _
                                                    CreateDeleteSQL(), _
                                                    prmPassword _
                                                   )
    End Function

    '' (データクラス削除用SQL生成処理)
    Private Function CreateDeleteSQL() As String

        ''==============================================================
        ''　　パスワード管理マスタの削除SQL文の生成処理
        ''==============================================================

        Dim sb As New StringBuilder

        ''=======================================
        ''　　パスワード管理マスタの削除
        ''=======================================

        With sb

            ' Removes matching rows outright instead of setting 削除フラグ. Delete reads only
            ' entity.Password, so the other entity fields have no effect.
            .Append("DELETE FROM パスワード管理マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	パスワード = @Password " & vbCrLf)

        End With

        Return sb.ToString

    End Function
#End Region

End Class
End Namespace
