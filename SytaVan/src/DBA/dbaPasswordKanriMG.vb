Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA
''' <summary>
''' Reads and writes the パスワード管理グループマスタ table, keyed by its ID column. Reads and the one-argument
''' Insert open their own connection, while Update, Delete and the two-argument Insert run on a
''' transaction the caller supplies. Values go in as named parameters, and the SQL builders only
''' choose which clauses appear.
''' </summary>
Public Class dbaPasswordKanriMG
    Inherits MelleRa.DBA.DataAccessBase


#Region " データテーブル取得処理 "

    '' (データテーブル取得処理)
    Public Function SelectListData(ByVal strID As String) As DataTable

        '' (パラメータ作成処理)
        Dim prmUserName(0) As IDataParameter
        ' @ID is always attached, but CreateListDataSQL references it only when strID is
        ' non-empty.
        prmUserName(0) = Helper.CreateHasSettedParameter("@ID", strID)

        '' (データセット取得処理)
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  CreateListDataSQL(strID), _
                                                                  prmUserName)

        '' (データセット未設定チェック)
        If IsNothing(ds) = True Then
            Return Nothing
        End If

        '' (データテーブル未設定チェック)
        If IsNothing(ds.Tables(0)) = True Then
            ' A missing table and zero rows both give Nothing rather than an empty DataTable, so
            ' callers must handle Nothing.
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            '' (取得件数がゼロの時はNULL値を返す)
            Return Nothing
        End If

        '' (データテーブル値変換処理)
        Return ds.Tables(0)

    End Function


    '' (データテーブル取得用SQL生成処理)
    Private Function CreateListDataSQL(ByVal strID As String) As String

        ' With strID "", the query lists every group whose 登録日 is non-empty, ordered by ID. With
        ' strID "G01", it adds AND ID = @ID, so only rows with that ID come back.
        Dim sb As New StringBuilder()

        With sb

            .Append("Select " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード管理グループマスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' The fixed first condition lets the optional filter begin with AND. It also excludes
            ' rows whose 登録日 is an empty string or NULL, since NULL <> '' is not true in SQL.
            .Append("   登録日 <> ''        " & vbCrLf)
            ' Nothing compares equal to "" in VB, so a Nothing strID also lists all groups.
            If strID <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   ID = @ID   " & vbCrLf)
            End If
            .Append("Order By " & vbCrLf)
            .Append("	ID " & vbCrLf)

        End With

        '' (SQL文内容を返す)
        Return sb.ToString()

    End Function

#End Region

#Region " データクラス取得処理 "
    '' (データクラス取得処理)
    Public Function SelectPasswordKanriMGDataEntity(ByVal strID As String) As Entity.entityPasswordKanriMG

        '' (パラメータ作成処理)
        Dim prmID As IDataParameter = _
       Helper.CreateHasSettedParameter("@ID", strID)

        '' (データセット取得処理)
        Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), _
                                                                  CommandType.Text, _
                                                                  SelectPasswordKanriMGDataEntitySQL(), _
                                                                  prmID)

        '' (データセット未設定チェック)
        If IsNothing(ds) = True Then
            ' Looks up a group by exact ID. Unlike SelectListData, neither 登録日 nor 削除フラグ is
            ' checked, so any row with that ID is returned. A missing DataSet, a missing table or
            ' zero rows all yield Nothing.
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
        Return ConvertDataSetToEntityMG(ds.Tables(0))

    End Function

    ''' <summary>
    ''' Maps only the first row into a new entity, so the caller must ensure dt has a row. ID and 名称
    ''' go through ConvNullToString with String.Empty as the fallback. 管理者FLG goes through CBool on
    ''' its text: "1" or "True" gives True, and String.Empty throws InvalidCastException. TorokuBi,
    ''' KoshinBi, the user fields and IDU are not set here.
    ''' </summary>
    Private Function ConvertDataSetToEntityMG(dt As DataTable) As Entity.entityPasswordKanriMG

        Dim objEntity As New Entity.entityPasswordKanriMG
        Dim dr As DataRow

        ''============================================================
        ''   パスワード
        ''============================================================
        With objEntity

            ' 削除フラグ below uses CStr directly, so a DBNull in that column throws
            ' InvalidCastException before ConvStringToBool runs. If that call yields a Boolean,
            ' CInt turns True into -1 and False into 0.
            dr = dt.Rows(0)

            '' (ID)
            .ID = Converter.ConvNullToString(dr.Item("ID"), String.Empty)

            '' (名称)
            .Name = Converter.ConvNullToString(dr.Item("名称"), String.Empty)

            '' (管理者FLG)
            .KanriFlg = CBool(Converter.ConvNullToString(dr.Item("管理者FLG"), String.Empty))

            '' (削除フラグ)
            .DelFlg = CInt(Converter.ConvStringToBool(CStr(dr.Item("削除フラグ"))))

        End With

        '' (クラスオブジェクトの返却)
        Return objEntity

    End Function

    '' (データクラス取得用SQL生成処理)
    Private Function SelectPasswordKanriMGDataEntitySQL() As String

        ''================================================================================
        ''　　パスワード管理グループマスタの取得
        ''================================================================================

        Dim sb As New StringBuilder()

        ''============================================================
        '' パスワード管理グループマスタの取得
        ''============================================================
        With sb

            .Append("Select " & vbCrLf)
            .Append("	* " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード管理グループマスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' SELECT * means ConvertDataSetToEntityMG reads values by column name, so a renamed
            ' column makes dr.Item throw ArgumentException.
            .Append("	ID = @ID " & vbCrLf)

        End With

        '' (SQL文内容を返す)
        Return sb.ToString()

    End Function

#End Region

#Region "Insert"
    '' (データクラス挿入処理)
    Public Function Insert(ByVal entity As Entity.entityPasswordKanriMG) As Integer

        '' (初期化)
        Dim cnt As Integer = 0

        '' (コネクション生成)
        Dim conBase As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

        ' Starts as Nothing so Catch and Finally can tell whether a transaction was begun before a
        ' failure.
        Dim tran As IDbTransaction = Nothing

        ' Opens the connection, begins a ReadCommitted transaction, delegates to the transaction
        ' overload and commits. On any exception it rolls back and rethrows with Throw, keeping
        ' the stack trace. Finally disposes the transaction, then the connection.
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
                tran.Dispose()
            End If

            '' (終了処理)
            If IsNothing(conBase) = False Then
                conBase.Dispose()
            End If

        End Try

        ' Returns the affected-row count from ExecuteNonQuery, reached only when the commit
        ' succeeded.
        Return cnt

    End Function

    '' (データクラス挿入処理)
    Public Function Insert(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entityPasswordKanriMG) As Integer

        '' (パラメータ作成処理)
        Dim param() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID), _
                                         Helper.CreateHasSettedParameter("@Name", entity.Name), _
                                         Helper.CreateHasSettedParameter("@KanriFlg", entity.KanriFlg), _
                                         Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg), _
                                         Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi), _
                                         Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi), _
                                         Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser), _
                                         Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser), _
                                         Helper.CreateHasSettedParameter("@IDU", entity.IDU) _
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

            '' (パスワード管理グループマスタ)
            .Append("INSERT INTO パスワード管理グループマスタ " & vbCrLf)
            ' Columns and placeholders pair by position, eight each, so reordering one list
            ' without the other writes values into the wrong columns.
            .Append("( " & vbCrLf)
            .Append("	ID,         " & vbCrLf)
            .Append("	名称,           " & vbCrLf)
            .Append("	管理者FLG,             " & vbCrLf)
            .Append("	削除フラグ,         " & vbCrLf)
            .Append("	登録日,             " & vbCrLf)
            .Append("	更新日,             " & vbCrLf)
            .Append("	登録ユーザ,         " & vbCrLf)
            .Append("	更新ユーザ          " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	@ID,           " & vbCrLf)
            .Append("	@Name,         " & vbCrLf)
            .Append("	@KanriFlg,          " & vbCrLf)
            .Append("	@DelFlg,        " & vbCrLf)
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
                           ByVal entity As Entity.entityPasswordKanriMG) As Integer

        '' (パラメータ作成処理)
        Dim param() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID), _
                                         Helper.CreateHasSettedParameter("@Name", entity.Name), _
                                         Helper.CreateHasSettedParameter("@KanriFlg", entity.KanriFlg), _
                                         Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg), _
                                         Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi), _
                                         Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi), _
                                         Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser), _
                                         Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser), _
                                         Helper.CreateHasSettedParameter("@IDU", entity.IDU) _
                                        }

        '' (SQL更新処理)
        Return Helper.ExecuteNonQuery(tran, _
                                      CommandType.Text, _
                                      CreateUpdateSQL(entity.IDU), _
                                      param)

    End Function

    '' (データテーブル更新SQL生成処理)
    Private Function CreateUpdateSQL(ByVal strIDU As String) As String

        ' When strIDU is non-empty, the ID itself is changed while the WHERE clause still finds
        ' the row by the old @ID. For example, ID "G01" with IDU "G02" renames group G01 to G02,
        ' and IDU "" keeps it. 登録日 and 登録ユーザ never appear in SET, so creation data is kept.
        Dim sb As New StringBuilder()

        ''==============================================================
        ''  パスワード管理グループマスタ更新
        ''==============================================================

        With sb

            .Append("UPDATE パスワード管理グループマスタ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' This optional line goes first so that each SET line before the last fixed one can
            ' end with a comma.
            If strIDU <> "" Then
                .Append("	ID   = @IDU, " & vbCrLf)
            End If
            .Append("	名称         = @Name, " & vbCrLf)
            .Append("	管理者FLG    = @KanriFlg, " & vbCrLf)
            .Append("	削除フラグ   = @DelFlg, " & vbCrLf)
            .Append("	更新日       = @KoshinBi, " & vbCrLf)
            ' The final assignment carries no comma, so a new column after it needs one added
            ' here.
            .Append("	更新ユーザ   = @KoshinUser " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Every row with this ID is updated, and Update returning 0 means none matched.
            .Append("	ID = @ID " & vbCrLf)

        End With

        Return sb.ToString()

    End Function
#End Region

#Region "Delete"
    '' (データクラス削除処理)
    Public Function Delete(ByVal tran As IDbTransaction, _
                           ByVal entity As Entity.entityPasswordKanriMG) As Integer

        '' (パラメータ作成処理)
        Dim prmPassword As IDataParameter = Helper.CreateHasSettedParameter("@ID", entity.ID)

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
        ''　　パスワード管理グループマスタの削除SQL文の生成処理
        ''==============================================================

        Dim sb As New StringBuilder

        ''=======================================
        ''　　パスワード管理グループマスタの削除
        ''=======================================

        With sb

            ' Removes the row outright rather than setting 削除フラグ. Delete uses only entity.ID.
            .Append("DELETE FROM パスワード管理グループマスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	ID = @ID " & vbCrLf)

        End With

        Return sb.ToString

    End Function
#End Region

End Class
End Namespace
