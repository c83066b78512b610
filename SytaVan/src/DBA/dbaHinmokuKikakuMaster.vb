Imports MelleRa.DBA.DbCommon
Imports EvmeFen
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Reads and writes the 品目規格マスタ table on SQL Server. Rows are identified by ユニークコード, grouped by
    ''' 中分類コード, ordered inside a group by 小分類並び and inside a 小分類 by 品名規格並び. Each query pairs a
    ''' public method that binds named parameters with a private builder that returns the SQL text;
    ''' builders often add a WHERE clause only for a non-empty argument, while the public method
    ''' binds every parameter regardless. Reads return Nothing, not an empty table, when no row
    ''' matches. Each write has an overload that opens its own connection and ReadCommitted
    ''' transaction, commits, or rolls back and rethrows, and an overload that runs inside a
    ''' caller's transaction so several writes can commit together.
    ''' </summary>
    Public Class dbaHinmokuKikakuMaster
        Inherits MelleRa.DBA.DataAccessBase

#Region "件数取得処理"
        'UPD-S 2016/06/21
        ''' <summary>
        ''' 件数取得処理
        ''' </summary>
        ''' <param name="strHinmeikikakuCode">品名規格コード</param>
        ''' <param name="strShizaiMasterCode">資材マスタコード</param>
        ''' <param name="strUniqueCode">ユニークコード</param>
        ''' <param name="strMasterDBName">データベース</param>
        ''' <param name="strServerName">サーバ名</param>
        ''' <returns>件数</returns>
        ''' <remarks> </remarks>
        Public Function GetCount(ByVal strHinmeikikakuCode As String, _
                                 ByVal strShizaiMasterCode As String, _
                                 ByVal strUniqueCode As String, _
                                 ByVal strMasterDBName As String, _
                                 ByVal strServerName As String) As Integer

            '品目規格マスタの件数を取得
            Dim intCount As Integer

            ' All three parameters are bound even when their argument is empty; SQL Server accepts
            ' named parameters that the text never references, so CreateCountSQL alone decides
            ' which filters take effect.
            Dim oParam(2) As IDataParameter
            ' The value is compared with the concatenation of 検索品名コード and 検索規格コード, so a caller
            ' passing "AB12003" matches a row holding "AB12" and "003".
            oParam(0) = Helper.CreateHasSettedParameter("@HinmeikikakuCode", strHinmeikikakuCode)
            oParam(1) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", strShizaiMasterCode)
            oParam(2) = Helper.CreateHasSettedParameter("@UniqueCode", strUniqueCode)

            ' COUNT(*) comes back as a scalar; ConvNullToString replaces a null result with "0"
            ' before CInt, so a missing value reads as a count of zero instead of failing in the
            ' conversion.
            intCount = CInt(Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                                       CommandType.Text, _
                                                                       CreateCountSQL(strHinmeikikakuCode, strShizaiMasterCode, strUniqueCode), _
                                                                       oParam), "0"))

            Return intCount

        End Function
        ''' <summary>
        ''' 取得件数用　ＳＱＬ文生成処理
        ''' </summary>
        ''' <returns>ＳＱＬ文</returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateCountSQL(ByVal strHinmeikikakuCode As String, _
                                        ByVal strShizaiMasterCode As String, _
                                        ByVal strUniqueCode As String) As String

            ' Builds the COUNT query for GetCount with the same WHERE clauses as
            ' CreateListDataSQL, so for equal arguments the count equals the number of rows
            ' SelectListData returns; change both together to keep them in step.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	 COUNT(*) " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	品目規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' This condition is always present, so each optional filter below can begin with
                ' AND without checking whether a WHERE condition came before it; with all three
                ' arguments empty, every row with a ユニークコード is counted.
                .Append("	ユニークコード IS NOT NULL " & vbCrLf)

                ' An empty material code means no filter on 資材マスタコード, not a match against an empty
                ' column value.
                If strShizaiMasterCode <> "" Then 'UPD 2016/06/21
                    .Append("AND " & vbCrLf)
                    .Append("	資材マスタコード = @ShizaiMasterCode " & vbCrLf)
                End If
                'ADD-S 2016/06/21
                If strHinmeikikakuCode <> "" Then
                    .Append("AND " & vbCrLf)
                    ' Under SQL Server's default setting, concatenation with a NULL gives NULL, so
                    ' a row whose 検索品名コード or 検索規格コード is NULL never matches this filter.
                    .Append("	(検索品名コード + 検索規格コード) = @HinmeikikakuCode " & vbCrLf)
                End If
                'ADD-E 2016/06/21
                If strUniqueCode <> "" Then
                    .Append("AND " & vbCrLf)
                    ' Filtering by ユニークコード narrows the result to a single record when the key is
                    ' unique.
                    .Append("	ユニークコード = @UniqueCode " & vbCrLf)
                End If
            End With

            Return sql.ToString

        End Function
#End Region
        'UPD-E 2016/06/21
#Region "データセット取得処理"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData(ByVal strHinmeikikakuCode As String, _
                                       ByVal strShizaiMasterCode As String, _
                                       ByVal strUniqueCode As String, _
                                       ByVal strMasterDBName As String, _
                                       ByVal strServerName As String) As DataTable

            ' Binds the same three parameters as GetCount; empty arguments are still bound but the
            ' builder leaves their filters out.
            Dim oParam(2) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@HinmeikikakuCode", strHinmeikikakuCode)
            oParam(1) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", strShizaiMasterCode)
            oParam(2) = Helper.CreateHasSettedParameter("@UniqueCode", strUniqueCode)

            ' The query text depends on which arguments are non-empty, so the builder receives the
            ' raw arguments while the values travel as parameters.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL(strHinmeikikakuCode, strShizaiMasterCode, strUniqueCode), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Only the first table of the DataSet is used, and only when it has at least one
                ' row.
                Return ds.Tables(0)
            End If

            ' Callers receive Nothing for "no rows", so they must test for Nothing rather than for
            ' an empty Rows collection.
            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strHinmeikikakuCode As String, _
                                       ByVal strShizaiMasterCode As String, _
                                       ByVal strUniqueCode As String) As String

            ' SelectUserData also uses this builder and keeps only the first row, so the ORDER BY
            ' here decides which record becomes the entity when several match.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	 * " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	品目規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	ユニークコード IS NOT NULL " & vbCrLf)
                ' An empty 資材マスタコード argument leaves the material filter out, which widens the
                ' result to all materials.
                If strShizaiMasterCode <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	資材マスタコード = @ShizaiMasterCode " & vbCrLf)
                End If
                'ADD-S 2016/07/08
                If strHinmeikikakuCode <> "" Then
                    ' Same concatenated-code match as in CreateCountSQL; rows with a NULL part
                    ' never match.
                    .Append("AND " & vbCrLf)
                    .Append("	(検索品名コード + 検索規格コード) = @HinmeikikakuCode " & vbCrLf)
                End If
                'ADD-E 2016/07/08
                If strUniqueCode <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	ユニークコード = @UniqueCode " & vbCrLf)
                End If
                ' Sorting by search codes puts rows with the same 品名 code together before their 規格
                ' codes.
                .Append("Order By " & vbCrLf)
                .Append("   検索品名コード,検索規格コード " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタ マスタメンテ画面　大分類コンボ取得処理"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData1(ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' CreateListDataSQL1 references no parameter, so no entry of this array is filled.
            Dim oParam(2) As IDataParameter

            ' Returns one row per distinct 小分類 across all 中分類コード values, for filling a selection
            ' list.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL1(), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' A non-empty first table is returned as is; with no rows at all, Nothing is
                ' returned.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL1() As String

            ' GROUP BY on all three selected columns removes duplicates: a 小分類 holding 20 item
            ' rows produces one row, but if two of its rows differ in 小分類名称 the 小分類 appears once
            ' for each name.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                ' The grouping columns must match the selected columns exactly, because SQL Server
                ' rejects a non-aggregated column that is missing from GROUP BY.
                .Append("GROUP BY           " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
                ' Ordering by 中分類コード then 小分類並び lists each 中分類's 小分類 in their stored order.
                .Append("ORDER BY " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタ マスタメンテ画面　中分類コンボ取得処理"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData2(ByVal strCyubunruiCode As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' Only slot 0 is filled; the builder's HAVING clause needs just the 中分類 code.
            Dim oParam(2) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@strCyubunruiCode", strCyubunruiCode)

            ' The SQL is fixed text, so no argument is passed to the builder.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL2(), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' One row per distinct 小分類 of the requested 中分類 is returned.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2() As String

            ' Adding お気に入り小分類 to the grouping means a 小分類 whose rows disagree on that flag shows
            ' up once per flag value; Update5 and Update5_1 write the flag to the whole 小分類 so the
            ' rows agree.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称,     " & vbCrLf) 'UPD 2016/06/21
                .Append("	お気に入り小分類 " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("GROUP BY           " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称,     " & vbCrLf)
                .Append("	お気に入り小分類 " & vbCrLf) 'UPD 2016/06/21
                ' HAVING here tests a grouping column, so it has the same effect as a WHERE clause
                ' on 中分類コード and limits the list to one 中分類.
                .Append("HAVING             " & vbCrLf)
                .Append("    (中分類コード = @strCyubunruiCode) " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格テーブルからデータを取得する"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData3(ByVal strCyubunruiCode As String, _
                                        ByVal strSyobunruiNarabi As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' The parameter names must match the placeholders written by CreateListDataSQL3,
            ' because SQL Server binds by name.
            Dim oParam(1) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@strCyubunruiCode", strCyubunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@strSyobunruiNarabi", strSyobunruiNarabi)

            ' Both arguments go to the builder as well, because an empty one removes its clause
            ' from the text.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL3(strCyubunruiCode, strSyobunruiNarabi), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL3(ByVal strCyubunruiCode As String, _
                                            ByVal strSyobunruiNarabi As String) As String

            ' Returns whole item rows, optionally limited to one 中分類 and one 小分類, in display
            ' order.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                ' This base condition drops rows whose 中分類コード is empty, and also NULL ones,
                ' because NULL <> '' is not true; it also lets the optional filters start with
                ' AND.
                .Append("    (中分類コード <> '') " & vbCrLf)
                ' With both arguments empty, every row with a non-empty 中分類コード is returned.
                If strCyubunruiCode <> "" Then
                    .Append("AND                " & vbCrLf)
                    .Append("    (中分類コード = @strCyubunruiCode) " & vbCrLf)
                End If

                ' A 小分類並び filter without a 中分類 filter matches that 小分類 number in every 中分類.
                If strSyobunruiNarabi <> "" Then
                    .Append("AND                " & vbCrLf)
                    .Append("    (小分類並び = @strSyobunruiNarabi) " & vbCrLf)
                End If
                .Append("ORDER BY " & vbCrLf)
                ' The order 中分類コード, 小分類並び, 品名規格並び is the display order used throughout this class.
                .Append("	中分類コード,小分類並び, 品名規格並び " & vbCrLf) 'UPD 2016/06/21 

            End With

            Return sql.ToString

        End Function
#End Region


#Region "品目規格テーブルからデータを取得する　見積設定画面用"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData31(ByVal strCyubunruiCode As String, _
                                        ByVal strSyobunruiNarabi As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' Both values are always used; an empty string here matches only rows whose column
            ' holds an empty value, unlike the optional filters elsewhere.
            Dim oParam(1) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@strCyubunruiCode", strCyubunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@strSyobunruiNarabi", strSyobunruiNarabi)

            ' The text is fixed, so the builder takes no arguments.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL31(), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL31() As String

            ' Returns the items of one 小分類 joined with their location rows; the LEFT OUTER JOIN
            ' keeps an item even if no 設置場所マスタ row shares its 施工区分.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("LEFT OUTER JOIN    " & vbCrLf)
                .Append("	設置場所マスタ  " & vbCrLf)
                .Append("ON                 " & vbCrLf)
                ' One item is repeated once per matching location row: an item with 施工区分 'A' and
                ' three 設置場所マスタ rows for 'A' produces three result rows.
                .Append("	品目規格マスタ.施工区分 = 設置場所マスタ.施工区分  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                ' Both conditions are fixed, so this query always targets exactly one 中分類 and one
                ' 小分類.
                .Append("    (品目規格マスタ.中分類コード = @strCyubunruiCode) " & vbCrLf)
                .Append("AND                " & vbCrLf)
                .Append("    (品目規格マスタ.小分類並び = @strSyobunruiNarabi) " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                ' Repeated item rows stay together because 品名規格並び sorts first, and inside one item
                ' 行位置 orders its locations.
                .Append("	品目規格マスタ.品名規格並び, 設置場所マスタ.行位置 " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格テーブルからデータを取得する　アース線区分＝手直し"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData32(ByVal strEarthsenKubun As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' A single parameter object is created here instead of an array, since the query has
            ' one placeholder.
            Dim oParam As IDataParameter
            oParam = Helper.CreateHasSettedParameter("@strEarthsenKubun", strEarthsenKubun)

            ' The earth-line code is the only filter, so the result covers every 中分類.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL32(), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL32() As String

            ' Selects all items whose アース線区分 equals the given code.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                ' Equality is exact, so an empty argument matches only rows with an empty code,
                ' and NULL codes never match.
                .Append("    (アース線区分 = @strEarthsenKubun) " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                ' Same display order as the other item lists in this class.
                .Append("	中分類コード, 小分類並び, 品名規格並び " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格テーブルからデータを取得する　品目規格マスタ並び直し用"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData8(ByVal strSTCyubunruiCode As String, _
                                        ByVal strSTSyobunruiNarabi As String, _
                                        ByVal strSTHinmeiKikakuNarabi As String, _
                                        ByVal strEDCyubunruiCode As String, _
                                        ByVal strEDSyobunruiNarabi As String, _
                                        ByVal strEDHinmeiKikakuNarabi As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' The six values form two keys, start and end, each made of 中分類コード, 小分類並び and 品名規格並び,
            ' that mark the first and last row of the range to return.
            Dim oParam(5) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@strSTCyubunruiCode", strSTCyubunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@strSTSyobunruiNarabi", strSTSyobunruiNarabi)
            oParam(2) = Helper.CreateHasSettedParameter("@strSTHinmeiKikakuNarabi", strSTHinmeiKikakuNarabi)
            oParam(3) = Helper.CreateHasSettedParameter("@strEDCyubunruiCode", strEDCyubunruiCode)
            oParam(4) = Helper.CreateHasSettedParameter("@strEDSyobunruiNarabi", strEDSyobunruiNarabi)
            oParam(5) = Helper.CreateHasSettedParameter("@strEDHinmeiKikakuNarabi", strEDHinmeiKikakuNarabi)

            ' All six arguments also go to the builder, which uses only the two 中分類 codes to
            ' decide which bounds appear in the text.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL8(strSTCyubunruiCode, strSTSyobunruiNarabi, strSTHinmeiKikakuNarabi, strEDCyubunruiCode, strEDSyobunruiNarabi, strEDHinmeiKikakuNarabi), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' The rows come back in the builder's row-number order together with their 行番号
                ' column.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL8(ByVal strSTCyubunruiCode As String, _
                                            ByVal strSTSyobunruiNarabi As String, _
                                            ByVal strSTHinmeiKikakuNarabi As String, _
                                            ByVal strEDCyubunruiCode As String, _
                                            ByVal strEDSyobunruiNarabi As String, _
                                            ByVal strEDHinmeiKikakuNarabi As String) As String

            ' Numbers every row by display order with ROW_NUMBER, looks up the numbers of the
            ' start and end keys, and keeps the rows between them inclusive: a start key numbered
            ' 5 and an end key numbered 9 give five rows.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                ' The outer query numbers the whole table once, so row numbers are positions in
                ' the full display order, not within one 中分類.
                .Append("  (SELECT            ROW_NUMBER() OVER (ORDER BY       中分類コード, 小分類並び, 品名規格並び) as 行番号,*" & vbCrLf)
                .Append("   FROM              品目規格マスタ) as tbl")
                ' The presence of each bound is judged by its 中分類 code alone; if both codes are
                ' empty no WHERE is written and the whole table is returned.
                If (Not strSTCyubunruiCode = "" Or Not strEDCyubunruiCode = "") Then
                    .Append("   WHERE           " & vbCrLf)
                End If
                If strSTCyubunruiCode <> "" Then
                    ' The scalar subquery must find exactly one row: if the start key is missing
                    ' it yields NULL and the comparison drops every row, and if the key matches
                    ' several rows SQL Server raises an error.
                    .Append("    行番号 >= (select 行番号 from (SELECT            ROW_NUMBER() OVER (ORDER BY       中分類コード, 小分類並び, 品名規格並び)  as 行番号, * ")
                    .Append("               FROM              品目規格マスタ) as tblA")
                    .Append("               where 中分類コード = @strSTCyubunruiCode and 小分類並び = @strSTSyobunruiNarabi and 品名規格並び = @strSTHinmeiKikakuNarabi)")
                End If

                ' The connecting "and" is written only when both bounds are present; a single
                ' bound produces a single condition after WHERE.
                If Not strSTCyubunruiCode = "" And Not strEDCyubunruiCode = "" Then
                    .Append("	      and       " & vbCrLf)
                End If

                ' The end bound uses the same numbering as the start bound, so an end key that
                ' sorts before the start key gives an empty result.
                If strEDCyubunruiCode <> "" Then
                    .Append("    行番号 <= (select 行番号 from (SELECT            ROW_NUMBER() OVER (ORDER BY       中分類コード, 小分類並び, 品名規格並び)  as 行番号, * ")
                    .Append("               FROM              品目規格マスタ) as tblB")
                    .Append("               where 中分類コード = @strEDCyubunruiCode and 小分類並び = @strEDSyobunruiNarabi and 品名規格並び = @strEDHinmeiKikakuNarabi)")
                End If

            End With

            ' The text contains no ORDER BY, so the order of returned rows is not fixed by this
            ' query.
            Return sql.ToString

        End Function
#End Region

#Region "明細取得処理"

        'UPD-S 2016/06/21
        ''' <summary>
        ''' 明細取得処理
        ''' </summary>
        ''' <param name="strHinmeikikakuCode"></param>
        ''' <param name="strShizaiMasterCode"></param>
        ''' <param name="strUniqueCode"></param>
        ''' <param name="strMasterDBName">データベース</param>
        ''' <param name="strServerName">サーバ名</param>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタの明細を取得する処理</remarks>
        Public Function SelectUserData(ByVal strHinmeikikakuCode As String, _
                                       ByVal strShizaiMasterCode As String, _
                                       ByVal strUniqueCode As String, _
                                       ByVal strMasterDBName As String, _
                                       ByVal strServerName As String) As entityHinmokuKikakuMaster

            ' Binds the same parameters as SelectListData, so the detail and list queries use
            ' identical filters.
            Dim oParam(2) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@HinmeikikakuCode", strHinmeikikakuCode)
            oParam(1) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", strShizaiMasterCode)
            oParam(2) = Helper.CreateHasSettedParameter("@UniqueCode", strUniqueCode)

            ' Reuses the list query and keeps only its first row, which by that query's ORDER BY
            ' is the lowest 検索品名コード and 検索規格コード among the matches.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL(strHinmeikikakuCode, strShizaiMasterCode, strUniqueCode), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Only row 0 is mapped, even when several rows match.
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If

            ' No match gives Nothing, so callers must check for it before using the entity.
            Return Nothing

        End Function


        ''' <summary>
        ''' Maps the first row of the table onto a new entity, with text columns defaulting to ""
        ''' and numeric columns to "0" before CDec when NULL. The DataRow indexer throws when a
        ''' named column is absent, so the table must contain every column read here, as SELECT * on
        ''' 品目規格マスタ does.
        ''' </summary>
        Private Function ConvertDataSetToEntity(dt As DataTable) As entityHinmokuKikakuMaster

            Dim dr As DataRow
            Dim entity As New entityHinmokuKikakuMaster

            With entity
                ' Rows after the first are ignored; the caller makes sure the table is not empty.
                dr = dt.Rows(0)

                ' A NULL key becomes "0" and then 0D, although the list query's IS NOT NULL
                ' condition keeps such rows out.
                .UniqueCode = CDec(Converter.ConvNullToString(dr("ユニークコード"), "0"))                                          'ユニークコード
                .CyuBunruiCode = Converter.ConvNullToString(dr("中分類コード"), "")                                                         '中分類コード
                .SyobunruiNarabi = CDec(Converter.ConvNullToString(dr("小分類並び"), "0"))                                         '小分類並び
                .SyobunruiMeisyo = Converter.ConvNullToString(dr("小分類名称"), "")                                                         '小分類名称
                .HinmokuKikakuNarabi = CDec(Converter.ConvNullToString(dr("品名規格並び"), "0"))                                   '品名規格並び
                .HinmokuMeisyo = Converter.ConvNullToString(dr("品目名称"), "")                                                             '品目名称
                .KikakuMeisyo = Converter.ConvNullToString(dr("規格名称"), "")                                                             '規格名称
                .Tani = Converter.ConvNullToString(dr("単位"), "")                                                                         '単位
                .KijunTanka = CDec(Converter.ConvNullToString(dr("基準単価"), "0"))                                               '基準単価
                .Teika = CDec(Converter.ConvNullToString(dr("定価"), "0"))                                                        '定価
                .RomuKubun1 = Converter.ConvNullToString(dr("労務区分1"), "")                                                              '労務区分1
                .Bukakari1 = CDec(Converter.ConvNullToString(dr("歩掛1"), "0"))                                                   '歩掛1
                .RomuKubun2 = Converter.ConvNullToString(dr("労務区分2"), "")                                                              '労務区分2
                .Bukakari2 = CDec(Converter.ConvNullToString(dr("歩掛2"), "0"))                                                   '歩掛2
                .RomuKubun3 = Converter.ConvNullToString(dr("労務区分3"), "")                                                              '労務区分3
                .Bukakari3 = CDec(Converter.ConvNullToString(dr("歩掛3"), "0"))                                                   '歩掛3
                .SekoKubun = Converter.ConvNullToString(dr("施工区分"), "")                                                                '施工区分
                .YobiKei = Converter.ConvNullToString(dr("呼び径"), "")                                                             　　   '呼び径
                .GenkaKeisanshiki = Converter.ConvNullToString(dr("原価計算式"), "")                                                       '原価計算式
                .MitsumoriKeisanshiki = Converter.ConvNullToString(dr("見積計算式"), "")                                                   '見積計算式
                .Biko2 = Converter.ConvNullToString(dr("備考2"), "")                                                               　　   '備考2
                .KensakuHinmeiCode = Converter.ConvNullToString(dr("検索品名コード"), "")                                                  '検索品名コード
                .KensakuKikakuCode = Converter.ConvNullToString(dr("検索規格コード"), "")                                                  '検索規格コード
                .ShizaiMasterCode = Converter.ConvNullToString(dr("資材マスタコード"), "")                                                 '資材マスタコード
                .KensetsuBukkaCode = Converter.ConvNullToString(dr("建設物価マスタコード"), "")                                            　 '建設物価マスタコード
                .SekisanShiryoCode = Converter.ConvNullToString(dr("積算資料マスタコード"), "")                                             　 '積算資料マスタコード
                .CINetCode = Converter.ConvNullToString(dr("CINETコード"), "")                                                              'CINETコード
                .SyukeiCyubunruiCode = Converter.ConvNullToString(dr("集計中分類コード"), "")                                              　 '集計中分類コード
                .IpponNoNagasa = CDec(Converter.ConvNullToString(dr("一本の長さ"), "0"))                                              '一本の長さ
                .HasuCyoseiHouhou = Converter.ConvNullToString(dr("端数調整方法"), "")                                                        '端数調整方法
                .HasuCyoseiKeta = Converter.ConvNullToString(dr("端数調整桁"), "")                                                            '端数調整桁
                .InsatsuMatomeKubun = Converter.ConvNullToString(dr("印刷まとめ区分"), "")                                                  '印刷まとめ区分
                .ShizaiKubun = Converter.ConvNullToString(dr("資材区分"), "")                                                              '資材区分
                .EarthsenKubun = Converter.ConvNullToString(dr("アース線区分"), "")                                                         'アース線区分
                .KeisanShiteiKubun = Converter.ConvNullToString(dr("計算指定区分"), "")                                                     '計算指定区分

                ' Three outcomes: DBNull gives 0, a value equal to "False" gives 0, and "True" or
                ' any other value gives 1, so only an explicit false or a NULL leaves the
                ' favourite flag off.
                If IsDBNull(dr("お気に入り")) Then
                    .Okiniiri = 0
                Else
                    Select Case dr("お気に入り")
                        Case "False"
                            .Okiniiri = 0
                        Case "True"
                            .Okiniiri = 1
                        Case Else
                            .Okiniiri = 1
                    End Select
                End If

                ' Same mapping as お気に入り: NULL or "False" gives 0, anything else gives 1.
                If IsDBNull(dr("お気に入り小分類")) Then
                    .OkiniiriSyobunrui = 0
                Else
                    Select Case dr("お気に入り小分類")
                        Case "False"
                            .OkiniiriSyobunrui = 0
                        Case "True"
                            .OkiniiriSyobunrui = 1
                        Case Else
                            .OkiniiriSyobunrui = 1
                    End Select
                End If

                ' Dates are written as yyyy/MM/dd text; when the column is NULL the property is
                ' not assigned and keeps the entity's initial value.
                If Not IsDBNull(dr("登録日")) Then                                                                            '登録日
                    .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", CStr(Date.MinValue))
                End If

                ' The update date follows the same rule: formatted when present, left unassigned
                ' when NULL.
                If Not IsDBNull(dr("更新日")) Then                                                                            '更新日
                    .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", CStr(Date.MinValue))
                End If

                ' The delete flag uses the same three-way mapping, so only NULL or "False" marks
                ' the row as not deleted.
                If IsDBNull(dr("削除フラグ")) Then                                                                             '削除フラグ
                    .DelFlg = 0
                Else
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' The audit user names default to "" when NULL.
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")                                                       '登録ユーザー
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")                                                       '更新ユーザー

                ' The return sits inside the With block, which ends the With without running any
                ' code after it.
                Return entity

            End With

        End Function
#End Region
        'UPD-E 2016/06/21

#Region "明細取得処理"
        ''' <summary>
        ''' 明細取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタの小分類を取得する処理</remarks>
        Public Function SelectUserData2(ByVal strCyuBunruiCode As String, _
                                        ByVal strSyobunruiNarabi As String, _
                                        ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As entityHinmokuKikakuMaster

            ' The 中分類 code is always bound and used; the 小分類並び filter is used only when its
            ' argument is non-empty.
            Dim oParam(1) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@strCyubunruiCode", strCyuBunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@strSyobunruiNarabi", strSyobunruiNarabi)

            ' The builder needs strSyobunruiNarabi itself because an empty value removes the 小分類
            ' condition from the text.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL21(strSyobunruiNarabi), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Only the 中分類 code, 小分類並び and 小分類名称 are filled in the returned entity.
                Return ConvertDataSetToEntity2(ds.Tables(0))
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL21(ByVal strSyobunruiNarabi As String) As String

            ' Groups the rows of one 中分類 into one row per 小分類; with no 小分類並び given, the first row
            ' after ordering, the lowest 小分類並び, is the one ConvertDataSetToEntity2 maps.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("GROUP BY           " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
                ' HAVING on a grouping column limits the groups to the requested 中分類, with the
                ' same effect as WHERE.
                .Append("HAVING             " & vbCrLf)
                .Append("    (中分類コード = @strCyubunruiCode) " & vbCrLf)
                If strSyobunruiNarabi <> "" Then
                    ' Added only for a non-empty argument, so a caller can ask either for one
                    ' specific 小分類 or for the first one.
                    .Append("   AND (小分類並び = @strSyobunruiNarabi)" & vbCrLf)
                End If
                .Append("ORDER BY " & vbCrLf)
                .Append("	中分類コード,   " & vbCrLf)
                .Append("	小分類並び,     " & vbCrLf)
                .Append("	小分類名称      " & vbCrLf)
            End With

            Return sql.ToString

        End Function

        ''' <summary>
        ''' Fills only the three grouping columns; every other entity property keeps its initial
        ''' value.
        ''' </summary>
        Private Function ConvertDataSetToEntity2(dt As DataTable) As entityHinmokuKikakuMaster

            Dim dr As DataRow
            Dim entity As New entityHinmokuKikakuMaster

            With entity
                dr = dt.Rows(0)


                ' A NULL code becomes "" and a NULL 小分類並び becomes 0.
                .CyuBunruiCode = Converter.ConvNullToString(dr("中分類コード"), "")                                                         '中分類コード
                .SyobunruiNarabi = CDec(Converter.ConvNullToString(dr("小分類並び"), "0"))                                         '小分類並び
                .SyobunruiMeisyo = Converter.ConvNullToString(dr("小分類名称"), "")                                                         '小分類名称

                Return entity

            End With

        End Function

#End Region

#Region "現在の最大ユニークコードを取得する"
        ''' <summary>
        ''' 現在の最大ユニークコードを取得する
        ''' </summary>
        ''' <returns>現在のユニークコード</returns>
        ''' <remarks></remarks>
        Public Function SelectMaxUniqueCode(ByVal strMasterDBName As String, _
                                            ByVal strServerName As String) As Decimal

            ' The default 0 is what the caller gets when the table is empty, because MAX over no
            ' rows yields NULL.
            SelectMaxUniqueCode = 0

            ' ExecuteScalar returns DBNull for a NULL MAX, which this test catches before the
            ' value is assigned to the Decimal result.
            If Not IsDBNull(Helper.ExecuteScalar(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), CommandType.Text, CreateMaxUniqueCodeSQL)) Then
                SelectMaxUniqueCode = Helper.ExecuteScalar(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), CommandType.Text, CreateMaxUniqueCodeSQL)
            End If

        End Function
        ''' <summary>
        ''' 最大ユニークコード取得用　ＳＱＬ文生成処理
        ''' </summary>
        ''' <returns>ＳＱＬ文</returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateMaxUniqueCodeSQL() As String

            ' Returns the highest ユニークコード in the whole table, including rows marked deleted, since
            ' no condition is applied.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	MAX(ユニークコード) " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	品目規格マスタ " & vbCrLf)
            End With

            Return sql.ToString

        End Function


#End Region

#Region "品目規格マスタのレコードを作成する"
        ''' <summary>
        ''' 品目規格マスタのレコードを作成する
        ''' </summary>
        ''' <param name="entity">データモデル</param>
        ''' <returns>作成件数</returns>
        ''' <remarks></remarks>
        Public Function Insert1(ByVal entity As entityHinmokuKikakuMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            ' Holds the affected row count so it can be returned after the Finally block has
            ' disposed the connection.
            Dim intRtn As Integer = 0

            ' The connection is created closed and is opened inside Try, so a failure to open
            ' still reaches the disposal in Finally.
            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try
                conn.Open()
                ' ReadCommitted means this transaction only reads data other transactions have
                ' committed.
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The transaction overload does the work, so this overload only adds connection
                ' and transaction handling.
                intRtn = Insert1(tran, entity)

                ' Nothing is stored permanently until this commit succeeds.
                tran.Commit()

            Catch ex As Exception
                ' tran stays Nothing if BeginTransaction itself failed, so there is nothing to
                ' roll back in that case.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                ' A bare Throw rethrows the original exception with its stack trace, so the caller
                ' sees the real cause after the rollback.
                Throw
            Finally
                ' Disposal runs on success and failure alike, so the transaction and connection
                ' never outlive this call.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                ' Disposing the connection also closes it.
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Inserts one row inside the caller's transaction. The entity's ユニークコード is written as
        ''' given, so the caller chooses the key, and the statement fails if that key violates a
        ''' constraint on the table.
        ''' </summary>
        Public Function Insert1(ByVal tran As IDbTransaction, _
                               ByVal entity As entityHinmokuKikakuMaster) As Integer

            ' VB array bounds are inclusive, so oParam(41) holds 42 parameters, one for each
            ' column in CreateInsertSQL.
            Dim oParam(41) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)                                                                   'ユニークコード
            oParam(1) = Helper.CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)                                                             '中分類コード
            oParam(2) = Helper.CreateHasSettedParameter("@SyobunruiNarabi", entity.SyobunruiNarabi)                                                         '小分類並び
            oParam(3) = Helper.CreateHasSettedParameter("@SyobunruiMeisyo", entity.SyobunruiMeisyo)                                                         '小分類名称
            ' This parameter fills the 品名規格並び column, the position of the item inside its 小分類.
            oParam(4) = Helper.CreateHasSettedParameter("@HinmokuKikakuNarabi", entity.HinmokuKikakuNarabi)                                                 '品目規格並び
            oParam(5) = Helper.CreateHasSettedParameter("@HinmokuMeisyo", entity.HinmokuMeisyo)                                                             '品目名称
            oParam(6) = Helper.CreateHasSettedParameter("@KikakuMeisyo", entity.KikakuMeisyo)                                                               '規格名称
            oParam(7) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)                                                                               '単位
            oParam(8) = Helper.CreateHasSettedParameter("@KijunTanka", entity.KijunTanka)                                                                   '基準単価
            oParam(9) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)                                                                             '定価
            oParam(10) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RomuKubun1)                                                                 '労務区分1
            oParam(11) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bukakari1)                                                                    '歩掛1
            oParam(12) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RomuKubun2)                                                                 '労務区分2
            oParam(13) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bukakari2)                                                                    '歩掛2
            oParam(14) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RomuKubun3)                                                                 '労務区分3
            oParam(15) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bukakari3)                                                                    '歩掛3
            oParam(16) = Helper.CreateHasSettedParameter("@SekoKubun", entity.SekoKubun)                                                                    '施工区分
            oParam(17) = Helper.CreateHasSettedParameter("@YobiKei", entity.YobiKei)                                                                        '呼び径
            oParam(18) = Helper.CreateHasSettedParameter("@GenkaKeisanshiki", entity.GenkaKeisanshiki)                                                      '原価計算式
            oParam(19) = Helper.CreateHasSettedParameter("@MitsumoriKeisanshiki", entity.MitsumoriKeisanshiki)                                              '見積計算式
            oParam(20) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)                                                                            '備考2
            oParam(21) = Helper.CreateHasSettedParameter("@KensakuHinmeiCode", entity.KensakuHinmeiCode)                                                    '検索品名コード
            oParam(22) = Helper.CreateHasSettedParameter("@KensakuKikakuCode", entity.KensakuKikakuCode)                                                    '検索規格コード
            oParam(23) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)                                                      '資材マスタコード
            oParam(24) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)                                                    '建設物価マスタコード
            oParam(25) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)                                                    '積算資料マスタコード
            oParam(26) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)                                                                    'CINetコード
            oParam(27) = Helper.CreateHasSettedParameter("@SyukeiCyubunruiCode", entity.SyukeiCyubunruiCode)                                                '集計中分類コード
            oParam(28) = Helper.CreateHasSettedParameter("@IpponNoNagasa", entity.IpponNoNagasa)                                                            '一本の長さ
            oParam(29) = Helper.CreateHasSettedParameter("@HasuCyoseiHouhou", entity.HasuCyoseiHouhou)                                                      '端数調整方法
            oParam(30) = Helper.CreateHasSettedParameter("@HasuCyoseiKeta", entity.HasuCyoseiKeta)                                                          '端数調整桁
            oParam(31) = Helper.CreateHasSettedParameter("@InsatsuMatomeKubun", entity.InsatsuMatomeKubun)                                                  '印刷まとめ区分
            oParam(32) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)                                                                '資材区分
            oParam(33) = Helper.CreateHasSettedParameter("@EarthsenKubun", entity.EarthsenKubun)                                                            'アース線区分
            oParam(34) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)                                                    '計算指定区分
            ' When the date compares equal to Nothing, DBNull.Value is sent so the column stores
            ' NULL instead of a converted empty value.
            If entity.TorokuBi = Nothing Then
                oParam(35) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                oParam(35) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)        '登録日
            End If
            ' The update date follows the same rule: unset means NULL in the table.
            If entity.KoshinBi = Nothing Then
                oParam(36) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                oParam(36) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)           '更新日
            End If
            oParam(37) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                          '登録ユーザー
            oParam(38) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                          '更新ユーザー
            ' The flag values are written as stored on the entity, so reading a row back with
            ' ConvertDataSetToEntity gives 0 or 1.
            oParam(39) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                                  '削除フラグ
            oParam(40) = Helper.CreateHasSettedParameter("@Okiniiri", entity.Okiniiri)                              'お気に入り
            oParam(41) = Helper.CreateHasSettedParameter("@OkiniiriSyobunrui", entity.OkiniiriSyobunrui)            'お気に入り小分類

            ' ExecuteNonQuery returns the number of affected rows, which is 1 when the insert
            ' succeeds.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), oParam)

        End Function

        ''' <summary>
        ''' レコード生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateInsertSQL() As String

            ' The column list and the VALUES list must stay aligned position by position; adding a
            ' column means adding it to both lists and binding its parameter in Insert1.
            Dim sql As New System.Text.StringBuilder

            With sql
                ' Every column of the item row is written, including both audit dates and users.
                .Append("INSERT INTO 品目規格マスタ   " & vbCrLf)
                .Append("(                            " & vbCrLf)
                .Append("	 ユニークコード,          " & vbCrLf)
                .Append("	 中分類コード,            " & vbCrLf)
                .Append("	 小分類並び,              " & vbCrLf)
                .Append("	 小分類名称,              " & vbCrLf)
                .Append("	 品名規格並び,            " & vbCrLf)
                .Append("	 品目名称,                " & vbCrLf)
                .Append("	 規格名称,                " & vbCrLf)
                .Append("	 単位,                    " & vbCrLf)
                .Append("	 基準単価,                " & vbCrLf)
                .Append("	 定価,                    " & vbCrLf)
                .Append("	 労務区分1,               " & vbCrLf)
                .Append("	 歩掛1,                   " & vbCrLf)
                .Append("	 労務区分2,               " & vbCrLf)
                .Append("	 歩掛2,                   " & vbCrLf)
                .Append("	 労務区分3,               " & vbCrLf)
                .Append("	 歩掛3,                   " & vbCrLf)
                .Append("	 施工区分,                " & vbCrLf)
                .Append("	 呼び径,                  " & vbCrLf)
                .Append("	 原価計算式,              " & vbCrLf)
                .Append("	 見積計算式,              " & vbCrLf)
                .Append("	 備考2,                   " & vbCrLf)
                .Append("	 検索品名コード ,         " & vbCrLf)
                .Append("	 検索規格コード ,         " & vbCrLf)
                .Append("	 資材マスタコード ,       " & vbCrLf)
                .Append("	 建設物価マスタコード ,   " & vbCrLf)
                .Append("	 積算資料マスタコード ,   " & vbCrLf)
                .Append("	 CINETコード,             " & vbCrLf)
                .Append("	 集計中分類コード,        " & vbCrLf)
                .Append("	 一本の長さ,             " & vbCrLf)
                .Append("	 端数調整方法,            " & vbCrLf)
                .Append("	 端数調整桁,              " & vbCrLf)
                .Append("	 印刷まとめ区分 ,         " & vbCrLf)
                .Append("	 資材区分,                " & vbCrLf)
                .Append("	 アース線区分,            " & vbCrLf)
                .Append("	 計算指定区分 ,           " & vbCrLf)
                .Append("	 登録日,                  " & vbCrLf)
                .Append("	 更新日,                  " & vbCrLf)
                .Append("	 登録ユーザ,              " & vbCrLf)
                .Append("	 更新ユーザ,              " & vbCrLf)
                .Append("	 削除フラグ,              " & vbCrLf)
                .Append("	 お気に入り,              " & vbCrLf)
                .Append("	 お気に入り小分類         " & vbCrLf)
                .Append(")                            " & vbCrLf)
                ' Each placeholder takes the value bound under the same name in Insert1.
                .Append("VALUES                       " & vbCrLf)
                .Append("(                            " & vbCrLf)
                .Append("	@UniqueCode,              " & vbCrLf)
                .Append("	@CyuBunruiCode,           " & vbCrLf)
                .Append("	@SyobunruiNarabi,         " & vbCrLf)
                .Append("	@SyobunruiMeisyo,         " & vbCrLf)
                .Append("	@HinmokuKikakuNarabi,     " & vbCrLf)
                .Append("	@HinmokuMeisyo,           " & vbCrLf)
                .Append("	@KikakuMeisyo,            " & vbCrLf)
                .Append("	@Tani,                    " & vbCrLf)
                .Append("	@KijunTanka,              " & vbCrLf)
                .Append("	@Teika,                   " & vbCrLf)
                .Append("	@RoumuKubun1,             " & vbCrLf)
                .Append("	@Bugakari1,               " & vbCrLf)
                .Append("	@RoumuKubun2,             " & vbCrLf)
                .Append("	@Bugakari2,               " & vbCrLf)
                .Append("	@RoumuKubun3,             " & vbCrLf)
                .Append("	@Bugakari3,               " & vbCrLf)
                .Append("	@SekoKubun,               " & vbCrLf)
                .Append("	@YobiKei,                 " & vbCrLf)
                .Append("	@GenkaKeisanshiki,        " & vbCrLf)
                .Append("	@MitsumoriKeisanshiki,    " & vbCrLf)
                .Append("	@Biko2,                   " & vbCrLf)
                .Append("	@KensakuHinmeiCode,       " & vbCrLf)
                .Append("	@KensakuKikakuCode,       " & vbCrLf)
                .Append("	@ShizaiMasterCode,        " & vbCrLf)
                .Append("	@KensetsuBukkaCode,       " & vbCrLf)
                .Append("	@SekisanShiryoCode,       " & vbCrLf)
                .Append("	@CINetCode,               " & vbCrLf)
                .Append("	@SyukeiCyubunruiCode,     " & vbCrLf)
                .Append("	@IpponNoNagasa,           " & vbCrLf)
                .Append("	@HasuCyoseiHouhou,        " & vbCrLf)
                .Append("	@HasuCyoseiKeta,          " & vbCrLf)
                .Append("	@InsatsuMatomeKubun,      " & vbCrLf)
                .Append("	@ShizaiKubun,             " & vbCrLf)
                .Append("	@EarthsenKubun,           " & vbCrLf)
                .Append("	@KeisanShiteiKubun,       " & vbCrLf)
                .Append("	@TorokuBi,                " & vbCrLf)
                .Append("	@KoshinBi,                " & vbCrLf)
                .Append("	@TorokuUser,              " & vbCrLf)
                .Append("	@KoshinUser,              " & vbCrLf)
                .Append("	@DelFlg,                  " & vbCrLf)
                .Append("	@Okiniiri,                " & vbCrLf)
                .Append("	@OkiniiriSyobunrui        " & vbCrLf)
                .Append(")                            " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタをアップデートする"

        ''' <summary>
        ''' Updates one full row by ユニークコード in its own transaction and returns the affected row
        ''' count, 0 if no row has that key.
        ''' </summary>
        Public Function Update1(ByVal entity As entityHinmokuKikakuMaster, _
                               ByVal strMasterDBName As String, _
                               Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            ' Opened inside Try so a failing Open still goes through Finally.
            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                ' The connection must be open before a transaction can start on it.
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' All column handling is in the transaction overload; this overload only supplies
                ' the connection and transaction.
                intRtn = Update1(tran, entity)

                ' The update is only stored once this commit completes.
                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    ' The rollback undoes the update before the exception is passed on.
                    tran.Rollback()
                End If

                ' The original exception reaches the caller unchanged.
                Throw
            Finally
                If Not IsNothing(tran) Then
                    ' The transaction is disposed whether the update succeeded or not.
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    ' The connection is released on every path.
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Binds the same 42 parameters as Insert1. The UPDATE text never references 登録日, 登録ユーザ or
        ''' ユニークコード in its SET list, so a row's creation audit and key stay as they were.
        ''' </summary>
        Public Function Update1(ByVal tran As IDbTransaction, _
                               ByVal entity As entityHinmokuKikakuMaster) As Integer

            Dim oParam(41) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)                                                                   'ユニークコード
            oParam(1) = Helper.CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)                                                             '中分類コード
            oParam(2) = Helper.CreateHasSettedParameter("@SyobunruiNarabi", entity.SyobunruiNarabi)                                                         '小分類並び
            oParam(3) = Helper.CreateHasSettedParameter("@SyobunruiMeisyo", entity.SyobunruiMeisyo)                                                         '小分類名称
            oParam(4) = Helper.CreateHasSettedParameter("@HinmokuKikakuNarabi", entity.HinmokuKikakuNarabi)                                                 '品目規格並び
            oParam(5) = Helper.CreateHasSettedParameter("@HinmokuMeisyo", entity.HinmokuMeisyo)                                                             '品目名称
            oParam(6) = Helper.CreateHasSettedParameter("@KikakuMeisyo", entity.KikakuMeisyo)                                                               '規格名称
            oParam(7) = Helper.CreateHasSettedParameter("@Tani", entity.Tani)                                                                               '単位
            oParam(8) = Helper.CreateHasSettedParameter("@KijunTanka", entity.KijunTanka)                                                                   '基準単価
            oParam(9) = Helper.CreateHasSettedParameter("@Teika", entity.Teika)                                                                             '定価
            oParam(10) = Helper.CreateHasSettedParameter("@RoumuKubun1", entity.RomuKubun1)                                                                 '労務区分1
            oParam(11) = Helper.CreateHasSettedParameter("@Bugakari1", entity.Bukakari1)                                                                    '歩掛1
            oParam(12) = Helper.CreateHasSettedParameter("@RoumuKubun2", entity.RomuKubun2)                                                                 '労務区分2
            oParam(13) = Helper.CreateHasSettedParameter("@Bugakari2", entity.Bukakari2)                                                                    '歩掛2
            oParam(14) = Helper.CreateHasSettedParameter("@RoumuKubun3", entity.RomuKubun3)                                                                 '労務区分3
            oParam(15) = Helper.CreateHasSettedParameter("@Bugakari3", entity.Bukakari3)                                                                    '歩掛3
            oParam(16) = Helper.CreateHasSettedParameter("@SekoKubun", entity.SekoKubun)                                                                    '施工区分
            oParam(17) = Helper.CreateHasSettedParameter("@YobiKei", entity.YobiKei)                                                                        '呼び径
            oParam(18) = Helper.CreateHasSettedParameter("@GenkaKeisanshiki", entity.GenkaKeisanshiki)                                                      '原価計算式
            oParam(19) = Helper.CreateHasSettedParameter("@MitsumoriKeisanshiki", entity.MitsumoriKeisanshiki)                                              '見積計算式
            oParam(20) = Helper.CreateHasSettedParameter("@Biko2", entity.Biko2)                                                                            '備考2
            oParam(21) = Helper.CreateHasSettedParameter("@KensakuHinmeiCode", entity.KensakuHinmeiCode)                                                    '検索品名コード
            oParam(22) = Helper.CreateHasSettedParameter("@KensakuKikakuCode", entity.KensakuKikakuCode)                                                    '検索規格コード
            oParam(23) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", entity.ShizaiMasterCode)                                                      '資材マスタコード
            oParam(24) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", entity.KensetsuBukkaCode)                                                    '建設物価マスタコード
            oParam(25) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", entity.SekisanShiryoCode)                                                    '積算資料マスタコード
            oParam(26) = Helper.CreateHasSettedParameter("@CINetCode", entity.CINetCode)                                                                    'CINetコード
            oParam(27) = Helper.CreateHasSettedParameter("@SyukeiCyubunruiCode", entity.SyukeiCyubunruiCode)                                                '集計中分類コード
            oParam(28) = Helper.CreateHasSettedParameter("@IpponNoNagasa", entity.IpponNoNagasa)                                                            '一本の長さ
            oParam(29) = Helper.CreateHasSettedParameter("@HasuCyoseiHouhou", entity.HasuCyoseiHouhou)                                                      '端数調整方法
            oParam(30) = Helper.CreateHasSettedParameter("@HasuCyoseiKeta", entity.HasuCyoseiKeta)                                                          '端数調整桁
            oParam(31) = Helper.CreateHasSettedParameter("@InsatsuMatomeKubun", entity.InsatsuMatomeKubun)                                                  '印刷まとめ区分
            oParam(32) = Helper.CreateHasSettedParameter("@ShizaiKubun", entity.ShizaiKubun)                                                                '資材区分
            oParam(33) = Helper.CreateHasSettedParameter("@EarthsenKubun", entity.EarthsenKubun)                                                            'アース線区分
            oParam(34) = Helper.CreateHasSettedParameter("@KeisanShiteiKubun", entity.KeisanShiteiKubun)                                                    '計算指定区分
            ' An unset date goes to the table as NULL; only 更新日 is used by the UPDATE text.
            If entity.TorokuBi = Nothing Then
                oParam(35) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                oParam(35) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)        '登録日
            End If
            If entity.KoshinBi = Nothing Then
                oParam(36) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                oParam(36) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)           '更新日
            End If
            ' 登録ユーザ is bound here but the UPDATE text does not refer to it, so it leaves the
            ' stored value unchanged.
            oParam(37) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                          '登録ユーザー
            oParam(38) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                          '更新ユーザー
            oParam(39) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                                  '削除フラグ
            oParam(40) = Helper.CreateHasSettedParameter("@Okiniiri", entity.Okiniiri)                              'お気に入り
            oParam(41) = Helper.CreateHasSettedParameter("@OkiniiriSyobunrui", entity.OkiniiriSyobunrui)            'お気に入り小分類

            ' ExecuteNonQuery's result is the number of rows that matched the ユニークコード.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate2SQL(), oParam)

        End Function

        'SQL文設定
        ''' <summary>update文生成処理
        '''品目規格マスタ更新SQL</summary>
        ''' <returns>update文</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate2SQL() As String

            ' Overwrites every column except ユニークコード, 登録日 and 登録ユーザ for the single row whose
            ' ユニークコード matches.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	中分類コード         = @CyuBunruiCode,       " & vbCrLf)
                .Append("	小分類並び           = @SyobunruiNarabi,     " & vbCrLf)
                .Append("	小分類名称           = @SyobunruiMeisyo,     " & vbCrLf)
                .Append("	品名規格並び         = @HinmokuKikakuNarabi, " & vbCrLf)
                .Append("	品目名称             = @HinmokuMeisyo,       " & vbCrLf)
                .Append("	規格名称             = @KikakuMeisyo,        " & vbCrLf)
                .Append("	単位                 = @Tani,                " & vbCrLf)
                .Append("	基準単価             = @Kijuntanka,          " & vbCrLf)
                .Append("	定価                 = @Teika,               " & vbCrLf)
                .Append("	労務区分1            = @RoumuKubun1,         " & vbCrLf)
                .Append("	歩掛1                = @Bugakari1,           " & vbCrLf)
                .Append("	労務区分2            = @RoumuKubun2,         " & vbCrLf)
                .Append("	歩掛2                = @Bugakari2,           " & vbCrLf)
                .Append("	労務区分3            = @RoumuKubun3,         " & vbCrLf)
                .Append("	歩掛3                = @Bugakari3,           " & vbCrLf)
                .Append("	施工区分             = @SekoKubun,           " & vbCrLf)
                .Append("	呼び径               = @YobiKei,             " & vbCrLf)
                .Append("	原価計算式           = @GenkaKeisanshiki,    " & vbCrLf)
                .Append("	見積計算式           = @MitsumoriKeisanshiki, " & vbCrLf)
                .Append("	備考2                = @Biko2,               " & vbCrLf)
                .Append("	検索品名コード       = @KensakuHinmeiCode,   " & vbCrLf)
                .Append("	検索規格コード       = @KensakuKikakuCode,   " & vbCrLf)
                .Append("	資材マスタコード     = @ShizaiMasterCode,    " & vbCrLf)
                .Append("	建設物価マスタコード = @KensetsuBukkaCode,   " & vbCrLf)
                .Append("	積算資料マスタコード = @SekisanShiryoCode,   " & vbCrLf)
                .Append("	CINETコード          = @CINETCode,           " & vbCrLf)
                .Append("	集計中分類コード     = @SyukeiCyubunruiCode, " & vbCrLf)
                .Append("	一本の長さ           = @IpponNoNagasa,       " & vbCrLf)
                .Append("	端数調整方法         = @HasuCyoseiHouhou,    " & vbCrLf)
                .Append("	端数調整桁           = @HasuCyoseiKeta,      " & vbCrLf)
                .Append("	印刷まとめ区分       = @InsatsuMatomeKubun,  " & vbCrLf)
                .Append("	資材区分             = @ShizaiKubun,         " & vbCrLf)
                .Append("	アース線区分         = @EarthsenKubun,       " & vbCrLf)
                .Append("	計算指定区分         = @KeisanShiteiKubun,   " & vbCrLf)
                ' Only the update audit columns change, so a row keeps its original registration
                ' date and user.
                .Append("	更新日               = @KoshinBi,            " & vbCrLf)
                .Append("	更新ユーザ           = @KoshinUser,          " & vbCrLf)
                .Append("	削除フラグ           = @DelFlg,              " & vbCrLf)
                .Append("	お気に入り           = @Okiniiri,            " & vbCrLf)
                .Append("	お気に入り小分類     = @OkiniiriSyobunrui    " & vbCrLf)
                .Append("WHERE                                           " & vbCrLf)
                ' The key appears only in WHERE, so an update can never change a row's ユニークコード.
                .Append("	ユニークコード       = @UniqueCode           " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正（品名規格並び）する　見積設定画面用"
        ''' <summary>
        ''' Shifts the 品名規格並び of a range of items in one 小分類 by a fixed amount, in its own
        ''' transaction.
        ''' </summary>
        Public Function Update3(ByVal strCyuBunruiCode As String, _
                                ByVal strSyoBunruiNarabi As String, _
                                ByVal intAddValue As Integer, _
                                ByVal strNarabiNoS As String, _
                                ByVal strNarabiNoE As String, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' All five values go to the transaction overload; an empty range bound leaves that
                ' side of the range open.
                intRtn = Update3(tran, strCyuBunruiCode, strSyoBunruiNarabi, intAddValue, strNarabiNoS, strNarabiNoE)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Adds intAddValue to 品名規格並び for the items of one 中分類 and 小分類 whose position lies within
        ''' the optional range, and returns how many rows moved.
        ''' </summary>
        Public Function Update3(ByVal tran As IDbTransaction, _
                                ByVal strCyuBunruiCode As String, _
                                ByVal strSyoBunruiNarabi As String, _
                                ByVal intAddValue As Integer, _
                                ByVal strNarabiNoS As String, _
                                ByVal strNarabiNoE As String) As Integer

            Dim oParam(4) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", strCyuBunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@SyoBunruiNarabi", strSyoBunruiNarabi)
            ' A negative value moves items up: -1 with start "5" and no end turns positions 5, 6,
            ' 7 into 4, 5, 6.
            oParam(2) = Helper.CreateHasSettedParameter("@AddValue", intAddValue)
            oParam(3) = Helper.CreateHasSettedParameter("@NarabiNoS", strNarabiNoS)
            oParam(4) = Helper.CreateHasSettedParameter("@NarabiNoE", strNarabiNoE)

            ' The range arguments go to the builder because an empty bound must drop its
            ' comparison from the text.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(strNarabiNoS, strNarabiNoE), oParam)

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL3(ByVal strNarabiNoS As String, _
                                          ByVal strNarabiNoE As String) As String

            ' Builds the shift statement; with both bounds empty every item of the 小分類 is shifted.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET     " & vbCrLf)
                ' The right-hand side reads each row's current value: with +1 and start "3",
                ' positions 1, 2, 3, 4 become 1, 2, 4, 5, leaving position 3 free for a new item.
                .Append("	品名規格並び = 品名規格並び + @AddValue " & vbCrLf)
                .Append("WHERE                                      " & vbCrLf)
                .Append("	中分類コード = @CyuBunruiCode           " & vbCrLf)
                .Append("AND                                        " & vbCrLf)
                .Append("	小分類並び   = @SyoBunruiNarabi         " & vbCrLf)

                ' The bound is inclusive, so the item at the start position moves too.
                If strNarabiNoS <> "" Then
                    .Append("AND                                    " & vbCrLf)
                    .Append("	品名規格並び >= @NarabiNoS          " & vbCrLf)
                End If

                ' The upper bound is inclusive in the same way.
                If strNarabiNoE <> "" Then
                    .Append("AND                                    " & vbCrLf)
                    .Append("	品名規格並び <= @NarabiNoE          " & vbCrLf)
                End If

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正（品名規格並び）する　見積設定画面用　ＳＱＬインジェクション不具合修正"
        ''' <summary>
        ''' Renumbers the items of one 小分類 to consecutive positions in its own transaction.
        ''' </summary>
        Public Function Update4(ByVal strCyuBunruiCode As String, _
                                ByVal strSyoBunruiNarabi As String, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The transaction overload does the renumbering; this overload adds commit and
                ' rollback.
                intRtn = Update4(tran, strCyuBunruiCode, strSyoBunruiNarabi)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Sets 品名規格並び to 1 through n inside one 中分類 and 小分類, keeping the current relative order,
        ''' and returns the number of rows updated.
        ''' </summary>
        Public Function Update4(ByVal tran As IDbTransaction, _
                                ByVal strCyuBunruiCode As String, _
                                ByVal strSyoBunruiNarabi As String) As Integer

            Dim oParam(1) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", strCyuBunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@SyoBunruiNarabi", strSyoBunruiNarabi)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL4(), oParam)

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL4() As String

            ' Builds an UPDATE that joins the table with a numbered copy of the same 小分類; the
            ' ROW_NUMBER sorted by the current position gives gapped positions 2, 5, 9 the new
            ' values 1, 2, 3.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ                                    " & vbCrLf)
                .Append("SET                                                      " & vbCrLf)
                .Append("	品名規格並び = wt1.RowNo                              " & vbCrLf)
                .Append("FROM                                                     " & vbCrLf)
                .Append("(                                                        " & vbCrLf)
                .Append("SELECT                                                   " & vbCrLf)
                .Append("   中分類コード,                                         " & vbCrLf)
                .Append("   小分類並び,                                           " & vbCrLf)
                .Append("   品名規格並び,                                         " & vbCrLf)
                ' Rows are numbered in the order of their existing position, so renumbering never
                ' reorders items.
                .Append("   ROW_NUMBER() OVER(ORDER BY                            " & vbCrLf)
                .Append("      中分類コード,                                      " & vbCrLf)
                .Append("      小分類並び,                                        " & vbCrLf)
                .Append("      品名規格並び) AS RowNo                             " & vbCrLf)
                .Append("      FROM                                               " & vbCrLf)
                .Append("         品目規格マスタ                                  " & vbCrLf)
                .Append("      WHERE                                              " & vbCrLf)
                .Append("        (品目規格マスタ.中分類コード = @CyuBunruiCode)   " & vbCrLf)
                .Append("      AND                                                " & vbCrLf)
                .Append("        (品目規格マスタ.小分類並び   = @SyoBunruiNarabi) " & vbCrLf)
                ' The derived table only holds rows of the requested 中分類 and 小分類, so rows outside
                ' them are never updated.
                .Append(") AS wt1                                                 " & vbCrLf)
                .Append("WHERE                                                    " & vbCrLf)
                ' Each table row is matched to its numbered counterpart through all three ordering
                ' columns.
                .Append("  (品目規格マスタ.中分類コード = wt1.中分類コード)       " & vbCrLf)
                .Append("AND                                                      " & vbCrLf)
                .Append("  (品目規格マスタ.小分類並び   = wt1.小分類並び)         " & vbCrLf)
                .Append("AND                                                      " & vbCrLf)
                .Append("  (品目規格マスタ.品名規格並び = wt1.品名規格並び)       " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正 マスタメンテ画面用"
        ''' <summary>
        ''' Sets 小分類名称 and お気に入り小分類 on every item of one 小分類 in its own transaction.
        ''' </summary>
        Public Function Update5(ByVal entity As entityHinmokuKikakuMaster, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The transaction overload does the update; this overload only adds the
                ' transaction handling.
                intRtn = Update5(tran, entity)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Binds the 中分類 code and 小分類並び that select the rows, plus the new name and favourite flag;
        ''' the other entity fields are not used.
        ''' </summary>
        Public Function Update5(ByVal tran As IDbTransaction, _
                               ByVal entity As entityHinmokuKikakuMaster) As Integer

            Dim oParam(41) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)                                                             '中分類コード
            oParam(1) = Helper.CreateHasSettedParameter("@SyobunruiNarabi", entity.SyobunruiNarabi)                                                         '小分類並び
            oParam(2) = Helper.CreateHasSettedParameter("@SyobunruiMeisyo", entity.SyobunruiMeisyo)                                                         '小分類名称
            oParam(5) = Helper.CreateHasSettedParameter("@OkiniiriSyobunrui", entity.OkiniiriSyobunrui)            'お気に入り小分類

            ' Returns the number of item rows in the 小分類 that were updated.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate5SQL(), oParam)

        End Function

        'SQL文設定
        ''' <summary>update文生成処理
        '''品目規格マスタ更新SQL</summary>
        ''' <returns>update文</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate5SQL() As String

            ' Writing the name and flag to every row of the 小分類 keeps the group consistent, so
            ' grouped lists such as SelectListData2 show it once.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	小分類名称           = @SyobunruiMeisyo,     " & vbCrLf)
                .Append("	お気に入り小分類     = @OkiniiriSyobunrui    " & vbCrLf)
                .Append("WHERE                                           " & vbCrLf)
                .Append("    (中分類コード       = @CyuBunruiCode)       " & vbCrLf)
                .Append("AND                                             " & vbCrLf)
                .Append("    (小分類並び         = @SyobunruiNarabi)     " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正 見積計上日対応・標準見積書は、システムの日付の場合、変更する"
        ''' <summary>
        ''' Renumbers and renames one 小分類 and records the update audit in its own transaction.
        ''' </summary>
        Public Function Update5_1(ByVal entity As entityHinmokuKikakuMaster, _
                                  ByVal strMasterDBName As String, _
                                  Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The work happens in the transaction overload; this overload adds commit,
                ' rollback and disposal.
                intRtn = Update5_1(tran, entity)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Selects rows by the entity's old 小分類並び and writes the new one, together with name,
        ''' favourite flag, update date and update user.
        ''' </summary>
        Public Function Update5_1(ByVal tran As IDbTransaction, _
                               ByVal entity As entityHinmokuKikakuMaster) As Integer

            Dim oParam(41) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)                                                             '中分類コード
            oParam(1) = Helper.CreateHasSettedParameter("@SyobunruiNarabi", entity.SyobunruiNarabi)                                                         '小分類並び
            oParam(2) = Helper.CreateHasSettedParameter("@SyobunruiMeisyo", entity.SyobunruiMeisyo)                                                         '小分類名称
            ' An unset update date is written as NULL.
            If entity.KoshinBi = Nothing Then
                oParam(3) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                oParam(3) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)           '更新日
            End If
            oParam(4) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                          '更新ユーザー
            oParam(5) = Helper.CreateHasSettedParameter("@OkiniiriSyobunrui", entity.OkiniiriSyobunrui)            'お気に入り小分類
            ' The old value is what the WHERE clause matches, so it must hold the 小分類並び the rows
            ' have before this update.
            oParam(6) = Helper.CreateHasSettedParameter("@SyobunruiNarabi_OLD", entity.SyobunruiNarabi_OLD)                                                         '小分類並び OLD

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate5_1SQL(), oParam)

        End Function


        'SQL文設定
        ''' <summary>update文生成処理
        '''品目規格マスタ更新SQL</summary>
        ''' <returns>update文</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate5_1SQL() As String

            ' Moves all rows of one 小分類 from its old number to the new one: with old 3 and new 5,
            ' every item in that 中分類 holding 3 ends up with 5. If another 小分類 of the same 中分類
            ' already uses the new number, the two groups merge.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                ' The SET reads the new number while WHERE matches the old one, so the old and new
                ' numbers may differ.
                .Append("	小分類並び           = @SyobunruiNarabi,     " & vbCrLf)
                .Append("	小分類名称           = @SyobunruiMeisyo,     " & vbCrLf)
                .Append("	お気に入り小分類     = @OkiniiriSyobunrui,    " & vbCrLf)
                .Append("	更新日               = @KoshinBi,  " & vbCrLf)
                .Append("	更新ユーザ           = @KoshinUser   " & vbCrLf)
                .Append("WHERE                                           " & vbCrLf)
                .Append("    (中分類コード       = @CyuBunruiCode)       " & vbCrLf)
                .Append("AND                                             " & vbCrLf)
                ' Only rows still holding the old number are changed.
                .Append("    (小分類並び         = @SyobunruiNarabi_OLD)     " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタ(建設物価等マスタコード)を特定の資材マスタコードでアップデートする"
        ''' <summary>
        ''' Sets 建設物価マスタコード and/or 積算資料マスタコード on the rows of one material or one item in its own
        ''' transaction, returning the affected row count.
        ''' </summary>
        Public Function Update6(ByVal strShizaiMasterCode As String, _
                                ByVal strUniqueCode As String, _
                                ByVal strKensetsuBukkaCode As String, _
                                ByVal strSekisanShiryoCode As String, _
                                ByVal bolMisetteiUpdate As Boolean, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' When both codes are empty, the transaction overload returns 0 and the
                ' transaction commits with no change.
                intRtn = Update6(tran, strShizaiMasterCode, strUniqueCode, strKensetsuBukkaCode, strSekisanShiryoCode, bolMisetteiUpdate, strMasterDBName)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Updates the price codes of rows selected either by 資材マスタコード, possibly many rows, or by
        ''' ユニークコード, one row. With bolMisetteiUpdate set, only blank codes are filled and rows whose
        ''' codes are already filled are left alone.
        ''' </summary>
        Public Function Update6(ByVal tran As IDbTransaction, _
                               ByVal strShizaiMasterCode As String, _
                               ByVal strUniqueCode As String, _
                               ByVal strKensetsuBukkaCode As String, _
                               ByVal strSekisanShiryoCode As String, _
                               ByVal bolMisetteiUpdate As Boolean, _
                               ByVal strMasterDBName As String, _
                               Optional ByVal strServerName As String = "") As Integer

            '建設物価マスタコード・積算資料マスタコードともに空の場合は更新項目がない
            If strKensetsuBukkaCode = "" AndAlso strSekisanShiryoCode = "" Then
                ' Both codes empty would leave the SET list empty and the statement invalid, so
                ' the database is not touched.
                Return 0
            End If

            ' All four values are bound; the builder decides which of them the text uses.
            Dim oParam(3) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@ShizaiMasterCode", strShizaiMasterCode)                                                           '資材マスタコード
            oParam(1) = Helper.CreateHasSettedParameter("@UniqueCode", strUniqueCode)                                                                       'ユニークコード
            oParam(2) = Helper.CreateHasSettedParameter("@KensetsuBukkaCode", strKensetsuBukkaCode)                                                         '建設物価マスタコード
            oParam(3) = Helper.CreateHasSettedParameter("@SekisanShiryoCode", strSekisanShiryoCode)                                                         '積算資料マスタコード

            ' The flag and the emptiness of each argument shape both the SET list and the WHERE
            ' clause.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL6(strShizaiMasterCode, strUniqueCode, strKensetsuBukkaCode, strSekisanShiryoCode, bolMisetteiUpdate), oParam)

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL6(ByVal strShizaiMasterCode As String, _
                                          ByVal strUniqueCode As String, _
                                          ByVal strKensetsuBukkaCode As String, _
                                          ByVal strSekisanShiryoCode As String, _
                                          ByVal bolMisetteiUpdate As Boolean) As String

            ' Only non-empty codes are written, and the WHERE clause picks the rows either by
            ' material or by key; with bolMisetteiUpdate it also requires at least one target
            ' column to be blank.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET     " & vbCrLf)

                ' An empty 建設物価 code means only 積算資料 can be written; the empty code never
                ' overwrites a stored value.
                If strKensetsuBukkaCode = "" Then                                                                                                           '建設物価マスタコードがからか？
                    'からだった場合
                    If strSekisanShiryoCode <> "" Then                                                                                                      '積算資料マスタコードが入力されているか？
                        'はいっていた場合
                        '更新フィールドは積算資料マスタコードとなる
                        .Append("	積算資料マスタコード = @SekisanShiryoCode " & vbCrLf)
                    End If
                ElseIf strSekisanShiryoCode = "" Then
                    '建設物価マスタコードのみ入力されている場合
                    .Append("	建設物価マスタコード = @KensetsuBukkaCode " & vbCrLf)                                                                       '建設物価マスタコードを更新する
                Else
                    '両方入力されている場合
                    If bolMisetteiUpdate = True Then
                        ' The CASE keeps any stored non-blank code: a row with 建設物価 'K9' and empty
                        ' 積算資料, given 'K1' and 'S1', keeps 'K9' and receives 'S1'.
                        .Append("	建設物価マスタコード = CASE WHEN 建設物価マスタコード IS NULL OR 建設物価マスタコード = '' THEN @KensetsuBukkaCode ELSE 建設物価マスタコード END, " & vbCrLf)
                        .Append("	積算資料マスタコード = CASE WHEN 積算資料マスタコード IS NULL OR 積算資料マスタコード = '' THEN @SekisanShiryoCode ELSE 積算資料マスタコード END " & vbCrLf)
                    Else
                        ' Without bolMisetteiUpdate, both codes are overwritten whatever the rows
                        ' held.
                        .Append("	建設物価マスタコード = @KensetsuBukkaCode, " & vbCrLf)
                        .Append("	積算資料マスタコード = @SekisanShiryoCode " & vbCrLf)
                    End If
                End If

                .Append("WHERE                                       " & vbCrLf)
                ' 資材マスタコード takes precedence: when it is given, ユニークコード is ignored and every row of
                ' that material is updated.
                If strShizaiMasterCode = "" Then
                    .Append("	ユニークコード = @UniqueCode         " & vbCrLf)
                Else
                    .Append("	資材マスタコード = @ShizaiMasterCode " & vbCrLf)
                End If

                '見積設定済みのデータは更新しない
                If bolMisetteiUpdate = True Then
                    ' The extra condition limits the update to rows where a target column is still
                    ' NULL or empty.
                    .Append("AND                                     " & vbCrLf)

                    If strKensetsuBukkaCode = "" Then                                                                                                           '建設物価マスタコードがからか？
                        'からだった場合
                        If strSekisanShiryoCode <> "" Then                                                                                                      '積算資料マスタコードが入力されているか？
                            ' Only rows without a 積算資料 code are updated, so stored codes survive.
                            .Append("	( 積算資料マスタコード IS NULL OR   " & vbCrLf)
                            .Append("	  積算資料マスタコード = '' )   " & vbCrLf)
                        End If
                    ElseIf strSekisanShiryoCode = "" Then
                        '建設物価マスタコードのみ入力されている場合
                        .Append("	( 建設物価マスタコード IS NULL OR   " & vbCrLf)
                        ' Only rows without a 建設物価 code are updated.
                        .Append("	  建設物価マスタコード = '' )   " & vbCrLf)
                    Else
                        '両方入力されている場合
                        .Append("	( 建設物価マスタコード IS NULL OR 建設物価マスタコード = '' OR   " & vbCrLf)
                        ' OR lets a row with just one blank code qualify, and the CASE in the SET
                        ' list then fills only the blank one.
                        .Append("	  積算資料マスタコード IS NULL OR 積算資料マスタコード = '' )   " & vbCrLf)
                    End If
                End If

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正（小分類並び）する　項目設定画面用"
        ''' <summary>
        ''' Changes the 小分類並び of one 小分類 within a 中分類 from an old number to a new one, in its own
        ''' transaction.
        ''' </summary>
        Public Function Update7(ByVal strCyuBunruiCode As String, _
                                ByVal decSyoBunruiNarabi_Old As Decimal, _
                                ByVal decSyoBunruiNarabi_New As Decimal, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Both numbers go to the transaction overload; the returned count is the number of
                ' item rows moved.
                intRtn = Update7(tran, strCyuBunruiCode, decSyoBunruiNarabi_Old, decSyoBunruiNarabi_New)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Moves every item of one 小分類 to a new 小分類並び inside the caller's transaction.
        ''' </summary>
        Public Function Update7(ByVal tran As IDbTransaction, _
                                ByVal strCyuBunruiCode As String, _
                                ByVal decSyoBunruiNarabi_Old As Decimal, _
                                ByVal decSyoBunruiNarabi_New As Decimal) As Integer

            Dim oParam(2) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", strCyuBunruiCode)
            oParam(1) = Helper.CreateHasSettedParameter("@SyoBunruiNarabiOld", decSyoBunruiNarabi_Old)
            oParam(2) = Helper.CreateHasSettedParameter("@SyoBunruiNarabiNew", decSyoBunruiNarabi_New)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate7SQL(), oParam)

        End Function

        ''' <summary>
        ''' Example: old 4 and new 2 give every row of the 中分類 with 小分類並び 4 the value 2; rows
        ''' already at 2 stay, so the two groups become one.
        ''' </summary>
        Private Function CreateUpdate7SQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	小分類並び           = @SyobunruiNarabiNew   " & vbCrLf)
                .Append("WHERE                                           " & vbCrLf)
                .Append("    (中分類コード       = @CyuBunruiCode)       " & vbCrLf)
                .Append("AND                                             " & vbCrLf)
                .Append("    (小分類並び         = @SyobunruiNarabiOld)  " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタのレコードを削除する"
        ''' <summary>
        ''' PK検索による品目規格マスタの削除
        ''' </summary>
        ''' <param name="entity">データモデル</param>
        ''' <returns>削除件数</returns>
        ''' <remarks></remarks>
        Public Function Delete1(ByVal entity As entityHinmokuKikakuMaster, _
                                 ByVal strMasterDBName As String, _
                                 Optional ByVal strServerName As String = "") As Integer

            ' Deletes the single row named by the entity's ユニークコード in its own transaction.
            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Only the entity's ユニークコード is read by the transaction overload.
                intRtn = Delete1(tran, entity)

                tran.Commit()

            Catch ex As Exception
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                ' The rollback has already run, so the caller gets the error with nothing deleted.
                Throw

            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Deletes inside the caller's transaction, by ユニークコード alone; the other entity fields play
        ''' no part.
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, _
                                ByVal entity As entityHinmokuKikakuMaster) As Integer


            Dim oParam(1) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@UniqueCode", entity.UniqueCode)                               'ユニークコード

            ' Returns 0 when no row has the key and 1 when the row was removed.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), oParam)

        End Function


        ''' <summary>
        ''' レコード削除処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateDeleteSQL() As String

            ' The key is the only condition, so this never removes more than the rows sharing that
            ' ユニークコード.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("DELETE FROM 品目規格マスタ           " & vbCrLf)
                .Append("WHERE                                " & vbCrLf)
                .Append("	ユニークコード = @UniqueCode      " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタのレコードを全件削除する"

        ''' <summary>
        ''' Empties 品目規格マスタ in its own transaction; on failure the rollback restores every row.
        ''' </summary>
        Public Function DeleteALL(ByVal strMasterDBName As String, _
                                  Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The deletion runs through ALLDelete so that it can also join a caller's
                ' transaction.
                intRtn = ALLDelete(tran)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Deletes every row inside the caller's transaction, so the caller can pair it with
        ''' inserts and have both commit or roll back together.
        ''' </summary>
        Public Function ALLDelete(ByVal tran As IDbTransaction) As Integer


            ' No parameters are needed because the statement has no condition.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateALLDeleteSQL())

        End Function


        ''' <summary>
        ''' レコード削除処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateALLDeleteSQL() As String

            Dim sql As New System.Text.StringBuilder

            With sql
                ' Without a WHERE clause every row, including rows marked deleted, is removed.
                .Append("DELETE FROM 品目規格マスタ " & vbCrLf)

            End With

            Return sql.ToString

        End Function

#End Region

#Region "システム情報　取得処理"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>指定テーブルのカラム情報</remarks>
        Public Function SelectSystemData(ByVal strMasterDBName As String, _
                                         ByVal strTableName As String) As DataTable

            ' The table name is bound as a parameter and compared with sys.objects.name.
            Dim oParam(0) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@TableName", strTableName)

            ' An empty server name is passed here, not one chosen by the caller.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, "", ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateSystemDataSQL(), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        '''  情報　取得SQL生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateSystemDataSQL() As String

            ' Lists the columns of one user table from SQL Server's catalog views, one row per
            ' column in column order, with type, length, precision, scale, nullability, identity,
            ' default and primary-key marker; an unknown table name gives no rows and so Nothing.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT b.name AS Table名, a.name AS カラム名, c.name AS データ型, a.column_id AS カラム順, a.max_length AS データ長, a.precision, a.scale,  " & vbCrLf)
                ' Nullability and identity become display text; identity columns are marked ○ and
                ' others ×.
                .Append("       CASE WHEN a.is_nullable = 0 THEN 'Null不可' ELSE 'NUll可' END AS [NULL], CASE WHEN a.is_identity = 0 THEN '×' ELSE '○' END AS オートナンバー, " & vbCrLf)
                ' A column with no default constraint has default_object_id 0 and shows ×;
                ' otherwise the constraint's definition text is shown.
                .Append("       CASE WHEN a.default_object_id = 0 THEN '×' ELSE d .definition END AS 'デフォルト値', CASE WHEN f.index_column_id IS NOT NULL AND  " & vbCrLf)
                .Append("       e.is_primary_key = 1 THEN 'PK' ELSE '×' END AS 'PK' " & vbCrLf)
                .Append("FROM   sys.columns AS a LEFT OUTER JOIN " & vbCrLf)
                .Append("       sys.objects AS b ON a.object_id = b.object_id LEFT OUTER JOIN " & vbCrLf)
                .Append("       sys.types AS c ON a.user_type_id = c.user_type_id LEFT OUTER JOIN " & vbCrLf)
                .Append("       sys.default_constraints AS d ON a.default_object_id = d.object_id LEFT OUTER JOIN " & vbCrLf)
                ' Only the primary-key index is joined, so other indexes never mark a column as
                ' PK.
                .Append("       sys.indexes AS e ON a.object_id = e.object_id AND e.is_primary_key = 1 LEFT OUTER JOIN " & vbCrLf)
                ' A column gets 'PK' only when it appears in the primary-key index's column list.
                .Append("       sys.index_columns AS f ON a.object_id = f.object_id AND a.column_id = f.column_id AND f.index_id = e.index_id " & vbCrLf)
                ' type 'U' restricts the search to user tables, so views or system objects with
                ' the same name are not listed.
                .Append("WHERE    (b.type = 'U') AND (b.name = @Tablename) " & vbCrLf)
                .Append("ORDER BY Table名, カラム順 " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "データセット取得処理　項目設定画面"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData4(ByVal strBunruiCD_S As String, _
                                       ByVal strBunruiCD_E As String, _
                                       ByVal strHinmeiCD_S As String, _
                                       ByVal strHinmeiCD_E As String, _
                                       ByVal strKikakuCD_S As String, _
                                       ByVal strKikakuCD_E As String, _
                                       ByVal strHinmei_S As String, _
                                       ByVal strHinmei_E As String, _
                                       ByVal strKikaku_S As String, _
                                       ByVal strKikaku_E As String, _
                                        ByVal strMasterDBName As String, _
                                        Optional ByVal strServerName As String = "") As DataTable

            ' The three modes that use LIKE or need a value get the text wrapped in %: "バルブ"
            ' becomes "%バルブ%". Because this runs before the builder's empty-string test, an empty
            ' input becomes "%%" and its filter is still applied.
            If strHinmei_E = "含む" Or strHinmei_E = "含まない" Or strHinmei_E = "空白検索" Then
                strHinmei_S = "%" & strHinmei_S & "%"
            End If

            If strKikaku_E = "含む" Or strKikaku_E = "含まない" Or strKikaku_E = "空白検索" Then
                strKikaku_S = "%" & strKikaku_S & "%"
            End If

            Dim oParam(4) As IDataParameter
            ' A trailing % gives a prefix match: "AB" becomes "AB%". The builder tests the
            ' unwrapped argument, so an empty input adds no condition.
            oParam(0) = Helper.CreateHasSettedParameter("@BunruiCD", strBunruiCD_S & "%")
            oParam(1) = Helper.CreateHasSettedParameter("@HinmeiCD", strHinmeiCD_S & "%")
            oParam(2) = Helper.CreateHasSettedParameter("@KikakuCD", strKikakuCD_S & "%")
            ' In 完全一致 mode the text is passed unchanged and compared with =.
            oParam(3) = Helper.CreateHasSettedParameter("@Hinmei", strHinmei_S)
            oParam(4) = Helper.CreateHasSettedParameter("@Kikaku", strKikaku_S)


            ' The builder receives the already wrapped name strings, so its empty tests for names
            ' see "%%" instead of "" in the wrapped modes.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL4(strBunruiCD_S, strBunruiCD_E, _
                                                                         strHinmeiCD_S, strHinmeiCD_E, _
                                                                         strKikakuCD_S, strKikakuCD_E, _
                                                                         strHinmei_S, strHinmei_E, _
                                                                         strKikaku_S, strKikaku_E), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Rows come back in the builder's order, by 中分類 and search codes first.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL4(ByVal strBunruiCD_S As String, _
                                            ByVal strBunruiCD_E As String, _
                                            ByVal strHinmeiCD_S As String, _
                                            ByVal strHinmeiCD_E As String, _
                                            ByVal strKikakuCD_S As String, _
                                            ByVal strKikakuCD_E As String, _
                                            ByVal strHinmei_S As String, _
                                            ByVal strHinmei_E As String, _
                                            ByVal strKikaku_S As String, _
                                            ByVal strKikaku_E As String) As String

            ' Builds the item search for the setting screen; each code filter applies only in
            ' "先頭が" mode with a non-empty value, and each name filter picks one of four modes. An
            ' unknown mode string adds no condition.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                .Append("	ユニークコード IS NOT NULL  " & vbCrLf)

                ' Any mode other than "先頭が" leaves the 中分類 code unfiltered even when a value is
                ' given.
                If strBunruiCD_S <> "" Then
                    Select Case strBunruiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	中分類コード like @BunruiCD  " & vbCrLf)

                    End Select
                End If
                ' The 検索品名コード prefix match works the same way as the 中分類 one.
                If strHinmeiCD_S <> "" Then
                    Select Case strHinmeiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索品名コード like @HinmeiCD  " & vbCrLf)

                    End Select
                End If

                ' The 検索規格コード filter has the same prefix-only rule.
                If strKikakuCD_S <> "" Then

                    Select Case strKikakuCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索規格コード like @KikakuCD  " & vbCrLf)

                    End Select
                End If

                ' For 含む, 含まない and 空白検索 this test always passes because the caller wrapped the
                ' text; for 完全一致 an empty name adds nothing.
                If strHinmei_S <> "" Then

                    Select Case strHinmei_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	品目名称 like @Hinmei  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            ' NOT LIKE is never true for NULL names, so the OR keeps rows without
                            ' a name in the "does not contain" result.
                            .Append(" ((品目名称 NOT like @Hinmei)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (品目名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            ' SQL Server ignores trailing spaces when comparing with =, so ' '
                            ' also matches empty names; together with IS NULL this finds every
                            ' blank 品目名称, and the bound text is not used.
                            .Append("	(品目名称 = ' ' OR 品目名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            ' Exact equality, without wildcards, because the text was not wrapped
                            ' for this mode.
                            .Append("	品目名称 = @Hinmei  " & vbCrLf)
                    End Select
                End If

                If strKikaku_S <> "" Then

                    Select Case strKikaku_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            ' The 規格名称 filter follows the same four modes as 品目名称.
                            .Append("	規格名称 like @Kikaku  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            ' NULL 規格名称 rows are kept by the extra OR, as for 品目名称.
                            .Append(" ((規格名称 NOT like @Kikaku)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (規格名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            ' Matches empty, space-only and NULL 規格名称.
                            .Append("	(規格名称 = ' ' OR 規格名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	規格名称 = @Kikaku  " & vbCrLf)
                    End Select
                End If

                .Append("ORDER BY " & vbCrLf)
                ' Rows with the same codes and names are further ordered by unit and prices, so
                ' the list order is stable between calls.
                .Append("	中分類コード,検索品名コード,検索規格コード,品目名称,規格名称,単位,基準単価,定価" & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタ　取得処理　項目設定画面"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData5(ByVal strBunruiCD_S As String, _
                                        ByVal strBunruiCD_E As String, _
                                        ByVal strHinmeiCD_S As String, _
                                        ByVal strHinmeiCD_E As String, _
                                        ByVal strKikakuCD_S As String, _
                                        ByVal strKikakuCD_E As String, _
                                        ByVal strSyobunrui_S As String, _
                                        ByVal strSyobunrui_E As String, _
                                        ByVal strHinmei_S As String, _
                                        ByVal strHinmei_E As String, _
                                        ByVal strKikaku_S As String, _
                                        ByVal strKikaku_E As String, _
                                        ByVal strMasterDBName As String, _
                                        Optional ByVal strServerName As String = "") As DataTable


            ' Same wrapping as SelectListData4, extended to 小分類名称; in the wrapped modes an empty
            ' value becomes "%%" and still reaches the builder.
            If strSyobunrui_E = "含む" Or strSyobunrui_E = "含まない" Or strSyobunrui_E = "空白検索" Then
                strSyobunrui_S = "%" & strSyobunrui_S & "%"
            End If
            If strHinmei_E = "含む" Or strHinmei_E = "含まない" Or strHinmei_E = "空白検索" Then
                strHinmei_S = "%" & strHinmei_S & "%"
            End If

            If strKikaku_E = "含む" Or strKikaku_E = "含まない" Or strKikaku_E = "空白検索" Then
                strKikaku_S = "%" & strKikaku_S & "%"
            End If

            ' Six parameters: three prefix patterns for codes and three name texts, wrapped or not
            ' depending on mode.
            Dim oParam(5) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@BunruiCD", strBunruiCD_S & "%")
            oParam(1) = Helper.CreateHasSettedParameter("@HinmeiCD", strHinmeiCD_S & "%")
            oParam(2) = Helper.CreateHasSettedParameter("@KikakuCD", strKikakuCD_S & "%")
            oParam(3) = Helper.CreateHasSettedParameter("@Syobunrui", strSyobunrui_S)
            oParam(4) = Helper.CreateHasSettedParameter("@Hinmei", strHinmei_S)
            oParam(5) = Helper.CreateHasSettedParameter("@Kikaku", strKikaku_S)

            ' The 小分類 name and its mode are passed to the builder in addition to the arguments
            ' SelectListData4 uses.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL5(strBunruiCD_S, strBunruiCD_E, _
                                                                         strHinmeiCD_S, strHinmeiCD_E, _
                                                                         strKikakuCD_S, strKikakuCD_E, _
                                                                         strSyobunrui_S, strSyobunrui_E, _
                                                                         strHinmei_S, strHinmei_E, _
                                                                         strKikaku_S, strKikaku_E), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL5(ByVal strBunruiCD_S As String, _
                                            ByVal strBunruiCD_E As String, _
                                            ByVal strHinmeiCD_S As String, _
                                            ByVal strHinmeiCD_E As String, _
                                            ByVal strKikakuCD_S As String, _
                                            ByVal strKikakuCD_E As String, _
                                            ByVal strSyobunrui_S As String, _
                                            ByVal strSyobunrui_E As String, _
                                            ByVal strHinmei_S As String, _
                                            ByVal strHinmei_E As String, _
                                            ByVal strKikaku_S As String, _
                                            ByVal strKikaku_E As String) As String

            ' Same search as CreateListDataSQL4 with an extra 小分類名称 filter using the same four
            ' modes.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*               " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                .Append("	ユニークコード IS NOT NULL  " & vbCrLf)

                If strBunruiCD_S <> "" Then
                    Select Case strBunruiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	中分類コード like @BunruiCD  " & vbCrLf)

                    End Select
                End If
                If strHinmeiCD_S <> "" Then
                    Select Case strHinmeiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索品名コード like @HinmeiCD  " & vbCrLf)

                    End Select
                End If

                If strKikakuCD_S <> "" Then

                    Select Case strKikakuCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索規格コード like @KikakuCD  " & vbCrLf)

                    End Select
                End If
                ' For the wrapped modes the value is at least "%%", so this branch runs even for
                ' an empty input; with 含む that matches every non-NULL 小分類名称.
                If strSyobunrui_S <> "" Then

                    Select Case strSyobunrui_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	小分類名称 like @Syobunrui  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            ' Rows without a 小分類名称 count as not containing the text.
                            .Append(" ((小分類名称 NOT like @Syobunrui)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (小分類名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            ' Blank means empty, spaces only or NULL, because trailing spaces are
                            ' ignored in the comparison.
                            .Append("	(小分類名称 = ' ' OR 小分類名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	小分類名称 = @Syobunrui  " & vbCrLf)
                    End Select
                End If

                If strHinmei_S <> "" Then

                    Select Case strHinmei_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	品目名称 like @Hinmei  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((品目名称 NOT like @Hinmei)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (品目名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(品目名称 = ' ' OR 品目名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	品目名称 = @Hinmei  " & vbCrLf)
                    End Select
                End If

                If strKikaku_S <> "" Then

                    Select Case strKikaku_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            .Append("	規格名称 like @Kikaku  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((規格名称 NOT like @Kikaku)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (規格名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(規格名称 = ' ' OR 規格名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	規格名称 = @Kikaku  " & vbCrLf)
                    End Select
                End If

                .Append("ORDER BY " & vbCrLf)
                ' The ORDER BY does not include 小分類名称, so rows follow the code and name order of
                ' the other searches.
                .Append("	中分類コード,検索品名コード,検索規格コード,品目名称,規格名称,単位,基準単価,定価" & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタ　取得処理　項目設定画面 2019改造　集約中分類設定も含めた状態　20190424"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>品目規格マスタ全件データ</remarks>
        Public Function SelectListData51(ByVal strBunruiCD_S As String, _
                                        ByVal strBunruiCD_E As String, _
                                        ByVal strHinmeiCD_S As String, _
                                        ByVal strHinmeiCD_E As String, _
                                        ByVal strKikakuCD_S As String, _
                                        ByVal strKikakuCD_E As String, _
                                        ByVal strSyobunrui_S As String, _
                                        ByVal strSyobunrui_E As String, _
                                        ByVal strHinmei_S As String, _
                                        ByVal strHinmei_E As String, _
                                        ByVal strKikaku_S As String, _
                                        ByVal strKikaku_E As String, _
                                        ByVal strJogaiCyuburnui As String, _
                                        ByVal strMasterDBName As String, _
                                        Optional ByVal strServerName As String = "") As DataTable

            ' Wrapping is the same as in SelectListData5; the exclusion condition is not a
            ' parameter and is passed straight to the builder.
            If strSyobunrui_E = "含む" Or strSyobunrui_E = "含まない" Or strSyobunrui_E = "空白検索" Then
                strSyobunrui_S = "%" & strSyobunrui_S & "%"
            End If
            If strHinmei_E = "含む" Or strHinmei_E = "含まない" Or strHinmei_E = "空白検索" Then
                strHinmei_S = "%" & strHinmei_S & "%"
            End If

            If strKikaku_E = "含む" Or strKikaku_E = "含まない" Or strKikaku_E = "空白検索" Then
                strKikaku_S = "%" & strKikaku_S & "%"
            End If

            Dim oParam(5) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@BunruiCD", strBunruiCD_S & "%")
            oParam(1) = Helper.CreateHasSettedParameter("@HinmeiCD", strHinmeiCD_S & "%")
            oParam(2) = Helper.CreateHasSettedParameter("@KikakuCD", strKikakuCD_S & "%")
            oParam(3) = Helper.CreateHasSettedParameter("@Syobunrui", strSyobunrui_S)
            oParam(4) = Helper.CreateHasSettedParameter("@Hinmei", strHinmei_S)
            oParam(5) = Helper.CreateHasSettedParameter("@Kikaku", strKikaku_S)

            ' strJogaiCyuburnui goes only to the builder, which writes it into the SQL text.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL51(strBunruiCD_S, strBunruiCD_E, _
                                                                         strHinmeiCD_S, strHinmeiCD_E, _
                                                                         strKikakuCD_S, strKikakuCD_E, _
                                                                         strSyobunrui_S, strSyobunrui_E, _
                                                                         strHinmei_S, strHinmei_E, _
                                                                         strKikaku_S, strKikaku_E, _
                                                                         strJogaiCyuburnui), _
                                                      oParam)

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Each returned row also carries the computed 設定中分類コード column.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 全件検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL51(ByVal strBunruiCD_S As String, _
                                            ByVal strBunruiCD_E As String, _
                                            ByVal strHinmeiCD_S As String, _
                                            ByVal strHinmeiCD_E As String, _
                                            ByVal strKikakuCD_S As String, _
                                            ByVal strKikakuCD_E As String, _
                                            ByVal strSyobunrui_S As String, _
                                            ByVal strSyobunrui_E As String, _
                                            ByVal strHinmei_S As String, _
                                            ByVal strHinmei_E As String, _
                                            ByVal strKikaku_S As String, _
                                            ByVal strKikaku_E As String, _
                                            ByVal strJogaiCyuburnui As String) As String

            ' Extends CreateListDataSQL5 with a computed 設定中分類コード and an optional caller
            ' condition; the 中分類 prefix filter tests the computed code rather than the stored one.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT             " & vbCrLf)
                .Append("	*,               " & vbCrLf)
                ' NULL <> '' is not true, so a NULL or empty 集計中分類コード falls back to 中分類コード: 集計
                ' 'C01' gives 'C01', 集計 '' with 中分類 'A01' gives 'A01'.
                .Append("	CASE WHEN 集計中分類コード <> '' THEN 集計中分類コード ELSE 中分類コード END AS 設定中分類コード  " & vbCrLf)
                .Append("FROM               " & vbCrLf)
                .Append("	品目規格マスタ  " & vbCrLf)
                .Append("WHERE              " & vbCrLf)
                .Append("	ユニークコード IS NOT NULL  " & vbCrLf)

                ' The text is appended verbatim as a SQL condition, so it must be a complete
                ' boolean expression over this table's columns.
                If strJogaiCyuburnui <> "" Then                           '除外条件の指定がある場合
                    .Append(" AND " & vbCrLf)
                    .Append("	" & strJogaiCyuburnui & " " & vbCrLf)
                End If

                If strBunruiCD_S <> "" Then
                    Select Case strBunruiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            ' The CASE is repeated here because SQL Server does not allow a SELECT
                            ' alias in WHERE.
                            .Append("	(CASE WHEN 集計中分類コード <> '' THEN 集計中分類コード ELSE 中分類コード END like @BunruiCD)  " & vbCrLf)

                    End Select
                End If
                If strHinmeiCD_S <> "" Then
                    Select Case strHinmeiCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索品名コード like @HinmeiCD  " & vbCrLf)

                    End Select
                End If

                If strKikakuCD_S <> "" Then

                    Select Case strKikakuCD_E
                        Case "先頭が"
                            .Append(" AND " & vbCrLf)
                            .Append("	検索規格コード like @KikakuCD  " & vbCrLf)

                    End Select
                End If
                If strSyobunrui_S <> "" Then

                    Select Case strSyobunrui_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            ' The 小分類名称 filter works as in CreateListDataSQL5.
                            .Append("	小分類名称 like @Syobunrui  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((小分類名称 NOT like @Syobunrui)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (小分類名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(小分類名称 = ' ' OR 小分類名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	小分類名称 = @Syobunrui  " & vbCrLf)
                    End Select
                End If

                If strHinmei_S <> "" Then

                    Select Case strHinmei_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            ' The 品目名称 filter works as in the other search builders.
                            .Append("	品目名称 like @Hinmei  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((品目名称 NOT like @Hinmei)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (品目名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(品目名称 = ' ' OR 品目名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	品目名称 = @Hinmei  " & vbCrLf)
                    End Select
                End If

                If strKikaku_S <> "" Then

                    Select Case strKikaku_E
                        Case "含む"
                            .Append(" AND " & vbCrLf)
                            ' The 規格名称 filter works as in the other search builders.
                            .Append("	規格名称 like @Kikaku  " & vbCrLf)
                        Case "含まない"
                            .Append(" AND " & vbCrLf)
                            .Append(" ((規格名称 NOT like @Kikaku)  " & vbCrLf)
                            .Append(" OR " & vbCrLf)
                            .Append("  (規格名称 Is Null))   " & vbCrLf)

                        Case "空白検索"
                            .Append(" AND " & vbCrLf)
                            .Append("	(規格名称 = ' ' OR 規格名称 Is Null) " & vbCrLf)
                        Case "完全一致"
                            .Append(" AND " & vbCrLf)
                            .Append("	規格名称 = @Kikaku  " & vbCrLf)
                    End Select
                End If

                .Append("ORDER BY " & vbCrLf)
                ' Sorting uses the stored 中分類コード, not 設定中分類コード, so rows grouped under one 集計 code
                ' can appear apart.
                .Append("	中分類コード,検索品名コード,検索規格コード,品目名称,規格名称,単位,基準単価,定価" & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタを修正する"
        ''' <summary>
        ''' Available only with a caller's transaction: moves every item of one 中分類 to a new code
        ''' and sets its 集計中分類コード, so the caller decides when it commits.
        ''' </summary>
        Public Function Update8(ByVal tran As IDbTransaction, _
                                   ByVal strCodeOld As String, _
                                   ByVal strCodeNew As String, _
                                   ByVal strCodeNew2 As String) As Integer

            ' Three parameters: the code that selects the rows and the two new values.
            Dim oParam(2) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CodeOld", strCodeOld)
            oParam(1) = Helper.CreateHasSettedParameter("@CodeNew", strCodeNew)
            oParam(2) = Helper.CreateHasSettedParameter("@CodeNew2", strCodeNew2)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate8SQL(), oParam)

        End Function

        ''' <summary>
        ''' 文生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate8SQL() As String

            ' Example: old 'A01', new 'B01' and new2 'C01' give every 'A01' row 中分類 'B01' and 集計
            ' 'C01'; the WHERE reads the old value before the SET applies.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	中分類コード       = @CodeNew,      " & vbCrLf)
                .Append("	集計中分類コード   = @CodeNew2       " & vbCrLf)
                .Append("WHERE                                  " & vbCrLf)
                .Append("   中分類コード       = @CodeOld       " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタのレコードを削除する"

        ''' <summary>
        ''' Deletes every item of one 中分類 within the caller's transaction and returns how many were
        ''' removed.
        ''' </summary>
        Public Function Delete2(ByVal tran As IDbTransaction, _
                                ByVal strCyubunruiCD As String) As Integer

            Dim oParam(0) As IDataParameter


            oParam(0) = Helper.CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)                               '中分類コード

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), oParam)

        End Function


        ''' <summary>
        ''' レコード削除処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateDeleteSQL2() As String

            ' Only 中分類コード is tested, so every 小分類 of that 中分類 goes.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("DELETE FROM 品目規格マスタ           " & vbCrLf)
                .Append("WHERE                                " & vbCrLf)
                .Append("	中分類コード = @CyubunruiCD      " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタのレコードを削除する マスタメンテ画面用"
        ''' <summary>
        ''' Deletes all items of one 小分類 in its own transaction.
        ''' </summary>
        Public Function Delete3(ByVal entity As entityHinmokuKikakuMaster, _
                                 ByVal strMasterDBName As String, _
                                 Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The entity supplies only 中分類コード and 小分類並び for the deletion.
                intRtn = Delete3(tran, entity)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Removes every row sharing the entity's 中分類コード and 小分類並び, not just one item.
        ''' </summary>
        Public Function Delete3(ByVal tran As IDbTransaction, _
                                ByVal entity As entityHinmokuKikakuMaster) As Integer


            Dim oParam(1) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)                        '中分類コード
            oParam(1) = Helper.CreateHasSettedParameter("@SyobunruiNarabi", entity.SyobunruiNarabi)                     '小分類並び

            ' Returns the number of deleted item rows, 0 when the 小分類 had none.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL3(), oParam)

        End Function


        ''' <summary>
        ''' レコード削除処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateDeleteSQL3() As String

            ' Both conditions must match, so the same 小分類並び in another 中分類 is untouched.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("DELETE FROM 品目規格マスタ           " & vbCrLf)
                .Append("WHERE                                " & vbCrLf)
                .Append("	中分類コード = @CyuBunruiCode      " & vbCrLf)
                .Append("AND                                " & vbCrLf)
                .Append("	小分類並び   = @SyobunruiNarabi      " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "同一中分類コードID内の最大小分類並びを返す"
        ''' <summary>
        ''' 同一中分類コードID内の最大小分類並びを返す
        ''' </summary>
        ''' <returns>最大小分類並び</returns>
        ''' <remarks></remarks>
        Public Function SelectMaxSyobunruiNarabi(ByVal strCyubunruiCD As String, _
                                                 ByVal strMasterDBName As String, _
                                                 ByVal strServerName As String) As Decimal

            ' One parameter restricts the MAX to a single 中分類.
            Dim oParam(0) As IDataParameter
            oParam(0) = Helper.CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)

            ' Stays 0 for a 中分類 without rows, because MAX then yields NULL.
            SelectMaxSyobunruiNarabi = 0

            ' DBNull from ExecuteScalar means no row matched, and the default 0 is kept.
            If Not IsDBNull(Helper.ExecuteScalar(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                 CommandType.Text, _
                                                 CreateMaxSyobunruiNarabiSQL, _
                                                 oParam)) Then
                SelectMaxSyobunruiNarabi = Helper.ExecuteScalar(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                                CommandType.Text, _
                                                                CreateMaxSyobunruiNarabiSQL, _
                                                                oParam)
            End If

        End Function
        ''' <summary>
        ''' 同一中分類コードID内の最大小分類並び取得用ＳＱＬ文生成処理
        ''' </summary>
        ''' <returns>ＳＱＬ文</returns>
        ''' <remarks>
        ''' </remarks>
        Private Function CreateMaxSyobunruiNarabiSQL() As String

            ' Returns the highest 小分類並び in the 中分類, or NULL when it has no rows.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	MAX(小分類並び) " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	品目規格マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	中分類コード = @CyubunruiCD " & vbCrLf)
            End With

            Return sql.ToString

        End Function

#End Region

#Region "品目規格マスタを納めた小分類に対し小分類並び再振り当てを行う"

        ''' <summary>
        ''' Renumbers the 小分類 of one 中分類 to consecutive values in its own transaction.
        ''' </summary>
        Public Function Update9(ByVal strCyubunruiCD As String, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The count returned is the number of item rows rewritten, not the number of 小分類.
                intRtn = Update9(tran, strCyubunruiCD)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Runs the renumbering inside the caller's transaction, for instance after items were
        ''' moved or deleted.
        ''' </summary>
        Public Function Update9(ByVal tran As IDbTransaction, _
                                ByVal strCyubunruiCD As String) As Integer

            Dim oParam(0) As IDataParameter

            oParam(0) = Helper.CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate9SQL(), oParam)

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate9SQL() As String

            ' Gives the 小分類 of one 中分類 the numbers 1 to n in their current order: groups at 3, 7
            ' and 10 become 1, 2 and 3, and all items of a group take its new number.
            Dim sql As New System.Text.StringBuilder


            With sql
                .Append("UPDATE 品目規格マスタ " & vbCrLf)
                .Append("  SET  小分類並び = 新小分類並び       " & vbCrLf)
                .Append("  FROM 品目規格マスタ,     " & vbCrLf)
                ' Grouping comes before ROW_NUMBER, so each distinct 小分類並び receives one number
                ' however many items it holds.
                .Append("	(SELECT    中分類コード, 小分類並び,ROW_NUMBER() OVER (ORDER BY 小分類並び ) AS 新小分類並び   " & vbCrLf)
                .Append("	 FROM      品目規格マスタ   " & vbCrLf)
                .Append("    WHERE     中分類コード = @CyubunruiCD     " & vbCrLf)
                .Append("	 GROUP BY  中分類コード, 小分類並び) AS 更新用        " & vbCrLf)
                ' Both conditions are needed: the old 小分類並び links a row to its new number, and the
                ' 中分類 test keeps other 中分類 with the same 小分類並び untouched.
                .Append("  WHERE 品目規格マスタ.小分類並び = 更新用.小分類並び AND                " & vbCrLf)
                .Append("	     品目規格マスタ.中分類コード = @CyubunruiCD          " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "品目規格マスタの小分類名称が空白になっている値を正す"

        ''' <summary>
        ''' Fills empty 小分類名称 values from other rows of the same 小分類 in its own transaction.
        ''' </summary>
        Public Function Update10(ByVal strCyubunruiCD As String, _
                                ByVal strMasterDBName As String, _
                                Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The transaction overload applies the correction across the whole table.
                intRtn = Update10(tran)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function


        ''' <summary>
        ''' Copies a non-empty 小分類名称 into the empty ones of the same 中分類 and 小分類並び, across all 中分類.
        ''' </summary>
        Public Function Update10(ByVal tran As IDbTransaction) As Integer

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate10SQL())

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate10SQL() As String

            ' In a 小分類 with names '', 'バルブ', '', both blanks become 'バルブ'; if the 小分類 holds two
            ' different non-empty names, one of them is written without any fixed choice.
            Dim sql As New System.Text.StringBuilder


            With sql
                .Append("UPDATE 品目規格マスタ                                                 " & vbCrLf)
                .Append("  SET 品目規格マスタ.小分類名称 = HKM2.小分類名称2                    " & vbCrLf)
                .Append("  FROM (SELECT HKW.中分類コード,                                      " & vbCrLf)
                .Append("  HKW.小分類並び,                                                     " & vbCrLf)
                .Append("  CONVERT(varchar, HKW.小分類名称) AS 小分類名称2                     " & vbCrLf)
                .Append("   FROM     品目規格マスタ AS HKW                                     " & vbCrLf)
                ' Only rows with a non-empty name supply values; NULL names are excluded too,
                ' since NULL <> '' is not true.
                .Append("   WHERE    (HKW.小分類名称 <> '')                                    " & vbCrLf)
                .Append("   GROUP BY HKW.中分類コード, HKW.小分類並び, HKW.小分類名称) AS HKM2 " & vbCrLf)
                .Append("   WHERE 品目規格マスタ.中分類コード = HKM2.中分類コード AND          " & vbCrLf)
                .Append("   品目規格マスタ.小分類並び = HKM2.小分類並び AND                    " & vbCrLf)
                ' Only rows whose name is exactly empty, or spaces only because trailing spaces
                ' are ignored, are overwritten; NULL names are not matched.
                .Append("   品目規格マスタ.小分類名称 = ''                                     " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region

#Region "2017春セキ対応"

        ''' <summary>
        ''' Swaps 端数調整方法 and 端数調整桁 where their contents are reversed, in its own transaction.
        ''' </summary>
        Public Function Update11(ByVal strMasterDBName As String, _
                        Optional ByVal strServerName As String = "") As Integer

            Dim intRtn As Integer = 0

            Dim conn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The count returned is the number of rows whose two columns were swapped.
                intRtn = Update11(tran)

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
                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return intRtn

        End Function

        ''' <summary>
        ''' Runs the swap inside the caller's transaction.
        ''' </summary>
        Public Function Update11(ByVal tran As IDbTransaction) As Integer

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdate11SQL())

        End Function

        ''' <summary>
        ''' 品目規格マスタ更新SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdate11SQL() As String

            ' Every right-hand side in an UPDATE's SET reads the row as it was before the
            ' statement, so the two assignments swap without a temporary value: 方法 '十位' with 桁
            ' '四捨五入' becomes 方法 '四捨五入' with 桁 '十位'.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("UPDATE 品目規格マスタ                                                 " & vbCrLf)
                .Append("  SET 端数調整方法 = 端数調整桁,                                      " & vbCrLf)
                .Append("      端数調整桁 = 端数調整方法                                       " & vbCrLf)
                ' A row matches when the 方法 column holds a digit-position word or the 桁 column
                ' holds a rounding word; after the swap neither is true, so a second run changes
                ' nothing.
                .Append("   WHERE    (端数調整方法 = N'一位') OR                               " & vbCrLf)
                .Append("            (端数調整方法 = N'十位') OR                               " & vbCrLf)
                .Append("            (端数調整方法 = N'百位') OR                               " & vbCrLf)
                .Append("            (端数調整方法 = N'千位') OR                               " & vbCrLf)
                .Append("            (端数調整方法 = N'小数点以下第２位') OR                   " & vbCrLf)
                .Append("            (端数調整方法 = N'小数点以下第１位') OR                   " & vbCrLf)
                .Append("            (端数調整方法 = N'自動調整') OR                           " & vbCrLf)
                .Append("            (端数調整桁 = N'四捨五入') OR                             " & vbCrLf)
                .Append("            (端数調整桁 = N'切り上げ') OR                             " & vbCrLf)
                .Append("            (端数調整桁 = N'切り捨て')                                " & vbCrLf)

            End With

            Return sql.ToString

        End Function

#End Region

#Region "データセット取得処理　見積設定画面"
        ''' <summary>
        ''' データセット取得処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>並びが重複している品目規格マスタのデータ</remarks>
        Public Function SelectListData6(ByVal strMasterDBName As String, _
                                        ByVal strServerName As String) As DataTable

            ' No parameters: the query looks for duplicates across the whole table.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, ConnectionType.SqlServer), _
                                                      CommandType.Text, _
                                                      CreateListDataSQL6())

            'データが存在する場合
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Each returned row is one duplicated position with its count.
                Return ds.Tables(0)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 重複検索用　ＳＱＬ生成処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL6() As String

            ' Finds item positions used more than once: three items sharing 中分類 'A01', 小分類並び 2 and
            ' 品名規格並び 5 produce one row with 件数 3.
            Dim sql As New System.Text.StringBuilder

            With sql
                .Append("SELECT              " & vbCrLf)
                .Append("	中分類コード,    " & vbCrLf)
                .Append("	小分類並び,      " & vbCrLf)
                .Append("	品名規格並び,    " & vbCrLf)
                .Append("	COUNT(*) AS 件数 " & vbCrLf)
                .Append("FROM                " & vbCrLf)
                .Append("	品目規格マスタ   " & vbCrLf)
                .Append("GROUP BY               " & vbCrLf)
                .Append("    中分類コード, 小分類並び, 品名規格並び " & vbCrLf)
                ' HAVING filters after grouping, so only positions held by two or more rows remain
                ' and an empty result means every position is unique.
                .Append("HAVING COUNT(*) > 1                        " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                .Append("	中分類コード,小分類並び, 品名規格並び " & vbCrLf)

            End With

            Return sql.ToString

        End Function
#End Region


    End Class
End Namespace
