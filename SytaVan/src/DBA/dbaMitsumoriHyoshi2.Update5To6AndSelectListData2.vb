' Writes quote-cover rows in table 見積表紙データ２ and searches them, always keyed or filtered through
' SQL parameters. Update5 takes a caller's transaction; Update6 can either take one or open its
' own connection and transaction. Each public method builds its parameter array first, then asks a
' private builder for the SQL text, then executes the two together, so the parameter names in both
' must match. SelectListData2 reshapes its search strings into LIKE patterns before both the
' parameters and the SQL builder see them.
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports System.Text
Imports System.Data.SqlClient

Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits MelleRa.DBA.DataAccessBase

#Region "  見積データ更新処理（Update）2  "

    ''' <summary>
    ''' Runs inside the caller's transaction, so commit and rollback stay with the caller. Returns
    ''' the affected row count, which is 0 when no row has the entity's 見積番号.
    ''' </summary>
    Public Function Update5(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2, ByVal bol_SyoninFlg As Boolean, ByVal blnDelTatemono As Boolean) As Integer

        ' All 25 parameters are always created, even when CreateUpdateSQL5 leaves some columns out
        ' of the SET list.
        Dim params(24) As IDataParameter

        ' Most values here are fixed, not taken from the entity: dates become DBNull, codes and
        ' names become empty strings, and amounts become 0. Only 税率, 見積番号, 代表見積, チェック0, 物件登録日,
        ' 案件番号 and the tax-included amount come from the entity.
        params(0) = CreateHasSettedParameter("@MitsumoriDate", DBNull.Value)                                '見積日付
        params(1) = CreateHasSettedParameter("@ZeiRitsu", entity.ZeiRitsu)                                  '消費税率
        params(2) = CreateHasSettedParameter("@KeiyakuDate", DBNull.Value)                                  '契約日
        params(3) = CreateHasSettedParameter("@KeiyakuKin", 0)                                              '契約金額
        params(4) = CreateHasSettedParameter("@JyokyoCode", "")                                             '状況コード
        params(5) = CreateHasSettedParameter("@Jyokyo", "")                                                 '状況
        params(6) = CreateHasSettedParameter("@KojiDaicyoDate", DBNull.Value)                               '工事台帳登録日
        params(7) = CreateHasSettedParameter("@KojiNo", "")                                                '工事番号
        params(8) = CreateHasSettedParameter("@MitsumoriSyoninTantoCD", "")                                    '見積承認申請担当者コード
        params(9) = CreateHasSettedParameter("@MitsumoriSyoninHizuke", DBNull.Value)                        '見積承認申請日付
        params(10) = CreateHasSettedParameter("@MitsumorisyoninSetteiCD", "")                               '見積承認設定コード
        params(11) = CreateHasSettedParameter("@MitsumoriSyoninJotaiCD", "")                                 '見積承認状態コード
        params(12) = CreateHasSettedParameter("@JyucyuSyoninTantoCD", "")                                   '受注承認申請担当者コード
        params(13) = CreateHasSettedParameter("@JyucyuSyoninHizuke", DBNull.Value)                          '受注承認申請日付
        params(14) = CreateHasSettedParameter("@JyucyuSyoninSetteiCD", "")                                  '受注承認設定コード
        params(15) = CreateHasSettedParameter("@JyucyuSyoninJotaiCD", "")                                   '受注承認状態コード
        params(16) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                           '見積番号
        params(17) = CreateHasSettedParameter("@DaihyoMitsumori", entity.DaihyoMitsumori)                   '代表見積
        params(18) = CreateHasSettedParameter("@Check0", entity.Check0)                                     'チェック0
        ' A value equal to Nothing (the type's default) is stored as database NULL rather than as
        ' that default value.
        If entity.BukkenTorokuBi = Nothing Then                                                             '物件登録日
            params(19) = CreateHasSettedParameter("@BukkenTorokuBi", DBNull.Value)
        Else
            params(19) = CreateHasSettedParameter("@BukkenTorokuBi", entity.BukkenTorokuBi)
        End If
        ' These blanks only reach the row when blnDelTatemono is True; otherwise the SQL does not
        ' name these columns.
        params(20) = CreateHasSettedParameter("@TatemonoNo", "")                                            '建物番号
        params(21) = CreateHasSettedParameter("@TatemonoMei", "")                                           '建物名称
        params(22) = CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)                                   '案件番号
        ' 消費税 is cleared to 0, while the tax-included column receives the entity's MitsumoriKin
        ' unchanged.
        params(23) = CreateHasSettedParameter("@Syohizei", 0)                                           '消費税額
        params(24) = CreateHasSettedParameter("@Zeikomi", entity.MitsumoriKin)                           '見積金額税込

        Dim RtnCnt As Integer

        'SQL作成及びパラメータをセットした上でコマンドの実行
        RtnCnt = ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL5(bol_SyoninFlg, blnDelTatemono), params)

        ' Update5 does no check on the count; a result of 0 is passed back to the caller as it is.
        Return RtnCnt

    End Function

    ''' <summary>
    ''' Comma placement depends on the flags. Whichever column comes last in the SET list must have
    ''' no trailing comma. With both flags False the SET list has 14 columns ending at 工事番号. With
    ''' both True it has 24 columns ending at 受注承認状態コード.
    ''' </summary>
    Private Function CreateUpdateSQL5(ByVal bol_SyoninFlg As Boolean, ByVal blnDelTatemono As Boolean) As String

        Dim reVal As New System.Text.StringBuilder

        With reVal
            ' 見積番号 appears only in the WHERE clause, so the key itself is never rewritten.
            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append(" 見積日付                 = @MitsumoriDate,            " & vbCrLf)
            .Append(" 税率                     = @ZeiRitsu,                 " & vbCrLf)
            .Append(" 消費税                     = @Syohizei,                " & vbCrLf)
            .Append(" 見積金額税込               = @Zeikomi,                 " & vbCrLf)
            .Append(" 契約日                   = @KeiyakuDate,              " & vbCrLf)
            .Append(" 契約金額                 = @KeiyakuKin,               " & vbCrLf)
            .Append(" 状況コード               = @JyokyoCode,               " & vbCrLf)
            .Append(" 状況                     = @Jyokyo,                   " & vbCrLf)
            .Append(" 工事台帳登録日           = @KojiDaicyoDate,           " & vbCrLf)
            .Append(" 代表見積                 = @DaihyoMitsumori,          " & vbCrLf)
            .Append(" チェック0                = @Check0,                   " & vbCrLf)
            .Append(" 物件登録日               = @BukkenTorokuBi,           " & vbCrLf)
            ' When True, the building number and name are overwritten with the empty strings set
            ' in Update5. When False, their stored values are kept.
            If blnDelTatemono = True Then
                .Append(" 建物番号                 = @TatemonoNo,               " & vbCrLf)
                .Append(" 建物名称                 = @TatemonoMei,              " & vbCrLf)
            End If
            .Append(" 案件番号                 = @AnkenNo,                  " & vbCrLf)
            ' 工事番号 ends the SET list here, so it has no comma. Adding a column after it means
            ' adding a comma to this line.
            If bol_SyoninFlg = False Then                          ' 見積承認フラグがＯＦＦの場合
                .Append(" 工事番号                 = @KojiNo                    " & vbCrLf)

            Else
                ' With the flag on, the eight approval columns for both the quote and the order
                ' are reset to the blanks and NULL dates from Update5.
                .Append(" 工事番号                 = @KojiNo,                   " & vbCrLf)
                .Append(" 見積承認申請担当者コード = @MitsumoriSyoninTantoCD,   " & vbCrLf)
                .Append(" 見積承認申請日付         = @MitsumoriSyoninHizuke,    " & vbCrLf)
                .Append(" 見積承認設定コード       = @MitsumoriSyoninSetteiCD,  " & vbCrLf)
                .Append(" 見積承認状態コード       = @MitsumoriSyoninJotaiCD,   " & vbCrLf)
                .Append(" 受注承認申請担当者コード = @JyucyuSyoninTantoCD,      " & vbCrLf)
                .Append(" 受注承認申請日付         = @JyucyuSyoninHizuke,     " & vbCrLf)
                .Append(" 受注承認設定コード       = @JyucyuSyoninSetteiCD,     " & vbCrLf)
                .Append(" 受注承認状態コード       = @JyucyuSyoninJotaiCD       " & vbCrLf)
            End If
            ' The WHERE clause matches the key exactly, so at most the rows with that 見積番号 change.
            .Append(" WHERE " & vbCrLf)
            .Append(vbTab & "見積番号               =  @MitsumoriNo              " & vbCrLf)

        End With

        Return reVal.ToString

    End Function

#End Region

#Region "  見積データ更新処理（Update）6  "
    ''' <summary>
    ''' A self-contained form of Update6 that opens its own connection and runs the update in a
    ''' single transaction. It returns the same count as the transactional overload.
    ''' </summary>
    Public Function Update6(ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim RtnCnt As Integer = 0
        Dim Cnn As IDbConnection

        ' The connection is created here but only opened inside the Try, so a failure to open
        ' still reaches the Finally block.
        Cnn = GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)  'Connectionの作成

        '------------------------
        '更新処理（見積データ）
        '------------------------
        Dim Tran As IDbTransaction = Nothing

        ' If Open or BeginTransaction throws, Tran is still Nothing, so the rollback and dispose
        ' of the transaction are skipped.
        Try
            Cnn.Open()
            ' ReadCommitted keeps other sessions from reading this change until it is committed.
            Tran = Cnn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' 更新処理
            RtnCnt = Update6(Tran, entity)

            ' The commit only runs after the update returns without an exception.
            Tran.Commit()
        Catch ex As Exception
            ' Any failure during the update undoes it before the error goes back to the caller.
            If Not IsNothing(Tran) Then
                Tran.Rollback()
            End If
            ' Bare Throw rethrows the same exception with its original stack trace.
            Throw
        Finally
            ' The transaction and connection are disposed on both success and failure.
            If Not IsNothing(Tran) Then
                Tran.Dispose()
            End If
            If Not IsNothing(Cnn) Then
                Cnn.Dispose()
            End If
        End Try


        Return RtnCnt

    End Function

    ''' <summary>
    ''' Sets only the property-update date and user for one quote, inside the caller's transaction,
    ''' and returns the affected row count.
    ''' </summary>
    Public Function Update6(ByVal tran As IDbTransaction, ByVal entity As entityMitsumoriHyoshi2) As Integer

        Dim params(2) As IDataParameter

        ' These three names must match the placeholders written by CreateUpdateSQL6.
        params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)                            '見積番号
        params(1) = CreateHasSettedParameter("@BukkenKoshinBi", entity.BukkenKoshinBi)                      '物件更新日
        params(2) = CreateHasSettedParameter("@BukkenKoshinUser", entity.BukkenKoshinUser)                  '物件更新ユーザ

        Dim RtnCnt As Integer

        'SQL作成及びパラメータをセットした上でコマンドの実行
        RtnCnt = ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL6(), params)

        Return RtnCnt

    End Function

    Private Function CreateUpdateSQL6() As String

        Dim reVal As New System.Text.StringBuilder

        With reVal
            .Append("UPDATE 見積表紙データ２ " & vbCrLf)
            .Append("SET " & vbCrLf)
            ' The update date is written as given. Nothing on this path sets it to the current
            ' time.
            .Append("   物件更新日        = @BukkenKoshinBi,           " & vbCrLf)
            .Append("   物件更新ユーザ    = @BukkenKoshinUser           " & vbCrLf)
            .Append(" WHERE " & vbCrLf)
            .Append(vbTab & "見積番号          =  @MitsumoriNo              " & vbCrLf)

        End With

        Return reVal.ToString
    End Function
    ''' <summary>
    ''' Returns the first result table of the list query, or Nothing when it has no rows. Callers
    ''' must therefore test for Nothing rather than for an empty table.
    ''' </summary>
    Public Function SelectListData2(ByVal strMitsumoriNo_S As String _
                            , ByVal strMitsumoriNo_E As String _
                            , ByVal strMitsumoriBi_S As String _
                            , ByVal strMitsumoriBi_E As String _
                            , ByVal strTokuiCD_S As String _
                            , ByVal strTokuiCD_E As String _
                            , ByVal strTokuiMei_S As String _
                            , ByVal strTokuiMei_E As String _
                            , ByVal strKojiMei_S As String _
                            , ByVal strKojiMei_E As String _
                            , ByVal strCyubunruiCD_S As String _
                            , ByVal strCyubunruiCD_E As String _
                            , ByVal strCyubunruiMei_S As String _
                            , ByVal strCyubunruiMei_E As String _
                            , ByVal strDaibunruiCD_S As String _
                            , ByVal strDaibunruiCD_E As String _
                            , ByVal strDaibunruiMei_S As String _
                            , ByVal strDaibunruiMei_E As String _
                            , ByVal strHinmeiKikakuCD_S As String _
                            , ByVal strHinmeiKikakuCD_E As String _
                            , ByVal strHinmei_S As String _
                            , ByVal strHinmei_E As String _
                            , ByVal strKikaku_S As String _
                            , ByVal strKikaku_E As String _
                            ) As DataTable
        ' For each name field, an _E value of "含む", "含まない" or "空白検索" marks it as a match mode
        ' rather than an upper bound. The _S text is then wrapped for LIKE, so "ABC" becomes
        ' "%ABC%". Any other _E value leaves _S untouched.
        If strTokuiMei_E = "含む" Or strTokuiMei_E = "含まない" Or strTokuiMei_E = "空白検索" Then
            strTokuiMei_S = "%" & strTokuiMei_S & "%"
        End If
        If strKojiMei_E = "含む" Or strKojiMei_E = "含まない" Or strKojiMei_E = "空白検索" Then
            strKojiMei_S = "%" & strKojiMei_S & "%"
        End If
        If strCyubunruiMei_E = "含む" Or strCyubunruiMei_E = "含まない" Or strCyubunruiMei_E = "空白検索" Then
            strCyubunruiMei_S = "%" & strCyubunruiMei_S & "%"
        End If
        If strDaibunruiMei_E = "含む" Or strDaibunruiMei_E = "含まない" Or strDaibunruiMei_E = "空白検索" Then
            strDaibunruiMei_S = "%" & strDaibunruiMei_S & "%"
        End If
        If strHinmei_E = "含む" Or strHinmei_E = "含まない" Or strHinmei_E = "空白検索" Then
            strHinmei_S = "%" & strHinmei_S & "%"
        End If
        If strKikaku_E = "含む" Or strKikaku_E = "含まない" Or strKikaku_E = "空白検索" Then
            strKikaku_S = "%" & strKikaku_S & "%"
        End If
        'パラメータ
        Dim params(13) As IDataParameter
        ' The quote number and date bounds are bound exactly as the caller supplied them, as
        ' strings.
        params(0) = CreateHasSettedParameter("@MitsumoriNo_S", strMitsumoriNo_S)                           '見積No
        params(1) = CreateHasSettedParameter("@MitsumoriNo_E", strMitsumoriNo_E)                           '見積No
        params(2) = CreateHasSettedParameter("@MitsumoriBi_S", strMitsumoriBi_S)                           '見積日付
        params(3) = CreateHasSettedParameter("@MitsumoriBi_E", strMitsumoriBi_E)                           '見積日付
        ' Only the _S code gets a trailing %, giving a prefix match: "12" becomes "12%", and an
        ' empty string becomes "%". The _E codes reach only the SQL builder.
        params(4) = CreateHasSettedParameter("@TokuiCD", strTokuiCD_S & "%")                               '得意先コード
        params(5) = CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD_S & "%")                       '中分類コード
        params(6) = CreateHasSettedParameter("@DaibunruiCD", strDaibunruiCD_S & "%")                       '大分類コード
        params(7) = CreateHasSettedParameter("@HinmeiKikakuCD", strHinmeiKikakuCD_S & "%")                 '品名規格コード
        ' These name parameters carry the values already wrapped above, so the % signs are part of
        ' the bound value.
        params(8) = CreateHasSettedParameter("@TokuiMei", strTokuiMei_S)                                   '得意先名
        params(9) = CreateHasSettedParameter("@KojiMei", strKojiMei_S)                                     '工事名
        params(10) = CreateHasSettedParameter("@CyubunruiMei", strCyubunruiMei_S)                          '中分類名
        params(11) = CreateHasSettedParameter("@DaibunruiMei", strDaibunruiMei_S)                          '大分類名
        params(12) = CreateHasSettedParameter("@Hinmei", strHinmei_S)                                      '品名
        params(13) = CreateHasSettedParameter("@Kikaku", strKikaku_S)                                      '規格


        Dim ds As DataSet

        ' The SQL builder receives the same altered _S values together with the mode words in _E,
        ' so the text it builds must agree with the 14 parameters above.
        ds = ExecuteDataset(GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                            CreateListDataSQL2(strMitsumoriNo_S,
                                             strMitsumoriNo_E,
                                             strMitsumoriBi_S,
                                             strMitsumoriBi_E,
                                             strTokuiCD_S,
                                             strTokuiCD_E,
                                             strTokuiMei_S,
                                             strTokuiMei_E,
                                             strKojiMei_S,
                                             strKojiMei_E,
                                             strCyubunruiCD_S,
                                             strCyubunruiCD_E,
                                             strCyubunruiMei_S,
                                             strCyubunruiMei_E,
                                             strDaibunruiCD_S,
                                             strDaibunruiCD_E,
                                             strDaibunruiMei_S,
                                             strDaibunruiMei_E,
                                             strHinmeiKikakuCD_S,
                                             strHinmeiKikakuCD_E,
                                             strHinmei_S,
                                             strHinmei_E,
                                             strKikaku_S,
                                             strKikaku_E), params)

        ' The first table is returned only when it has at least one row. A table with zero rows is
        ' treated the same as no result.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Return ds.Tables(0)
                End If
            End If
        End If

        ' A Nothing result means that no quotes matched the given conditions.
        Return Nothing


    End Function

#End Region

End Class
End Namespace
