' Reads and writes the payment-condition cover table (表紙登録_支払条件) in one SQL Server database,
' reached by the same GetConnection arguments in every method. Each public method pairs with a
' private builder that returns fixed SQL text, with named placeholders filled from the entity or
' from search arguments. Reads return Nothing rather than an empty result when nothing matches.
' Insert and Update come in two forms: one opens its own connection and ReadCommitted transaction,
' and one only runs inside a transaction the caller supplies. Delete and Delete2 exist only in
' that second form, so callers can group several writes and commit or roll them back together.
Imports System.Text
Imports MelleRa.DBA.Helper
Imports EvmeFen

Namespace DBA
    ''' <summary>
    ''' Holds no fields, so nothing is shared between calls. Each method gets a fresh connection or
    ''' works on the transaction it is given, so one instance can be reused freely.
    ''' </summary>
    Public Class dbaHyoshiToroku_ShiharaiJyoken
        Inherits MelleRa.DBA.DataAccessBase

#Region "一覧データ取得用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  一覧データを取得する
        ''' </summary>
        ''' <returns>データテーブル</returns>
        ''' --------------------------------------------------------------------------------
        Public Function SelectListData() As DataTable

            'データセットを定義
            Dim ds As DataSet

            'データを取得
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateListDataSQL)

            '戻り値のチェック
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    ' A query that matches no rows returns Nothing instead of an empty DataTable,
                    ' so callers must test for Nothing before binding or reading rows.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        'エンティティを返却
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function
#End Region

#Region "一覧データ取得用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  一覧データ取得用のSQL文を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateListDataSQL() As String

            ' The query has no WHERE clause, so every row comes back, whatever its 削除フラグ, sorted
            ' by 位置. Because it uses SELECT *, its columns follow the table definition, unlike the
            ' fixed column lists in the search and name queries.
            Dim stb As StringBuilder = New StringBuilder

            With stb
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_支払条件 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "一覧データ取得用パブリックメソッド（検索結果）"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  一覧データを取得する
        ''' </summary>
        ''' <returns>データテーブル</returns>
        Public Function SelectListData2(ByVal strName As String,
                                        ByVal bolDelFlg As Boolean,
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String,
                                        ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String,
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            ' ArySearch collects each placeholder and value that CreateListDataSQL2 attaches, so
            ' it must be passed in before the SQL is run.
            Dim ArySearch As New ArrayList
            Dim clsParam As New MelleRa.ParamController

            'データセットを定義
            Dim ds As DataSet

            'パラメータを設定
            Dim datas(0) As System.Data.IDataParameter

            'データを取得
            Dim strSQL As String = CreateListDataSQL2(strName, bolDelFlg,
                                                      strTorokubiST, strTorokubiEN,
                                                      strKoshinbiST, strKoshinbiEN,
                                                      strTorokuUser, strKoshinUser,
                                                      ArySearch, clsParam)

            ' Must follow CreateListDataSQL2, because that call decides which placeholders exist.
            ' datas is then handed to the query alongside strSQL, so the two must describe the
            ' same placeholders.
            clsParam.ConvArrayToParam(ArySearch, datas)

            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, strSQL, datas)

            '戻り値のチェック
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    ' As in SelectListData, no matching rows yields Nothing rather than an empty
                    ' table.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        'エンティティを返却
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function
#End Region

#Region "一覧データ取得用プライベートメソッド（検索結果）"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  一覧データ取得用のSQL文を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        Private Function CreateListDataSQL2(ByVal strName As String,
                                            ByVal bolDelFlg As Boolean,
                                            ByVal strTorokubiST As String, ByVal strTorokubiEN As String,
                                            ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String,
                                            ByVal strTorokuUser As String, ByVal strKoshinUser As String,
                                            ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String

            ' The Catch only rethrows, so any failure while building the text reaches the caller
            ' unchanged.
            Try

                Dim stb As StringBuilder = New StringBuilder

                With stb
                    .Append("Select          " & vbCrLf)
                    .Append("	NO,          " & vbCrLf)
                    .Append("	位置,          " & vbCrLf)
                    .Append("	名称,        " & vbCrLf)
                    .Append("	削除フラグ,  " & vbCrLf)
                    .Append("	登録日,      " & vbCrLf)
                    .Append("	登録ユーザ,  " & vbCrLf)
                    .Append("	更新日,      " & vbCrLf)
                    .Append("	更新ユーザ   " & vbCrLf)
                    .Append("From " & vbCrLf)
                    .Append("	表紙登録_支払条件 " & vbCrLf)
                    .Append("Where " & vbCrLf)
                    ' This condition is always present, so every optional filter below can begin
                    ' with AND without checking whether an earlier one was added.
                    .Append("   (NO <> '')          " & vbCrLf)
                    '名称
                    If strName <> Nothing Then
                        ' In VB a string compared with Nothing is treated as an empty string, so
                        ' both Nothing and "" skip this filter. For "abc" the value becomes %abc%,
                        ' matching any 名称 containing abc. Any % or _ typed by the user keeps its
                        ' LIKE meaning.
                        .Append(" AND " & vbCrLf)
                        .Append("	名称 like @strName  " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                    Else
                        '条件なし
                    End If
                    '削除フラグ
                    .Append(" AND " & vbCrLf)
                    ' Unlike the other filters, the deletion flag is always applied, so one search
                    ' returns rows of a single flag value only.
                    .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)
                    '登録日
                    '開始と終了
                    If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                        ' Exactly one of the three inner branches runs whenever this block is
                        ' entered, so only one AND is written here. A bound left as Nothing or ""
                        ' counts as absent.
                        .Append(" AND " & vbCrLf)
                        '開始
                        If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                            ' CONVERT style 111 renders the date as yyyy/mm/dd text, so this is a
                            ' text comparison. The parameter must use the same zero-padded
                            ' year/month/day form, or the ordering goes wrong; a month of 3 must
                            ' be written 03.
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        End If
                        '終了
                        If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                            ' The time of day is removed before comparing, so the end bound is
                            ' inclusive. A row registered late on the end day still equals the end
                            ' text and passes.
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                        End If
                        '開始と終了
                        If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                            ' Both bounds together form an inclusive range. Each parameter is
                            ' attached once, matching the placeholders written just above.
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                            .Append("AND " & vbCrLf)
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                            clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                        End If
                    Else

                    End If
                    '更新日
                    '開始と終了
                    If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                        ' Same rules as the registration-date block. Rows whose 更新日 is NULL fail
                        ' any of these comparisons in SQL, so setting either bound hides rows that
                        ' were never updated.
                        .Append(" AND " & vbCrLf)
                        '開始
                        If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        End If
                        '終了
                        If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                        End If
                        '開始と終了
                        If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                            .Append("AND " & vbCrLf)
                            .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                            clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                            clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                        End If
                    Else

                    End If
                    '登録ユーザ
                    If strTorokuUser <> Nothing Then
                        .Append(" AND " & vbCrLf)
                        ' Partial match like the name filter, and skipped the same way when the
                        ' user text is Nothing or empty.
                        .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                    Else
                        '条件なし
                    End If
                    '更新ユーザ
                    If strKoshinUser <> Nothing Then
                        ' Partial match on the updating user, following the same rules as the
                        ' other two text filters.
                        .Append(" AND " & vbCrLf)
                        .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                    Else
                        '条件なし
                    End If
                    '順番
                    .Append("   ORDER BY       " & vbCrLf)
                    .Append("            位置    " & vbCrLf)
                End With

                ' The placeholders in this text match the ones attached to ArySearch, because each
                ' Append of a placeholder sits next to its AttachParameter call.
                Return stb.ToString

            Catch ex As Exception
                Throw
            End Try

        End Function
#End Region

#Region "ユーザデータ取得用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  指定された名称のデータを取得する
        ''' </summary>
        ''' <param name="Meisyo">取得するデータの名称</param>
        ''' <returns>エンティティ</returns>
        ''' --------------------------------------------------------------------------------
        Public Function SelectUserData(ByVal Meisyo As String) As SytaVan.Entity.entityMast

            '名称パラメータを設定
            Dim param As System.Data.IDataParameter = CreateHasSettedParameter("@Meisyo", Meisyo)

            'データセットを定義
            Dim ds As DataSet

            'データを取得
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, CreateUserDataSQL, param)

            '戻り値のチェック
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    ' The name match is exact. If several rows share a name, only the first row
                    ' returned is turned into the entity.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        'エンティティを返却
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function
#End Region

#Region "ユーザデータ取得用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  指定された名称のデータを取得するSQL文を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateUserDataSQL() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                .Append("Select           " & vbCrLf)
                .Append("	NO,           " & vbCrLf)
                .Append("	位置,           " & vbCrLf)
                .Append("	名称,         " & vbCrLf)
                .Append("	削除フラグ,   " & vbCrLf)
                .Append("	登録日,       " & vbCrLf)
                .Append("	登録ユーザ,   " & vbCrLf)
                .Append("	更新日,       " & vbCrLf)
                .Append("	更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	dbo.表紙登録_支払条件 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Plain equality with no wildcards, unlike the LIKE filters in the search query.
                .Append("	名称 = @Meisyo " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "ユーザデータをエンティティに変換するメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データテーブルよりエンティティへ変換する
        ''' </summary>
        ''' <param name="dt">データテーブル</param>
        ''' <returns>エンティティ</returns>
        ''' --------------------------------------------------------------------------------
        Private Function ConvertDataSetToEntity( _
            ByVal dt As DataTable _
            ) As SytaVan.Entity.entityMast

            '戻り値のエンティティを定義
            Dim entity As Entity.entityMast = New Entity.entityMast

            With entity
                ' Only row 0 is read; any further rows in dt are ignored.
                Dim dr As DataRow = dt.Rows(0)

                ' DataTable column lookup falls back to a case-insensitive match, so "No" finds
                ' the NO column the query selects. A NULL becomes "" through the given default.
                .No = Converter.ConvNullToString(dr("No"), "")
                .Ichi = Converter.ConvNullToString(dr("位置"), "")
                .Meisyo = Converter.ConvNullToString(dr("名称"), "")

                If Not IsDBNull(dr("登録日")) Then
                    ' The date is formatted as yyyy/MM/dd text and parsed back, which drops the
                    ' time. A value stamped 15:30 becomes midnight of the same day. A NULL column
                    ' leaves the property unassigned here.
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' NULL maps to False, and a value matching "False" maps to False. Every other
                ' value, including "True", maps to True.
                If IsDBNull(dr("削除フラグ")) Then
                    .DelFlg = False
                Else
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = False
                        Case "True"
                            .DelFlg = True
                        Case Else
                            .DelFlg = True
                    End Select

                End If

                ' NULL user columns become "", so callers never see DBNull in these properties.
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

            End With

            Return entity

        End Function
#End Region

#Region "データ挿入用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを挿入する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>挿入された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Insert(ByVal entity As SytaVan.Entity.entityMast) As Integer

            Dim NumofRows As Integer = 0 '戻り値用

            ' This method owns the connection and always disposes it in Finally, whether the
            ' insert succeeds or fails.
            Dim con As IDbConnection = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            ' Opens the connection, starts a ReadCommitted transaction, runs the transactional
            ' overload, then commits. Nothing is committed unless that overload returns normally.
            Try

                'DBオープン
                con.Open()

                'トランザクション開始
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                '挿入SQL実行
                NumofRows = Insert(tran, entity)

                'トランザクションをコミット
                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, and then there is
                ' nothing to roll back.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                ' Rethrowing with a bare Throw keeps the original exception and stack trace for
                ' the caller.
                Throw
            Finally
                ' Runs on both success and failure, releasing the transaction before the
                ' connection it belongs to.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                '====2012,11.08 x 修正	↓
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
                '====2012,11.08 x 修正	↑

            End Try

            ' Stays 0 only if the insert call itself reports no rows; any failure throws instead
            ' of returning.
            Return NumofRows

        End Function
#End Region

#Region "データ挿入用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを挿入する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>挿入された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Insert(ByVal tran As IDbTransaction, _
            ByVal entity As SytaVan.Entity.entityMast _
            ) As Integer

            'パラメータを設定
            Dim datas(6) As System.Data.IDataParameter
            ' NO is not among the parameters and not in the column list, so the stored row gets
            ' its NO from the table itself.
            datas(0) = CreateHasSettedParameter("Ichi", entity.Ichi)
            datas(1) = CreateHasSettedParameter("Name", entity.Meisyo)
            datas(2) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The registration date is sent as it stands. As in Update, an update date of
            ' Date.MinValue is turned into a null.
            datas(3) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            If entity.KoshinBi = Date.MinValue Then
                datas(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                datas(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            datas(5) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            datas(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Runs on the caller's transaction without committing, so it can be grouped with
            ' Delete, Delete2 or Update and rolled back together.
            Dim NumOfRows As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL(), datas)

            Return NumOfRows

        End Function
#End Region

#Region "データ挿入用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを挿入するSQL分を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateInsertSQL() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                ' The seven columns line up one-for-one, in order, with the seven placeholders in
                ' VALUES.
                .Append("INSERT INTO 表紙登録_支払条件 " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	位置,               " & vbCrLf)
                .Append("	名称,             " & vbCrLf)
                .Append("	削除フラグ,       " & vbCrLf)
                .Append("	登録日,           " & vbCrLf)
                .Append("	更新日,           " & vbCrLf)
                .Append("	登録ユーザ,       " & vbCrLf)
                .Append("	更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Ichi,              " & vbCrLf)
                .Append("	@Name,            " & vbCrLf)
                .Append("	@DelFlg,          " & vbCrLf)
                .Append("	@TorokuBi,        " & vbCrLf)
                .Append("	@KoshinBi,        " & vbCrLf)
                .Append("	@TorokuUser,      " & vbCrLf)
                .Append("	@KoshinUser       " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "データ挿入の元に戻すために削除する用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを削除する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>削除された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Delete(ByVal tran As IDbTransaction, _
            ByVal entity As SytaVan.Entity.entityMast _
            ) As Integer


            'パラメータを設定
            Dim datas(0) As System.Data.IDataParameter
            ' Runs on the caller's transaction, which the caller must commit or roll back. It
            ' returns 0 when no row has this NO.
            datas(0) = CreateHasSettedParameter("@No", entity.No)

            Dim NumOfRows As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL(), datas)

            Return NumOfRows

        End Function
#End Region

#Region "データを削除の元に戻すために削除する用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを削除するSQL分を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateDeleteSQL() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                .Append("DELETE FROM 表紙登録_支払条件 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Rows are matched on NO, the same key Update and GetName use.
                .Append("	NO = @No " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "データ挿入できない時に削除する用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを削除する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>削除された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Delete2(ByVal tran As IDbTransaction, _
            ByVal entity As SytaVan.Entity.entityMast _
            ) As Integer


            'パラメータを設定
            Dim datas(0) As System.Data.IDataParameter
            ' Rows are matched on 位置 rather than NO, so every row sharing that position is removed
            ' in one call.
            datas(0) = CreateHasSettedParameter("@Ichi", entity.Ichi)


            Dim NumOfRows As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL2(), datas)

            Return NumOfRows

        End Function
#End Region

#Region "データ挿入できない時に削除する用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを削除するSQL分を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateDeleteSQL2() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                .Append("DELETE FROM 表紙登録_支払条件 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The 0 or more rows with this 位置 are all deleted; the count comes back through
                ' Delete2.
                .Append("	位置 = @Ichi " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "データ更新用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを更新する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>更新された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Update(ByVal entity As SytaVan.Entity.entityMast) As Integer

            Dim NumOfRows As Integer = 0 '戻り値用
            ' Same connection, transaction, rollback and disposal pattern as the self-contained
            ' Insert.
            Dim con As IDbConnection = GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                'DBオープン
                con.Open()

                'トランザクション開始
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新SQL実行
                NumOfRows = Update(tran, entity)

                'トランザクションをコミット
                tran.Commit()

            Catch ex As Exception
                ' tran is Nothing when opening or beginning the transaction failed, so rollback is
                ' skipped in that case.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If

                Throw

            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                '====2012,11.08 x 修正	↓
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
                '====2012,11.08 x 修正	↑
            End Try

            Return NumOfRows

        End Function
#End Region

#Region "データ更新用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを更新する
        ''' </summary>
        ''' <param name="entity">エンティティ</param>
        ''' <returns>更新された行数</returns>
        ''' --------------------------------------------------------------------------------
        Public Function Update(ByVal tran As IDbTransaction, _
            ByVal entity As SytaVan.Entity.entityMast _
            ) As Integer

            'パラメータを設定
            Dim datas(5) As System.Data.IDataParameter
            ' 登録日 and 登録ユーザ are not sent, so an update leaves the original registration details
            ' unchanged.
            datas(0) = CreateHasSettedParameter("No", entity.No)
            datas(1) = CreateHasSettedParameter("Ichi", entity.Ichi)
            datas(2) = CreateHasSettedParameter("Name", entity.Meisyo)
            datas(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' Date.MinValue stands for "no date" in the entity and is written as NULL instead of
            ' that minimum date.
            If entity.KoshinBi = Date.MinValue Then
                datas(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                datas(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            datas(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Returns 0 when no row has the entity's NO; no exception is raised for that case.
            Dim NumOfRows As Integer = MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL(), datas)

            Return NumOfRows

        End Function
#End Region

#Region "データ更新用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  データを更新するSQL分を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateUpdateSQL() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                ' Every listed column is overwritten, so fields left empty on the entity replace
                ' the stored values.
                .Append("UPDATE 表紙登録_支払条件           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

#Region "ID取得用パブリックメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  番号からIDを取得する
        ''' </summary>
        ''' <returns>IDをそのまま返す</returns>
        ''' --------------------------------------------------------------------------------
        Public Function GetName(ByVal No As String) As String

            'パラメータを設定
            Dim datas(0) As IDataParameter
            ' ExecuteScalar takes the first column of the first row. ConvNullToString, given the
            ' "" default, turns a missing result into "". The method returns the NO value itself,
            ' not 名称.
            datas(0) = CreateHasSettedParameter("@No", No)

            'IDをそのまま返す
            Return Converter.ConvNullToString(MelleRa.DBA.Helper.ExecuteScalar( _
                GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), System.Data.CommandType.Text, _
                CreateGetNameSQL, datas), "")

        End Function
#End Region

#Region "番号取得用プライベートメソッド"
        ''' --------------------------------------------------------------------------------
        ''' <summary>
        '''  番号からIDを取得するSQL分を作成する
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' --------------------------------------------------------------------------------
        Private Function CreateGetNameSQL() As String

            Dim stb As StringBuilder = New StringBuilder

            With stb
                ' Selects NO by NO, so a non-empty result only confirms that a row with that
                ' number exists.
                .Append("SELECT NO FROM 表紙登録_支払条件 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With

            Return stb.ToString

        End Function
#End Region

    End Class
End Namespace
