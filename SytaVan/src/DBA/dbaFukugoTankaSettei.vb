' Reads and writes rows of the 複合単価設定マスタ table, where a row is found by 資材マスタファイル名 together with
' 位置. Each public method binds values to the @-placeholders of SQL text from a matching private
' builder and runs it through ExecuteNonQuery or ExecuteDataset, which come from the base class.
' Insert1 and Update1 each have an entity-only form that opens its own connection and
' ReadCommitted transaction, calls the form that takes a transaction, and then commits. Delete1
' has only the transaction form, so the caller must own the transaction. Both select methods
' return Nothing rather than an empty table when no row comes back.
Option Strict On
Option Explicit On


Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports System.Text

Namespace DBA
''' <summary>
''' Declares no fields. Connections, parameter creation and execution all come from helpers
''' inherited from DataAccessBase, and every method builds its SQL afresh on each call.
''' </summary>
Public Class dbaFukugoTankaSettei
    Inherits DataAccessBase

    '------------------------------------------------------------------------------------
    'Withトランザクション処理なしメソッド
    '削除処理
    '------------------------------------------------------------------------------------
    Public Function Delete1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityFukugoTankaSettei) As Integer

        '引数設定
        Dim args(0) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("@ShizaiMasterFileName", entity.ShizaiMasterFileName)

        '削除データSQL直接実行
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), args)

    End Function

    '------------------------------------------------------------------------------------
    'SQL作成関数
    'Delete用のSQL作成
    '------------------------------------------------------------------------------------
    Private Function CreateDeleteSQL1() As String

        '変数設定
        Dim WkSQL As New System.Text.StringBuilder

        ' The WHERE clause tests only the file name and not 位置, so Delete1 removes every position
        ' stored for that file in one statement. For example, a file with positions 1 to 4 loses
        ' all four rows. The count comes back through ExecuteNonQuery.
        With WkSQL
            '//=== DELETE文
            .Append("DELETE FROM 複合単価設定マスタ " & ControlChars.CrLf)

            '//=== WHERE句
            ' --> 資材マスタファイル名 = @ShizaiMasterFileName
            .Append("WHERE " & ControlChars.CrLf)
            ' This placeholder name must match the parameter name that Delete1 passes to
            ' CreateHasSettedParameter, which includes the @ sign.
            .Append(vbTab & "資材マスタファイル名 = @ShizaiMasterFileName " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタ(Select用)
    '------------------------------------------------------------------------------------
    Public Function SelectListData() As DataTable

        '//=== データセット宣言
        Dim DsExec As DataSet

        '//=== SQLを実行して結果をデータセットで受け取る
        DsExec = ExecuteDataset(GetConnection(), _
                                CommandType.Text, _
                                CreateListDataSQL())

        '//=== 値が取得できている場合は、取得結果を返す
        If IsNothing(DsExec) = False Then
            If IsNothing(DsExec.Tables(0)) = False Then
                ' A table with rows is returned as is. Zero rows gives Nothing instead of an empty
                ' DataTable, so callers must test for Nothing before they read rows.
                If DsExec.Tables(0).Rows.Count <> 0 Then
                    Return DsExec.Tables(0)
                End If
            End If
        End If

        '//=== データが取得できないor例外の場合はNothingを返す
        Return Nothing

    End Function

    '------------------------------------------------------------------------------------
    'SQL作成関数
    'List取得用SQL作成
    '------------------------------------------------------------------------------------
    Private Function CreateListDataSQL() As String

        '変数設定
        Dim strsql As New StringBuilder

        ' Selects every column of every row, sorted by file name and then by position. File A's
        ' positions 1, 2 come out before file B's positions 1, 2.
        With strsql
            '// == SELECT文
            ' --> *
            .Append("Select " & ControlChars.CrLf)
            .Append(vbTab & "*    " & ControlChars.CrLf)

            '// == FROM句
            ' --> 複合単価設定マスタ
            .Append("From " & ControlChars.CrLf)
            .Append(vbTab & "複合単価設定マスタ " & ControlChars.CrLf)

            '// == ORDER BY 句
            ' --> 資材マスタファイル名 , 位置
            .Append("Order By " & ControlChars.CrLf)
            .Append(vbTab & "資材マスタファイル名, 位置 " & ControlChars.CrLf)

        End With

        Return strsql.ToString

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタ(Select用)
    '資材マスタファイル名指定
    '------------------------------------------------------------------------------------
    Public Function SelectListData2(ByVal strFileName As String) As DataTable

        '//=== データセット宣言
        Dim DsExec As DataSet

        ' CreateListDataSQL2 appends to this same list the name and value of each condition it
        ' adds. clsParam later turns the list into the IDataParameter array.
        Dim ArySearch As New ArrayList  '// 積み上げ用
        Dim clsParam As New MelleRa.ParamController '// パラメータ変換用

        '//=== 引数設定
        Dim WkArg(0) As IDataParameter

        '//=== SQLを設定する
        Dim strsql As String = CreateListDataSQL2(strFileName, ArySearch, clsParam)

        ' This must run after the SQL is built, because only then does ArySearch hold the
        ' parameter for the WHERE clause. WkArg has one slot, which is the most conditions the
        ' builder can add.
        clsParam.ConvArrayToParam(ArySearch, WkArg)

        '//=== SQLを実行して結果をデータセットで受け取る
        DsExec = ExecuteDataset(GetConnection(), _
                                CommandType.Text, _
                                strsql, _
                                WkArg)

        '//=== 値が取得できている場合は、取得結果を返す
        If IsNothing(DsExec) = False Then
            If IsNothing(DsExec.Tables(0)) = False Then
                If DsExec.Tables(0).Rows.Count <> 0 Then
                    Return DsExec.Tables(0)
                End If
            End If
        End If

        '//=== データが取得できないor例外の場合はNothingを返す
        Return Nothing

    End Function

    '------------------------------------------------------------------------------------
    'SQL作成関数
    'List取得用SQL作成(資材マスタファイル名指定)
    '------------------------------------------------------------------------------------
    Private Function CreateListDataSQL2(ByVal strFileName As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As MelleRa.ParamController) As String

        '// 変数設定
        Dim strsql As New StringBuilder

        With strsql
            '// == SELECT文
            .Append("Select                    " & ControlChars.CrLf)
            ' Lists seven columns by name rather than using *, so the returned table has this
            ' fixed column set.
            .Append(vbTab & "資材マスタファイル名,  " & ControlChars.CrLf)
            .Append(vbTab & "位置,                  " & ControlChars.CrLf)
            .Append(vbTab & "使用有無,              " & ControlChars.CrLf)
            .Append(vbTab & "中分類コード,          " & ControlChars.CrLf)
            .Append(vbTab & "端数調整桁,            " & ControlChars.CrLf)
            .Append(vbTab & "端数調整方法,          " & ControlChars.CrLf)
            .Append(vbTab & "コメント               " & ControlChars.CrLf)

            '// == FROM句
            .Append("From " & ControlChars.CrLf)
            .Append(vbTab & "複合単価設定マスタ     " & ControlChars.CrLf)

            '// == WHERE句
            '  --> 資材マスタファイル名 = strFileName
            If strFileName <> Nothing Then
                ' In VB a string compared with Nothing is treated as an empty string. Both Nothing
                ' and "" therefore skip this block, and the query returns the rows of every file.
                .Append("Where " & ControlChars.CrLf)
                .Append(vbTab & "資材マスタファイル名 = @strFileName  " & ControlChars.CrLf)
                clsParam.AttachParameter(ArySearch, "@strFileName", strFileName)
            End If

            '// == ORDER 句
            .Append("   ORDER BY " & ControlChars.CrLf)
            ' Sorts only by 位置, which suits a single file. With no filter, rows of different files
            ' interleave: files A and B that both have positions 1 and 2 come back as 1, 1, 2, 2,
            ' and the database decides the order between tied rows.
            .Append("   位置     " & ControlChars.CrLf)

        End With

        Return strsql.ToString

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタinsert
    '新規追加 
    '------------------------------------------------------------------------------------
    Public Function Insert1(ByVal entity As entityFukugoTankaSettei) As Integer

        ' This method owns the connection from GetConnection. It opens it, uses it for one
        ' transaction, and disposes it in Finally whether the insert succeeds or fails.
        Dim cn As IDbConnection
        Dim cnt As Integer = 0
        cn = GetConnection()

        Dim tran As System.Data.IDbTransaction = Nothing
        Try
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Delegates to the transaction overload, so the parameter binding and SQL are kept in
            ' one place. cnt receives that overload's count.
            cnt = Insert1(tran, entity)

            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if cn.Open or BeginTransaction threw. This check skips
            ' Rollback in that case, and Throw rethrows the original exception with its stack
            ' trace.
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

        ' This line is reached only after Commit succeeds, because any failure leaves through
        ' Throw.
        Return cnt

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタinsert
    'Withトランザクション関数
    '------------------------------------------------------------------------------------
    Public Function Insert1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityFukugoTankaSettei) As Integer

        '引数設定
        Dim args(7) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("ShizaiMasterFileName", entity.ShizaiMasterFileName)
        ' Values are bound under names without the @ sign, in the same order as the VALUES list of
        ' CreateInsertSQL1. Ichi and ShizaiMasterFileName are the pair that Update1 later matches
        ' on.
        args(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        args(2) = CreateHasSettedParameter("ShiyoUmu", entity.ShiyoUmu)
        args(3) = CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
        args(4) = CreateHasSettedParameter("HasuuCyoseiKeta", entity.HasuuCyoseiKeta)
        args(5) = CreateHasSettedParameter("HasuuCyoseiHoho", entity.HasuuCyoseiHoho)
        args(6) = CreateHasSettedParameter("Comment", entity.Comment)

        ' This overload never opens, commits or rolls back, so several inserts and deletes can
        ' share the caller's transaction.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), args)

    End Function

    '------------------------------------------------------------------------------------
    'SQL作成関数
    'Insert用のSQL作成
    '------------------------------------------------------------------------------------
    Private Function CreateInsertSQL1() As String

        '変数設定
        Dim WkSQL As New System.Text.StringBuilder

        With WkSQL
            ' The column list and the VALUES list must stay aligned, because the database pairs
            ' them by position.
            .Append("INSERT INTO 複合単価設定マスタ " & ControlChars.CrLf)
            '// == カラム名
            .Append("( " & ControlChars.CrLf)
            .Append(vbTab & "資材マスタファイル名,       " & ControlChars.CrLf)
            .Append(vbTab & "位置,                       " & ControlChars.CrLf)
            .Append(vbTab & "使用有無,                   " & ControlChars.CrLf)
            .Append(vbTab & "中分類コード,               " & ControlChars.CrLf)
            .Append(vbTab & "端数調整桁,                 " & ControlChars.CrLf)
            .Append(vbTab & "端数調整方法,               " & ControlChars.CrLf)
            .Append(vbTab & "コメント                    " & ControlChars.CrLf)
            .Append(") " & ControlChars.CrLf)
            '// == VALUES
            .Append("VALUES " & ControlChars.CrLf)
            .Append("( " & ControlChars.CrLf)
            .Append(vbTab & "@ShizaiMasterFileName,      " & ControlChars.CrLf)
            .Append(vbTab & "@Ichi,                      " & ControlChars.CrLf)
            .Append(vbTab & "@ShiyoUmu,                  " & ControlChars.CrLf)
            .Append(vbTab & "@CyuBunruiCode,             " & ControlChars.CrLf)
            .Append(vbTab & "@HasuuCyoseiKeta,           " & ControlChars.CrLf)
            .Append(vbTab & "@HasuuCyoseiHoho,           " & ControlChars.CrLf)
            .Append(vbTab & "@Comment                    " & ControlChars.CrLf)
            .Append(") " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタupdate
    '修正
    '------------------------------------------------------------------------------------
    Public Function Update1(ByVal entity As entityFukugoTankaSettei) As Integer

        ' Handles the connection and transaction the same way as Insert1(entity): open, begin
        ' ReadCommitted, delegate, commit, and on any error roll back if a transaction exists and
        ' rethrow.
        Dim cn As IDbConnection
        Dim cnt As Integer = 0
        cn = GetConnection()

        Dim tran As System.Data.IDbTransaction = Nothing
        Try
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cnt = Update1(tran, entity)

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

        ' The count is 0 when no row has the given file name and position, because UPDATE does not
        ' insert a missing row.
        Return cnt

    End Function

    '------------------------------------------------------------------------------------
    '複合単価設定マスタupdate
    'Withトランザクション関数
    '------------------------------------------------------------------------------------
    Public Function Update1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityFukugoTankaSettei) As Integer

        '引数設定
        Dim args(7) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("ShizaiMasterFileName", entity.ShizaiMasterFileName)
        ' Ichi and ShizaiMasterFileName only locate the row in the WHERE clause. The other five
        ' values become the new column contents.
        args(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
        args(2) = CreateHasSettedParameter("ShiyoUmu", entity.ShiyoUmu)
        args(3) = CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
        args(4) = CreateHasSettedParameter("HasuuCyoseiKeta", entity.HasuuCyoseiKeta)
        args(5) = CreateHasSettedParameter("HasuuCyoseiHoho", entity.HasuuCyoseiHoho)
        args(6) = CreateHasSettedParameter("Comment", entity.Comment)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), args)

    End Function

    '------------------------------------------------------------------------------------
    'SQL作成関数
    'Update用のSQL作成
    '------------------------------------------------------------------------------------
    Private Function CreateUpdateSQL1() As String

        '変数設定
        Dim WkSQL As New System.Text.StringBuilder

        With WkSQL
            ' The SET list leaves out 資材マスタファイル名 and 位置, so this statement cannot move a row to
            ' another file or position.
            .Append("UPDATE 複合単価設定マスタ            " & ControlChars.CrLf)
            .Append("SET " & ControlChars.CrLf)
            '//=== SET句 (型にあわせてデータ格納された変数(引数)をセット)
            '    使用有無     = @ShiyoUmu,
            '    中分類コード = @CyuBunruiCode,
            '    端数調整桁   = @HasuuCyoseiKeta,
            '    端数調整方法 = @HasuuCyoseiHoho, 
            '    コメント     = @Comment
            .Append(vbTab & "使用有無     = @ShiyoUmu,         " & ControlChars.CrLf)
            .Append(vbTab & "中分類コード = @CyuBunruiCode,    " & ControlChars.CrLf)
            .Append(vbTab & "端数調整桁   = @HasuuCyoseiKeta,  " & ControlChars.CrLf)
            .Append(vbTab & "端数調整方法 = @HasuuCyoseiHoho,  " & ControlChars.CrLf)
            .Append(vbTab & "コメント     = @Comment           " & ControlChars.CrLf)

            '//=== WHERE句
            '    資材マスタファイル名 = @ShizaiMasterFileName AND
            '    位置 = @Ichi
            .Append("WHERE " & ControlChars.CrLf)
            ' Both key columns are matched. Updating file A at position 3 leaves file A's position
            ' 4 unchanged.
            .Append(vbTab & "資材マスタファイル名  = @ShizaiMasterFileName  " & ControlChars.CrLf)
            .Append(" AND " & ControlChars.CrLf)
            .Append(vbTab & "位置  =  @Ichi  " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function


End Class
End Namespace
