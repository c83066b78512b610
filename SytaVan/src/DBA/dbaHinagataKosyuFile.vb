' Stores and retrieves rows of the 雛形工種ファイル table, grouped by 明細つなぎ区分 and ordered within a group
' by 行位置. Each public method binds values to the @-placeholders of SQL text from a matching
' private builder and runs it through helpers from DataAccessBase. Insert1 and Update1 each have
' an entity-only form that opens a connection and a ReadCommitted transaction, calls the form that
' takes a transaction, and commits. Delete1 has only the transaction form, so the caller supplies
' the transaction. Both select methods return Nothing rather than an empty table when nothing
' matches.
Option Strict On
Option Explicit On


Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity
Imports System.Text

Namespace DBA
''' <summary>
''' Declares no fields. Connections, parameter creation and execution all come from inherited
''' helpers, and the SQL is rebuilt on every call.
''' </summary>
Public Class dbaHinagataKosyuFile
    Inherits DataAccessBase

    '------------------------------------------------------------------------------------
    'Withトランザクション処理なしメソッド
    '削除処理
    '------------------------------------------------------------------------------------
    Public Function Delete1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityHinagataKosyuFile) As Integer

        '引数設定
        Dim args(0) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("@MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)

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

        ' The WHERE clause tests only 明細つなぎ区分, so every 行位置 of that group is deleted in one
        ' statement. For example, a group of five lines yields a count of 5 from ExecuteNonQuery.
        ' Delete1 and the transaction form of Insert1 take the same IDbTransaction type, so both
        ' can run in one transaction.
        With WkSQL
            '//=== DELETE文
            .Append("DELETE FROM 雛形工種ファイル " & ControlChars.CrLf)

            '//=== WHERE句
            '// 明細つなぎ区分 = @MeisaiTsunagiKubun
            .Append("WHERE " & ControlChars.CrLf)
            ' This placeholder must match the parameter name that Delete1 passes, which includes
            ' the @ sign.
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKubun " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイル(Select用)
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
                ' Zero rows gives Nothing instead of an empty DataTable, so callers must test for
                ' Nothing before they read rows.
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

        With strsql
            '// == SELECT文
            ' --> *
            .Append("Select " & ControlChars.CrLf)
            ' Selects every row, including rows whose 明細つなぎ区分 is empty, which SelectListData2
            ' always leaves out. Rows are sorted by group and then by 行位置.
            .Append(vbTab & "*    " & ControlChars.CrLf)

            '// == FROM句
            ' --> 雛形工種ファイル
            .Append("From " & ControlChars.CrLf)
            .Append(vbTab & "雛形工種ファイル " & ControlChars.CrLf)

            '// == ORDER BY 句
            ' --> 明細つなぎ区分 , 行位置
            .Append("Order By " & ControlChars.CrLf)
            .Append(vbTab & "明細つなぎ区分, 行位置 " & ControlChars.CrLf)

        End With

        Return strsql.ToString

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイル(Select用)
    '明細つなぎ区分指定
    '------------------------------------------------------------------------------------
    Public Function SelectListData2(ByVal strMeisaiTsunagiKubun As String) As DataTable

        '//=== データセット宣言
        Dim DsExec As DataSet

        ' CreateListDataSQL2 appends to this same list the name and value of the optional
        ' condition. clsParam then turns the list into the parameter array.
        Dim ArySearch As New ArrayList   '// 積み上げ用
        Dim clsParam As New MelleRa.ParamController '// パラメータ変換用

        '//=== 引数設定
        Dim WkArg(0) As IDataParameter

        '//=== SQLを設定する
        Dim strsql As String = CreateListDataSQL2(strMeisaiTsunagiKubun, ArySearch, clsParam)

        ' This must run after CreateListDataSQL2, because only then does ArySearch hold the
        ' condition's value. WkArg has one slot, matching the single optional condition.
        clsParam.ConvArrayToParam(ArySearch, WkArg)

        '//=== SQLを実行して結果をデータセットで受け取る
        DsExec = ExecuteDataset(GetConnection(), _
                                CommandType.Text, _
                                strsql, _
                                WkArg)

        '//=== 値が取得できている場合は、取得結果を返す
        If IsNothing(DsExec) = False Then
            If IsNothing(DsExec.Tables(0)) = False Then
                ' The same rule as SelectListData applies: a filter that matches nothing yields
                ' Nothing.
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
    'List取得用SQL作成(明細つなぎ区分指定)
    '------------------------------------------------------------------------------------
    Private Function CreateListDataSQL2(ByVal strMeisaiTsunagiKubun As String, _
                                        ByRef ArySearch As ArrayList, _
                                        ByRef clsParam As MelleRa.ParamController) As String

        '// 変数設定
        Dim strsql As New StringBuilder

        With strsql
            '// == SELECT文
            .Append("Select              " & ControlChars.CrLf)
            ' Lists the same eighteen columns, in the same order, as the column list of
            ' CreateInsertSQL1.
            .Append(vbTab & "明細つなぎ区分,  " & ControlChars.CrLf)
            .Append(vbTab & "行位置,          " & ControlChars.CrLf)
            .Append(vbTab & "工事コード,      " & ControlChars.CrLf)
            .Append(vbTab & "工事名称,        " & ControlChars.CrLf)
            .Append(vbTab & "明細コード,      " & ControlChars.CrLf)
            .Append(vbTab & "売価単価,        " & ControlChars.CrLf)
            .Append(vbTab & "売価金額,        " & ControlChars.CrLf)
            .Append(vbTab & "原価単価,        " & ControlChars.CrLf)
            .Append(vbTab & "原価金額,        " & ControlChars.CrLf)
            .Append(vbTab & "数量,            " & ControlChars.CrLf)
            .Append(vbTab & "単位,            " & ControlChars.CrLf)
            .Append(vbTab & "工数合計,        " & ControlChars.CrLf)
            .Append(vbTab & "レコード区分,    " & ControlChars.CrLf)
            .Append(vbTab & "親子区分,        " & ControlChars.CrLf)
            .Append(vbTab & "明細行数,        " & ControlChars.CrLf)
            .Append(vbTab & "備考,            " & ControlChars.CrLf)
            .Append(vbTab & "粗利,            " & ControlChars.CrLf)
            .Append(vbTab & "粗利率           " & ControlChars.CrLf)

            '// == FROM句
            .Append("From " & ControlChars.CrLf)
            .Append(vbTab & "雛形工種ファイル " & ControlChars.CrLf)


            '// == WHERE句
            '//明細つなぎ区分 <> '' (AND 明細つなぎ区分 = strMeisaiTsunagiKubun)
            .Append("Where " & ControlChars.CrLf)
            ' This condition is always emitted, so rows with an empty 明細つなぎ区分 never come back from
            ' this method. Rows with NULL there are also left out, because NULL <> '' is not true
            ' in SQL. Because a WHERE clause always exists, the optional condition below can begin
            ' with AND.
            .Append(vbTab & "明細つなぎ区分 <> ''  " & ControlChars.CrLf)

            ' VB treats a string compared with Nothing as an empty string, so Nothing and "" both
            ' skip this block. The query then returns the lines of every non-empty group.
            If strMeisaiTsunagiKubun <> Nothing Then
                .Append(" AND " & ControlChars.CrLf)
                .Append(vbTab & "明細つなぎ区分 = @strMeisaiTsunagiKubun  " & ControlChars.CrLf)
                ' The parameter is recorded only when its placeholder is appended, so the SQL and
                ' the bound values stay in step.
                clsParam.AttachParameter(ArySearch, "@strMeisaiTsunagiKubun", strMeisaiTsunagiKubun)
            End If


            '// == ORDER 句
            .Append("   ORDER BY " & ControlChars.CrLf)
            .Append("   行位置     " & ControlChars.CrLf)


        End With

        Return strsql.ToString

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイルinsert
    '新規追加 
    '------------------------------------------------------------------------------------
    Public Function Insert1(ByVal entity As entityHinagataKosyuFile) As Integer

        ' This method owns the connection from GetConnection. It opens it, uses it for one
        ' transaction, and disposes it in Finally on success or failure.
        Dim cn As IDbConnection
        Dim cnt As Integer = 0
        cn = GetConnection()

        Dim tran As System.Data.IDbTransaction = Nothing
        Try
            cn.Open()

            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' Delegates to the transaction overload, which holds all the binding and SQL. cnt
            ' receives its count.
            cnt = Insert1(tran, entity)

            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if cn.Open or BeginTransaction threw, so Rollback is skipped
            ' and the original exception is rethrown.
            If IsNothing(tran) = False Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the caught exception with its original stack trace, so callers
            ' see the database error itself.
            Throw
        Finally
            ' Runs after Commit or after the rethrow. It disposes the transaction first and the
            ' connection last.
            If IsNothing(tran) = False Then
                tran.Dispose()
            End If
            If IsNothing(cn) = False Then
                cn.Dispose()
            End If
        End Try

        ' This line is reached only after a successful Commit.
        Return cnt

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイルinsert
    'Withトランザクション関数
    '------------------------------------------------------------------------------------
    Public Function Insert1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityHinagataKosyuFile) As Integer

        '引数設定
        Dim args(17) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)
        ' Dim args(17) gives indexes 0 through 17, which is eighteen slots, and each one is filled
        ' with one value per column. The names carry no @ sign, and their order follows the VALUES
        ' list.
        args(1) = CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        args(2) = CreateHasSettedParameter("KojiCode", entity.KojiCode)
        args(3) = CreateHasSettedParameter("KojiMeisyo", entity.KojiMeisyo)
        args(4) = CreateHasSettedParameter("MeisaiCode", entity.MeisaiCode)
        args(5) = CreateHasSettedParameter("BaikaTanka", entity.BaikaTanka)
        args(6) = CreateHasSettedParameter("BaikaKingaku", entity.BaikaKingaku)
        args(7) = CreateHasSettedParameter("GenkaTanka", entity.GenkaTanka)
        args(8) = CreateHasSettedParameter("GenkaKingaku", entity.GenkaKingaku)
        args(9) = CreateHasSettedParameter("Suryo", entity.Suryo)
        args(10) = CreateHasSettedParameter("Tani", entity.Tani)
        args(11) = CreateHasSettedParameter("KosuGokei", entity.KosuGokei)
        args(12) = CreateHasSettedParameter("RecKubun", entity.RecKubun)
        args(13) = CreateHasSettedParameter("OyakoKubun", entity.OyakoKubun)
        args(14) = CreateHasSettedParameter("MeisaGyosu", entity.MeisaGyosu)
        args(15) = CreateHasSettedParameter("Biko", entity.Biko)
        args(16) = CreateHasSettedParameter("Arari", entity.Arari)
        args(17) = CreateHasSettedParameter("ArariRitsu", entity.ArariRitsu)

        ' This overload neither commits nor rolls back, so whether the insert is kept is decided
        ' by the caller's transaction.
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
            ' The column list and the VALUES list must stay aligned one for one, because the
            ' database pairs them by position. Adding a column means adding it in both places and
            ' in Insert1's parameter array.
            .Append("INSERT INTO 雛形工種ファイル " & ControlChars.CrLf)
            '// == カラム名
            .Append("( " & ControlChars.CrLf)
            .Append(vbTab & "明細つなぎ区分,  " & ControlChars.CrLf)
            .Append(vbTab & "行位置,          " & ControlChars.CrLf)
            .Append(vbTab & "工事コード,      " & ControlChars.CrLf)
            .Append(vbTab & "工事名称,        " & ControlChars.CrLf)
            .Append(vbTab & "明細コード,      " & ControlChars.CrLf)
            .Append(vbTab & "売価単価,        " & ControlChars.CrLf)
            .Append(vbTab & "売価金額,        " & ControlChars.CrLf)
            .Append(vbTab & "原価単価,        " & ControlChars.CrLf)
            .Append(vbTab & "原価金額,        " & ControlChars.CrLf)
            .Append(vbTab & "数量,            " & ControlChars.CrLf)
            .Append(vbTab & "単位,            " & ControlChars.CrLf)
            .Append(vbTab & "工数合計,        " & ControlChars.CrLf)
            .Append(vbTab & "レコード区分,    " & ControlChars.CrLf)
            .Append(vbTab & "親子区分,        " & ControlChars.CrLf)
            .Append(vbTab & "明細行数,        " & ControlChars.CrLf)
            .Append(vbTab & "備考,            " & ControlChars.CrLf)
            .Append(vbTab & "粗利,            " & ControlChars.CrLf)
            .Append(vbTab & "粗利率           " & ControlChars.CrLf)
            .Append(") " & ControlChars.CrLf)
            '// == VALUES
            .Append("VALUES " & ControlChars.CrLf)
            .Append("( " & ControlChars.CrLf)
            .Append(vbTab & "@MeisaiTsunagiKubun, " & ControlChars.CrLf)
            .Append(vbTab & "@GyoIchi,            " & ControlChars.CrLf)
            .Append(vbTab & "@KojiCode,           " & ControlChars.CrLf)
            .Append(vbTab & "@KojiMeisyo,         " & ControlChars.CrLf)
            .Append(vbTab & "@MeisaiCode,          " & ControlChars.CrLf)
            .Append(vbTab & "@BaikaTanka,         " & ControlChars.CrLf)
            .Append(vbTab & "@BaikaKingaku,       " & ControlChars.CrLf)
            .Append(vbTab & "@GenkaTanka,         " & ControlChars.CrLf)
            .Append(vbTab & "@GenkaKingaku,       " & ControlChars.CrLf)
            .Append(vbTab & "@Suryo,              " & ControlChars.CrLf)
            .Append(vbTab & "@Tani,               " & ControlChars.CrLf)
            .Append(vbTab & "@KosuGokei,          " & ControlChars.CrLf)
            .Append(vbTab & "@RecKubun,           " & ControlChars.CrLf)
            .Append(vbTab & "@OyakoKubun,         " & ControlChars.CrLf)
            .Append(vbTab & "@MeisaGyosu,         " & ControlChars.CrLf)
            .Append(vbTab & "@Biko,               " & ControlChars.CrLf)
            .Append(vbTab & "@Arari,              " & ControlChars.CrLf)
            .Append(vbTab & "@ArariRitsu          " & ControlChars.CrLf)
            .Append(") " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイルupdate
    '修正
    '------------------------------------------------------------------------------------
    Public Function Update1(ByVal entity As entityHinagataKosyuFile) As Integer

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

        ' The count is 0 when no row has the given group and line position, because UPDATE does
        ' not insert a missing row.
        Return cnt

    End Function

    '------------------------------------------------------------------------------------
    '雛形工種ファイルupdate
    'Withトランザクション関数
    '------------------------------------------------------------------------------------
    Public Function Update1(ByVal tran As IDbTransaction, _
                            ByVal entity As entityHinagataKosyuFile) As Integer

        '引数設定
        Dim args(17) As IDataParameter

        '//=== 引数へデータをセット
        args(0) = CreateHasSettedParameter("MeisaiTsunagiKubun", entity.MeisaiTsunagiKubun)
        ' GyoIchi and MeisaiTsunagiKubun are used both in the SET list and in the WHERE clause.
        ' The other sixteen values become the new contents.
        args(1) = CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        args(2) = CreateHasSettedParameter("KojiCode", entity.KojiCode)
        args(3) = CreateHasSettedParameter("KojiMeisyo", entity.KojiMeisyo)
        args(4) = CreateHasSettedParameter("MeisaiCode", entity.MeisaiCode)
        args(5) = CreateHasSettedParameter("BaikaTanka", entity.BaikaTanka)
        args(6) = CreateHasSettedParameter("BaikaKingaku", entity.BaikaKingaku)
        args(7) = CreateHasSettedParameter("GenkaTanka", entity.GenkaTanka)
        args(8) = CreateHasSettedParameter("GenkaKingaku", entity.GenkaKingaku)
        args(9) = CreateHasSettedParameter("Suryo", entity.Suryo)
        args(10) = CreateHasSettedParameter("Tani", entity.Tani)
        args(11) = CreateHasSettedParameter("KosuGokei", entity.KosuGokei)
        args(12) = CreateHasSettedParameter("RecKubun", entity.RecKubun)
        args(13) = CreateHasSettedParameter("OyakoKubun", entity.OyakoKubun)
        args(14) = CreateHasSettedParameter("MeisaGyosu", entity.MeisaGyosu)
        args(15) = CreateHasSettedParameter("Biko", entity.Biko)
        args(16) = CreateHasSettedParameter("Arari", entity.Arari)
        args(17) = CreateHasSettedParameter("ArariRitsu", entity.ArariRitsu)

        ' Runs under the caller's transaction without committing.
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
            .Append("UPDATE 雛形工種ファイル                  " & ControlChars.CrLf)
            .Append("SET " & ControlChars.CrLf)
            '//=== SET句 (型にあわせてデータ格納された変数(引数)をセット)
            '    明細つなぎ区分 = @MeisaiTsunagiKubun,
            '    行位置         = @GyoIchi,
            '    工事コード     = @KojiCode,
            '    工事名称       = @KojiMeisyo,
            '    明細コード     = @MeisaiCode,
            '    売価単価       = @BaikaTanka,
            '    売価金額       = @BaikaKingaku,
            '    原価単価       = @GenkaTanka,
            '    原価金額       = @GenkaKingaku, 
            '    数量           = @Suryo,
            '    単位           = @Tani,
            '    工数合計       = @KosuGokei,
            '    レコード区分   = @RecKubun,
            '    親子区分       = @OyakoKubun,
            '    明細行数       = @MeisaGyosu,
            '    備考           = @Biko,
            '    粗利           = @Arari,
            '    粗利率         = @ArariRitsu
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKubun, " & ControlChars.CrLf)
            ' 明細つなぎ区分 and 行位置 are set from the same parameters the WHERE clause matches, so they
            ' are rewritten with the values they already hold. With @GyoIchi = 3, only the line at
            ' 3 is found, and it stays at 3. This statement cannot move a line to another group or
            ' position.
            .Append(vbTab & "行位置         = @GyoIchi,            " & ControlChars.CrLf)
            .Append(vbTab & "工事コード     = @KojiCode,           " & ControlChars.CrLf)
            .Append(vbTab & "工事名称       = @KojiMeisyo,         " & ControlChars.CrLf)
            .Append(vbTab & "明細コード     = @MeisaiCode,          " & ControlChars.CrLf)
            .Append(vbTab & "売価単価       = @BaikaTanka,         " & ControlChars.CrLf)
            .Append(vbTab & "売価金額       = @BaikaKingaku,       " & ControlChars.CrLf)
            .Append(vbTab & "原価単価       = @GenkaTanka,         " & ControlChars.CrLf)
            .Append(vbTab & "原価金額       = @GenkaKingaku,       " & ControlChars.CrLf)
            .Append(vbTab & "数量           = @Suryo,              " & ControlChars.CrLf)
            .Append(vbTab & "単位           = @Tani,               " & ControlChars.CrLf)
            .Append(vbTab & "工数合計       = @KosuGokei,          " & ControlChars.CrLf)
            .Append(vbTab & "レコード区分   = @RecKubun,           " & ControlChars.CrLf)
            .Append(vbTab & "親子区分       = @OyakoKubun,         " & ControlChars.CrLf)
            .Append(vbTab & "明細行数       = @MeisaGyosu,         " & ControlChars.CrLf)
            .Append(vbTab & "備考           = @Biko,               " & ControlChars.CrLf)
            .Append(vbTab & "粗利           = @Arari,              " & ControlChars.CrLf)
            .Append(vbTab & "粗利率         = @ArariRitsu          " & ControlChars.CrLf)

            '//=== WHERE句
            '    明細つなぎ区分 = @MeisaiTsunagiKubun AND
            '    行位置 = @GyoIchi
            .Append("WHERE " & ControlChars.CrLf)
            ' Both columns must match, so only the line with that group and 行位置 changes. The other
            ' lines of the same group keep their values.
            .Append(vbTab & "明細つなぎ区分 = @MeisaiTsunagiKubun  " & ControlChars.CrLf)
            .Append("   AND " & ControlChars.CrLf)
            .Append(vbTab & "行位置         = @GyoIchi             " & ControlChars.CrLf)

        End With

        Return WkSQL.ToString

    End Function

End Class
End Namespace
