' Reads and writes the 労務名称マスタ table, one record per 労務区分 code, through parameterised SQL text
' built with StringBuilder. Each public method pairs with a private Create...SQL function that
' returns the statement it runs. The read methods and the single-row lookup each get their own
' connection from Helper.GetConnection. Insert1 and Update1 come in two overloads: one opens a
' connection and a ReadCommitted transaction, and the other runs inside a transaction the caller
' supplies. Delete1 has only the transactional form, so it must be called with a transaction that
' is already open.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    ''' <summary>
    ''' Holds no fields of its own, so every call builds its SQL and parameters from scratch and
    ''' keeps nothing between calls.
    ''' </summary>
    Public Class dbaRoumuSyurui
        Inherits DataAccessBase

#Region " データの削除 "

        ''' <summary>
        ''' データの削除(DB直接接続)指定された労務種類レコードのうち削除フラグが立っているものを削除する
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Delete1(ByVal tran As System.Data.IDbTransaction, ByVal entity As entityRoumuSyurui) As Integer

            ' Takes only the code from the entity; all other entity values are ignored when
            ' deleting.
            Dim DBPara(0) As System.Data.IDataParameter

            DBPara(0) = Helper.CreateHasSettedParameter("@RoumuKubun", entity.RoumuKubun)

            ' Runs inside the caller's transaction and returns the affected-row count. Committing
            ' or rolling back is left to the caller.
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1(), DBPara)

        End Function

        ''' <summary>
        '''  データの削除 用のSQL生成
        ''' </summary>
        ''' <returns>SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL1() As String

            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 労務名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	労務区分 = @RoumuKubun " & vbCrLf)
                .Append(" AND ")
                ' Only rows whose flag equals the text 'True' are removed. If the code exists but
                ' its flag is not set, nothing is deleted and the count is 0.
                .Append("	削除フラグ = 'True'     " & vbCrLf)
            End With

            Return sb.ToString
        End Function

#End Region

#Region " データの検索(一覧) "

        ''' <summary>
        ''' データ一覧取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As System.Data.DataTable

            Dim ds As DataSet

            'DataSet取得
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())

            Dim dt As DataTable = Nothing

            ' An empty result gives Nothing rather than an empty DataTable, so callers must check
            ' for Nothing before reading rows.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        dt = ds.Tables(0)
                    End If
                End If
            End If

            Return dt

        End Function

        ''' <summary>
        ''' データの検索(一覧) 用のSQL生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String

            Dim sb As New StringBuilder

            With sb
                ' Returns every column and every row, flagged rows included, sorted by code.
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	労務名称マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	労務区分 " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region " データの検索(条件指定) "

        ''' <summary>
        ''' データ一覧取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strCode_F As String, _
        ByVal strCode_T As String, _
        ByVal strMeisyo As String, _
        ByVal bolDelFlg As Boolean, _
        ByVal strTorokuBi_F As String, _
        ByVal strTorokuBi_T As String, _
        ByVal strKoshinBi_F As String, _
        ByVal strKoshinBi_T As String, _
        ByVal strTorokuUser As String, _
        ByVal strKoshinUser As String) As System.Data.DataTable

            ' Gathers the parameters that CreateListDataSQL2 attaches. Only the conditions
            ' actually written into the SQL add an entry here.
            Dim ary As New ArrayList             '可変長配列
            Dim objParam As New MelleRa.ParamController        'パラメータ
            Dim ds As DataSet
            Dim DBPara(0) As System.Data.IDataParameter
            Dim sql As String

            ' The SQL text and the parameter list are built in the same call, so every placeholder
            ' in the text has exactly one matching parameter.
            sql = CreateListDataSQL2(strCode_F, strCode_T, strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, ary, objParam)

            '可変長配列>アレイに変換
            objParam.ConvArrayToParam(ary, DBPara)

            'DataSet取得
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, DBPara)

            Dim dt As DataTable = Nothing

            ' As in SelectListData, no matching rows gives Nothing rather than an empty table.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        dt = ds.Tables(0)
                    End If
                End If
            End If

            Return dt

        End Function

        ''' <summary>
        ''' データの検索(一覧) 用のSQL生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strCode_F As String, _
        ByVal strCode_T As String, _
        ByVal strMeisyo As String, _
        ByVal bolDelFlg As Boolean, _
        ByVal strTorokuBi_F As String, _
        ByVal strTorokuBi_T As String, _
        ByVal strKoshinBi_F As String, _
        ByVal strKoshinBi_T As String, _
        ByVal strTorokuUser As String, _
        ByVal strKoshinUser As String, _
        ByRef ArySearch As ArrayList, _
        ByRef clsParam As MelleRa.ParamController _
            ) As String

            Dim sb As New StringBuilder

            With sb
                ' Rows with an empty code are always excluded. A NULL code also fails the <> ''
                ' test, so those rows are excluded too.
                .Append("Select          " & vbCrLf)
                .Append("	労務区分,    " & vbCrLf)
                .Append("	労務名称,    " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	労務名称マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("   (労務区分 <> '')          " & vbCrLf)
                .Append(" AND " & vbCrLf)
                .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)

                '削除フラグ
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '労務区分
                If (strCode_F <> Nothing) Or (strCode_T <> Nothing) Then
                    ' In VB, a string compared with Nothing treats "" as equal to Nothing, so
                    ' blank input counts the same as no input. For example, F="A01" with T=""
                    ' writes only the lower bound.
                    .Append(" AND " & vbCrLf)
                    ' The three branches cover lower bound only, upper bound only, or both. Each
                    ' branch writes its placeholders and attaches their parameters together.
                    If (strCode_F <> Nothing) And (strCode_T = Nothing) Then
                        .Append("   (労務区分 >= @strCode_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
                    End If
                    If (strCode_F = Nothing) And (strCode_T <> Nothing) Then
                        .Append("   (労務区分 <= @strCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
                    End If
                    ' With both bounds given, the range is inclusive at both ends: F="A01" and
                    ' T="A05" match A01 through A05 in the column's string ordering.
                    If (strCode_F <> Nothing) And (strCode_T <> Nothing) Then
                        .Append("   (労務区分 >= @strCode_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)                             'AND連結
                        .Append("   (労務区分 <= @strCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
                        clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
                    End If
                End If

                '労務名称
                If strMeisyo <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	労務名称 like @strMeisyo  " & vbCrLf)
                    ' The input is wrapped in % on both sides for a substring match. Any % or _
                    ' already in the input also act as LIKE wildcards.
                    clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
                End If

                '登録日
                If (strTorokuBi_F <> Nothing) Or (strTorokuBi_T <> Nothing) Then
                    ' The leading AND is written once; exactly one of the three inner branches
                    ' then adds the condition.
                    .Append(" AND " & vbCrLf)
                    If (strTorokuBi_F <> Nothing) And (strTorokuBi_T = Nothing) Then
                        ' In SQL Server, CONVERT style 111 renders the date as yyyy/mm/dd text, so
                        ' the comparison is by string. The input must use the same zero-padded
                        ' yyyy/MM/dd form for the order to be correct. Time of day is dropped, so
                        ' the bound day itself is included.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    End If
                    If (strTorokuBi_F = Nothing) And (strTorokuBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                    If (strTorokuBi_F <> Nothing) And (strTorokuBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)                             'AND連結
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                End If

                '更新日
                If (strKoshinBi_F <> Nothing) Or (strKoshinBi_T <> Nothing) Then
                    ' Builds the same lower, upper or both structure as the registration-date
                    ' filter, applied to 更新日.
                    .Append(" AND " & vbCrLf)
                    If (strKoshinBi_F <> Nothing) And (strKoshinBi_T = Nothing) Then
                        ' The comparison is by string, just as for 登録日, so the bound must be
                        ' zero-padded yyyy/MM/dd text.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                    End If
                    If (strKoshinBi_F = Nothing) And (strKoshinBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                    If (strKoshinBi_F <> Nothing) And (strKoshinBi_T <> Nothing) Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)                             'AND連結
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                End If

                '登録ユーザ
                If strTorokuUser <> Nothing Then
                    ' Substring match on the registering user. The surrounding % is added here,
                    ' not by the caller.
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If

                '更新ユーザ
                If strKoshinUser <> Nothing Then
                    ' Substring match on the updating user, built the same way as the
                    ' registering-user filter.
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                '並び
                .Append("   ORDER BY       " & vbCrLf)
                .Append("   労務区分     " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region " データの検索(単一) "

        ''' <summary>
        ''' データの検索(単一)
        ''' </summary>
        ''' <param name="strCode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectUserData1(ByVal strCode As String) As entityRoumuSyurui

            Dim ds As DataSet
            Dim DBPara(0) As System.Data.IDataParameter

            ' The code is bound as a parameter rather than joined into the SQL text.
            DBPara(0) = Helper.CreateHasSettedParameter("@strCode", strCode)

            'データセット取得
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL1(), DBPara)

            ' No row returns Nothing. Otherwise only the first row of the table is turned into an
            ' entity.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' データの検索(単一) 用のSQL生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL1() As String

            Dim sb As New StringBuilder

            With sb
                .Append("Select          " & vbCrLf)
                .Append("	労務区分,    " & vbCrLf)
                .Append("	労務名称,    " & vbCrLf)
                .Append("	削除フラグ,  " & vbCrLf)
                .Append("	登録日,      " & vbCrLf)
                .Append("	登録ユーザ,  " & vbCrLf)
                .Append("	更新日,      " & vbCrLf)
                .Append("	更新ユーザ   " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	労務名称マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Exact match on the code. If more than one row shares the code, only the first
                ' returned row is used.
                .Append("	労務区分 = @strCode " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region " データのセット "

        ''' <summary>
        ''' データテーブルからエンティティへ値を設定します
        ''' </summary>
        ''' <param name="dt">対象のデータテーブル</param>
        ''' <returns>労務種類エンティティ</returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityRoumuSyurui

            ' 初期処理
            Dim entity As New entityRoumuSyurui                       ' 情報取得用
            Dim dr As DataRow

            With entity
                ' Reads only the first row. The caller guarantees there is at least one row.
                dr = dt.Rows(0)

                ' 労務区分
                .RoumuKubun = Converter.ConvNullToString(dr("労務区分"), "")
                ' 労務名称
                .RoumuMeisyo = Converter.ConvNullToString(dr("労務名称"), "")
                ' 登録日
                If Not IsDBNull(dr("登録日")) Then
                    ' The date is formatted as yyyy/MM/dd and then parsed back with CDate, which
                    ' drops the time of day. A NULL column leaves the property at its default
                    ' value.
                    .TorokuBi = CDate(Converter.ConvDateToString(CType(dr("登録日"), Date),
                                                                              "yyyy/MM/dd",
                                                                              CStr(Date.MinValue)))
                End If
                ' 更新日
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CType(dr("更新日"), Date),
                                                                              "yyyy/MM/dd",
                                                                              CStr(Date.MinValue)))
                End If
                ' 削除フラグ
                If IsDBNull(dr("削除フラグ")) Then
                    ' A NULL flag is treated as not deleted (0).
                    .DelFlg = 0
                Else
                    ' The text False maps to 0. Any other non-null value, True included, maps to
                    ' 1.
                    Select Case dr("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                ' 登録ユーザ
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
                ' 更新ユーザ
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")

            End With
            Return entity
        End Function

#End Region

#Region " データの登録 "

        ''' <summary>
        ''' データの追加(DB直接接続)
        ''' </summary>
        ''' <param name="entity">登録するデータをセットしたエンティティ</param>
        ''' <remarks></remarks>
        Public Function Insert1(ByVal entity As entityRoumuSyurui) As Integer

            ' updCount stays 0 unless the insert completes.
            Dim conn As IDbConnection
            Dim updCount As Integer = 0                                '更新数

            ' Opens a connection of its own, independent of any transaction the caller may hold.
            conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing                      'トランザクション

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Delegates to the transactional overload, so both entry points share the same SQL
                ' and parameter rules.
                updCount = Insert1(tran, entity)                      '戻り値:更新数

                tran.Commit()

            Catch ex As Exception

                If Not IsNothing(tran) Then
                    ' tran is still Nothing if Open or BeginTransaction failed, so rollback is
                    ' skipped in that case.
                    tran.Rollback()
                End If

                ' Throw with no argument rethrows the original exception with its stack trace
                ' intact after the rollback.
                Throw

            Finally

                If Not IsNothing(tran) Then
                    ' Disposes the transaction first and then the connection, whether the insert
                    ' succeeded or failed.
                    tran.Dispose()
                End If

                If Not IsNothing(conn) Then
                    conn.Dispose()
                End If
            End Try

            Return updCount

        End Function

        ''' <summary>
        ''' データの追加(トランザクション)
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">労務種類エンティティ</param>
        ''' <remarks></remarks>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As entityRoumuSyurui) As Integer

            ' Seven parameters, one for each column in CreateInsertSQL1.
            Dim DBPara(6) As System.Data.IDataParameter

            DBPara(0) = Helper.CreateHasSettedParameter("RoumuKubun", entity.RoumuKubun)
            DBPara(1) = Helper.CreateHasSettedParameter("RoumuMeisyo", entity.RoumuMeisyo)

            ' Date.MinValue, the default for an unset Date, is stored as NULL instead of that
            ' date.
            If entity.TorokuBi = Date.MinValue Then
                DBPara(2) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                DBPara(2) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If

            DBPara(3) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            ' Stores the numeric flag from the entity, which ConvertDataSetToEntity1 sets to 0 or
            ' 1 when reading.
            DBPara(4) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' The update date follows the same MinValue-to-NULL rule as the registration date.
            If entity.KoshinBi = Date.MinValue Then
                DBPara(5) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                DBPara(5) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            DBPara(6) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1(), DBPara)

        End Function

        ''' <summary>
        ''' データ追加 用のSQL生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL1() As String

            Dim sb As New StringBuilder

            With sb
                ' Inserts every column except none; the flag is written last, after the update
                ' columns.
                .Append("INSERT INTO 労務名称マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	労務区分,           " & vbCrLf)
                .Append("	労務名称,           " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                .Append("	削除フラグ          " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@RoumuKubun,        " & vbCrLf)
                .Append("	@RoumuMeisyo,       " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sb.ToString

        End Function

#End Region

#Region " データの更新 "

        ''' <summary>
        ''' データの更新(DB直接接続)
        ''' </summary>
        ''' <param name="entity">登録するデータをセットしたエンティティ</param>
        ''' <remarks></remarks>
        Public Function Update1(ByVal entity As entityRoumuSyurui) As Integer

            ' Follows the same connection, transaction, rollback and dispose sequence as
            ' Insert1(entity).
            Dim conn As IDbConnection
            Dim updCount As Integer = 0                                '更新数

            conn = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing                      'トランザクション

            Try

                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' Returns the row count from the transactional overload. It is 0 when no row has
                ' the old code.
                updCount = Update1(tran, entity)                      '戻り値:更新数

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

            Return updCount

        End Function

        ''' <summary>
        ''' データの更新(トランザクション)
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <param name="entity">労務種類エンティティ</param>
        ''' <remarks></remarks>
        Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As entityRoumuSyurui) As Integer

            ' RoumuKubun2 identifies the existing row and RoumuKubun is the new value, so one call
            ' can change a record's code.
            Dim DBPara(5) As System.Data.IDataParameter

            DBPara(0) = Helper.CreateHasSettedParameter("RoumuKubun", entity.RoumuKubun)
            DBPara(1) = Helper.CreateHasSettedParameter("RoumuMeisyo", entity.RoumuMeisyo)
            DBPara(2) = Helper.CreateHasSettedParameter("RoumuKubun2", entity.RoumuKubun2)
            DBPara(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' An unset update date (Date.MinValue) is written as NULL.
            If entity.KoshinBi = Date.MinValue Then
                DBPara(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                DBPara(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            DBPara(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1(), DBPara)

        End Function

        ''' <summary>
        ''' データ更新 用のSQL生成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL1() As String

            Dim sb As New StringBuilder

            With sb
                ' 登録日 and 登録ユーザ are not in the SET list, so an update never changes them.
                .Append("UPDATE 労務名称マスタ         " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	労務区分   = @RoumuKubun,  " & vbCrLf)
                .Append("	労務名称   = @RoumuMeisyo, " & vbCrLf)
                .Append("	削除フラグ = @DelFlg,      " & vbCrLf)
                .Append("	更新日     = @KoshinBi,    " & vbCrLf)
                .Append("	更新ユーザ = @KoshinUser   " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Matches on the old code. If the new code already exists elsewhere, the result
                ' depends on the table's constraints.
                .Append("	労務区分   = @RoumuKubun2  " & vbCrLf)
            End With

            Return sb.ToString

        End Function
#End Region

#Region " 工種名取得 "

        ''' <summary>
        ''' 工種名の取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>文字列</remarks>
        Public Function GetName(ByVal strCode As String) As String

            Dim DBPara(0) As System.Data.IDataParameter

            ' Looks up 労務名称 for one code using the same parameter name as the single-row search.
            DBPara(0) = Helper.CreateHasSettedParameter("@strCode", strCode)

            '名称の取得
            Dim strName As String
            ' ExecuteScalar takes the first column of the first row. A missing row or NULL name
            ' goes through ConvNullToString with an empty-string default.
            strName = Converter.ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateGetNameSQL(), DBPara), "")

            Return strName

        End Function

        ''' <summary>
        ''' 工種名取得 用のSQL生成
        ''' </summary>
        ''' <returns>SQL</returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String

            Dim sb As New StringBuilder

            With sb
                ' Selects only the name column, since ExecuteScalar reads just the first value.
                .Append("SELECT 労務名称 FROM 労務名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	労務区分 = @strCode " & vbCrLf)
            End With

            Return sb.ToString
        End Function

#End Region

    End Class

End Namespace
