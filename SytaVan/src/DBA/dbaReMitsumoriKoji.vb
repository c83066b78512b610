' Reads and writes rows of the SQL Server table Re見積工事データ, where each row is one line of an
' estimate, identified by estimate number, line position and detail code. It can also copy one
' estimate's lines into 見積工事データ. Each public method builds a parameter array, takes its SQL text
' from a private builder, and runs it through Helper, either on a new connection or inside a
' transaction the caller passes in. Insert, Update, Update2 and Update3 each have a twin overload
' that opens a connection, starts a read-committed transaction, calls the transactional form, then
' commits or rolls back. Delete, Delete2, Delete3 and CopyData have only the transactional form.
' The readers return Nothing, not an empty result, when no row matches.
Imports MelleRa.DBA
Imports System.Text
Imports System.Data
Imports SytaVan.Entity
Imports EvmeFen
Namespace DBA
    ''' <summary>
    ''' The class declares no fields, so no state is kept between calls. Every read and every
    ''' transaction wrapper gets its own connection from Helper.GetConnection with the same fixed
    ''' arguments, so calls on one instance do not share a connection.
    ''' </summary>
    Public Class dbaReMitsumoriKoji
        Inherits DataAccessBase

        ''' <summary>
        ''' Re見積工事データ一覧取得
        ''' </summary>
        ''' <param name="strMitsumoriNo"></param>
        ''' <param name="strGyoichi"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As DataTable


            ' Both parameters are created and passed even when an argument is blank. A blank
            ' argument only makes CreateListDataSQL leave its filter out of the WHERE text, and
            ' the unused parameter then goes along harmlessly.
            Dim params(1) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            ' The detail-code argument to CreateListDataSQL is blank here, so that filter never
            ' applies. The result is every matching line of the estimate, or of all estimates when
            ' strMitsumoriNo is blank, ordered by estimate number and then line position.
            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer) _
                                                    , CommandType.Text _
                                                    , CreateListDataSQL(strMitsumoriNo, strGyoichi, "") _
                                                    , params)
            ' A query that matches no rows is reported as Nothing rather than as a zero-row table,
            ' so callers must test the result for Nothing before reading Rows.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) _
            OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 見積工事データ一覧取得SQL作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, ByVal strMeisaiCode As String) As String


            ' Builds the SELECT with only those filters whose arguments are non-blank; the values
            ' themselves reach the server through parameters, never through the text. For example,
            ' strMitsumoriNo = "A1" with the other two blank gives WHERE 見積番号 <> '' And 見積番号 =
            ' @MitsumoriNo, ordered by 見積番号,行位置.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("Select " & vbCrLf)
                .Append(vbTab & "*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "Re見積工事データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This condition lets each optional filter below start with And, whichever filters
                ' are present. It also excludes rows whose estimate number is an empty string,
                ' even when no other filter is given.
                .Append(vbTab & "見積番号 <> '' " & vbCrLf)
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                If strGyoichi <> "" Then
                    .Append("And " & vbCrLf)
                    .Append(vbTab & "行位置 = @Gyoichi " & vbCrLf)
                End If
                ' Only SelectUserData passes a detail code. Whenever this clause is emitted, the
                ' caller's parameter array must contain @MeisaiCode, or the server rejects the
                ' undeclared variable.
                If strMeisaiCode <> "" Then
                    .Append("And " & vbCrLf)
                    .Append(vbTab & "明細コード = @MeisaiCode " & vbCrLf)
                End If
                ' The order matters to SelectUserData, which turns only the first returned row
                ' into an entity. With several matches, the lowest line position of the lowest
                ' estimate number wins.
                .Append("Order By " & vbCrLf)
                .Append(vbTab & "見積番号,行位置  " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function

        Public Function SelectUserData(ByVal strMitsumoriNo As String, ByVal strGyoichi As String, ByVal strMeisaiCode As String) As entityMitsumoriKoji

            Dim dtb As DataTable

            ' Looks up one line by estimate number, line position and detail code. A blank
            ' argument drops its filter, so with blanks several lines may match, and only the
            ' first in 見積番号,行位置 order becomes the entity.
            Dim params(2) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)
            params(2) = Helper.CreateHasSettedParameter("@MeisaiCode", strMeisaiCode)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer) _
                                                    , CommandType.Text _
                                                    , CreateListDataSQL(strMitsumoriNo, strGyoichi, strMeisaiCode) _
                                                    , params)

            ' As in SelectListData, no match gives Nothing, so callers must check before using the
            ' entity.
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) _
            OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            Else
                dtb = ds.Tables(0)
                ' CreateListDataSQL selects every column with *, which is what
                ' ConvertDataSetToEntity needs, since it reads each column by name.
                Return ConvertDataSetToEntity(dtb)

            End If

        End Function
        ''' <summary>
        ''' DataSetのデータの設定 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityMitsumoriKoji

            ' Maps only the first row of dt onto a new entity. dt must have at least one row and
            ' must carry every column named below, or the row lookup throws. The caller guarantees
            ' both by checking the row count and selecting *.
            Dim entity As New entityMitsumoriKoji

            With entity


                Dim row As DataRow = dt.Rows(0)


                ' Each column goes through Converter.ConvNullToString with "" as the second
                ' argument. Numeric fields are then passed to CDec or CInt, so the text returned
                ' for those columns must parse as a number, or the conversion throws.
                .MitsumoriNo = Converter.ConvNullToString(row("見積番号"), "")
                .GyoIchi = CDec(Converter.ConvNullToString(row("行位置"), ""))
                .KojiCode = Converter.ConvNullToString(row("工事コード"), "")
                .KojiName = Converter.ConvNullToString(row("工事名称"), "")
                .MeisaiCode = Converter.ConvNullToString(row("明細コード"), "")
                .MitsumoriTanka = CDec(Converter.ConvNullToString(row("見積単価"), ""))
                .MitsumoriKingaku = CDec(Converter.ConvNullToString(row("見積金額"), ""))
                .GenkaTanka = CDec(Converter.ConvNullToString(row("原価単価"), ""))
                .GenkaKingaku = CDec(Converter.ConvNullToString(row("原価金額"), ""))
                .Suryo = CDec(Converter.ConvNullToString(row("数量"), ""))
                .Tani = Converter.ConvNullToString(row("単位"), "")
                .KosuKei = CDec(Converter.ConvNullToString(row("工数合計"), ""))
                .RecordKubun = Converter.ConvNullToString(row("レコード区分"), "")
                .OyakoKubun = Converter.ConvNullToString(row("親子区分"), "")
                ' 明細行数 is converted with CInt, which rounds a fractional text instead of rejecting
                ' it. For example, "2.5" becomes 2 and "3.5" becomes 4, because CInt rounds halves
                ' to the even integer.
                .MeisaiGyoSu = CInt(Converter.ConvNullToString(row("明細行数"), ""))
                .Biko = Converter.ConvNullToString(row("備考"), "")
                .Arari = CDec(Converter.ConvNullToString(row("粗利"), ""))
                .ArariRitsu = CDec(Converter.ConvNullToString(row("粗利率"), ""))
                .NetMaker = Converter.ConvNullToString(row("NETメーカ"), "")
                .NetKakaku = CDec(Converter.ConvNullToString(row("NET価格"), ""))
                .MitsumoriKeihiCal = Converter.ConvNullToString(row("見積経費計算式"), "")
                .GenkaKeihiCal = Converter.ConvNullToString(row("原価経費計算式"), "")
                .MitsumoriKeihiCalRate = CDec(Converter.ConvNullToString(row("見積経費計算率"), ""))
                .GenkaKeihiCalRate = CDec(Converter.ConvNullToString(row("原価経費計算率"), ""))
                .KeihiCalKbn = Converter.ConvNullToString(row("経費計算指定区分"), "")
                .KosyuNo = Converter.ConvNullToString(row("工種番号"), "")
                .PatternName = Converter.ConvNullToString(row("パターン名称"), "")
                ' The date is set only when the column is not NULL; otherwise the entity keeps its
                ' default Date, which Insert and Update later write back as NULL. The round trip
                ' through the yyyy/MM/dd format and CDate drops any time of day, so a stored
                ' afternoon timestamp comes back as midnight of the same day.
                If Not IsDBNull(row("登録日")) Then
                    .TorokuBi = CDate(Converter.ConvDateToString(CDate(row("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If
                If Not IsDBNull(row("更新日")) Then
                    .KoshinBi = CDate(Converter.ConvDateToString(CDate(row("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' 削除フラグ maps to 0 when it is NULL or compares equal to "False". Every other value,
                ' "True" included, maps to 1, so anything not recognised as false counts as
                ' deleted.
                If IsDBNull(row("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case row("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If
                ' The user columns go through the same null-to-text conversion as the other text
                ' fields, so a NULL user becomes whatever text that helper returns for its ""
                ' argument.
                .TorokuUser = Converter.ConvNullToString(row("登録ユーザ"), "")
                .KoshinUser = Converter.ConvNullToString(row("更新ユーザ"), "")


            End With
            Return entity

        End Function

        ''' <summary>
        ''' Runs the transactional overload inside its own read-committed transaction on a new
        ''' connection, so a failing insert leaves no partial change behind. The Finally block
        ''' disposes the transaction and the connection whether the insert succeeds or throws.
        ''' </summary>
        Public Function Insert(ByVal entity As entityMitsumoriKoji) As Integer
            Dim result As Integer = 0
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                ' result is whatever the transactional overload returns from
                ' Helper.ExecuteNonQuery. It is returned only after the commit succeeds.
                result = Insert(tran, entity)

                tran.Commit()

            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction failed, so the rollback is
                ' skipped in that case. The bare Throw then passes the original exception on to
                ' the caller.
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
            Return result
        End Function

        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Transactional form for callers that group several writes. The caller owns tran and
            ' must commit or roll it back. All 32 columns of the row are bound, in the same order
            ' as CreateInsertSQL's column list.
            Dim params(31) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)
                params(2) = Helper.CreateHasSettedParameter("@KojiCode", .KojiCode)
                params(3) = Helper.CreateHasSettedParameter("@KojiName", .KojiName)
                params(4) = Helper.CreateHasSettedParameter("@MeisaiCode", .MeisaiCode)
                params(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", .MitsumoriTanka)
                params(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", .MitsumoriKingaku)
                params(7) = Helper.CreateHasSettedParameter("@GenkaTanka", .GenkaTanka)
                params(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", .GenkaKingaku)
                params(9) = Helper.CreateHasSettedParameter("@Suryo", .Suryo)
                params(10) = Helper.CreateHasSettedParameter("@Tani", .Tani)
                params(11) = Helper.CreateHasSettedParameter("@KosuKei", .KosuKei)
                params(12) = Helper.CreateHasSettedParameter("@RecordKubun", .RecordKubun)
                params(13) = Helper.CreateHasSettedParameter("@OyakoKubun", .OyakoKubun)
                ' The parameter named @KojiGyoSu carries the entity's MeisaiGyoSu value and ends
                ' up in the 明細行数 column. Its name must match the placeholder used in the insert
                ' and update SQL.
                params(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", .MeisaiGyoSu)
                params(15) = Helper.CreateHasSettedParameter("@Biko", .Biko)
                params(16) = Helper.CreateHasSettedParameter("@Arari", .Arari)
                params(17) = Helper.CreateHasSettedParameter("@ArariRitsu", .ArariRitsu)
                params(18) = Helper.CreateHasSettedParameter("@NetMaker", .NetMaker)
                params(19) = Helper.CreateHasSettedParameter("@NetKakaku", .NetKakaku)
                params(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", .MitsumoriKeihiCal)
                params(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", .GenkaKeihiCal)
                params(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", .MitsumoriKeihiCalRate)
                params(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", .GenkaKeihiCalRate)
                params(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", .KeihiCalKbn)
                params(25) = Helper.CreateHasSettedParameter("@KosyuNo", .KosyuNo)
                params(26) = Helper.CreateHasSettedParameter("@PatternName", .PatternName)
                params(27) = Helper.CreateHasSettedParameter("@DelFlg", .DelFlg)
                ' For a Date, comparing with Nothing tests for the default value Date.MinValue. So
                ' an entity whose registration date was never set, such as one read from a NULL
                ' column, writes NULL here instead of that minimum date.
                If .TorokuBi = Nothing Then
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
                Else
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", .TorokuBi)
                End If
                ' The update date follows the same rule: Date.MinValue becomes NULL, and any other
                ' value is bound as given.
                If .KoshinBi = Nothing Then
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
                Else
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", .KoshinBi)
                End If
                params(30) = Helper.CreateHasSettedParameter("@TorokuUser", .TorokuUser)
                params(31) = Helper.CreateHasSettedParameter("@KoshinUser", .KoshinUser)

            End With

            ' The SQL text is rebuilt on every call. The return value is the count reported by
            ' Helper.ExecuteNonQuery for this single-row insert.
            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateInsertSQL() _
                                    , params)

        End Function

        ''' <summary>
        ''' INSERT
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateInsertSQL() As String


            ' The columns are listed explicitly, so this insert does not depend on the table's
            ' physical column order. Each column pairs with the placeholder in the same position
            ' in the VALUES list, so a new column must be added to both lists and to the parameter
            ' array in Insert.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("INSERT INTO Re見積工事データ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "見積番号,               " & vbCrLf)
                .Append(vbTab & "行位置,             " & vbCrLf)
                .Append(vbTab & "工事コード,             " & vbCrLf)
                .Append(vbTab & "工事名称,             " & vbCrLf)
                .Append(vbTab & "明細コード,             " & vbCrLf)
                .Append(vbTab & "見積単価,             " & vbCrLf)
                .Append(vbTab & "見積金額,             " & vbCrLf)
                .Append(vbTab & "原価単価,             " & vbCrLf)
                .Append(vbTab & "原価金額,             " & vbCrLf)
                .Append(vbTab & "数量,             " & vbCrLf)
                .Append(vbTab & "単位,             " & vbCrLf)
                .Append(vbTab & "工数合計,             " & vbCrLf)
                .Append(vbTab & "レコード区分,             " & vbCrLf)
                .Append(vbTab & "親子区分,             " & vbCrLf)
                .Append(vbTab & "明細行数,             " & vbCrLf)
                .Append(vbTab & "備考,             " & vbCrLf)
                .Append(vbTab & "粗利,             " & vbCrLf)
                .Append(vbTab & "粗利率,             " & vbCrLf)
                .Append(vbTab & "NETメーカ,             " & vbCrLf)
                .Append(vbTab & "NET価格,             " & vbCrLf)
                .Append(vbTab & "見積経費計算式,             " & vbCrLf)
                .Append(vbTab & "原価経費計算式,             " & vbCrLf)
                .Append(vbTab & "見積経費計算率,             " & vbCrLf)
                .Append(vbTab & "原価経費計算率,             " & vbCrLf)
                .Append(vbTab & "経費計算指定区分,             " & vbCrLf)
                .Append(vbTab & "工種番号,             " & vbCrLf)
                .Append(vbTab & "パターン名称,          " & vbCrLf)
                .Append(vbTab & "削除フラグ,       " & vbCrLf)
                .Append(vbTab & "登録日,           " & vbCrLf)
                .Append(vbTab & "更新日,           " & vbCrLf)
                .Append(vbTab & "登録ユーザ,       " & vbCrLf)
                .Append(vbTab & "更新ユーザ        " & vbCrLf)
                .Append(") " & vbCrLf)

                ' The VALUES placeholders follow the column list one for one. The last entry has
                ' no trailing comma, and the same holds for the last column above.
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append(vbTab & "@MitsumoriNo,              " & vbCrLf)
                .Append(vbTab & "@GyoIchi,            " & vbCrLf)
                .Append(vbTab & "@KojiCode,            " & vbCrLf)
                .Append(vbTab & "@KojiName,            " & vbCrLf)
                .Append(vbTab & "@MeisaiCode,            " & vbCrLf)
                .Append(vbTab & "@MitsumoriTanka,            " & vbCrLf)
                .Append(vbTab & "@MitsumoriKingaku,            " & vbCrLf)
                .Append(vbTab & "@GenkaTanka,            " & vbCrLf)
                .Append(vbTab & "@GenkaKingaku,            " & vbCrLf)
                .Append(vbTab & "@Suryo,            " & vbCrLf)
                .Append(vbTab & "@Tani,            " & vbCrLf)
                .Append(vbTab & "@KosuKei,            " & vbCrLf)
                .Append(vbTab & "@RecordKubun,            " & vbCrLf)
                .Append(vbTab & "@OyakoKubun,            " & vbCrLf)
                .Append(vbTab & "@KojiGyosu,            " & vbCrLf)
                .Append(vbTab & "@Biko,            " & vbCrLf)
                .Append(vbTab & "@Arari,            " & vbCrLf)
                .Append(vbTab & "@ArariRitsu,            " & vbCrLf)
                .Append(vbTab & "@NetMaker,            " & vbCrLf)
                .Append(vbTab & "@NetKakaku,            " & vbCrLf)
                .Append(vbTab & "@MitsumoriKeihiCal,            " & vbCrLf)
                .Append(vbTab & "@GenkaKeihiCal,            " & vbCrLf)
                .Append(vbTab & "@MitsumoriKeihiCalRate,            " & vbCrLf)
                .Append(vbTab & "@GenkaKeihiCalRate,            " & vbCrLf)
                .Append(vbTab & "@KeihiCalKbn,            " & vbCrLf)
                .Append(vbTab & "@KosyuNo,            " & vbCrLf)
                .Append(vbTab & "@PatternName,            " & vbCrLf)
                .Append(vbTab & "@DelFlg,            " & vbCrLf)
                .Append(vbTab & "@TorokuBi,          " & vbCrLf)
                .Append(vbTab & "@KoshinBi,          " & vbCrLf)
                .Append(vbTab & "@TorokuUser,        " & vbCrLf)
                .Append(vbTab & "@KoshinUser         " & vbCrLf)

                .Append(") " & vbCrLf)

            End With

            Return strSQL.ToString
        End Function

        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Three parameters are bound, but CreateDeleteSQL refers only to @MitsumoriNo. So this
            ' removes every line of the entity's estimate, whatever its line position or detail
            ' code.
            Dim params(2) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)
                params(2) = Helper.CreateHasSettedParameter("@MeisaiCode", .MeisaiCode)

            End With

            ' The delete runs on the caller's transaction, so it can be rolled back together with
            ' any inserts that follow in the same transaction.
            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateDeleteSQL() _
                                    , params)

        End Function

        ''' <summary>
        ''' DELETE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL() As String


            ' The WHERE clause uses the estimate number alone. For example, an estimate with lines
            ' at positions 1 to 6 loses all six lines in one call.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("DELETE FROM Re見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function

        Public Function Delete2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Removes the lines whose estimate number and line position both match the entity. The
            ' detail code is bound but CreateDeleteSQL2 does not use it, so all rows sharing that
            ' position are removed together.
            Dim params(2) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)
                params(2) = Helper.CreateHasSettedParameter("@MeisaiCode", .MeisaiCode)

            End With

            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateDeleteSQL2() _
                                    , params)

        End Function
        ''' <summary>
        ''' DELETE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL2() As String

            Dim strSQL As New StringBuilder

            With strSQL
                .Append("DELETE FROM Re見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append(vbTab & "行位置 = @GyoIchi " & vbCrLf)

            End With

            Return strSQL.ToString
        End Function

        Public Function Delete3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Only the two values that CreateDeleteSQL3 refers to are bound here, the estimate
            ' number and the starting line position.
            Dim params(1) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)

            End With

            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateDeleteSQL3() _
                                    , params)

        End Function
        ''' <summary>
        ''' DELETE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateDeleteSQL3() As String

            Dim strSQL As New StringBuilder

            With strSQL
                ' Removes the given row position of the estimate and every later one, as the live
                ' 見積工事データ's Delete3 does. With @GyoIchi = 5 the lines at 5, 6 and so on are
                ' removed, while 1 to 4 remain.
                .Append("DELETE FROM Re見積工事データ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append(vbTab & "行位置 >= @GyoIchi " & vbCrLf)

            End With

            Return strSQL.ToString
        End Function

        Public Function Update(ByVal entity As entityMitsumoriKoji, ByVal upKosu As Boolean) As Integer
            Dim result As Integer = 0
            ' Follows the same open, begin, delegate, commit-or-rollback and dispose sequence as
            ' Insert. upKosu is passed through unchanged to decide whether 工数合計 is overwritten.
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Update(tran, entity, upKosu)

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
            Return result
        End Function

        Public Function Update(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji, ByVal upKosu As Boolean) As Integer

            ' Binds all 33 values, including @TorokuBi, @TorokuUser, @DelFlg and @OldIchi.
            ' CreateUpdateSQL does not refer to these four, so their values have no effect on the
            ' row.
            Dim params(32) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)
                params(2) = Helper.CreateHasSettedParameter("@KojiCode", .KojiCode)
                params(3) = Helper.CreateHasSettedParameter("@KojiName", .KojiName)
                params(4) = Helper.CreateHasSettedParameter("@MeisaiCode", .MeisaiCode)
                params(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", .MitsumoriTanka)
                params(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", .MitsumoriKingaku)
                params(7) = Helper.CreateHasSettedParameter("@GenkaTanka", .GenkaTanka)
                params(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", .GenkaKingaku)
                params(9) = Helper.CreateHasSettedParameter("@Suryo", .Suryo)
                params(10) = Helper.CreateHasSettedParameter("@Tani", .Tani)
                params(11) = Helper.CreateHasSettedParameter("@KosuKei", .KosuKei)
                params(12) = Helper.CreateHasSettedParameter("@RecordKubun", .RecordKubun)
                params(13) = Helper.CreateHasSettedParameter("@OyakoKubun", .OyakoKubun)
                params(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", .MeisaiGyoSu)
                params(15) = Helper.CreateHasSettedParameter("@Biko", .Biko)
                params(16) = Helper.CreateHasSettedParameter("@Arari", .Arari)
                params(17) = Helper.CreateHasSettedParameter("@ArariRitsu", .ArariRitsu)
                params(18) = Helper.CreateHasSettedParameter("@NetMaker", .NetMaker)
                params(19) = Helper.CreateHasSettedParameter("@NetKakaku", .NetKakaku)
                params(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", .MitsumoriKeihiCal)
                params(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", .GenkaKeihiCal)
                params(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", .MitsumoriKeihiCalRate)
                params(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", .GenkaKeihiCalRate)
                params(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", .KeihiCalKbn)
                params(25) = Helper.CreateHasSettedParameter("@KosyuNo", .KosyuNo)
                params(26) = Helper.CreateHasSettedParameter("@PatternName", .PatternName)
                params(27) = Helper.CreateHasSettedParameter("@DelFlg", .DelFlg)
                ' The date rule is the same as in Insert: an unset Date becomes NULL. Only
                ' @KoshinBi is actually used by the SET list.
                If .TorokuBi = Nothing Then
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
                Else
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", .TorokuBi)
                End If
                If .KoshinBi = Nothing Then
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
                Else
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", .KoshinBi)
                End If
                params(30) = Helper.CreateHasSettedParameter("@TorokuUser", .TorokuUser)
                params(31) = Helper.CreateHasSettedParameter("@KoshinUser", .KoshinUser)
                params(32) = Helper.CreateHasSettedParameter("@OldIchi", .OldIchi)

            End With

            ' The SQL is built per call because its SET list depends on upKosu. Rows are matched
            ' by estimate number and detail code, not by line position, so this update can move a
            ' line to a new 行位置.
            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateUpdateSQL(upKosu) _
                                    , params)

        End Function
        ''' <summary>
        ''' UPDATE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL(ByVal upKosu As Boolean) As String

            ' The SET list covers every data column except 見積番号, 明細コード, 削除フラグ, 登録日 and 登録ユーザ. So
            ' the row's key, its deletion flag and its creation stamp all survive an update.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("UPDATE Re見積工事データ        " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(vbTab & "行位置              = @GyoIchi,                   " & vbCrLf)
                .Append(vbTab & "工事コード          = @KojiCode,            " & vbCrLf)
                .Append(vbTab & "工事名称            = @KojiName,          " & vbCrLf)
                .Append(vbTab & "見積単価            = @MitsumoriTanka,          " & vbCrLf)
                .Append(vbTab & "見積金額            = @MitsumoriKingaku,          " & vbCrLf)
                .Append(vbTab & "原価単価            = @GenkaTanka,          " & vbCrLf)
                .Append(vbTab & "原価金額            = @GenkaKingaku,          " & vbCrLf)
                .Append(vbTab & "数量                = @Suryo,          " & vbCrLf)
                .Append(vbTab & "単位                = @Tani,          " & vbCrLf)
                ' When upKosu is False, the 工数合計 assignment is left out and the stored value is
                ' kept, even though @KosuKei is still bound. For example, Update(e, False) can
                ' change 数量 while leaving the stored hours total as it was.
                If upKosu = True Then
                    .Append(vbTab & "工数合計            = @KosuKei,          " & vbCrLf)
                End If
                .Append(vbTab & "レコード区分        = @RecordKubun,          " & vbCrLf)
                .Append(vbTab & "親子区分            = @OyakoKubun,          " & vbCrLf)
                .Append(vbTab & "明細行数            = @KojiGyoSu,          " & vbCrLf)
                .Append(vbTab & "備考                = @Biko,          " & vbCrLf)
                .Append(vbTab & "粗利                = @Arari,          " & vbCrLf)
                .Append(vbTab & "粗利率              = @ArariRitsu,          " & vbCrLf)
                .Append(vbTab & "NETメーカ           = @NetMaker,          " & vbCrLf)
                .Append(vbTab & "NET価格             = @NetKakaku,          " & vbCrLf)
                .Append(vbTab & "見積経費計算式      = @MitsumoriKeihiCal,          " & vbCrLf)
                .Append(vbTab & "原価経費計算式      = @GenkaKeihiCal,          " & vbCrLf)
                .Append(vbTab & "見積経費計算率      = @MitsumoriKeihiCalRate,          " & vbCrLf)
                .Append(vbTab & "原価経費計算率      = @GenkaKeihiCalRate,          " & vbCrLf)
                .Append(vbTab & "経費計算指定区分    = @KeihiCalKbn,          " & vbCrLf)
                .Append(vbTab & "工種番号            = @KosyuNo,          " & vbCrLf)
                .Append(vbTab & "パターン名称        = @PatternName,      " & vbCrLf)
                .Append(vbTab & "更新日              = @KoshinBi,      " & vbCrLf)
                .Append(vbTab & "更新ユーザ          = @KoshinUser     " & vbCrLf)
                ' Every row of the estimate that has this detail code is updated. If a detail code
                ' appears on several lines of one estimate, all of them get the same values, 行位置
                ' included.
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号            = @MitsumoriNo                   " & vbCrLf)
                .Append("AND  " & vbCrLf)
                .Append(vbTab & "明細コード          = @MeisaiCode                   " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function

        Public Function Update2(ByVal entity As entityMitsumoriKoji) As Integer
            Dim result As Integer = 0
            ' Wraps the transactional Update2 in its own read-committed transaction on a new
            ' connection, with the same rollback, rethrow and dispose handling as Insert.
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Update2(tran, entity)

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
            Return result
        End Function


        Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Writes only the deletion flag and the update stamp, and applies them to every line
            ' of the estimate at once. Comparing with Date.MinValue here is the same test as the =
            ' Nothing checks elsewhere, so an unset update date becomes NULL.
            Dim params(3) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("DelFlg", .DelFlg)
                If .KoshinBi = Date.MinValue Then
                    params(2) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
                Else
                    params(2) = Helper.CreateHasSettedParameter("KoshinBi", .KoshinBi)
                End If
                params(3) = Helper.CreateHasSettedParameter("KoshinUser", .KoshinUser)

            End With

            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateUpdateSQL2() _
                                    , params)

        End Function
        ''' <summary>
        ''' UPDATE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL2() As String
            ' There is no line-level filter, so every row with the same 見積番号 gets the same 削除フラグ.
            ' For example, DelFlg = 1 marks the whole estimate deleted, and ConvertDataSetToEntity
            ' later reads each of its lines back as 1.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("UPDATE Re見積工事データ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(vbTab & "削除フラグ    = @DelFlg,        " & vbCrLf)
                .Append(vbTab & "更新日        = @KoshinBi,      " & vbCrLf)
                .Append(vbTab & "更新ユーザ    = @KoshinUser     " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append(vbTab & "見積番号     = @MitsumoriNo                   " & vbCrLf)
            End With

            Return strSQL.ToString
        End Function

        Public Function Update3(ByVal entity As entityMitsumoriKoji) As Integer
            Dim result As Integer = 0
            ' Same wrapper pattern as Insert and Update, delegating to the transactional Update3
            ' on a new connection.
            Dim conn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
            Dim tran As IDbTransaction = Nothing
            Try
                conn.Open()
                tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Update3(tran, entity)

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
            Return result
        End Function

        Public Function Update3(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriKoji) As Integer

            ' Binds the same 33 values as the transactional Update. CreateUpdateSQL3 always writes
            ' 工数合計 and never writes パターン名称, so the stored pattern name is kept.
            Dim params(32) As IDataParameter

            With entity

                params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", .MitsumoriNo)
                params(1) = Helper.CreateHasSettedParameter("@GyoIchi", .GyoIchi)
                params(2) = Helper.CreateHasSettedParameter("@KojiCode", .KojiCode)
                params(3) = Helper.CreateHasSettedParameter("@KojiName", .KojiName)
                params(4) = Helper.CreateHasSettedParameter("@MeisaiCode", .MeisaiCode)
                params(5) = Helper.CreateHasSettedParameter("@MitsumoriTanka", .MitsumoriTanka)
                params(6) = Helper.CreateHasSettedParameter("@MitsumoriKingaku", .MitsumoriKingaku)
                params(7) = Helper.CreateHasSettedParameter("@GenkaTanka", .GenkaTanka)
                params(8) = Helper.CreateHasSettedParameter("@GenkaKingaku", .GenkaKingaku)
                params(9) = Helper.CreateHasSettedParameter("@Suryo", .Suryo)
                params(10) = Helper.CreateHasSettedParameter("@Tani", .Tani)
                params(11) = Helper.CreateHasSettedParameter("@KosuKei", .KosuKei)
                params(12) = Helper.CreateHasSettedParameter("@RecordKubun", .RecordKubun)
                params(13) = Helper.CreateHasSettedParameter("@OyakoKubun", .OyakoKubun)
                params(14) = Helper.CreateHasSettedParameter("@KojiGyoSu", .MeisaiGyoSu)
                params(15) = Helper.CreateHasSettedParameter("@Biko", .Biko)
                params(16) = Helper.CreateHasSettedParameter("@Arari", .Arari)
                params(17) = Helper.CreateHasSettedParameter("@ArariRitsu", .ArariRitsu)
                params(18) = Helper.CreateHasSettedParameter("@NetMaker", .NetMaker)
                params(19) = Helper.CreateHasSettedParameter("@NetKakaku", .NetKakaku)
                params(20) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCal", .MitsumoriKeihiCal)
                params(21) = Helper.CreateHasSettedParameter("@GenkaKeihiCal", .GenkaKeihiCal)
                params(22) = Helper.CreateHasSettedParameter("@MitsumoriKeihiCalRate", .MitsumoriKeihiCalRate)
                params(23) = Helper.CreateHasSettedParameter("@GenkaKeihiCalRate", .GenkaKeihiCalRate)
                params(24) = Helper.CreateHasSettedParameter("@KeihiCalKbn", .KeihiCalKbn)
                params(25) = Helper.CreateHasSettedParameter("@KosyuNo", .KosyuNo)
                params(26) = Helper.CreateHasSettedParameter("@PatternName", .PatternName)
                params(27) = Helper.CreateHasSettedParameter("@DelFlg", .DelFlg)
                If .TorokuBi = Nothing Then
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)
                Else
                    params(28) = Helper.CreateHasSettedParameter("@TorokuBi", .TorokuBi)
                End If
                If .KoshinBi = Nothing Then
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)
                Else
                    params(29) = Helper.CreateHasSettedParameter("@KoshinBi", .KoshinBi)
                End If
                params(30) = Helper.CreateHasSettedParameter("@TorokuUser", .TorokuUser)
                params(31) = Helper.CreateHasSettedParameter("@KoshinUser", .KoshinUser)
                params(32) = Helper.CreateHasSettedParameter("@OldIchi", .OldIchi)

            End With

            Return Helper.ExecuteNonQuery(tran _
                                    , CommandType.Text _
                                    , CreateUpdateSQL3() _
                                    , params)

        End Function
        ''' <summary>
        ''' UPDATE
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateUpdateSQL3() As String

            ' Matches CreateUpdateSQL(True) apart from the missing パターン名称 assignment. Rows are
            ' matched by estimate number and detail code, so repeated detail codes within one
            ' estimate all receive the update.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("UPDATE Re見積工事データ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append(vbTab & "行位置              = @GyoIchi,                   " & vbCrLf)
                .Append(vbTab & "工事コード          = @KojiCode,            " & vbCrLf)
                .Append(vbTab & "工事名称            = @KojiName,          " & vbCrLf)
                .Append(vbTab & "見積単価            = @MitsumoriTanka,          " & vbCrLf)
                .Append(vbTab & "見積金額            = @MitsumoriKingaku,          " & vbCrLf)
                .Append(vbTab & "原価単価            = @GenkaTanka,          " & vbCrLf)
                .Append(vbTab & "原価金額            = @GenkaKingaku,          " & vbCrLf)
                .Append(vbTab & "数量                = @Suryo,          " & vbCrLf)
                .Append(vbTab & "単位                = @Tani,          " & vbCrLf)
                .Append(vbTab & "工数合計            = @KosuKei,          " & vbCrLf)
                .Append(vbTab & "レコード区分        = @RecordKubun,          " & vbCrLf)
                .Append(vbTab & "親子区分            = @OyakoKubun,          " & vbCrLf)
                .Append(vbTab & "明細行数            = @KojiGyoSu,          " & vbCrLf)
                .Append(vbTab & "備考                = @Biko,          " & vbCrLf)
                .Append(vbTab & "粗利                = @Arari,          " & vbCrLf)
                .Append(vbTab & "粗利率              = @ArariRitsu,          " & vbCrLf)
                .Append(vbTab & "NETメーカ           = @NetMaker,          " & vbCrLf)
                .Append(vbTab & "NET価格             = @NetKakaku,          " & vbCrLf)
                .Append(vbTab & "見積経費計算式      = @MitsumoriKeihiCal,          " & vbCrLf)
                .Append(vbTab & "原価経費計算式      = @GenkaKeihiCal,          " & vbCrLf)
                .Append(vbTab & "見積経費計算率      = @MitsumoriKeihiCalRate,          " & vbCrLf)
                .Append(vbTab & "原価経費計算率      = @GenkaKeihiCalRate,          " & vbCrLf)
                .Append(vbTab & "経費計算指定区分    = @KeihiCalKbn,          " & vbCrLf)
                .Append(vbTab & "工種番号            = @KosyuNo,          " & vbCrLf)
                .Append(vbTab & "更新日              = @KoshinBi,      " & vbCrLf)
                .Append(vbTab & "更新ユーザ          = @KoshinUser     " & vbCrLf)
                .Append(" WHERE " & vbCrLf)
                .Append(" " & vbTab & "見積番号     = @MitsumoriNo                   " & vbCrLf)
                .Append("  AND " & vbCrLf)
                .Append(" " & vbTab & "明細コード   = @MeisaiCode                   " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function

        ''' <summary>
        ''' Re見積工事データ一覧取得
        ''' </summary>
        ''' <param name="strMitsumoriNo"></param>
        ''' <param name="strGyoichi"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SelectListData2(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As DataTable


            ' Uses the same filters and the same Nothing-on-empty rule as SelectListData, but
            ' takes its columns from CreateListDataSQL2. The result has no plain 工事名称 column, so
            ' it cannot be passed to ConvertDataSetToEntity, which reads that column by name.
            Dim params(1) As IDataParameter
            params(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@Gyoichi", strGyoichi)

            Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer) _
                                                    , CommandType.Text _
                                                    , CreateListDataSQL2(strMitsumoriNo, strGyoichi) _
                                                    , params)
            If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) _
            OrElse ds.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 見積工事データ一覧取得SQL作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CreateListDataSQL2(ByVal strMitsumoriNo As String, ByVal strGyoichi As String) As String


            ' Lists its columns explicitly instead of using *, so the shape of the result table is
            ' fixed by this list. There is no detail-code filter in this variant.
            Dim strSQL As New StringBuilder

            With strSQL
                .Append("Select " & vbCrLf)
                .Append(vbTab & "見積番号,               " & vbCrLf)
                .Append(vbTab & "行位置,             " & vbCrLf)
                .Append(vbTab & "工事コード,             " & vbCrLf)
                ' The second character of 親子区分 (SQL SUBSTRING counts from 1) decides which of
                ' 工事名称1 to 工事名称9 holds the name, and the other eight columns are ''. For example,
                ' a second character of '2' fills only 工事名称3, while any character outside '0' to
                ' '8' leaves all nine columns empty.
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '0' THEN 工事名称 ELSE '' END AS 工事名称1,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '1' THEN 工事名称 ELSE '' END AS 工事名称2,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '2' THEN 工事名称 ELSE '' END AS 工事名称3,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '3' THEN 工事名称 ELSE '' END AS 工事名称4,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '4' THEN 工事名称 ELSE '' END AS 工事名称5,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '5' THEN 工事名称 ELSE '' END AS 工事名称6,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '6' THEN 工事名称 ELSE '' END AS 工事名称7,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '7' THEN 工事名称 ELSE '' END AS 工事名称8,       " & vbCrLf)
                .Append(vbTab & "CASE WHEN SUBSTRING(親子区分,2,1) = '8' THEN 工事名称 ELSE '' END AS 工事名称9,       " & vbCrLf)
                .Append(vbTab & "明細コード,             " & vbCrLf)
                .Append(vbTab & "見積単価,             " & vbCrLf)
                .Append(vbTab & "見積金額,             " & vbCrLf)
                .Append(vbTab & "原価単価,             " & vbCrLf)
                .Append(vbTab & "原価金額,             " & vbCrLf)
                .Append(vbTab & "数量,             " & vbCrLf)
                .Append(vbTab & "単位,             " & vbCrLf)
                .Append(vbTab & "工数合計,             " & vbCrLf)
                .Append(vbTab & "レコード区分,             " & vbCrLf)
                .Append(vbTab & "親子区分,             " & vbCrLf)
                .Append(vbTab & "明細行数,             " & vbCrLf)
                .Append(vbTab & "備考,             " & vbCrLf)
                .Append(vbTab & "粗利,             " & vbCrLf)
                .Append(vbTab & "粗利率,             " & vbCrLf)
                .Append(vbTab & "NETメーカ,             " & vbCrLf)
                .Append(vbTab & "NET価格,             " & vbCrLf)
                .Append(vbTab & "見積経費計算式,             " & vbCrLf)
                .Append(vbTab & "原価経費計算式,             " & vbCrLf)
                .Append(vbTab & "見積経費計算率,             " & vbCrLf)
                .Append(vbTab & "原価経費計算率,             " & vbCrLf)
                .Append(vbTab & "経費計算指定区分,             " & vbCrLf)
                .Append(vbTab & "工種番号,             " & vbCrLf)
                .Append(vbTab & "パターン名称,             " & vbCrLf)
                .Append(vbTab & "削除フラグ,       " & vbCrLf)
                .Append(vbTab & "登録日,           " & vbCrLf)
                .Append(vbTab & "更新日,           " & vbCrLf)
                .Append(vbTab & "登録ユーザ,       " & vbCrLf)
                .Append(vbTab & "更新ユーザ        " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append(vbTab & "Re見積工事データ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' This keeps the same And-chaining and empty-number exclusion as
                ' CreateListDataSQL, with an optional line-position filter after it.
                .Append(vbTab & "見積番号 <> '' " & vbCrLf)
                If strMitsumoriNo <> "" Then
                    .Append("And " & vbCrLf)
                    .Append(vbTab & "見積番号 = @MitsumoriNo " & vbCrLf)
                End If
                If strGyoichi <> "" Then
                    .Append("And " & vbCrLf)
                    .Append(vbTab & "行位置 = @Gyoichi " & vbCrLf)
                End If
                ' The order matches SelectListData, so rows come back by estimate number and then
                ' line position.
                .Append("Order By " & vbCrLf)
                .Append(vbTab & "見積番号,行位置  " & vbCrLf)
            End With

            Return strSQL.ToString

        End Function

        'copyData from Re見積工事データ to 見積工事データ
        Public Function CopyData(ByVal tran As IDbTransaction, ByVal strSMitsumoriNo As String, ByVal strDMitsumoriNo As String, ByVal strMachine As String) As Integer

            ' Copies every line of estimate strSMitsumoriNo from Re見積工事データ into 見積工事データ under the
            ' number strDMitsumoriNo, inside the caller's transaction. The source rows are left in
            ' place, and the return value is the count from Helper.ExecuteNonQuery.
            Dim params(2) As IDataParameter

            params(0) = Helper.CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
            params(1) = Helper.CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
            params(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateCopySQL(), params)

        End Function
        ''' <summary>
        ''' Create Insert 見積工事データ sql from Re見積工事データ
        ''' </summary>
        ''' <returns>sql statement</returns>
        ''' <remarks></remarks>
        Private Function CreateCopySQL() As String

            ' INSERT ... SELECT has no column list, so values fill 見積工事データ's columns by position.
            ' The target's column order must therefore match this SELECT, which places the two
            ' timestamps and the two @Machine values before 削除フラグ, the last column.
            Dim sql As New StringBuilder

            With sql
                .Append("INSERT INTO 見積工事データ " & vbCrLf)
                .Append(" SELECT              " & vbCrLf)
                ' The destination number replaces 見積番号 on each copied line, while 行位置 and the
                ' other fields are copied unchanged. For example, source lines at positions 1, 2
                ' and 3 become destination lines at 1, 2 and 3.
                .Append(vbTab & "@DMitsumoriNo,    " & vbCrLf)
                .Append(vbTab & "行位置,             " & vbCrLf)
                .Append(vbTab & "工事コード,             " & vbCrLf)
                .Append(vbTab & "工事名称,             " & vbCrLf)
                .Append(vbTab & "明細コード,             " & vbCrLf)
                .Append(vbTab & "見積単価,             " & vbCrLf)
                .Append(vbTab & "見積金額,             " & vbCrLf)
                .Append(vbTab & "原価単価,             " & vbCrLf)
                .Append(vbTab & "原価金額,             " & vbCrLf)
                .Append(vbTab & "数量,             " & vbCrLf)
                .Append(vbTab & "単位,             " & vbCrLf)
                .Append(vbTab & "工数合計,             " & vbCrLf)
                .Append(vbTab & "レコード区分,             " & vbCrLf)
                .Append(vbTab & "親子区分,             " & vbCrLf)
                .Append(vbTab & "明細行数,             " & vbCrLf)
                .Append(vbTab & "備考,             " & vbCrLf)
                .Append(vbTab & "粗利,             " & vbCrLf)
                .Append(vbTab & "粗利率,             " & vbCrLf)
                .Append(vbTab & "NETメーカ,             " & vbCrLf)
                .Append(vbTab & "NET価格,             " & vbCrLf)
                .Append(vbTab & "見積経費計算式,             " & vbCrLf)
                .Append(vbTab & "原価経費計算式,             " & vbCrLf)
                .Append(vbTab & "見積経費計算率,             " & vbCrLf)
                .Append(vbTab & "原価経費計算率,             " & vbCrLf)
                .Append(vbTab & "経費計算指定区分,             " & vbCrLf)
                .Append(vbTab & "工種番号,             " & vbCrLf)
                .Append(vbTab & "パターン名称,          " & vbCrLf)
                ' Both the registration and the update date are set to the server's current time,
                ' and @Machine fills both user columns. So the copies do not keep the source rows'
                ' stamps.
                .Append(vbTab & "GETDATE() 登録日,           " & vbCrLf)
                .Append(vbTab & "GETDATE() 更新日,           " & vbCrLf)
                .Append(vbTab & "@Machine,       " & vbCrLf)
                .Append(vbTab & "@Machine,       " & vbCrLf)
                ' 削除フラグ is copied as it is, so source lines marked deleted are still marked
                ' deleted in the copy.
                .Append(vbTab & "削除フラグ       " & vbCrLf)
                .Append("  FROM   Re見積工事データ " & vbCrLf)
                ' Rows already in 見積工事データ under strDMitsumoriNo are not touched here, so the
                ' copied lines are added alongside any lines that are already there.
                .Append(" WHERE   Re見積工事データ.見積番号 = @SMitsumoriNo " & vbCrLf)
            End With

            Return sql.ToString

        End Function

    End Class
End Namespace
