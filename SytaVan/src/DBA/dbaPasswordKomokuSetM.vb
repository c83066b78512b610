' Reads and deletes rows of パスワード項目設定マスタ, and also counts rows of パスワード項目マスタ. Each public method
' binds its inputs as parameters and runs the SQL from a matching private builder. SelectListData
' filters by 階層 and can hide rows with グループNo 9. SelectListData2 looks up rows by ID. Both list
' methods return Nothing instead of an empty table. Delete removes rows by the entity's ID on a
' transaction that the caller supplies.
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon

Imports MelleRa.DBA.Helper
Imports System.Text
Imports System.Data.OleDb

Imports SytaVan.Common
Imports SytaVan.Entity
Namespace DBA
Public Class dbaPasswordKomokuSetM
    Inherits DataAccessBase
#Region "一覧データ取得"
    ''' <summary>
    ''' 一覧データを取得する処理
    ''' </summary>
    ''' <returns>取得したデータセット</returns>
    Public Function SelectListData(ByVal intKaiso As Integer, ByVal bolKanri As Boolean) As System.Data.DataTable
        Dim ds As DataSet = Nothing                '一覧データセット
        ' Only 階層 is bound as a parameter; bolKanri changes the SQL text instead of binding a
        ' value.
        Dim parameters(0) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("Kaiso", intKaiso)

        '一覧データの取得
        ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.OleDb), System.Data.CommandType.Text, CreateListDataSQL(intKaiso, bolKanri), parameters)
        '検索結果がなし、あるいはエラーの場合
        If IsNothing(ds) Then
            ' A missing dataset, a missing table and zero rows all return Nothing, so callers must
            ' test for Nothing rather than for an empty table.
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        '一覧データセットを返す
        Return ds.Tables(0)

    End Function
#End Region

#Region "一覧データ取得SQL文の作成"
    ''' <summary>
    ''' 一覧データ取得SQL文の作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateListDataSQL(ByVal intKaiso As Integer, ByVal bolKanri As Boolean) As String

        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード項目設定マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' 階層 is always required, so it serves as the first WHERE term and the optional filter
            ' can follow with AND.
            .Append("   階層 = @Kaiso " & vbCrLf)
            '管理ユーザー表示チェック
            If bolKanri = False Then
                ' When bolKanri is False, rows with グループNo 9 are left out; e.g. SelectListData(1,
                ' True) returns every row at 階層 1, and SelectListData(1, False) returns the same
                ' rows minus those with グループNo 9.
                .Append("AND " & vbCrLf)
                .Append("   グループNo <> 9 " & vbCrLf)
            End If
            .Append("Order By " & vbCrLf)
            ' Rows are returned in 項目NO order.
            .Append("	項目NO " & vbCrLf)
        End With

        Return sql.ToString

    End Function
#End Region

#Region "件数取得"
    ''' <summary>
    ''' 件数を取得する処理
    ''' </summary>
    ''' <returns>件数</returns>
    Public Function SelectCount(ByVal strTabNo As String, ByVal strHyoji As String) As Integer
        ' Reads パスワード項目マスタ, not the パスワード項目設定マスタ used by the rest of this class. It returns the
        ' number of distinct 項目名 values that match the non-empty inputs, the same query as the
        ' count in dbaPasswordKomokuM.
        Dim Cnt As Integer
        Dim parameters(1) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("TabNo", strTabNo)
        parameters(1) = CreateHasSettedParameter("Hyoji", strHyoji)

        '一覧データの取得
        Cnt = CInt(ExecuteScalar(GetConnection("1", "外堀", "", ConnectionType.OleDb), System.Data.CommandType.Text, CreateCountSQL(strTabNo, strHyoji), parameters))

        If IsNothing(Cnt) Then
            Return 0
        End If

        Return Cnt

    End Function
#End Region

#Region "件数取得SQL文の作成"
    ''' <summary>
    ''' 件数取得SQL文の作成
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateCountSQL(ByVal strTabNo As String, ByVal strHyoji As String) As String

        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            ' Rows that share a 項目名 are counted once.
            .Append("	COUNT(DISTINCT 項目名) as 件数  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード項目マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Rows with an empty タブNO are never counted; this fixed term also lets the optional
            ' filters start with AND.
            .Append("   タブNO <> ''        " & vbCrLf)
            'タブNO
            If strTabNo <> "" Then
                ' Only non-empty inputs add a filter, since VB compares Nothing as equal to "".
                .Append("AND " & vbCrLf)
                .Append("   タブNO = @TabNo   " & vbCrLf)
            End If
            '表示チェック
            If strHyoji <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   表示 = @Hyoji   " & vbCrLf)
            End If

        End With

        Return sql.ToString

    End Function
#End Region

#Region "一覧データ取得"
    ''' <summary>
    ''' 一覧データを取得する処理
    ''' </summary>
    ''' <returns>取得したデータセット</returns>
    Public Function SelectListData2(ByVal strID As String) As System.Data.DataTable
        Dim ds As DataSet = Nothing                '一覧データセット
        ' The parameter name strID matches the @strID placeholder in CreateListDataSQL2. That SQL
        ' has no optional parts, so the builder takes no arguments.
        Dim parameters(0) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("strID", strID)

        '一覧データの取得
        ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.OleDb), System.Data.CommandType.Text, CreateListDataSQL2(), parameters)
        '検索結果がなし、あるいはエラーの場合
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        ElseIf ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        '一覧データセットを返す
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Builds a fixed query with a single ID condition, so the same text serves every call.
    ''' </summary>
    Private Function CreateListDataSQL2() As String

        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード項目設定マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Returns every row whose ID equals the input. There is no ORDER BY, so the row order
            ' is left to the database.
            .Append("   ID = @strID " & vbCrLf)

        End With

        Return sql.ToString

    End Function
#End Region


    ''' <summary>
    ''' パスワード項目設定マスタの指定データを削除する処理
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">エンティティクラス</param>
    ''' <returns>作用行数</returns>
    Public Function Delete(ByVal tran As System.Data.IDbTransaction, _
                           ByVal entity As entityPasswordKomokuSetM) As Integer

        ' Only entity.ID decides which rows are removed; no other field of the entity is read. The
        ' command runs on the caller's transaction, so the deletion is committed or rolled back by
        ' the caller.
        Dim parameters(0) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("@ID", entity.ID)

        'パスワード項目設定マスタ　削除処理の実行
        Return ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL, parameters)

    End Function

    ''' <summary>
    ''' パスワード項目設定マスタの指定データを削除するSQL文を作成する処理
    ''' </summary>
    ''' <returns>SQL文</returns>
    Private Function CreateDeleteSQL() As String
        'ビルダーの初期化
        Dim sql As New StringBuilder

        With sql
            ' Every row whose ID equals the bound value is deleted. When none match, Delete
            ' returns 0.
            .Append("DELETE FROM パスワード項目設定マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	ID = @ID " & vbCrLf)
        End With

        Return sql.ToString()

    End Function

End Class
End Namespace
