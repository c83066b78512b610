' Reads and writes rows of the システム設定ファイル table over a SQL Server connection. Each row is keyed by
' 区分 and 位置 and carries thirty text columns, 設定値01 to 設定値30. Each public method pairs with a
' private builder that returns parameterized SQL text; the public method creates the named
' parameters, gets a connection from MelleRa.DBA.Helper.GetConnection with the same arguments
' everywhere, and runs the text. Read methods return either a DataTable or an
' entitySystemSetteiFile filled from the first row by ConvertDataSetToEntity, and return Nothing
' when no row is found. Each write has two overloads: one opens its own connection and
' ReadCommitted transaction, commits and disposes them, while the other runs inside a transaction
' the caller supplies and leaves commit or rollback to the caller.
#Region " Option "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports MelleRa.DBA.DbCommon
Imports MelleRa.DBA.Helper
Imports System.Text
Imports SytaVan.Entity
Imports EvmeFen
#End Region

Namespace DBA

    ''' <summary>
    ''' システム設定ファイルにアクセスを行います。
    ''' </summary>
    Public Class dbaSystemSetteiFile
        Inherits MelleRa.DBA.DataAccessBase

#Region "列挙体"

#End Region

#Region "プロパティ"

#End Region

#Region "変数"

#End Region

#Region "コンストラクタ"

#End Region

#Region "デストラクタ"

#End Region

#Region "外部公開関数 検索用"

        ''' <summary>
        ''' システム設定ファイルより一覧情報を取得します。
        ''' </summary>
        ''' <returns>システム設定ファイル一覧情報</returns>
        ''' <remarks>システム設定ファイルより一覧情報を取得します。</remarks>
        Public Function SelectListData(ByVal strKubun As String, ByVal strIchi As String) As DataTable
            Dim dsResult As DataSet = Nothing

            ' Both parameters are always built, while CreateListDataSQL decides from the same two
            ' strings whether @Kubun and @Ichi appear in the text, so the parameter list and the
            ' text come from the same inputs.
            Dim prms(1) As IDataParameter
            ' @Kubun and @Ichi are the names the WHERE fragments of CreateListDataSQL refer to;
            ' renaming one here means renaming it in that text too.
            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", strKubun)
            prms(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", strIchi)

            ' The SQL text is built from the same arguments, so an empty strKubun or strIchi
            ' removes that filter instead of matching rows whose column is empty. For example,
            ' strKubun = "A" with strIchi = "" returns every row with 区分 = "A" across all 位置
            ' values, sorted by 位置.
            dsResult = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                                CommandType.Text, CreateListDataSQL(strKubun, strIchi), prms)
            'データなし
            If IsNothing(dsResult) Then
                ' Three no-data outcomes (no DataSet, no first table, zero rows) all return
                ' Nothing rather than an empty table, so callers must test for Nothing before
                ' reading rows.
                Return Nothing
            ElseIf IsNothing(dsResult.Tables(0)) Then
                Return Nothing
            ElseIf dsResult.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Only the first table is returned; the single SELECT produces one result set, ordered
            ' by 区分 then 位置.
            Return dsResult.Tables(0)
        End Function

        ''' <summary>
        ''' システム設定ファイル一覧情報取得用SQL作成処理
        ''' </summary>
        ''' <returns>SELECT文</returns>
        ''' <remarks>システム設定ファイル一覧情報取得用SQLを作成します。</remarks>
        Private Function CreateListDataSQL(ByVal strKubun As String, ByVal strIchi As String) As String
            ' Builds a SELECT of the two key columns and all thirty setting columns. Each fragment
            ' ends with vbNewLine and the padding spaces only separate tokens, so when editing the
            ' column lines, only the commas need checking.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("Select                 " & vbNewLine)
                .Append(" 区分,                 " & vbNewLine)
                .Append(" 位置,                 " & vbNewLine)
                .Append(" 設定値01,             " & vbNewLine)
                .Append(" 設定値02,             " & vbNewLine)
                .Append(" 設定値03,             " & vbNewLine)
                .Append(" 設定値04,             " & vbNewLine)
                .Append(" 設定値05,             " & vbNewLine)
                .Append(" 設定値06,             " & vbNewLine)
                .Append(" 設定値07,             " & vbNewLine)
                .Append(" 設定値08,             " & vbNewLine)
                .Append(" 設定値09,             " & vbNewLine)
                .Append(" 設定値10,             " & vbNewLine)
                .Append(" 設定値11,             " & vbNewLine)
                .Append(" 設定値12,             " & vbNewLine)
                .Append(" 設定値13,             " & vbNewLine)
                .Append(" 設定値14,             " & vbNewLine)
                .Append(" 設定値15,             " & vbNewLine)
                .Append(" 設定値16,             " & vbNewLine)
                .Append(" 設定値17,             " & vbNewLine)
                .Append(" 設定値18,             " & vbNewLine)
                .Append(" 設定値19,             " & vbNewLine)
                .Append(" 設定値20,             " & vbNewLine)
                .Append(" 設定値21,             " & vbNewLine)
                .Append(" 設定値22,             " & vbNewLine)
                .Append(" 設定値23,             " & vbNewLine)
                .Append(" 設定値24,             " & vbNewLine)
                .Append(" 設定値25,             " & vbNewLine)
                .Append(" 設定値26,             " & vbNewLine)
                .Append(" 設定値27,             " & vbNewLine)
                .Append(" 設定値28,             " & vbNewLine)
                .Append(" 設定値29,             " & vbNewLine)
                ' Last column of the list, so it has no trailing comma; adding a column after it
                ' means adding a comma here.
                .Append(" 設定値30              " & vbNewLine)
                .Append("From                   " & vbNewLine)
                .Append(" システム設定ファイル  " & vbNewLine)
                .Append("Where                  " & vbNewLine)
                ' This base condition is always present, so each optional filter below can start
                ' with And. It also drops rows whose 区分 is empty and, because NULL <> '' is not
                ' true in SQL, rows whose 区分 is NULL.
                .Append("      区分 <> ''       " & vbNewLine)
                ' VB treats a Nothing string as equal to "" in this comparison, so both Nothing
                ' and "" skip the 区分 filter and leave every non-empty 区分 in the result.
                If strKubun <> "" Then
                    .Append("And                    " & vbNewLine)
                    .Append("    区分 = @Kubun    " & vbNewLine)
                End If
                ' Independent of the 区分 filter: with strKubun = "" and strIchi = "B", rows with 位置
                ' = "B" under every 区分 are returned.
                If strIchi <> "" Then
                    .Append("And                    " & vbNewLine)
                    .Append("    位置 = @Ichi    " & vbNewLine)
                End If

                ' Rows come back grouped by 区分 and, within each group, ordered by 位置.
                .Append("Order By               " & vbNewLine)
                .Append("	区分, 位置          " & vbNewLine)

            End With

            ' The text differs between calls only by the two optional condition pairs, so four
            ' query shapes are possible: no filter, 区分 only, 位置 only, or both.
            Return buf.ToString()
        End Function

        ''' <summary>
        ''' システム設定ファイルより一覧情報を取得します。
        ''' </summary>
        ''' <returns>システム設定ファイル一覧情報</returns>
        ''' <remarks>システム設定ファイルより一覧情報を取得します。</remarks>
        Public Function SelectListData2(ByVal strKubun As String) As DataTable
            Dim dsResult As DataSet = Nothing

            ' Only slot 0 is assigned; @Kubun is the only parameter name CreateListDataSQL2 can
            ' place in the text.
            Dim prms(1) As IDataParameter
            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", strKubun)

            ' Same flow as SelectListData, but with no 位置 filter. It returns every 位置 under the
            ' given 区分, or every row with a non-empty 区分 when strKubun is Nothing or empty.
            dsResult = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                                CommandType.Text, CreateListDataSQL2(strKubun), prms)
            'データなし
            If IsNothing(dsResult) Then
                Return Nothing
            ElseIf IsNothing(dsResult.Tables(0)) Then
                Return Nothing
            ElseIf dsResult.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            ' Same column set and ordering as SelectListData, so the result has the same shape.
            Return dsResult.Tables(0)
        End Function

        ''' <summary>
        ''' システム設定ファイル一覧情報取得用SQL作成処理
        ''' </summary>
        ''' <returns>SELECT文</returns>
        ''' <remarks>システム設定ファイル一覧情報取得用SQLを作成します。</remarks>
        Private Function CreateListDataSQL2(ByVal strKubun As String) As String
            ' Same text as CreateListDataSQL up to the WHERE clause; only the optional 区分
            ' condition is kept.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("Select                 " & vbNewLine)
                .Append(" 区分,                 " & vbNewLine)
                .Append(" 位置,                 " & vbNewLine)
                .Append(" 設定値01,             " & vbNewLine)
                .Append(" 設定値02,             " & vbNewLine)
                .Append(" 設定値03,             " & vbNewLine)
                .Append(" 設定値04,             " & vbNewLine)
                .Append(" 設定値05,             " & vbNewLine)
                .Append(" 設定値06,             " & vbNewLine)
                .Append(" 設定値07,             " & vbNewLine)
                .Append(" 設定値08,             " & vbNewLine)
                .Append(" 設定値09,             " & vbNewLine)
                .Append(" 設定値10,             " & vbNewLine)
                .Append(" 設定値11,             " & vbNewLine)
                .Append(" 設定値12,             " & vbNewLine)
                .Append(" 設定値13,             " & vbNewLine)
                .Append(" 設定値14,             " & vbNewLine)
                .Append(" 設定値15,             " & vbNewLine)
                .Append(" 設定値16,             " & vbNewLine)
                .Append(" 設定値17,             " & vbNewLine)
                .Append(" 設定値18,             " & vbNewLine)
                .Append(" 設定値19,             " & vbNewLine)
                .Append(" 設定値20,             " & vbNewLine)
                .Append(" 設定値21,             " & vbNewLine)
                .Append(" 設定値22,             " & vbNewLine)
                .Append(" 設定値23,             " & vbNewLine)
                .Append(" 設定値24,             " & vbNewLine)
                .Append(" 設定値25,             " & vbNewLine)
                .Append(" 設定値26,             " & vbNewLine)
                .Append(" 設定値27,             " & vbNewLine)
                .Append(" 設定値28,             " & vbNewLine)
                .Append(" 設定値29,             " & vbNewLine)
                .Append(" 設定値30              " & vbNewLine)
                .Append("From                   " & vbNewLine)
                .Append(" システム設定ファイル  " & vbNewLine)
                .Append("Where                  " & vbNewLine)
                .Append("      区分 <> ''       " & vbNewLine)
                ' As in CreateListDataSQL, a Nothing or empty strKubun leaves only the 区分 <> ''
                ' condition.
                If strKubun <> "" Then
                    .Append("And                    " & vbNewLine)
                    .Append("    区分 = @Kubun    " & vbNewLine)
                End If

                .Append("Order By               " & vbNewLine)
                .Append("	区分, 位置          " & vbNewLine)

            End With

            ' Two possible shapes: with or without the 区分 = @Kubun pair.
            Return buf.ToString()
        End Function


        ''' <summary>
        ''' システム設定ファイルを取得します。
        ''' </summary>
        ''' <returns>システム設定ファイル情報</returns>
        ''' <remarks>システム設定ファイルを取得します。</remarks>
        Public Function SelectDataEntity(ByVal strKubun As String, ByVal strIchi As String) As entitySystemSetteiFile
            Dim dsResult As DataSet = Nothing

            ' Both key parameters are needed here. CreateListDataEntitySQL names @Kubun and @Ichi
            ' unconditionally, so an empty argument matches only rows holding that exact value
            ' rather than dropping the filter.
            Dim prms(1) As IDataParameter
            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", strKubun)
            prms(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", strIchi)

            ' The builder takes no arguments; the filter values reach the query only through prms.
            dsResult = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                                CommandType.Text, CreateListDataEntitySQL(), prms)
            'データなし
            If IsNothing(dsResult) Then
                Return Nothing
            ElseIf IsNothing(dsResult.Tables(0)) Then
                Return Nothing
            ElseIf dsResult.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            ' ConvertDataSetToEntity reads only the first row. With both key columns in the WHERE
            ' clause this is the row for that key. If several rows share the key, the first one
            ' the server returns is used, since the query has no ORDER BY.
            Return ConvertDataSetToEntity(dsResult.Tables(0))
        End Function

        ''' <summary>
        ''' システム設定ファイルを取得します。
        ''' </summary>
        ''' <returns>システム設定ファイル情報</returns>
        ''' <remarks>システム設定ファイルを取得します。</remarks>
        Public Function SelectDataEntity2(ByVal strKubun As String) As entitySystemSetteiFile
            Dim dsResult As DataSet = Nothing

            ' Only @Kubun is assigned, matching the single placeholder in
            ' CreateListDataEntitySQL2.
            Dim prms(1) As IDataParameter
            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", strKubun)

            ' Matches on 区分 alone, so several rows with different 位置 values can come back.
            dsResult = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), _
                                                CommandType.Text, CreateListDataEntitySQL2(), prms)
            'データなし
            If IsNothing(dsResult) Then
                Return Nothing
            ElseIf IsNothing(dsResult.Tables(0)) Then
                Return Nothing
            ElseIf dsResult.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            ' Only the first returned row becomes the entity, and the query has no ORDER BY, so
            ' which 位置 that is depends on the server's row order. SelectListData2 returns every
            ' row for the 区分 when all of them are needed.
            Return ConvertDataSetToEntity(dsResult.Tables(0))
        End Function


        ''' <summary>
        ''' システム設定ファイルを取得用SQL作成処理
        ''' </summary>
        ''' <returns>SELECT文</returns>
        ''' <remarks>システム設定ファイル取得用SQLを作成します。</remarks>
        Private Function CreateListDataEntitySQL2() As String
            ' Unlike CreateListDataSQL2, the 区分 condition is unconditional and there is no ORDER
            ' BY. The column list must stay in step with the column names read by
            ' ConvertDataSetToEntity.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("Select                 " & vbNewLine)
                .Append(" 区分,                 " & vbNewLine)
                .Append(" 位置,                 " & vbNewLine)
                .Append(" 設定値01,             " & vbNewLine)
                .Append(" 設定値02,             " & vbNewLine)
                .Append(" 設定値03,             " & vbNewLine)
                .Append(" 設定値04,             " & vbNewLine)
                .Append(" 設定値05,             " & vbNewLine)
                .Append(" 設定値06,             " & vbNewLine)
                .Append(" 設定値07,             " & vbNewLine)
                .Append(" 設定値08,             " & vbNewLine)
                .Append(" 設定値09,             " & vbNewLine)
                .Append(" 設定値10,             " & vbNewLine)
                .Append(" 設定値11,             " & vbNewLine)
                .Append(" 設定値12,             " & vbNewLine)
                .Append(" 設定値13,             " & vbNewLine)
                .Append(" 設定値14,             " & vbNewLine)
                .Append(" 設定値15,             " & vbNewLine)
                .Append(" 設定値16,             " & vbNewLine)
                .Append(" 設定値17,             " & vbNewLine)
                .Append(" 設定値18,             " & vbNewLine)
                .Append(" 設定値19,             " & vbNewLine)
                .Append(" 設定値20,             " & vbNewLine)
                .Append(" 設定値21,             " & vbNewLine)
                .Append(" 設定値22,             " & vbNewLine)
                .Append(" 設定値23,             " & vbNewLine)
                .Append(" 設定値24,             " & vbNewLine)
                .Append(" 設定値25,             " & vbNewLine)
                .Append(" 設定値26,             " & vbNewLine)
                .Append(" 設定値27,             " & vbNewLine)
                .Append(" 設定値28,             " & vbNewLine)
                .Append(" 設定値29,             " & vbNewLine)
                .Append(" 設定値30              " & vbNewLine)
                .Append("From                   " & vbNewLine)
                .Append(" システム設定ファイル  " & vbNewLine)
                .Append("Where                  " & vbNewLine)
                .Append(" 区分 = @Kubun      " & vbNewLine)
            End With

            Return buf.ToString()
        End Function

        ''' <summary>
        ''' DataSetをEntityに変換します。
        ''' </summary>
        ''' <returns> システム設定ファイル情報Entity</returns>
        ''' <remarks>DataSetをEntityに変換します。</remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entitySystemSetteiFile
            ' Copies the first row of dt into a new entity column by column, mapping 区分 to Kubun,
            ' 位置 to Ichi and 設定値NN to SetteiNN. It needs at least one row, which both callers
            ' check through Rows.Count first. Every column name read here must appear in the
            ' SELECT list of the query that produced dt, or the DataRow indexer throws an
            ' ArgumentException for that name.
            Dim dr As DataRow

            Dim entity As New entitySystemSetteiFile

            With entity
                ' Rows after the first are ignored.
                dr = dt.Rows(0)
                ' All thirty-two properties are filled with the same Converter.ConvNullToString
                ' call and the same "" argument; only the column name and target property change
                ' from line to line.
                .Kubun = Converter.ConvNullToString(dr("区分"), "")
                .Ichi = Converter.ConvNullToString(dr("位置"), "")
                .Settei01 = Converter.ConvNullToString(dr("設定値01"), "")
                .Settei02 = Converter.ConvNullToString(dr("設定値02"), "")
                .Settei03 = Converter.ConvNullToString(dr("設定値03"), "")
                .Settei04 = Converter.ConvNullToString(dr("設定値04"), "")
                .Settei05 = Converter.ConvNullToString(dr("設定値05"), "")
                .Settei06 = Converter.ConvNullToString(dr("設定値06"), "")
                .Settei07 = Converter.ConvNullToString(dr("設定値07"), "")
                .Settei08 = Converter.ConvNullToString(dr("設定値08"), "")
                .Settei09 = Converter.ConvNullToString(dr("設定値09"), "")
                .Settei10 = Converter.ConvNullToString(dr("設定値10"), "")
                .Settei11 = Converter.ConvNullToString(dr("設定値11"), "")
                .Settei12 = Converter.ConvNullToString(dr("設定値12"), "")
                .Settei13 = Converter.ConvNullToString(dr("設定値13"), "")
                .Settei14 = Converter.ConvNullToString(dr("設定値14"), "")
                .Settei15 = Converter.ConvNullToString(dr("設定値15"), "")
                .Settei16 = Converter.ConvNullToString(dr("設定値16"), "")
                .Settei17 = Converter.ConvNullToString(dr("設定値17"), "")
                .Settei18 = Converter.ConvNullToString(dr("設定値18"), "")
                .Settei19 = Converter.ConvNullToString(dr("設定値19"), "")
                .Settei20 = Converter.ConvNullToString(dr("設定値20"), "")
                .Settei21 = Converter.ConvNullToString(dr("設定値21"), "")
                .Settei22 = Converter.ConvNullToString(dr("設定値22"), "")
                .Settei23 = Converter.ConvNullToString(dr("設定値23"), "")
                .Settei24 = Converter.ConvNullToString(dr("設定値24"), "")
                .Settei25 = Converter.ConvNullToString(dr("設定値25"), "")
                .Settei26 = Converter.ConvNullToString(dr("設定値26"), "")
                .Settei27 = Converter.ConvNullToString(dr("設定値27"), "")
                .Settei28 = Converter.ConvNullToString(dr("設定値28"), "")
                .Settei29 = Converter.ConvNullToString(dr("設定値29"), "")
                .Settei30 = Converter.ConvNullToString(dr("設定値30"), "")
            End With

            Return entity
        End Function

        ''' <summary>
        ''' システム設定ファイルを取得用SQL作成処理
        ''' </summary>
        ''' <returns>SELECT文</returns>
        ''' <remarks>システム設定ファイル取得用SQLを作成します。</remarks>
        Private Function CreateListDataEntitySQL() As String
            ' Requires both @Kubun and @Ichi. Matching both key columns targets the same row that
            ' Update and Update2 address with the same pair.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("Select                 " & vbNewLine)
                .Append(" 区分,                 " & vbNewLine)
                .Append(" 位置,                 " & vbNewLine)
                .Append(" 設定値01,             " & vbNewLine)
                .Append(" 設定値02,             " & vbNewLine)
                .Append(" 設定値03,             " & vbNewLine)
                .Append(" 設定値04,             " & vbNewLine)
                .Append(" 設定値05,             " & vbNewLine)
                .Append(" 設定値06,             " & vbNewLine)
                .Append(" 設定値07,             " & vbNewLine)
                .Append(" 設定値08,             " & vbNewLine)
                .Append(" 設定値09,             " & vbNewLine)
                .Append(" 設定値10,             " & vbNewLine)
                .Append(" 設定値11,             " & vbNewLine)
                .Append(" 設定値12,             " & vbNewLine)
                .Append(" 設定値13,             " & vbNewLine)
                .Append(" 設定値14,             " & vbNewLine)
                .Append(" 設定値15,             " & vbNewLine)
                .Append(" 設定値16,             " & vbNewLine)
                .Append(" 設定値17,             " & vbNewLine)
                .Append(" 設定値18,             " & vbNewLine)
                .Append(" 設定値19,             " & vbNewLine)
                .Append(" 設定値20,             " & vbNewLine)
                .Append(" 設定値21,             " & vbNewLine)
                .Append(" 設定値22,             " & vbNewLine)
                .Append(" 設定値23,             " & vbNewLine)
                .Append(" 設定値24,             " & vbNewLine)
                .Append(" 設定値25,             " & vbNewLine)
                .Append(" 設定値26,             " & vbNewLine)
                .Append(" 設定値27,             " & vbNewLine)
                .Append(" 設定値28,             " & vbNewLine)
                .Append(" 設定値29,             " & vbNewLine)
                .Append(" 設定値30              " & vbNewLine)
                .Append("From                   " & vbNewLine)
                .Append(" システム設定ファイル  " & vbNewLine)
                .Append("Where                  " & vbNewLine)
                .Append(" 区分 = @Kubun      " & vbNewLine)
                .Append("And                    " & vbNewLine)
                .Append(" 位置 = @Ichi          " & vbNewLine)
            End With

            ' Fixed text: the statement is identical on every call, and values arrive only through
            ' the parameters.
            Return buf.ToString()
        End Function
#End Region

#Region "外部公開関数 登録用"
        ''' <summary>
        ''' システム設定ファイル情報を登録します(新規追加)。
        ''' </summary>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報を登録します(新規追加)。</remarks>
        Public Function Insert(ByVal entity As entitySystemSetteiFile) As Integer
            Dim returnCount As Integer = 0

            'コネクション取得
            Dim connection As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            ' Declared before Try so Catch and Finally can test whether a transaction was ever
            ' started; if connection.Open fails, tran is still Nothing and no rollback is
            ' attempted.
            Dim tran As IDbTransaction = Nothing
            Try
                ' Opened inside Try, so the Finally block disposes the connection even when
                ' opening fails.
                connection.Open()

                'トランザクション開始
                tran = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                ' Delegates to the transaction overload, then commits; the commit is reached only
                ' if the insert returned normally.
                returnCount = Insert(tran, entity)

                'コミット処理
                tran.Commit()
            Catch ex As Exception
                ' Rollback undoes the uncommitted insert when the insert or the commit throws
                ' after the transaction began.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' Bare Throw rethrows the original exception with its stack trace, so callers see
                ' the database error unwrapped.
                Throw
            Finally
                ' The transaction is disposed before the connection that owns it.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            ' On a normal return this is the affected-row count reported by ExecuteNonQuery for
            ' the INSERT; any failure leaves through the rethrow instead.
            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報を登録します(新規追加)。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報を登録します(新規追加)。</remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entitySystemSetteiFile) As Integer
            ' Runs on tran's connection and neither commits nor rolls back. The caller that owns
            ' tran decides, so this insert can share one transaction with other writes.
            Dim returnCount As Integer

            ' Thirty-two slots (prms(31) declares indexes 0 to 31), one per column of
            ' CreateInsertSQL; each name here must equal a placeholder in that text.
            Dim prms(31) As IDataParameter

            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            prms(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            ' SetteiNN goes to @SetteiNN in slot NN plus one; for example, Settei12 lands in slot
            ' 13 and Settei30 in slot 31.
            prms(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei01", entity.Settei01)
            prms(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei02", entity.Settei02)
            prms(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei03", entity.Settei03)
            prms(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei04", entity.Settei04)
            prms(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei05", entity.Settei05)
            prms(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei06", entity.Settei06)
            prms(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei07", entity.Settei07)
            prms(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei08", entity.Settei08)
            prms(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei09", entity.Settei09)
            prms(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei10", entity.Settei10)
            prms(12) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei11", entity.Settei11)
            prms(13) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei12", entity.Settei12)
            prms(14) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei13", entity.Settei13)
            prms(15) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei14", entity.Settei14)
            prms(16) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei15", entity.Settei15)
            prms(17) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei16", entity.Settei16)
            prms(18) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei17", entity.Settei17)
            prms(19) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei18", entity.Settei18)
            prms(20) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei19", entity.Settei19)
            prms(21) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei20", entity.Settei20)
            prms(22) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei21", entity.Settei21)
            prms(23) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei22", entity.Settei22)
            prms(24) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei23", entity.Settei23)
            prms(25) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei24", entity.Settei24)
            prms(26) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei25", entity.Settei25)
            prms(27) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei26", entity.Settei26)
            prms(28) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei27", entity.Settei27)
            prms(29) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei28", entity.Settei28)
            prms(30) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei29", entity.Settei29)
            prms(31) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei30", entity.Settei30)

            ' CreateInsertSQL is written without parentheses, which VB still treats as a call, so
            ' the text is rebuilt on every insert.
            returnCount = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, prms)

            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報を登録します(新規追加)用SQL作成処理
        ''' </summary>
        ''' <returns>INSERT文</returns>
        ''' <remarks> システム設定ファイル情報を登録します(新規追加)用SQLを作成します。</remarks>
        Private Function CreateInsertSQL() As String
            ' Builds a single-row INSERT covering both key columns and all thirty settings. The
            ' column list and the VALUES list must keep the same count (32) and order, because
            ' INSERT pairs them by position; moving a line in only one list would store a value in
            ' the wrong column.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("INSERT INTO システム設定ファイル " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	区分,          " & vbNewLine)
                .Append("	位置,          " & vbNewLine)
                .Append("	設定値01,      " & vbNewLine)
                .Append("	設定値02,      " & vbNewLine)
                .Append("	設定値03,      " & vbNewLine)
                .Append("	設定値04,      " & vbNewLine)
                .Append("	設定値05,      " & vbNewLine)
                .Append("	設定値06,      " & vbNewLine)
                .Append("	設定値07,      " & vbNewLine)
                .Append("	設定値08,      " & vbNewLine)
                .Append("	設定値09,      " & vbNewLine)
                .Append("	設定値10,      " & vbNewLine)
                .Append("	設定値11,      " & vbNewLine)
                .Append("	設定値12,      " & vbNewLine)
                .Append("	設定値13,      " & vbNewLine)
                .Append("	設定値14,      " & vbNewLine)
                .Append("	設定値15,      " & vbNewLine)
                .Append("	設定値16,      " & vbNewLine)
                .Append("	設定値17,      " & vbNewLine)
                .Append("	設定値18,      " & vbNewLine)
                .Append("	設定値19,      " & vbNewLine)
                .Append("	設定値20,      " & vbNewLine)
                .Append("	設定値21,      " & vbNewLine)
                .Append("	設定値22,      " & vbNewLine)
                .Append("	設定値23,      " & vbNewLine)
                .Append("	設定値24,      " & vbNewLine)
                .Append("	設定値25,      " & vbNewLine)
                .Append("	設定値26,      " & vbNewLine)
                .Append("	設定値27,      " & vbNewLine)
                .Append("	設定値28,      " & vbNewLine)
                .Append("	設定値29,      " & vbNewLine)
                ' Last column, so no trailing comma; the same holds for @Settei30 at the end of
                ' the VALUES list.
                .Append("	設定値30       " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                ' Each placeholder lines up with the column at the same position above, for
                ' example @Kubun with 区分 and @Settei30 with 設定値30.
                .Append("	@Kubun,        " & vbNewLine)
                .Append("	@Ichi,         " & vbNewLine)
                .Append("	@Settei01,     " & vbNewLine)
                .Append("	@Settei02,     " & vbNewLine)
                .Append("	@Settei03,     " & vbNewLine)
                .Append("	@Settei04,     " & vbNewLine)
                .Append("	@Settei05,     " & vbNewLine)
                .Append("	@Settei06,     " & vbNewLine)
                .Append("	@Settei07,     " & vbNewLine)
                .Append("	@Settei08,     " & vbNewLine)
                .Append("	@Settei09,     " & vbNewLine)
                .Append("	@Settei10,     " & vbNewLine)
                .Append("	@Settei11,     " & vbNewLine)
                .Append("	@Settei12,     " & vbNewLine)
                .Append("	@Settei13,     " & vbNewLine)
                .Append("	@Settei14,     " & vbNewLine)
                .Append("	@Settei15,     " & vbNewLine)
                .Append("	@Settei16,     " & vbNewLine)
                .Append("	@Settei17,     " & vbNewLine)
                .Append("	@Settei18,     " & vbNewLine)
                .Append("	@Settei19,     " & vbNewLine)
                .Append("	@Settei20,     " & vbNewLine)
                .Append("	@Settei21,     " & vbNewLine)
                .Append("	@Settei22,     " & vbNewLine)
                .Append("	@Settei23,     " & vbNewLine)
                .Append("	@Settei24,     " & vbNewLine)
                .Append("	@Settei25,     " & vbNewLine)
                .Append("	@Settei26,     " & vbNewLine)
                .Append("	@Settei27,     " & vbNewLine)
                .Append("	@Settei28,     " & vbNewLine)
                .Append("	@Settei29,     " & vbNewLine)
                .Append("	@Settei30      " & vbNewLine)
                .Append(") " & vbNewLine)

            End With
            Return buf.ToString()
        End Function


#End Region

#Region "外部公開関数 更新用"

        ''' <summary>
        ''' システム設定ファイル情報を登録します(更新)。
        ''' </summary>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報を登録します(更新)。</remarks>
        Public Function Update(ByVal entity As entitySystemSetteiFile) As Integer
            ' Same connection and transaction handling as the single-argument Insert, wrapped
            ' around the UPDATE overload.
            Dim returnCount As Integer = 0

            'コネクション取得
            Dim connection As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                connection.Open()

                'トランザクション開始
                tran = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                ' The commit follows any normal return. A zero count (no row with that key) still
                ' commits, since nothing here treats 0 as an error.
                returnCount = Update(tran, entity)

                'コミット処理
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                ' Rethrown after rollback so the caller still sees the failure.
                Throw
            Finally
                ' Disposal runs on every path, success or failure.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            ' 0 when no row has the entity's 区分 and 位置. This method never adds a row, so callers
            ' that need one created must use Insert.
            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報を登録します(更新)。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報を登録します(更新)。</remarks>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entitySystemSetteiFile) As Integer
            ' Runs within the caller's transaction and leaves commit or rollback to the caller,
            ' like the transaction overload of Insert.
            Dim returnCount As Integer

            ' Same thirty-two parameters as Insert, but here @Kubun and @Ichi only locate the row,
            ' while the thirty @SetteiNN values overwrite every setting column.
            Dim prms(31) As IDataParameter

            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            prms(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            prms(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei01", entity.Settei01)
            prms(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei02", entity.Settei02)
            prms(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei03", entity.Settei03)
            prms(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei04", entity.Settei04)
            prms(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei05", entity.Settei05)
            prms(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei06", entity.Settei06)
            prms(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei07", entity.Settei07)
            prms(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei08", entity.Settei08)
            prms(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei09", entity.Settei09)
            prms(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei10", entity.Settei10)
            prms(12) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei11", entity.Settei11)
            prms(13) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei12", entity.Settei12)
            prms(14) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei13", entity.Settei13)
            prms(15) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei14", entity.Settei14)
            prms(16) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei15", entity.Settei15)
            prms(17) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei16", entity.Settei16)
            prms(18) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei17", entity.Settei17)
            prms(19) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei18", entity.Settei18)
            prms(20) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei19", entity.Settei19)
            prms(21) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei20", entity.Settei20)
            prms(22) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei21", entity.Settei21)
            prms(23) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei22", entity.Settei22)
            prms(24) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei23", entity.Settei23)
            prms(25) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei24", entity.Settei24)
            prms(26) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei25", entity.Settei25)
            prms(27) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei26", entity.Settei26)
            prms(28) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei27", entity.Settei27)
            prms(29) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei28", entity.Settei28)
            prms(30) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei29", entity.Settei29)
            prms(31) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei30", entity.Settei30)

            ' The affected-row count is returned as is. With 区分 and 位置 as the WHERE keys it is
            ' normally 0 or 1, and more only if several rows share the pair.
            returnCount = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, prms)

            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報を登録します(更新)用SQL作成処理
        ''' </summary>
        ''' <returns>UPDATE文</returns>
        ''' <remarks> システム設定ファイル情報を登録します(更新)用SQLを作成します。</remarks>
        Private Function CreateUpdateSQL() As String
            ' Overwrites all thirty setting columns of the row matched by 区分 and 位置. The key
            ' columns are never in the SET list, so this update cannot move a row to a different
            ' key.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("UPDATE システム設定ファイル " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	設定値01  = @Settei01,   " & vbNewLine)
                .Append("	設定値02  = @Settei02,   " & vbNewLine)
                .Append("	設定値03  = @Settei03,   " & vbNewLine)
                .Append("	設定値04  = @Settei04,   " & vbNewLine)
                .Append("	設定値05  = @Settei05,   " & vbNewLine)
                .Append("	設定値06  = @Settei06,   " & vbNewLine)
                .Append("	設定値07  = @Settei07,   " & vbNewLine)
                .Append("	設定値08  = @Settei08,   " & vbNewLine)
                .Append("	設定値09  = @Settei09,   " & vbNewLine)
                .Append("	設定値10  = @Settei10,   " & vbNewLine)
                .Append("	設定値11  = @Settei11,   " & vbNewLine)
                .Append("	設定値12  = @Settei12,   " & vbNewLine)
                .Append("	設定値13  = @Settei13,   " & vbNewLine)
                .Append("	設定値14  = @Settei14,   " & vbNewLine)
                .Append("	設定値15  = @Settei15,   " & vbNewLine)
                .Append("	設定値16  = @Settei16,   " & vbNewLine)
                .Append("	設定値17  = @Settei17,   " & vbNewLine)
                .Append("	設定値18  = @Settei18,   " & vbNewLine)
                .Append("	設定値19  = @Settei19,   " & vbNewLine)
                .Append("	設定値20  = @Settei20,   " & vbNewLine)
                .Append("	設定値21  = @Settei21,   " & vbNewLine)
                .Append("	設定値22  = @Settei22,   " & vbNewLine)
                .Append("	設定値23  = @Settei23,   " & vbNewLine)
                .Append("	設定値24  = @Settei24,   " & vbNewLine)
                .Append("	設定値25  = @Settei25,   " & vbNewLine)
                .Append("	設定値26  = @Settei26,   " & vbNewLine)
                .Append("	設定値27  = @Settei27,   " & vbNewLine)
                .Append("	設定値28  = @Settei28,   " & vbNewLine)
                .Append("	設定値29  = @Settei29,   " & vbNewLine)
                .Append("	設定値30  = @Settei30    " & vbNewLine)
                ' Both key conditions are required; with only one, every row sharing that key
                ' value would be overwritten.
                .Append(" WHERE " & vbNewLine)
                .Append("	区分 = @Kubun            " & vbNewLine)
                .Append("AND " & vbNewLine)
                .Append("	位置 = @Ichi             " & vbNewLine)
            End With
            Return buf.ToString()
        End Function

        ''' <summary>
        ''' システム設定ファイル情報の設定値01を登録します(更新)。
        ''' </summary>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報の設定値01を登録します(更新)。</remarks>
        Public Function Update2(ByVal entity As entitySystemSetteiFile) As Integer
            ' Same open, begin, delegate, commit and dispose sequence as Update, but it calls the
            ' overload that changes only 設定値01.
            Dim returnCount As Integer = 0

            'コネクション取得
            Dim connection As IDbConnection = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                connection.Open()

                'トランザクション開始
                tran = connection.BeginTransaction(System.Data.IsolationLevel.ReadCommitted)
                ' Only 設定値01 is written; the other twenty-nine settings of the row stay as stored,
                ' whatever the entity holds for them.
                returnCount = Update2(tran, entity)

                'コミット処理
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(connection) Then
                    connection.Dispose()
                End If
            End Try

            ' 0 when no row has the given key.
            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報の設定値01を登録します(更新)。
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">システム設定ファイル情報Entity</param>
        ''' <returns>実行行数</returns>
        ''' <remarks>システム設定ファイル情報の設定値01を登録します(更新)。</remarks>
        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entitySystemSetteiFile) As Integer
            ' The caller owns tran, as with the other transaction overloads.
            Dim returnCount As Integer

            ' Thirty-two slots are declared, but only indexes 0 to 2 are assigned below: @Kubun,
            ' @Ichi and @Settei01, the only names CreateUpdateSQL2 uses.
            Dim prms(31) As IDataParameter

            prms(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Kubun", entity.Kubun)
            prms(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            prms(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Settei01", entity.Settei01)

            ' Only entity.Kubun, entity.Ichi and entity.Settei01 affect the statement; the
            ' entity's other properties are ignored.
            returnCount = MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2, prms)

            Return returnCount
        End Function

        ''' <summary>
        ''' システム設定ファイル情報の設定値01を登録します(更新)用SQL作成処理
        ''' </summary>
        ''' <returns>UPDATE文</returns>
        ''' <remarks> システム設定ファイル情報の設定値01を登録します(更新)用SQLを作成します。</remarks>
        Private Function CreateUpdateSQL2() As String
            ' Narrow form of CreateUpdateSQL with one SET assignment and the same two-column key,
            ' so a caller can change 設定値01 without first reading the other settings.
            Dim buf As New StringBuilder

            'SQL文作成
            With buf
                .Append("UPDATE システム設定ファイル " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	設定値01  = @Settei01　   " & vbNewLine)
                .Append(" WHERE " & vbNewLine)
                .Append("	区分 = @Kubun            " & vbNewLine)
                .Append("AND " & vbNewLine)
                .Append("	位置 = @Ichi             " & vbNewLine)
            End With
            Return buf.ToString()
        End Function
#End Region


    End Class

End Namespace
