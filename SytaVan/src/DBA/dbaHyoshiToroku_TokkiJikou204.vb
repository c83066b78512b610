' Reads and writes rows of the 表紙登録_特記事項204 table over the connection from GetConnection("1",
' "外堀"), each public method pairing with a private builder that returns its SQL text. Selects hand
' back a DataTable or an entityMast built from the first row, and return Nothing when no row comes
' back. SelectListData2 builds its optional filters in CreateListDataSQL2, which fills an
' ArrayList with the matching parameters that are converted to an array only after the SQL text
' exists. Insert and Update each have a form that opens its own connection and ReadCommitted
' transaction and a form that runs inside a caller's transaction. Delete and Delete2 have only the
' second form, so the caller must open, commit and dispose.
Imports SytaVan.Entity
Imports EvmeFen
Imports MelleRa.DBA

Namespace DBA
    ''' <summary>
    ''' Inherits DataAccessBase, which supplies the unqualified ExecuteDataset and GetConnection
    ''' calls used by some methods; others call Helper's methods of the same names.
    ''' </summary>
    Public Class dbaHyoshiToroku_TokkiJikou204
        Inherits MelleRa.DBA.DataAccessBase

#Region "List data Convert"
        '-------------------------------------------------------------------------------
        ' 名称      :   すべてのListDataのSelect
        ' 機能      :   ListDataのデータを取得する
        ' 返り値    :   NotetHonpoで取得したListData一覧
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13
        '-------------------------------------------------------------------------------        
        Public Function SelectListData() As DataTable
            'DBへのSQL発行
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, CreateListDataSQL())

            'データセットにデータが取得されているかチェック
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                ' Nothing, not an empty table, signals that no row was found, so callers must test
                ' for Nothing before reading Rows.
                Return Nothing
            End If

            ' Only the first table of the DataSet is returned, since the query produces a single
            ' result set.
            Return ds.Tables(0)
        End Function

        '-------------------------------------------------------------------------------
        ' 名称      :   Meisaiのすべての一覧を取得するSQL生成
        ' 機能      :   Meisaiの全一覧を取得するSQL
        ' 返り値    :   Meisaiの全一覧を取得するSQL
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13
        '-------------------------------------------------------------------------------
        Private Function CreateListDataSQL() As String
            ' Unfiltered query: every row, including those with either 削除フラグ value, sorted by
            ' ascending 位置.
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	表紙登録_特記事項204 " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	位置 " & vbCrLf)
            End With
            Return cSQL.ToString

        End Function
#End Region
#Region "List data Convert"
        '-------------------------------------------------------------------------------
        ' 名称      :   すべてのListDataのSelect
        ' 機能      :   ListDataのデータを取得する
        ' 返り値    :   NotetHonpoで取得したListData一覧
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13
        '-------------------------------------------------------------------------------        
        Public Function SelectListData2(ByVal strName As String _
                                        , bolDelFlg As Boolean, strTorokubiST As String, strTorokubiEN As String, strKoshinbiST As String _
                                        , strKoshinbiEN As String, strTorokuUser As String, strKoshinUser As String) As DataTable

            Dim strSQL As String '発行するＳＱＬ文
            Dim params As Data.IDataParameter() '設定するパラメータ
            ' Receives one name/value pair for each placeholder CreateListDataSQL2 writes into the
            ' SQL, so its length depends on which filters the caller supplied.
            Dim ary As New ArrayList() '検索条件のパラメータ用配列
            Dim prmCtrl As New MelleRa.ParamController

            '*****************************************************
            ' ＳＱＬ文生成
            '*****************************************************
            ReDim params(0) '設定したいパラメータの数を指定
            ' The SQL must be built before ConvArrayToParam runs, because building it is what
            ' fills ary. Each placeholder and its pair are added in the same step, so the text and
            ' the parameters stay in step.
            strSQL = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST _
                                        , strKoshinbiEN, strTorokuUser, strKoshinUser, ary, prmCtrl)

            ' Turns the collected pairs into the IDataParameter array that is passed with the
            ' query.
            prmCtrl.ConvArrayToParam(ary, params) '条件のパラメータとパラメータ配列を結合する

            'DBへのSQL発行
            Dim dsData As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀"), _
                                                          CommandType.Text, strSQL, params)

            '検索結果が0件の場合
            If (IsNothing(dsData)) OrElse _
               (IsNothing(dsData.Tables(0))) OrElse _
               (dsData.Tables(0).Rows.Count = 0) OrElse _
               (dsData.Tables(0).Rows.Count = 0) Then
                ' A search with no hits returns Nothing rather than an empty table.
                Return Nothing
            End If

            Return dsData.Tables(0) 'データの取得成功

        End Function

        '-------------------------------------------------------------------------------
        ' 名称      :   Meisaiのすべての一覧を取得するSQL生成
        ' 機能      :   Meisaiの全一覧を取得するSQL(検索条件分岐対応版)
        ' 返り値    :   Meisaiの全一覧を取得するSQL
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13
        '-------------------------------------------------------------------------------
        Private Function CreateListDataSQL2(ByVal strName As String _
                                        , bolDelFlg As Boolean, strTorokubiST As String, strTorokubiEN As String, strKoshinbiST As String _
                                        , strKoshinbiEN As String, strTorokuUser As String, strKoshinUser As String _
                                            , ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String


            Dim cSQL As New Text.StringBuilder()
            With cSQL
                ' Columns are listed explicitly here, unlike the * of SelectListData, so the
                ' result always has these eight columns in this order.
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
                .Append("	表紙登録_特記事項204 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' (NO <> '') is the fixed first condition, so every optional filter below can
                ' start with AND whatever combination of filters the caller supplies.
                .Append("   (NO <> '')          " & vbCrLf)
                ' In VB a String compared with Nothing is compared as an empty string, so both
                ' Nothing and "" mean that the filter is not applied, here and in every check
                ' below.
                If strName <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	名称 like @strName  " & vbCrLf)
                    ' The value is wrapped for a contains match: a name of "abc" is bound as
                    ' "%abc%" and matches any 名称 holding that text anywhere.
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                '----削除フラグ検索ＳＱＬ生成-----------------------------------------------------------------------------

                .Append(" AND " & vbCrLf)
                ' The delete-flag condition is not optional. Every search returns only rows whose
                ' 削除フラグ equals bolDelFlg, so passing False never returns rows flagged True, and
                ' passing True never returns rows flagged False.
                .Append("  (削除フラグ = @bolDelFlg) " & vbCrLf)

                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '-----登録日検索ＳＱＬ生成------------------------------------------------------------------------
                If (strTorokubiST <> Nothing) Or (strTorokubiEN <> Nothing) Then

                    ' One AND is written for the whole 登録日 group. The three branches below are
                    ' mutually exclusive, so exactly one condition block follows it.
                    .Append(" AND " & vbCrLf)

                    ' CONVERT style 111 renders the date as yyyy/mm/dd text and the comparison is
                    ' between strings, so the parameter must use the same zero-padded form. The
                    ' time part is dropped, so a row registered late on the start day still passes
                    ' a start bound of that day.
                    If (strTorokubiST <> Nothing) And (strTorokubiEN = Nothing) Then
                        '　開始日が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If

                    ' Only an end bound given: a row registered at 23:59 on the end day becomes
                    ' that day's text and still matches, so the end bound covers the whole day.
                    If (strTorokubiST = Nothing) And (strTorokubiEN <> Nothing) Then
                        '　終了日が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                    ' Both bounds given: a closed range with both ends inclusive. A start later
                    ' than the end simply matches nothing.
                    If (strTorokubiST <> Nothing) And (strTorokubiEN <> Nothing) Then
                        '　両方の日付が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbCrLf)
                        ' Each parameter is attached in just one branch, because the branches
                        ' cannot both be true, so no placeholder name is added twice.
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If

                End If

                '-----更新日検索ＳＱＬ生成------------------------------------------------------------------------
                If (strKoshinbiST <> Nothing) Or (strKoshinbiEN <> Nothing) Then

                    ' The 更新日 group follows the same rules as the 登録日 group above: one AND, then
                    ' exactly one of three mutually exclusive text comparisons on the yyyy/mm/dd
                    ' form.
                    .Append(" AND " & vbCrLf)

                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN = Nothing) Then
                        '　開始日が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If

                    If (strKoshinbiST = Nothing) And (strKoshinbiEN <> Nothing) Then
                        '　終了日が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                    ' When both 更新日 bounds are supplied, the range is inclusive at both ends.
                    If (strKoshinbiST <> Nothing) And (strKoshinbiEN <> Nothing) Then
                        '　両方の日付が指定されている場合
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If

                End If
                '-----登録ユーザ検索ＳＱＬ生成------------------------------------------------------------------------
                If strTorokuUser <> Nothing Then
                    ' The user filters are contains matches like the name filter: "abc" is bound
                    ' as "%abc%".
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                '-----更新ユーザ検索ＳＱＬ生成------------------------------------------------------------------------
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' Sorting by 位置 gives the search the same row order as SelectListData.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("            位置    " & vbCrLf)
                '---------------------------------------------------------------------------------------------------
            End With
            Return cSQL.ToString

        End Function
#End Region

#Region "保険者データ取得 Select"
        ''' <summary>
        ''' Looks up a row by exact 名称. When several rows share the name, only the first returned
        ''' row becomes the entity, and with no ORDER BY the database decides which row comes first.
        ''' </summary>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast
            'パラメータの生成
            Dim pAry As IDataParameter() = {MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)}

            'DBへのSQL発行
            Dim ds As DataSet = ExecuteDataset(GetConnection("1", "外堀"), CommandType.Text, CreateUserDataSQL(), pAry)

            'データセットにデータが取得されているかチェック
            If IsNothing(ds) = True OrElse IsNothing(ds.Tables(0)) = True OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If



            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        Private Function CreateUserDataSQL() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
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
                .Append("	dbo.表紙登録_特記事項204 " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This is equality, not LIKE, so the whole name must match.
                .Append("	名称 = @Meisyo " & vbCrLf)

            End With

            Return cSQL.ToString
        End Function

#End Region

#Region "ConvertDataSetToEntity"
        ''' <summary>
        ''' Maps the first row of dt onto a new entityMast. dt must hold at least one row, which
        ''' SelectUserData ensures by returning Nothing before calling here.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast
            Dim dr As DataRow

            Dim cEntity As New entityMast

            With cEntity
                dr = dt.Rows(0)
                ' NULL text columns become an empty string, so these properties are never left as
                ' Nothing by this method.
                .No = Converter.ConvNullToString(dr("No"), "")
                .Ichi = Converter.ConvNullToString(dr("位置"), "")
                .Meisyo = Converter.ConvNullToString(dr("名称"), "")

                ' register_date
                If Not IsDBNull(dr("登録日")) Then
                    ' The date becomes yyyy/MM/dd text with the time of day dropped. A NULL date
                    ' skips this step and leaves the property at the entity's own default.
                    .TorokuBi = Converter.ConvDateToString(CDate(dr("登録日")), _
                                                               "yyyy/MM/dd", _
                                                               CStr(New Date))
                End If
                ' update_date
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = Converter.ConvDateToString(CDate(dr("更新日")), _
                                                               "yyyy/MM/dd", _
                                                               CStr(New Date))
                End If

                ' 削除フラグ
                If IsDBNull(dr("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    ' The stored flag is matched against the text "False" and "True". "False" and
                    ' NULL give 0, while "True" and any other value give 1.
                    Select Case dr("削除フラグ")

                        Case "False"
                            .DelFlg = 0

                        Case "True"
                            .DelFlg = 1

                        Case Else
                            .DelFlg = 1

                    End Select
                End If

                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

            End With
            Return cEntity
        End Function
#End Region

#Region " Insert処理 "
        '-------------------------------------------------------------------------------
        ' 名称      :   Insert処理
        ' 機能      :   Insert処理を行う
        ' 返り値    :   Integer=Insert件数
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/5/1
        ' 改訂履歴  :   なし
        '-------------------------------------------------------------------------------
        Public Overloads Function Insert(ByVal entity As entityMast) As Integer
            Dim Rint As Integer = 0
            Dim cConn As IDbConnection = GetConnection("1", "外堀")
            Dim cTran As IDbTransaction = Nothing

            ' Opens the connection and its own ReadCommitted transaction, delegates to the
            ' transactional overload, and commits only after that overload returns.
            Try
                cConn.Open()
                cTran = cConn.BeginTransaction(IsolationLevel.ReadCommitted)

                Rint = Insert(cTran, entity)

                cTran.Commit()
            Catch ex As Exception
                ' cTran is still Nothing if Open or BeginTransaction failed, so there is nothing
                ' to roll back. Otherwise the insert is undone before the exception leaves.
                If IsNothing(cTran) = False Then
                    cTran.Rollback()
                End If
                ' Throw with no argument rethrows the original exception and keeps its stack
                ' trace.
                Throw
            Finally
                ' The Finally block runs on success and on failure, disposing the transaction
                ' before the connection it belongs to.
                If IsNothing(cTran) = False Then
                    cTran.Dispose()
                End If
                If IsNothing(cConn) = False Then
                    cConn.Dispose()
                End If
            End Try

            Return Rint
        End Function

        ''' <summary>
        ''' Runs inside the caller's transaction and never commits, so commit, rollback and disposal
        ''' belong to the caller. A KoshinBi equal to Nothing (for a String, "" too) is bound as
        ''' DBNull, leaving 更新日 NULL. Returns the row count from ExecuteNonQuery.
        ''' </summary>
        Public Overloads Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            'パラメータの生成
            Dim pAry As IDataParameter() = { _
                MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", If(entity.KoshinBi = Nothing, DBNull.Value, entity.KoshinBi)), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser), _
                MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)}


            'DBへのSQL発行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), pAry)
        End Function

        ''' <summary>
        ''' NO is not in the column list, so the new row's NO is never taken from the entity; the
        ''' table itself supplies it.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                .Append("INSERT INTO 表紙登録_特記事項204 " & vbCrLf)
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
            Return cSQL.ToString

        End Function

#End Region

#Region " Delete処理 "
        '-------------------------------------------------------------------------------
        ' 名称      :   Delete処理
        ' 機能      :   Delete処理を行う
        ' 返り値    :   Integer=Delete件数
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13

        '-------------------------------------------------------------------------------


        Public Overloads Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            'パラメータの生성
            Dim pAry As IDataParameter() = { _
                    MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No) _
                }

            'DBへのSQL発行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), pAry)
        End Function

        ''' <summary>
        ''' Used by Delete, which removes only rows whose NO equals entity.No and returns how many
        ''' rows were removed.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                .Append("DELETE FROM 表紙登録_特記事項204 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With
            Return cSQL.ToString
        End Function

#End Region

#Region " Delete処理2 "
        '-------------------------------------------------------------------------------
        ' 名称      :   Delete処理
        ' 機能      :   Delete処理を行う
        ' 返り値    :   Integer=Delete件数
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13

        Public Overloads Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer
            'パラメータの生성
            Dim pAry As IDataParameter() = { _
                    MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi) _
                }

            'DBへのSQL発行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), pAry)
        End Function

        ''' <summary>
        ''' Used by Delete2, which matches on 位置 instead of NO. Every row whose 位置 equals
        ''' entity.Ichi is removed, and the total count of those rows is returned.
        ''' </summary>
        Private Function CreateDeleteSQL2() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                .Append("DELETE FROM 表紙登録_特記事項204 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	位置 = @Ichi " & vbCrLf)
            End With
            Return cSQL.ToString
        End Function

#End Region

#Region " Update処理 "
        '-------------------------------------------------------------------------------
        ' 名称      :   Update処理
        ' 機能      :   Update処理を行う
        ' 返り値    :   Integer=Update件数
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2014/02/13
        ' 改訂履歴  :   なし
        '-------------------------------------------------------------------------------
        Public Overloads Function Update(ByVal entity As entityMast) As Integer
            ' Follows the same pattern as the first Insert: its own connection and ReadCommitted
            ' transaction, a commit after the transactional overload returns, rollback and rethrow
            ' on failure, and disposal in Finally.
            Dim Rint As Integer = 0
            Dim cConn As IDbConnection = GetConnection("1", "外堀")
            Dim cTran As IDbTransaction = Nothing

            Try
                cConn.Open()
                cTran = cConn.BeginTransaction(IsolationLevel.ReadCommitted)

                Rint = Update(cTran, entity)

                cTran.Commit()
            Catch ex As Exception
                If IsNothing(cTran) = False Then
                    cTran.Rollback()
                End If
                Throw
            Finally
                If IsNothing(cTran) = False Then
                    cTran.Dispose()
                End If
                If IsNothing(cConn) = False Then
                    cConn.Dispose()
                End If
            End Try

            Return Rint
        End Function

        '-------------------------------------------------------------------------------
        ' 名称      :   Update処理
        ' 機能      :   Update処理を行う
        ' 返り値    :   Integer=Update件数
        ' 機能説明  :   なし
        ' 備考      :   なし
        ' 作成      :   2013/03/19
        ' 改訂履歴  :   なし
        '-------------------------------------------------------------------------------
        Public Overloads Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            'パラメータの生성
            Dim pAry As IDataParameter() = { _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No), _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi), _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo), _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg), _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", If(entity.KoshinBi = Nothing, DBNull.Value, entity.KoshinBi)), _
                        MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                }


            'DBへのSQL発行
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), pAry)
        End Function

        ''' <summary>
        ''' Used by the transactional Update, which matches on NO and rewrites 位置, 名称, 削除フラグ, 更新日
        ''' and 更新ユーザ. 登録日 and 登録ユーザ are not in the SET list, so they keep the values written at
        ''' insert. A KoshinBi equal to Nothing is bound as DBNull and clears 更新日.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                .Append("UPDATE 表紙登録_特記事項204           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置          = @Ichi,            " & vbCrLf)
                .Append("	名称          = @Name,          " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append("	更新日        = @KoshinBi,      " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO     = @No                   " & vbCrLf)
            End With

            Return cSQL.ToString
        End Function

#End Region


#Region "GetName"

        ''' <summary>
        ''' Returns the NO column of the row whose NO equals the argument, not its 名称. A non-empty
        ''' result therefore means such a row exists. The scalar passes through ConvNullToString
        ''' with an empty default.
        ''' </summary>
        Public Function GetName(ByVal No As String) As String

            Dim pAry As IDataParameter() = {MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)}

            Dim Name = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀"), CommandType.Text, CreateGetNameSQL(), pAry), "")
            Return Name
        End Function

        Private Function CreateGetNameSQL() As String
            Dim cSQL As New Text.StringBuilder()
            With cSQL
                ' Selects a single column, so ExecuteScalar reads the first column of the first
                ' matching row.
                .Append("SELECT NO FROM 表紙登録_特記事項204 " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	NO = @No " & vbCrLf)
            End With
            Return cSQL.ToString

        End Function


#End Region


    End Class



End Namespace
