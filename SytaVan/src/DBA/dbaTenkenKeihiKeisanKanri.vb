' Reads and writes rows of the 点検経費計算管理ファイル table, always through a connection obtained from
' Helper.GetConnection with the same fixed arguments. SelectListData and SelectUserData share one
' query builder, CreateListDataSQL, and differ only in whether they return the whole result table
' or the first row mapped onto an entity. Each write comes as two overloads. The overload without
' a transaction opens a connection, starts a ReadCommitted transaction, delegates to the overload
' that takes a transaction, then commits, or rolls back and rethrows. Callers can call the
' transaction overloads directly to group several writes under one commit; Delete, Update2(tran)
' and Update3 can also be used that way.
Imports System.Text
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA

    Public Class dbaTenkenKeihiKeisanKanri

        Inherits DataAccessBase

#Region "点検経費計算管理(GetMaxID)"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 点検経費計算管理ファイルから最大IDを取得
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Public Function GetMaxID() As Integer
            ' The scalar result and its "0" fallback argument go through ConvNullToString and are
            ' then assigned to an Integer, so the conversion to a number happens on that
            ' assignment.
            Dim intID As Integer
            intID = ConvNullToString(Helper.ExecuteScalar(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, GetMaxIDSQL), "0")
            Return intID
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 点検経費計算管理ファイルから最大IDを取得するSQL
        ''' </summary>
        ''' -----------------------------------------------------------------------------
        Private Function GetMaxIDSQL() As String
            ' Takes the maximum ID over the whole table with no filter. SQL MAX returns NULL when
            ' the table has no rows, which is the case GetMaxID supplies "0" for.
            Dim sql As New StringBuilder

            With sql
                .Append("Select ").Append(ControlChars.CrLf)
                .Append("	Max(ID)    ").Append(ControlChars.CrLf)
                .Append("From ").Append(ControlChars.CrLf)
                .Append("	点検経費計算管理ファイル ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(SelectListData)"
        ''' <summary>
        ''' Returns every matching row ordered by 行位置, or Nothing when the query yields no dataset,
        ''' no table or zero rows, so callers must test for Nothing rather than for an empty table.
        ''' </summary>
        Public Function SelectListData(ByVal strID As String, ByVal strPatternMeisyo As String) As DataTable
            Dim dt As DataTable
            Dim ds As DataSet
            Dim decID As Decimal = 0
            ' A non-numeric but non-empty strID still adds the ID condition in CreateListDataSQL,
            ' so it filters on ID = 0. For example, "abc" leaves decID at 0, and "12" filters on
            ' 12.
            If IsNumeric(strID) = True Then
                decID = CDec(strID)
            End If

            ' Both parameters are always created even when the SQL does not reference them. The
            ' pattern is wrapped for a contains-match: "ab" becomes "%ab%", which matches "xaby".
            ' An empty name gives "%%", but the LIKE clause is then left out.
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", decID), _
                                              Helper.CreateHasSettedParameter("@PatternMeisyo", "%" + strPatternMeisyo + "%")}
            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                             CreateListDataSQL(strID, strPatternMeisyo), params)
            ' Each of the three failure cases returns Nothing, and dt is assigned only when at
            ' least one row exists.
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        dt = ds.Tables(0)
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

            Return dt
        End Function

        ''' <summary>
        ''' Builds the SELECT with optional filters. The ID filter is added only when strID is not
        ''' "", and the name filter only when strPatternMeisyo is not "". The parameter values
        ''' themselves come from the caller's params array.
        ''' </summary>
        Private Function CreateListDataSQL(ByVal strID As String, ByVal strPatternMeisyo As String) As String
            Dim sql As New StringBuilder

            With sql
                .Append("Select ").Append(ControlChars.CrLf)
                .Append("	*    ").Append(ControlChars.CrLf)
                .Append("From ").Append(ControlChars.CrLf)
                .Append("	点検経費計算管理ファイル ").Append(ControlChars.CrLf)
                .Append("Where ").Append(ControlChars.CrLf)
                ' This always-true condition on ID gives a fixed first WHERE term, so each
                ' optional filter below can start with "And" no matter which filters are present.
                .Append("	ID IS NOT NULL ").Append(ControlChars.CrLf)
                If strID <> "" Then
                    .Append("And ").Append(ControlChars.CrLf)
                    .Append("	ID = @ID ").Append(ControlChars.CrLf)
                End If
                If strPatternMeisyo <> "" Then
                    .Append("And ").Append(ControlChars.CrLf)
                    .Append("	パターン名称 like @PatternMeisyo ").Append(ControlChars.CrLf)
                End If

                ' Ordering by 行位置 fixes the row sequence for the list and decides which row
                ' SelectUserData takes when no ID is given.
                .Append("Order By ").Append(ControlChars.CrLf)
                .Append("	行位置   ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(SelectUserData)"
        ''' <summary>
        ''' Looks up one record by ID and maps it onto an entity, or returns Nothing when nothing
        ''' matches. With strID "" no ID filter is applied, and the result is the row with the
        ''' lowest 行位置.
        ''' </summary>
        Public Function SelectUserData(ByVal strID As String) As entityTenkenKeihikeisanKanri
            Dim dt As DataTable
            Dim ds As DataSet
            Dim decID As Decimal = 0
            If IsNumeric(strID) = True Then
                decID = CDec(strID)
            End If

            ' Only @ID is referenced here, because passing "" as the name to CreateListDataSQL
            ' keeps the LIKE clause out of the SQL.
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", decID), Nothing}

            ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                             CreateListDataSQL(strID, ""), params)
            If IsNothing(ds) = False Then
                If IsNothing(ds.Tables(0)) = False Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        dt = ds.Tables(0)
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
            ' Only reached when dt holds at least one row, which ConvertDataSetToEntity relies on.
            Return ConvertDataSetToEntity(dt)

        End Function

        ''' <summary>
        ''' Copies the first row of dt into a new entity, column by column. Text columns go through
        ''' ConvNullToString with "" as the second argument.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityTenkenKeihikeisanKanri
            Dim EntityCls As New entityTenkenKeihikeisanKanri
            Dim dr As DataRow

            With EntityCls
                ' Only the first row is read. Any further rows, for example from a duplicate ID,
                ' are ignored.
                dr = dt.Rows(0)
                .ID = ConvNullToString(dr("ID"), "")
                .Gyoichi = ConvNullToString(dr("行位置"), "")
                .PatternMei = ConvNullToString(dr("パターン名称"), "")
                .HasuKeta = ConvNullToString(dr("端数調整桁"), "")
                .HasuHoho = ConvNullToString(dr("端数調整方法"), "")
                .TorokuHoho = ConvNullToString(dr("登録方法"), "")
                .SuryoSet = ConvNullToString(dr("数量セット"), "")
                .TaniSet = ConvNullToString(dr("単位セット"), "")
                .Yobi01 = ConvNullToString(dr("予備01"), "")
                .Yobi02 = ConvNullToString(dr("予備02"), "")
                .Yobi03 = ConvNullToString(dr("予備03"), "")
                .Yobi04 = ConvNullToString(dr("予備04"), "")
                .Yobi05 = ConvNullToString(dr("予備05"), "")
                ' Dates are converted only when the column is not DBNull. Otherwise TorokuBi is
                ' left at the entity's own initial value. Non-null dates are formatted as
                ' "yyyy/MM/dd", so a time-of-day part does not reach the entity.
                If IsDBNull(dr("登録日")) = False Then
                    .TorokuBi = ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue))
                End If
                ' Same rule as 登録日, applied to the update date.
                If IsDBNull(dr("更新日")) = False Then
                    .KoshinBi = ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue))
                End If
                .TorokuUser = ConvNullToString(dr("登録ユーザ"), "")
                .KoshinUser = ConvNullToString(dr("更新ユーザ"), "")
            End With
            Return EntityCls
        End Function

#End Region
#Region "点検経費計算関係フォーム(Insert)"
        ''' <summary>
        ''' Inserts one record in its own transaction and returns the value produced by the
        ''' transaction overload, or 0 is never returned on failure because the exception is
        ''' rethrown.
        ''' </summary>
        Public Function Insert(ByVal entity As entityTenkenKeihikeisanKanri) As Integer
            'エラーとなった時に返すデータを生成しておく
            Dim intID As Integer = 0
            'DBとの接続を生成
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            ' cn.Open and BeginTransaction are inside the Try, so the Finally block disposes the
            ' connection even when opening fails. tran stays Nothing in that case, so no rollback
            ' is attempted.
            Try
                'コネクションを開く
                cn.Open()
                'トランザクションの生成
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                '登録処理の呼び出し
                intID = Insert(tran, entity)

                'コミット
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                ' A bare Throw rethrows the original exception with its stack trace after the
                ' rollback.
                Throw
            Finally
                'コネクション破棄
                If IsNothing(tran) = False Then
                    ' The transaction is disposed before the connection that owns it.
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try
            Return intID
        End Function

        ''' <summary>
        ''' Runs the INSERT inside the caller's transaction. Nothing is committed here, so the
        ''' caller must commit or roll back. The 17 parameter slots follow the column order of
        ''' CreateInsertSQL. The first 13 are filled from the entity, and the last four are filled
        ''' below.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityTenkenKeihikeisanKanri) As Integer
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID), _
                                                  Helper.CreateHasSettedParameter("@Gyoichi", entity.Gyoichi), _
                                                  Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei), _
                                                  Helper.CreateHasSettedParameter("@HasuKeta", entity.HasuKeta), _
                                                  Helper.CreateHasSettedParameter("@HasuHoho", entity.HasuHoho), _
                                                  Helper.CreateHasSettedParameter("@TorokuHoho", entity.TorokuHoho), _
                                                  Helper.CreateHasSettedParameter("@SuryoSet", entity.SuryoSet), _
                                                  Helper.CreateHasSettedParameter("@TaniSet", entity.TaniSet), _
                                                  Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01), _
                                                  Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02), _
                                                  Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03), _
                                                  Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04), _
                                                  Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05), _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing}

            'INSERTSQL 発行

            If Not entity.TorokuBi = Nothing Then
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            Else
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            End If

            If Not entity.KoshinBi = Nothing Then
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            Else
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            End If

            ' The two user columns are passed through as they are, with no null substitution.
            params(15) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)

            params(16) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' The scalar result of the INSERT is converted to this method's Integer return type.
            Return Helper.ExecuteScalar(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        ''' <summary>
        ''' Lists all 17 columns explicitly, in the same order as the VALUES placeholders. Adding a
        ''' column means changing the column list, the VALUES list and the params array together.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim sql As New StringBuilder

            With sql
                'Insert SQL
                .Append("INSERT INTO 点検経費計算管理ファイル ").Append(ControlChars.CrLf)
                .Append("( ").Append(ControlChars.CrLf)
                .Append(" ID,  ").Append(ControlChars.CrLf)
                .Append(" 行位置,  ").Append(ControlChars.CrLf)
                .Append(" パターン名称,  ").Append(ControlChars.CrLf)
                .Append(" 端数調整桁,  ").Append(ControlChars.CrLf)
                .Append(" 端数調整方法,  ").Append(ControlChars.CrLf)
                .Append(" 登録方法,  ").Append(ControlChars.CrLf)
                .Append(" 数量セット,  ").Append(ControlChars.CrLf)
                .Append(" 単位セット,  ").Append(ControlChars.CrLf)
                .Append(" 予備01,       ").Append(ControlChars.CrLf)
                .Append(" 予備02,       ").Append(ControlChars.CrLf)
                .Append(" 予備03,       ").Append(ControlChars.CrLf)
                .Append(" 予備04,       ").Append(ControlChars.CrLf)
                .Append(" 予備05,       ").Append(ControlChars.CrLf)
                .Append(" 登録日,           ").Append(ControlChars.CrLf)
                .Append(" 更新日,           ").Append(ControlChars.CrLf)
                .Append(" 登録ユーザ,       ").Append(ControlChars.CrLf)
                .Append(" 更新ユーザ        ").Append(ControlChars.CrLf)
                .Append(") ").Append(ControlChars.CrLf)
                .Append("VALUES ").Append(ControlChars.CrLf)
                .Append("( ").Append(ControlChars.CrLf)
                .Append(" @ID,  ").Append(ControlChars.CrLf)
                .Append(" @Gyoichi,  ").Append(ControlChars.CrLf)
                .Append(" @PatternMei,  ").Append(ControlChars.CrLf)
                .Append(" @HasuKeta,  ").Append(ControlChars.CrLf)
                .Append(" @HasuHoho,  ").Append(ControlChars.CrLf)
                .Append(" @TorokuHoho,  ").Append(ControlChars.CrLf)
                .Append(" @SuryoSet,  ").Append(ControlChars.CrLf)
                .Append(" @TaniSet,  ").Append(ControlChars.CrLf)
                .Append(" @Yobi01,       ").Append(ControlChars.CrLf)
                .Append(" @Yobi02,       ").Append(ControlChars.CrLf)
                .Append(" @Yobi03,       ").Append(ControlChars.CrLf)
                .Append(" @Yobi04,       ").Append(ControlChars.CrLf)
                .Append(" @Yobi05,        ").Append(ControlChars.CrLf)
                .Append(" @TorokuBi,        ").Append(ControlChars.CrLf)
                .Append(" @KoshinBi,        ").Append(ControlChars.CrLf)
                .Append(" @TorokuUser,      ").Append(ControlChars.CrLf)
                .Append(" @KoshinUser       ").Append(ControlChars.CrLf)
                .Append(")        ").Append(ControlChars.CrLf)

            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(Delete)"
        ''' <summary>
        ''' Deletes the single record whose ID matches entity.ID, inside the caller's transaction,
        ''' and returns whatever ExecuteNonQuery reports. No other entity field is used.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityTenkenKeihikeisanKanri) As Integer
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID)}
            'DELETE SQL発行 
            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)

        End Function
        Private Function CreateDeleteSQL() As String
            Dim sql As New StringBuilder
            With sql
                .Append("DELETE FROM 点検経費計算管理ファイル ").Append(ControlChars.CrLf)
                .Append("WHERE ").Append(ControlChars.CrLf)
                .Append("	ID = @ID ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(Update)"
        ''' <summary>
        ''' Same open, transaction, commit or rollback and dispose sequence as Insert, applied to
        ''' the full update.
        ''' </summary>
        Public Function Update(ByVal entity As entityTenkenKeihikeisanKanri, ByVal blnKoshin As Boolean) As Integer
            Dim intID As Integer = 0

            'DBとの接続を生成
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                'コネクションを開く
                cn.Open()
                'トランザクションの生成
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理の呼び出し
                intID = Update(tran, entity, blnKoshin)

                'コミット
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                'コネクション破棄
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try
            Return intID
        End Function

        ''' <summary>
        ''' Updates one record by ID inside the caller's transaction. All 17 parameters are always
        ''' supplied, but the SQL never sets 登録日, 登録ユーザ or ID, so those stay as inserted whatever
        ''' the entity holds.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityTenkenKeihikeisanKanri, ByVal blnKoshin As Boolean) As Integer
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID), _
                                                  Helper.CreateHasSettedParameter("@Gyoichi", entity.Gyoichi), _
                                                  Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei), _
                                                  Helper.CreateHasSettedParameter("@HasuKeta", entity.HasuKeta), _
                                                  Helper.CreateHasSettedParameter("@HasuHoho", entity.HasuHoho), _
                                                  Helper.CreateHasSettedParameter("@TorokuHoho", entity.TorokuHoho), _
                                                  Helper.CreateHasSettedParameter("@SuryoSet", entity.SuryoSet), _
                                                  Helper.CreateHasSettedParameter("@TaniSet", entity.TaniSet), _
                                                  Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01), _
                                                  Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02), _
                                                  Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03), _
                                                  Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04), _
                                                  Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05), _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing}


            If Not entity.TorokuBi = Nothing Then
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            Else
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            End If

            If Not entity.KoshinBi = Nothing Then
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            Else
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            End If

            params(15) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)

            params(16) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            'UPDATESQL 発行 

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(blnKoshin), params)

        End Function

        ''' <summary>
        ''' blnKoshin decides whether the update date and user columns are overwritten. When it is
        ''' False, they keep their stored values while every other editable column is still
        ''' replaced.
        ''' </summary>
        Private Function CreateUpdateSQL(ByVal blnKoshin As Boolean) As String
            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE 点検経費計算管理ファイル        ").Append(ControlChars.CrLf)
                .Append("SET ").Append(ControlChars.CrLf)
                .Append(" 行位置          = @Gyoichi, ").Append(ControlChars.CrLf)
                .Append(" パターン名称     = @PatternMei, ").Append(ControlChars.CrLf)
                .Append(" 端数調整桁        = @HasuKeta, ").Append(ControlChars.CrLf)
                .Append(" 端数調整方法     = @HasuHoho, ").Append(ControlChars.CrLf)
                .Append(" 登録方法      = @TorokuHoho,  ").Append(ControlChars.CrLf)
                .Append(" 数量セット   = @SuryoSet,  ").Append(ControlChars.CrLf)
                .Append(" 単位セット   = @TaniSet,  ").Append(ControlChars.CrLf)
                ' The optional pair sits between fixed assignments that already end in commas, and
                ' 予備05 is always last without one. The SET list is therefore valid with or without
                ' the pair.
                If blnKoshin = True Then
                    .Append(" 更新日        = @KoshinBi,      ").Append(ControlChars.CrLf)
                    .Append(" 更新ユーザ    = @KoshinUser,     ").Append(ControlChars.CrLf)
                End If
                .Append(" 予備01    = @Yobi01,     ").Append(ControlChars.CrLf)
                .Append(" 予備02    = @Yobi02,     ").Append(ControlChars.CrLf)
                .Append(" 予備03    = @Yobi03,     ").Append(ControlChars.CrLf)
                .Append(" 予備04    = @Yobi04,     ").Append(ControlChars.CrLf)
                .Append(" 予備05    = @Yobi05     ").Append(ControlChars.CrLf)
                .Append("WHERE ").Append(ControlChars.CrLf)
                .Append("	ID              = @ID          ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(Update2)"
        ''' <summary>
        ''' Runs the 行位置 renumbering in its own transaction and returns the value from
        ''' Update2(tran).
        ''' </summary>
        Public Function Update2() As Integer
            Dim intID As Integer = 0

            'DBとの接続を生成
            Dim cn As IDbConnection = Helper.GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing

            Try
                'コネクションを開く
                cn.Open()
                'トランザクションの生成
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                '更新処理の呼び出し
                intID = Update2(tran)

                'コミット
                tran.Commit()

            Catch ex As Exception
                'ロールバック
                If IsNothing(tran) = False Then
                    tran.Rollback()
                End If
                Throw
            Finally
                'コネクション破棄
                If IsNothing(tran) = False Then
                    tran.Dispose()
                End If

                If IsNothing(cn) = False Then
                    cn.Dispose()
                End If
            End Try
            Return intID
        End Function

        ''' <summary>
        ''' Takes no parameters and touches every row in the table. Inside a caller's transaction it
        ''' can follow a Delete or a position change, so the renumbering commits with them.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction) As Integer

            'Update2SQL 発行 

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2())

        End Function

        ''' <summary>
        ''' Rewrites 行位置 for all rows as a gap-free sequence starting at 1, keeping the existing
        ''' order. It joins the table to a derived table on ID in the SQL Server UPDATE ... FROM
        ''' form.
        ''' </summary>
        Private Function CreateUpdateSQL2() As String
            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE 点検経費計算管理ファイル   ").Append(ControlChars.CrLf)
                .Append("SET    行位置 = 新行位置   ").Append(ControlChars.CrLf)
                .Append("FROM   点検経費計算管理ファイル,   ").Append(ControlChars.CrLf)
                .Append(" ( SELECT    ").Append(ControlChars.CrLf)
                ' For example, rows with 行位置 2, 5 and 9 become 1, 2 and 3. Rows sharing the same
                ' 行位置 receive distinct consecutive numbers, and the order between them is not
                ' fixed by the ORDER BY.
                .Append("      ID,ROW_NUMBER() OVER (ORDER BY 行位置 ) AS 新行位置 ,行位置   ").Append(ControlChars.CrLf)
                .Append("      FROM 点検経費計算管理ファイル   ").Append(ControlChars.CrLf)
                .Append(" ) AS 更新用   ").Append(ControlChars.CrLf)
                .Append("WHERE 点検経費計算管理ファイル.ID = 更新用.ID  ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region
#Region "点検経費計算関係フォーム(Update3)"

        ''' <summary>
        ''' A narrower update inside the caller's transaction. It writes only 行位置, パターン名称 and, when
        ''' blnKoshin is True, the update date and user. The other parameters are built the same way
        ''' as in Update, but the SQL does not reference them.
        ''' </summary>
        Public Function Update3(ByVal tran As IDbTransaction, ByVal entity As entityTenkenKeihikeisanKanri, ByVal blnKoshin As Boolean) As Integer
            Dim params() As IDataParameter = {Helper.CreateHasSettedParameter("@ID", entity.ID), _
                                                  Helper.CreateHasSettedParameter("@Gyoichi", entity.Gyoichi), _
                                                  Helper.CreateHasSettedParameter("@PatternMei", entity.PatternMei), _
                                                  Helper.CreateHasSettedParameter("@HasuKeta", entity.HasuKeta), _
                                                  Helper.CreateHasSettedParameter("@HasuHoho", entity.HasuHoho), _
                                                  Helper.CreateHasSettedParameter("@TorokuHoho", entity.TorokuHoho), _
                                                     Helper.CreateHasSettedParameter("@SuryoSet", entity.SuryoSet), _
                                                     Helper.CreateHasSettedParameter("@TaniSet", entity.TaniSet), _
                                                  Helper.CreateHasSettedParameter("@Yobi01", entity.Yobi01), _
                                                  Helper.CreateHasSettedParameter("@Yobi02", entity.Yobi02), _
                                                  Helper.CreateHasSettedParameter("@Yobi03", entity.Yobi03), _
                                                  Helper.CreateHasSettedParameter("@Yobi04", entity.Yobi04), _
                                                  Helper.CreateHasSettedParameter("@Yobi05", entity.Yobi05), _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing, _
                                                  Nothing}


            If Not entity.TorokuBi = Nothing Then
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            Else
                params(13) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            End If

            If Not entity.KoshinBi = Nothing Then
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            Else
                params(14) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            End If

            params(15) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)

            params(16) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            'UPDATESQL 発行 

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL3(blnKoshin), params)

        End Function

        ''' <summary>
        ''' Builds the narrow UPDATE keyed on ID for Update3.
        ''' </summary>
        Private Function CreateUpdateSQL3(ByVal blnKoshin As Boolean) As String
            Dim sql As New StringBuilder
            With sql
                .Append("UPDATE 点検経費計算管理ファイル        ").Append(ControlChars.CrLf)
                .Append("SET ").Append(ControlChars.CrLf)
                ' The optional pair comes first with trailing commas, and 行位置 always follows it,
                ' so the SET list stays valid when the pair is left out.
                If blnKoshin = True Then
                    .Append(" 更新日        = @KoshinBi,      ").Append(ControlChars.CrLf)
                    .Append(" 更新ユーザ    = @KoshinUser,     ").Append(ControlChars.CrLf)
                End If
                .Append(" 行位置          = @Gyoichi, ").Append(ControlChars.CrLf)
                .Append(" パターン名称         = @PatternMei ").Append(ControlChars.CrLf)
                .Append("WHERE ").Append(ControlChars.CrLf)
                .Append("	ID              = @ID          ").Append(ControlChars.CrLf)
            End With
            Return sql.ToString
        End Function
#End Region

    End Class

End Namespace
