' Reads and writes rows of the 見積明細仕様マスタ table on SQL Server, with every method asking the helper
' for a connection using the same four arguments. The list searches return the raw DataTable, and
' the name lookup turns its first matching row into an entityMast through ConvertDataSetToEntity.
' Insert and Update each have two overloads: one opens its own connection and ReadCommitted
' transaction and then calls the other, which runs inside a transaction the caller supplies.
' Delete and Delete2 exist only in the caller-supplied form. Each public search returns Nothing,
' not an empty table or entity, when no row comes back.
Option Explicit On

Imports SytaVan.Entity
Imports EvmeFen.Converter

Namespace DBA

    Public Class dbaMitsumoriMeisaiShiyo
        Inherits MelleRa.DBA.DataAccessBase

#Region " 一覧データ検索処理"

        ''' <summary>
        ''' 一覧データ検索処理
        ''' </summary>
        ''' <returns>一覧データ</returns>
        ''' <remarks></remarks>
        Public Function SelectListData() As DataTable
            ' Runs the fixed statement from CreateListDataSQL with no parameters, so every row of
            ' the table is returned, ordered by 位置.
            Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                                      CommandType.Text, CreateListDataSQL())
            ' OrElse short-circuits left to right, so ds is checked for Nothing before Tables(0)
            ' is touched. A result with zero rows is reported as Nothing, so callers must test for
            ' Nothing rather than for an empty table.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 一覧データ検索処理用SQL文生成
        ''' </summary>
        ''' <returns>SQL文を返します。</returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL() As String
            ' Each fragment ends with vbNewLine, so the pieces stay separate tokens when they are
            ' joined into one statement.
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("Select " & vbNewLine)
                .Append("	*    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	見積明細仕様マスタ " & vbNewLine)
                .Append("Order By " & vbNewLine)
                .Append("	位置 " & vbNewLine)
            End With
            Return sql.ToString
        End Function

        ''' <summary>
        ''' 一覧データ検索処理
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokubiST">登録日</param>
        ''' <param name="strTorokubiEN"></param>
        ''' <param name="strKoshinbiST">更新日</param>
        ''' <param name="strKoshinbiEN"></param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">更新ユーザ</param>
        ''' <returns>一覧データ</returns>
        ''' <remarks>名称・削除フラグ・登録日・更新日・登録ユーザ・更新ユーザの検索条件に合う一覧データを返します。</remarks>
        Public Function SelectListData2( _
        ByVal strName As String, _
        ByVal bolDelFlg As Boolean, _
        ByVal strTorokubiST As String, _
        ByVal strTorokubiEN As String, _
        ByVal strKoshinbiST As String, _
        ByVal strKoshinbiEN As String, _
        ByVal strTorokuUser As String, _
        ByVal strKoshinUser As String) As DataTable
            ' ArySearch starts empty and is filled by CreateListDataSQL2 with one entry per
            ' placeholder it writes into the SQL. The SQL must therefore be built before
            ' ConvArrayToParam turns that list into the parameter array.
            Dim ArySearch As New ArrayList
            Dim cls As New MelleRa.ParamController
            Dim ds As DataSet
            Dim targetSQL As String

            Dim column(0) As IDataParameter
            ' The list and the ParamController are passed by reference, so the entries attached
            ' while the WHERE clause is built are visible here afterwards.
            targetSQL = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser, strKoshinUser, ArySearch, cls)
            cls.ConvArrayToParam(ArySearch, column)

            ' The statement and the parameter array come from the same CreateListDataSQL2 call, so
            ' each @ placeholder in targetSQL has a matching entry in column.
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                                      CommandType.Text, targetSQL, column)
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 一覧データ検索処理用SQL文生成
        ''' </summary>
        ''' <param name="strName">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokubiST">登録日</param>
        ''' <param name="strTorokubiEN"></param>
        ''' <param name="strKoshinbiST">更新日</param>
        ''' <param name="strKoshinbiEN"></param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">更新ユーザ</param>
        ''' <param name="ArySearch">検索パラメータ</param>
        ''' <param name="clsParam">Paramクラス</param>
        ''' <returns>SQL文を返します。</returns>
        ''' <remarks></remarks>
        Private Overloads Function CreateListDataSQL2( _
        ByVal strName As String, _
        ByVal bolDelFlg As Boolean, _
        ByVal strTorokubiST As String, _
        ByVal strTorokubiEN As String, _
        ByVal strKoshinbiST As String, _
        ByVal strKoshinbiEN As String, _
        ByVal strTorokuUser As String, _
        ByVal strKoshinUser As String, _
        ByRef ArySearch As ArrayList, _
        ByRef clsParam As MelleRa.ParamController) As String

            ' Each optional filter appends its clause and attaches its parameter inside the same
            ' If branch. This keeps the placeholders in the text and the entries in ArySearch in
            ' step; adding a clause without its AttachParameter call would leave a placeholder
            ' with no value.
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("Select          " & vbNewLine)
                .Append("	NO,          " & vbNewLine)
                .Append("	位置,          " & vbNewLine)
                .Append("	名称,        " & vbNewLine)
                .Append("	削除フラグ,  " & vbNewLine)
                .Append("	登録日,      " & vbNewLine)
                .Append("	登録ユーザ,  " & vbNewLine)
                .Append("	更新日,      " & vbNewLine)
                .Append("	更新ユーザ   " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	見積明細仕様マスタ " & vbNewLine)
                .Append("Where " & vbNewLine)
                ' This condition gives the statement a fixed first WHERE term, so every later
                ' filter can simply begin with AND whether or not an earlier filter was added.
                .Append("   (NO <> '')          " & vbNewLine)

                '名称検索追加
                If strName <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	名称 like @strName  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
                End If

                ' The delete-flag condition is added on every call, so a single search returns
                ' either deleted rows only or live rows only, never both together.
                .Append(" AND " & vbNewLine)
                .Append("  (削除フラグ = @bolDelFlg) " & vbNewLine)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '登録日ST、登録日ENが存在する場合のみWhere条件に追加
                If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    ''登録日ST→スタートのみ
                    If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                        ' CONVERT with style 111 renders the datetime as yyyy/mm/dd text, and
                        ' SUBSTRING keeps those ten characters, dropping the time of day. The
                        ' comparison is between strings, so the parameter must use the same
                        ' zero-padded yyyy/mm/dd form to order correctly. Because the time is
                        ' dropped, an EN bound includes the whole of that day.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    End If
                    ''登録日EN→エンドのみ
                    If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                    ''登録日スタートとエンド両方ある場合(⇒どちらかが無い場合該当しない）
                    If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                        ' Both bounds go into one clause, and the two parameters are attached
                        ' together below, so the ST and EN placeholders always arrive in pairs
                        ' here.
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                        clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                    End If
                End If

                '更新日ST、更新日ENが存在する場合のみWhere条件に追加
                If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    ''更新日ST→スタートのみ
                    If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    End If
                    ''更新日EN→エンドのみ
                    If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                    ''更新日スタートとエンド両方ある場合(⇒どちらかが無い場合該当しない）
                    If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) " & vbNewLine)
                        .Append("AND " & vbNewLine)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) " & vbNewLine)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                        clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                    End If
                End If

                '登録ユーザ追加
                If strTorokuUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
                End If
                '更新ユーザ追加
                If strKoshinUser <> Nothing Then
                    .Append(" AND " & vbNewLine)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbNewLine)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
                End If

                ' The result is ordered by 位置, the same order used by SelectListData.
                .Append("   ORDER BY       " & vbNewLine)
                .Append("            位置    " & vbNewLine)
            End With
            Return sql.ToString
        End Function

#End Region

#Region " 明細データ検索処理 "

        ''' <summary>
        ''' ユーザデータの検索処理
        ''' </summary>
        ''' <param name="Meisyo">名称</param>
        ''' <returns>entityMastクラス</returns>
        ''' <remarks></remarks>
        Public Function SelectUserData(ByVal Meisyo As String) As Entity.entityMast
            ' The single parameter is named @Meisyo to match the placeholder in CreateUserDataSQL,
            ' which compares 名称 by exact equality rather than LIKE.
            Dim column As IDataParameter = MelleRa.DBA.Helper.CreateHasSettedParameter("@Meisyo", Meisyo)
            Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                                      CommandType.Text, CreateUserDataSQL(), New IDataParameter() {column})
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            ' Only the first row is converted, so if several rows share the same 名称, the others
            ' are ignored. The row-count check above guarantees that row 0 exists.
            Return ConvertDataSetToEntity(ds.Tables(0))
        End Function

        ''' <summary>
        ''' ユーザデータの検索処理用SQL文生成
        ''' </summary>
        ''' <returns>SQL文を返します。</returns>
        ''' <remarks></remarks>
        Private Function CreateUserDataSQL() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("Select           " & vbNewLine)
                .Append("	NO,           " & vbNewLine)
                .Append("	位置,           " & vbNewLine)
                .Append("	名称,         " & vbNewLine)
                .Append("	削除フラグ,   " & vbNewLine)
                .Append("	登録日,       " & vbNewLine)
                .Append("	登録ユーザ,   " & vbNewLine)
                .Append("	更新日,       " & vbNewLine)
                .Append("	更新ユーザ    " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	dbo.見積明細仕様マスタ " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append("	名称 = @Meisyo " & vbNewLine)
            End With
            Return sql.ToString
        End Function

        ''' <summary>
        ''' データセットをエンティティクラスへ変換
        ''' </summary>
        ''' <param name="dt">データセット</param>
        ''' <returns>entityMastクラス</returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityMast
            ' Reads row 0 only, so the caller must ensure the table has at least one row. Null
            ' text columns fall back to the empty-string argument passed to ConvNullToString, and
            ' a null date leaves the matching entity property at its default value.
            Dim ent As New Entity.entityMast
            With dt.Rows(0)
                ' The column is named "No" here while the SQL selects NO; DataRow lookup by name
                ' falls back to a case-insensitive match, so the value is still found.
                ent.No = ConvNullToString((.Item("No")), "")
                ent.Ichi = ConvNullToString((.Item("位置")), "")
                ent.Meisyo = ConvNullToString(.Item("名称"), "")
                If Not IsDBNull(.Item("登録日")) Then
                    ' The date is formatted as yyyy/MM/dd and parsed back with CDate, which drops
                    ' the time of day. For example, a stored value at 10:30 becomes midnight of
                    ' the same day. CDate parses using the current culture settings.
                    ent.TorokuBi = CDate(ConvDateToString(CDate(.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(.Item("更新日")) Then
                    ent.KoshinBi = CDate(ConvDateToString(CDate(.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                ' A null flag counts as not deleted (0). The Select Case maps "False" to 0 and
                ' "True" to 1, and any other value also gives 1, so anything unrecognised is
                ' treated as deleted.
                If IsDBNull(.Item("削除フラグ")) Then
                    ent.DelFlg = 0
                Else
                    Select Case .Item("削除フラグ")
                        Case "False"
                            ent.DelFlg = 0
                        Case "True"
                            ent.DelFlg = 1
                        Case Else
                            ent.DelFlg = 1
                    End Select
                End If
                ent.TorokuUser = ConvNullToString(.Item("登録ユーザ"), "")
                ent.KoshinUser = ConvNullToString(.Item("更新ユーザ"), "")
            End With
            Return ent
        End Function

#End Region

#Region " 見積明細仕様マスタ用 Insert処理 "

        ''' <summary>
        ''' Insert処理
        ''' </summary>
        ''' <param name="entity">Entityクラス</param>
        ''' <returns>生成された件数を返します。</returns>
        ''' <remarks>自トランザクション開始</remarks>
        Public Function Insert(ByVal entity As Entity.entityMast) As Integer
            ' Wrapper for callers without a transaction. The steps are: open, begin ReadCommitted,
            ' delegate to the transactional overload, then commit. If Open fails, tran is still
            ' Nothing, so nothing is rolled back. Throw rethrows the original exception, and
            ' Finally disposes the transaction before the connection on both success and failure.
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Insert(tran, entity)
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
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Insert処理
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">Entityクラス</param>
        ''' <returns>生成された件数を返します。</returns>
        ''' <remarks>外部トランザクション</remarks>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Seven parameters, one per column in CreateInsertSQL. NO is neither in the column
            ' list nor sent from entity.No, so this statement does not set the new row's NO.
            Dim column(6) As IDataParameter
            column(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            column(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            column(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The registration date is sent as the entity holds it. As in Update, an unset update
            ' date is turned into NULL.
            column(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            ' CDate(Nothing) is the default Date value, which is what KoshinBi holds when it was
            ' never assigned.
            If entity.KoshinBi = CDate(Nothing) Then
                column(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                column(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            column(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            column(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Returns the count reported by ExecuteNonQuery for this single-row INSERT. Commit or
            ' rollback is left to the owner of tran.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), column)
        End Function

        ''' <summary>
        ''' Insert処理用SQL文生成
        ''' </summary>
        ''' <returns>SQL文を格納した文字列データを返します。</returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("INSERT INTO 見積明細仕様マスタ " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	位置,               " & vbNewLine)
                .Append("	名称,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	@Ichi,              " & vbNewLine)
                .Append("	@Name,            " & vbNewLine)
                .Append("	@DelFlg,          " & vbNewLine)
                .Append("	@TorokuBi,        " & vbNewLine)
                .Append("	@KoshinBi,        " & vbNewLine)
                .Append("	@TorokuUser,      " & vbNewLine)
                .Append("	@KoshinUser       " & vbNewLine)
                .Append(") " & vbNewLine)
            End With
            Return sql.ToString
        End Function

#End Region

#Region "Delete"
        ''' <summary>
        ''' 見積明細仕様マスタDELTE処理
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">entityMastクラス</param>
        ''' <returns>生成された件数を返します。</returns>
        ''' <remarks></remarks>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Deletes by the NO key, inside the caller's transaction only; this method never
            ' commits.
            Dim column(0) As IDataParameter
            column(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", entity.No)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), column)
        End Function

        ''' <summary>
        ''' 見積明細仕様マスタDELTE処理用SQLを生成します。
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("DELETE FROM 見積明細仕様マスタ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With
            Return sql.ToString
        End Function

        ''' <summary>
        ''' 見積明細仕様マスタDELTE処理
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">entityMastクラス</param>
        ''' <returns>生成された件数を返します。</returns>
        ''' <remarks></remarks>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Deletes by 位置 instead of NO, so every row sharing that 位置 value is removed in one
            ' call. The returned count may therefore be greater than one.
            Dim column(0) As IDataParameter
            column(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@Ichi", entity.Ichi)
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL2(), column)
        End Function

        ''' <summary>
        ''' 見積明細仕様マスタDELTE処理用SQLを生成します。
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("DELETE FROM 見積明細仕様マスタ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	位置 = @Ichi " & vbNewLine)
            End With
            Return sql.ToString
        End Function

#End Region

#Region " 見積明細仕様マスタ用 Update処理 "

        ''' <summary>
        ''' Update処理
        ''' </summary>
        ''' <param name="entity">Entityクラス</param>
        ''' <returns>更新された件数を返します。</returns>
        ''' <remarks>自トランザクション開始</remarks>
        Public Function Update(ByVal entity As Entity.entityMast) As Integer
            ' Same open, begin, delegate, commit-or-rollback and dispose sequence as the
            ' self-transaction Insert, wrapped around the transactional Update.
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Update(tran, entity)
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
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Update処理
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">Entityクラス</param>
        ''' <returns>更新された件数を返します。</returns>
        ''' <remarks>外部トランザクション</remarks>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityMast) As Integer
            ' Six parameters. 登録日 and 登録ユーザ are not sent, so an update never changes the
            ' registration columns. An unset KoshinBi is written as NULL, just as in Insert.
            Dim column(5) As IDataParameter
            column(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("No", entity.No)
            column(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            column(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            column(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = CDate(Nothing) Then
                column(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                column(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            column(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), column)
        End Function

        ''' <summary>
        ''' Update処理用SQL文生成
        ''' </summary>
        ''' <returns>SQL文を格納した文字列データを返します。</returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("UPDATE 見積明細仕様マスタ           " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	位置          = @Ichi,            " & vbNewLine)
                .Append("	名称          = @Name,          " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                ' Rows are matched on NO, so 位置 can be changed through this statement while the
                ' row keeps its identity.
                .Append("	NO     = @No                   " & vbNewLine)
            End With
            Return sql.ToString
        End Function

#End Region

#Region " 名称検索処理 "

        ''' <summary>
        ''' 名称を検索します。
        ''' </summary>
        ''' <returns>名称</returns>
        ''' <remarks></remarks>
        Public Function GetName(ByVal No As String) As String
            ' The query selects the NO column of the row whose NO equals the argument. The result
            ' is therefore the NO value when such a row exists, and the ConvNullToString fallback
            ' when ExecuteScalar finds no row.
            Dim column(0) As IDataParameter

            column(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@No", No)
            ' ExecuteScalar is given a connection from GetConnection instead of a transaction, so
            ' this lookup does not see changes that another open transaction has not yet committed
            ' (under the default read-committed behaviour).
            Dim nm As String = ConvNullToString( _
                MelleRa.DBA.Helper.ExecuteScalar(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), _
                                                  CommandType.Text, CreateGetNameSQL(), column), "")
            Return nm

        End Function

        ''' <summary>
        ''' No検索処理用SQLを生成します。
        ''' </summary>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Function CreateGetNameSQL() As String
            Dim sql As New Text.StringBuilder
            With sql
                .Append("SELECT NO FROM 見積明細仕様マスタ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	NO = @No " & vbNewLine)
            End With

            Return sql.ToString
        End Function

#End Region

    End Class

End Namespace
