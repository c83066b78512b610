' Reads the パスワード項目マスタ table, returning either a filtered list or a count. Each job is split into
' a public method and a private SQL builder. The public method binds its inputs as parameters and
' runs the builder's SQL on the connection from GetConnection. The builder adds a WHERE filter
' only for inputs that are not empty. Each call builds its own SQL and parameter array, so nothing
' is kept between calls.
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon

Imports MelleRa.DBA.Helper
Imports System.Text
Imports System.Data.OleDb

Imports SytaVan.Common
Imports SytaVan.Entity
Namespace DBA
Public Class dbaPasswordKomokuM
    Inherits DataAccessBase
#Region "一覧データ取得"
    ''' <summary>
    ''' 一覧データを取得する処理
    ''' </summary>
    ''' <returns>取得したデータセット</returns>
    Public Function SelectListData(ByVal strTabNo As String, ByVal strKomokuNo As String, ByVal strHyojijun As String _
                                   , ByVal strKomokuMei As String, ByVal strHyoji As String) As System.Data.DataTable
        Dim ds As DataSet = Nothing                '一覧データセット
        ' Five parameters are always created, one per input, even for inputs that the builder
        ' leaves out of the WHERE clause.
        Dim parameters(4) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("TabNo", strTabNo)
        parameters(1) = CreateHasSettedParameter("KomokuNo", strKomokuNo)
        parameters(2) = CreateHasSettedParameter("Hyojijun", strHyojijun)
        parameters(3) = CreateHasSettedParameter("KomokuMei", strKomokuMei)
        parameters(4) = CreateHasSettedParameter("Hyoji", strHyoji)

        '一覧データの取得
        ds = ExecuteDataset(GetConnection("1", "外堀", "", ConnectionType.OleDb), System.Data.CommandType.Text, CreateListDataSQL(strTabNo, strKomokuNo, strHyojijun, strKomokuMei, strHyoji), parameters)
        '検索結果がなし、あるいはエラーの場合
        If IsNothing(ds) Then
            ' A missing dataset, a missing table and zero rows all return Nothing rather than an
            ' empty table, so callers must test for Nothing before reading rows.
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
    Private Function CreateListDataSQL(ByVal strTabNo As String, ByVal strKomokuNo As String, ByVal strHyojijun As String _
                                    , ByVal strKomokuMei As String, ByVal strHyoji As String) As String

        Dim sql As New StringBuilder

        With sql
            .Append("Select " & vbCrLf)
            .Append("	*  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード項目マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This fixed condition gives WHERE a first term, so each optional filter below can
            ' begin with AND; it also drops rows whose ID is an empty string.
            .Append("   ID <> ''        " & vbCrLf)
            'タブNO
            If strTabNo <> "" Then
                ' VB string comparison treats Nothing like "", so a Nothing or empty input adds no
                ' filter; e.g. strTabNo = "2" with the other inputs empty gives WHERE ID <> '' AND
                ' タブNO = @TabNo, followed by the ORDER BY.
                .Append("AND " & vbCrLf)
                .Append("   タブNO = @TabNo   " & vbCrLf)
            End If
            '項目NO
            If strKomokuNo <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   項目NO = @KomokuNo   " & vbCrLf)
            End If
            '表示順
            If strHyojijun <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   表示順 = @Hyojijun   " & vbCrLf)
            End If
            '項目名称
            If strKomokuMei <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   項目名称 = @KomokuMei   " & vbCrLf)
            End If
            '表示チェック
            If strHyoji <> "" Then
                .Append("AND " & vbCrLf)
                .Append("   表示 = @Hyoji   " & vbCrLf)
            End If
            'ORDER
            .Append("Order By " & vbCrLf)
            ' Rows come back grouped by タブNO, then ordered by 項目NO and 表示順 within each group.
            .Append("	タブNO,項目NO,表示順 " & vbCrLf)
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
        Dim Cnt As Integer
        ' Both parameters are created even when the builder leaves their condition out.
        Dim parameters(1) As System.Data.IDataParameter       'パラメータ配列

        '入力条件をパラメータに設定する
        parameters(0) = CreateHasSettedParameter("TabNo", strTabNo)
        parameters(1) = CreateHasSettedParameter("Hyoji", strHyoji)

        '一覧データの取得
        Cnt = CInt(ExecuteScalar(GetConnection("1", "外堀", "", ConnectionType.OleDb), System.Data.CommandType.Text, CreateCountSQL(strTabNo, strHyoji), parameters))

        'データ件数の取得
        If IsNothing(Cnt) Then
            Return 0
        End If

        ' The scalar is the number of distinct 項目名 values that pass the filters, not the number of
        ' matching rows.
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
            ' Rows that share a 項目名 count once; e.g. three matching rows named A, A and B give 2.
            .Append("	COUNT(DISTINCT 項目名) as 件数  " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	パスワード項目マスタ " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' Here the fixed first term is on タブNO rather than ID, so rows with an empty タブNO are
            ' never counted; it also lets the optional filters start with AND.
            .Append("   タブNO <> ''        " & vbCrLf)
            'タブNO
            If strTabNo <> "" Then
                ' The same empty-input rule as the list builder applies: only non-empty inputs add
                ' a filter.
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
End Class
End Namespace
