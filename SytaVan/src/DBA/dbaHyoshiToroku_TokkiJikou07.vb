' Reads and writes rows of the table 表紙登録_特記事項07 through MelleRa.DBA.Helper, with each public
' method paired with a private method that builds its SQL text. The reads are a full list ordered
' by 位置, a filtered search, an exact-name lookup mapped into entityMast, and a scalar query by NO.
' The writes are insert, update, delete by NO and delete by 位置. Read methods and the
' transaction-less Insert and Update each get a connection from GetConnection("1", "外堀"). The
' overloads taking an IDbTransaction leave commit and rollback to the caller. The read methods
' that return a DataTable or entity return Nothing when the query yields no rows.
Imports MelleRa.DBA
Imports System.Text
Imports SytaVan.Entity
Imports EvmeFen

Namespace DBA

    ''' <summary>
    ''' Holds no fields of its own, so each call stands alone. Methods either get their own
    ''' connection or run on the transaction passed in, which lets Delete, Delete2, Insert and
    ''' Update be combined by a caller in one transaction.
    ''' </summary>
    Public Class dbaHyoshiToroku_TokkiJikou07
        Inherits MelleRa.DBA.DataAccessBase

#Region "一覧"
        ''' <summary>
        ''' 一覧データ取得
        ''' </summary>
        Public Function SelectListData() As DataTable


            ' The list SQL has no parameters, so the overload without a parameter array is used.
            Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset( _
                                MelleRa.DBA.Helper.GetConnection("1", "外堀"), _
                                CommandType.Text, _
                                Me.CreateListDataSQL _
                               )
            ' Callers get Nothing, not an empty DataTable, when nothing matches, so they must test
            ' for Nothing before reading rows.
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 一覧データ取得SQL
        ''' </summary>
        Private Function CreateListDataSQL() As String
            ' Selects every column with *, so the columns returned follow the table definition.
            ' The result is sorted by 位置 so the list comes back in position order.
            Dim sql As StringBuilder = New StringBuilder

            With sql
                .Append("Select ").Append(vbCrLf)
                .Append("	*    ").Append(vbCrLf)
                .Append("From ").Append(vbCrLf)
                .Append("	表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("Order By ").Append(vbCrLf)
                .Append("	位置 ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function


#End Region

#Region "検索"
        ''' <summary>
        ''' 条件による検索
        ''' </summary>
        Public Function SelectListData2(ByVal strName As String, ByVal bolDelFlg As Boolean,
                                        ByVal strTorokubiST As String, ByVal strTorokubiEN As String,
                                        ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String,
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String) As DataTable

            ' args collects the parameters that CreateListDataSQL2 attaches while it builds the
            ' WHERE clause, so it must be filled before ConvArrayToParam runs.
            Dim args = New ArrayList
            Dim us As Integer = 1
            ' With us = 1 the upper bound is us - 1 = 0, so Params starts as a one-slot array
            ' before ConvArrayToParam works on it with args.
            Dim Params() As IDataParameter = New IDataParameter(us - 1) {}
            Dim clsParam As MelleRa.ParamController = New MelleRa.ParamController

            ' This one call yields the SQL text and fills args through clsParam. Placeholders and
            ' parameters come from the same branches, so they stay in step.
            Dim sql = CreateListDataSQL2(strName, bolDelFlg, strTorokubiST, strTorokubiEN, strKoshinbiST, strKoshinbiEN, strTorokuUser,
                                         strKoshinUser, args, clsParam)

            clsParam.ConvArrayToParam(args, Params)

            ' Runs the built SQL with the parameter array that ConvArrayToParam produced from
            ' args.
            Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset(
                   MelleRa.DBA.Helper.GetConnection("1", "外堀"),
                   CommandType.Text,
                   sql,
                   Params)

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function


        ''' <summary>
        ''' Builds the search SQL in the same pass that attaches parameters to ArySearch. Every
        ''' condition that might be added starts with " AND ", and the fixed first condition (NO
        ''' &lt;&gt; '') gives them something to follow, so no branch has to know whether it is
        ''' first.
        ''' </summary>
        Private Function CreateListDataSQL2(ByVal strName As String, ByVal bolDelFlg As Boolean,
                                            ByVal strTorokubiST As String, ByVal strTorokubiEN As String,
                                            ByVal strKoshinbiST As String, ByVal strKoshinbiEN As String,
                                            ByVal strTorokuUser As String, ByVal strKoshinUser As String,
                                            ByRef ArySearch As ArrayList, ByRef clsParam As MelleRa.ParamController) As String
            Dim sql As StringBuilder = New StringBuilder

            sql.Append("Select          ").Append(vbCrLf)
            sql.Append("	NO,          ").Append(vbCrLf)
            sql.Append("	位置,          ").Append(vbCrLf)
            sql.Append("	名称,        ").Append(vbCrLf)
            sql.Append("	削除フラグ,  ").Append(vbCrLf)
            sql.Append("	登録日,      ").Append(vbCrLf)
            sql.Append("	登録ユーザ,  ").Append(vbCrLf)
            sql.Append("	更新日,      ").Append(vbCrLf)
            sql.Append("	更新ユーザ   ").Append(vbCrLf)
            sql.Append("From ").Append(vbCrLf)
            sql.Append("	表紙登録_特記事項07 ").Append(vbCrLf)
            sql.Append("Where ").Append(vbCrLf)
            sql.Append("   (NO <> '')          ").Append(vbCrLf)

            ' In VB, comparing a String to Nothing with <> treats Nothing as an empty string, so
            ' both Nothing and "" skip this filter. The value is wrapped in % for a contains
            ' match, so "abc" becomes "%abc%".
            If strName <> Nothing Then
                sql.Append(" AND ").Append(vbCrLf)
                sql.Append("	名称 like @strName  ").Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strName", "%" & strName & "%")
            End If

            ' The deletion-flag condition is added on every call, so a search returns either
            ' deleted rows or live rows, depending on bolDelFlg, and never both.
            sql.Append(" AND ").Append(vbCrLf)
            sql.Append("  (削除フラグ = @bolDelFlg) ").Append(vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            ' The outer test adds a single " AND " once either bound is given. Exactly one of the
            ' three inner cases then matches: start only, end only, or both. So exactly one
            ' condition group follows that AND.
            If strTorokubiST <> Nothing Or strTorokubiEN <> Nothing Then
                sql.Append(" AND ").Append(vbCrLf)
                If strTorokubiST <> Nothing And strTorokubiEN = Nothing Then
                    ' CONVERT style 111 renders 登録日 as yyyy/mm/dd text, and the comparison is done
                    ' on strings. The bounds must therefore be zero-padded yyyy/MM/dd text for the
                    ' ordering to hold. The end bound is inclusive because the time part is
                    ' dropped.
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                End If

                If strTorokubiST = Nothing And strTorokubiEN <> Nothing Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If

                ' When both bounds are given they form an inclusive range, and both parameters are
                ' attached. The single-bound branches above attach only their own parameter.
                If strTorokubiST <> Nothing And strTorokubiEN <> Nothing Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokubiST) ").Append(vbCrLf)
                    sql.Append("AND ").Append(vbCrLf)
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokubiEN) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiST", strTorokubiST)
                    clsParam.AttachParameter(ArySearch, "@strTorokubiEN", strTorokubiEN)
                End If
            End If

            ' Same three-case scheme as the registration date, applied to 更新日 with its own
            ' parameter names.
            If strKoshinbiST <> Nothing Or strKoshinbiEN <> Nothing Then
                sql.Append(" AND ").Append(vbCrLf)
                If strKoshinbiST <> Nothing And strKoshinbiEN = Nothing Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                End If

                If strKoshinbiST = Nothing And strKoshinbiEN <> Nothing Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If

                If strKoshinbiST <> Nothing And strKoshinbiEN <> Nothing Then
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinbiST) ").Append(vbCrLf)
                    sql.Append("AND ").Append(vbCrLf)
                    sql.Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinbiEN) ").Append(vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiST", strKoshinbiST)
                    clsParam.AttachParameter(ArySearch, "@strKoshinbiEN", strKoshinbiEN)
                End If
            End If

            ' The user filters use the same contains match as the name filter. Each is added only
            ' when its value is neither Nothing nor "".
            If strTorokuUser <> Nothing Then
                sql.Append(" AND ").Append(vbCrLf)
                sql.Append("	登録ユーザ like @strTorokuUser  ").Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If
            If strKoshinUser <> Nothing Then
                sql.Append(" AND ").Append(vbCrLf)
                sql.Append("	更新ユーザ like @strKoshinUser  ").Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' Sorting by 位置 matches the order of the unfiltered list, so both screens show rows in
            ' the same order.
            sql.Append("   ORDER BY       ").Append(vbCrLf)
            sql.Append("            位置    ").Append(vbCrLf)

            Return sql.ToString()
        End Function
#End Region

#Region "担当者名"
        ''' <summary>
        ''' 指定されたユーザの情報内容を取得
        ''' </summary>
        Public Function SelectUserData(ByVal Meisyo As String) As entityMast

            ' Matches 名称 exactly through the @Meisyo parameter. The argument value is passed as
            ' given, so Nothing or "" becomes the compared value.
            Dim ds As DataSet = MelleRa.DBA.Helper.ExecuteDataset( _
                                  MelleRa.DBA.Helper.GetConnection("1", "外堀"), _
                                  CommandType.Text, _
                                  Me.CreateUserDataSQL, _
                                  Helper.CreateHasSettedParameter("@Meisyo", Meisyo) _
                                )

            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' If several rows share the same 名称, only the first row returned is
                        ' mapped, because ConvertDataSetToEntity reads Rows(0) alone.
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' 指定されたユーザの情報内容を取得するSQL
        ''' </summary>
        Private Function CreateUserDataSQL() As String
            Dim sql As StringBuilder = New StringBuilder

            With sql
                .Append("Select           ").Append(vbCrLf)
                .Append("	NO,           ").Append(vbCrLf)
                .Append("	位置,           ").Append(vbCrLf)
                .Append("	名称,         ").Append(vbCrLf)
                .Append("	削除フラグ,   ").Append(vbCrLf)
                .Append("	登録日,       ").Append(vbCrLf)
                .Append("	登録ユーザ,   ").Append(vbCrLf)
                .Append("	更新日,       ").Append(vbCrLf)
                .Append("	更新ユーザ    ").Append(vbCrLf)
                .Append("From ").Append(vbCrLf)
                .Append("	dbo.表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("Where ").Append(vbCrLf)
                .Append("	名称 = @Meisyo ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function

        ''' <summary>
        ''' データセットからEntityへ変換
        ''' </summary>
        ''' <param name="dt">データセット</param>
        ''' <returns>Entity</returns>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMast

            Dim entity As entityMast = New entityMast
            ' Reads only the first row. The caller has already checked that at least one row
            ' exists, so Rows(0) is present.
            Dim dr As DataRow = dt.Rows(0)

            With entity
                .No = Converter.ConvNullToString(dr("No"))
                .Ichi = Converter.ConvNullToString(dr("位置"))
                .Meisyo = Converter.ConvNullToString(dr("名称"))
                ' When 登録日 is null, TorokuBi is not assigned and keeps whatever value a new
                ' entityMast holds. The same holds for KoshinBi below.
                If Not IsDBNull(dr("登録日")) Then
                    .TorokuBi = Converter.ConvDateToString(dr("登録日"), "yyyy/MM/dd", DateTime.MinValue)
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = Converter.ConvDateToString(dr("更新日"), "yyyy/MM/dd", DateTime.MinValue)
                End If
                ' Maps the deletion flag to 0 or 1. Null and "False" give 0. "True" and any value
                ' matching neither case give 1, so an unexpected value is treated as deleted.
                If IsDBNull(dr("削除フラグ")) Then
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
                .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"))
                .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"))
            End With

            Return entity
        End Function
#End Region

#Region "登録"
        ''' <summary>
        ''' 登録
        ''' </summary>
        Public Function Insert(ByVal entity As entityMast) As Integer

            ' Wraps the transaction overload in its own connection and a ReadCommitted
            ' transaction, for callers that do not manage one.
            Dim cn As IDbConnection
            Dim result As Integer = 0

            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' The work is delegated so that the SQL and parameters are defined only once, in
                ' Insert(tran, entity).
                result = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, so rollback runs only
                ' once a transaction exists. Throw then rethrows the original exception unchanged.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' The transaction is disposed before the connection that owns it. Both run whether
                ' the insert succeeded or failed.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(cn) Then
                    cn.Dispose()
                End If
            End Try

            Return result
        End Function


        ''' <summary>
        ''' 登録
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer


            ' NO is neither a parameter nor in the column list, so its value on insert comes from
            ' the table definition. When KoshinBi equals DateTime.MinValue it is sent as DBNull,
            ' so a never-updated row stores NULL for 更新日. TorokuBi gets no such mapping.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran _
                                              , CommandType.Text _
                                              , Me.CreateInsertSQL _
                                              , Helper.CreateHasSettedParameter("Ichi", entity.Ichi) _
                                              , Helper.CreateHasSettedParameter("Name", entity.Meisyo) _
                                              , Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg) _
                                              , Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi) _
                                              , If(entity.KoshinBi = DateTime.MinValue, Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value), Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)) _
                                              , Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser) _
                                              , Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser) _
                                              )

        End Function

        ''' <summary>
        ''' 登録SQL
        ''' </summary>
        Private Function CreateInsertSQL() As String


            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' The column list and the VALUES list are matched by position, so adding or
                ' reordering a column needs the same change in both lists.
                .Append("INSERT INTO 表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("( ").Append(vbCrLf)
                .Append("	位置,               ").Append(vbCrLf)
                .Append("	名称,             ").Append(vbCrLf)
                .Append("	削除フラグ,       ").Append(vbCrLf)
                .Append("	登録日,           ").Append(vbCrLf)
                .Append("	更新日,           ").Append(vbCrLf)
                .Append("	登録ユーザ,       ").Append(vbCrLf)
                .Append("	更新ユーザ        ").Append(vbCrLf)
                .Append(") ").Append(vbCrLf)
                .Append("VALUES ").Append(vbCrLf)
                .Append("( ").Append(vbCrLf)
                .Append("	@Ichi,              ").Append(vbCrLf)
                .Append("	@Name,            ").Append(vbCrLf)
                .Append("	@DelFlg,          ").Append(vbCrLf)
                .Append("	@TorokuBi,        ").Append(vbCrLf)
                .Append("	@KoshinBi,        ").Append(vbCrLf)
                .Append("	@TorokuUser,      ").Append(vbCrLf)
                .Append("	@KoshinUser       ").Append(vbCrLf)
                .Append(") ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function

#End Region

#Region "削除"
        ''' <summary>
        ''' 削除
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer


            ' Deletes the single row whose NO matches entity.No, with no check of the deletion
            ' flag. Only the transaction's owner can commit the change.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran _
                                              , CommandType.Text _
                                              , Me.CreateDeleteSQL _
                                              , Helper.CreateHasSettedParameter("@No", entity.No) _
                                              )

        End Function

        ''' <summary>
        ''' 削除SQL
        ''' </summary>
        Private Function CreateDeleteSQL() As String

            Dim sql As StringBuilder = New StringBuilder
            With sql
                .Append("DELETE FROM 表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("WHERE ").Append(vbCrLf)
                .Append("	NO = @No ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function

        ''' <summary>
        ''' 削除
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' Deletes by 位置, not by NO, so every row sharing that position is removed in one
            ' statement.
            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran _
                                              , CommandType.Text _
                                              , Me.CreateDeleteSQL2 _
                                              , Helper.CreateHasSettedParameter("@Ichi", entity.Ichi) _
                                              )

        End Function

        ''' <summary>
        ''' 削除SQL
        ''' </summary>
        Private Function CreateDeleteSQL2() As String

            Dim sql As StringBuilder = New StringBuilder
            With sql
                .Append("DELETE FROM 表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("WHERE ").Append(vbCrLf)
                .Append("	位置 = @Ichi ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function

#End Region

#Region "更新"
        ''' <summary>
        ''' 更新
        ''' </summary>
        Public Function Update(ByVal entity As entityMast) As Integer

            ' Same connection, transaction and rethrow handling as the transaction-less Insert,
            ' delegating to Update(tran, entity).
            Dim cn As IDbConnection
            Dim result As Integer = 0

            cn = MelleRa.DBA.Helper.GetConnection("1", "外堀")
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Update(tran, entity)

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

            Return result
        End Function

        ''' <summary>
        ''' 更新
        ''' </summary>
        ''' <param name="tran">トランザクション</param>
        ''' <returns>件数</returns>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMast) As Integer

            ' params(5) declares six elements, indices 0 to 5, one for each placeholder in
            ' CreateUpdateSQL.
            Dim params(5) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("No", entity.No)
            params(1) = Helper.CreateHasSettedParameter("Ichi", entity.Ichi)
            params(2) = Helper.CreateHasSettedParameter("Name", entity.Meisyo)
            params(3) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' 更新日
            If entity.KoshinBi = DateTime.MinValue Then
                ' Mirrors Insert: a KoshinBi equal to DateTime.MinValue is stored as NULL rather
                ' than as that date.
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(4) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(5) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return MelleRa.DBA.Helper.ExecuteNonQuery( _
                              tran, _
                              CommandType.Text, _
                              Me.CreateUpdateSQL, _
                              params _
            )
        End Function

        ''' <summary>
        ''' 更新SQL
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' Only 位置, 名称, 削除フラグ, 更新日 and 更新ユーザ are written. 登録日 and 登録ユーザ keep their inserted
                ' values, and NO picks the row.
                .Append("UPDATE 表紙登録_特記事項07           ").Append(vbCrLf)
                .Append("SET ").Append(vbCrLf)
                .Append("	位置          = @Ichi,            ").Append(vbCrLf)
                .Append("	名称          = @Name,          ").Append(vbCrLf)
                .Append("	削除フラグ    = @DelFlg,        ").Append(vbCrLf)
                .Append("	更新日        = @KoshinBi,      ").Append(vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser     ").Append(vbCrLf)
                .Append("WHERE ").Append(vbCrLf)
                .Append("	NO     = @No                   ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function

#End Region

#Region "その他"
        ''' <summary>
        ''' 名前のゲット
        ''' </summary>
        Public Function GetName(ByVal No As String) As String

            ' The query selects the NO column for the given NO, not 名称. When a row exists the
            ' result is that same NO value, so a non-empty result shows the row exists. Whatever
            ' ExecuteScalar returns when no row matches is passed through ConvNullToString.
            Dim ret As String

            ret = Converter.ConvNullToString(
                            MelleRa.DBA.Helper.ExecuteScalar(
                                MelleRa.DBA.Helper.GetConnection("1", "外堀"),
                                CommandType.Text,
                                Me.CreateGetNameSQL,
                                Helper.CreateHasSettedParameter("@No", No)))

            Return ret

        End Function

        ''' <summary>
        ''' 名前のゲットSQL
        ''' </summary>
        Private Function CreateGetNameSQL() As String
            Dim sql As StringBuilder = New StringBuilder

            With sql
                ' Returns NO itself. Changing this to a name column would change what GetName
                ' hands back to its callers.
                .Append("SELECT NO FROM 表紙登録_特記事項07 ").Append(vbCrLf)
                .Append("WHERE ").Append(vbCrLf)
                .Append("	NO = @No ").Append(vbCrLf)
            End With

            Return sql.ToString()
        End Function
#End Region

    End Class

End Namespace
