' Reads and writes rows of the 案件情報 table over the SQL Server connection from
' Helper.GetConnection, and maps them to and from entityAnkenJyoho. Each SQL text is built by a
' private Create...SQL method and run through Helper with named parameters, so every @ placeholder
' a builder writes needs a parameter of the same name in the public method that runs it. Insert,
' Update and Update2 each come in two overloads. The entity-only overload opens a connection and a
' ReadCommitted transaction, calls the overload that takes an IDbTransaction, then commits or
' rolls back. Delete and CopyData have only the transaction form and leave the commit to the
' caller.
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports System.Text
Namespace DBA
''' <summary>
''' Declares no fields of its own, so no state is carried between calls. Every method either gets
''' its own connection from Helper.GetConnection or works on a transaction the caller passes in.
''' </summary>
Public Class dbaAnkenJyoho
    Inherits DataAccessBase

#Region "基本メソッド"
    '-------------------------
    '案件一覧取得用
    '-------------------------
    Public Function SelectListData(ByVal strAnkenNo As String) As DataTable

        ' Returns the rows of 案件情報 whose 案件番号 is non-empty, ordered by number. When strAnkenNo is
        ' given, only the rows with that number are returned. When nothing matches, the result is
        ' Nothing rather than an empty DataTable, so callers must test for Nothing before reading
        ' Rows or Columns.
        Dim ds As DataSet
        Dim param(0) As IDataParameter

        ' The parameter is attached on every call, even when CreateListDataSQL leaves @AnkenNo out
        ' of the text because strAnkenNo is empty. The name here and the placeholder in the
        ' builder must stay identical, because they are linked only by name.
        param(0) = Helper.CreateHasSettedParameter("@AnkenNo", strAnkenNo)    '案件番号

        ' Runs on a connection of its own with no transaction, so this read does not take part in
        ' any transaction a caller holds open through the transaction-bound Insert, Update, Delete
        ' or CopyData overloads.
        ds = MelleRa.DBA.Helper.ExecuteDataset( _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateListDataSQL(strAnkenNo), param)

        ' A missing DataSet and a first table with zero rows both fall through to Return Nothing.
        ' Only a non-empty table is handed back to the caller.
        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If
        End If

        Return Nothing

    End Function

    '-------------------------
    '案件一覧SQL文書作成メソッド
    '-------------------------
    Private Function CreateListDataSQL(ByVal strAnkenNo As String) As String

        ' Builds the list query piece by piece. Each fragment ends in vbCrLf, so the clauses stay
        ' separated even where a fragment has no trailing space of its own.
        Dim builder As New StringBuilder

        With builder
            .Append("Select " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("From " & vbCrLf)
            .Append("	案件情報 " & vbCrLf)
            .Append("Where " & vbCrLf)
            ' This condition is always written, so the optional filter below can always be joined
            ' with And without tracking whether a Where clause exists yet. It also drops rows
            ' whose number is the empty string. Example: with strAnkenNo empty you get every
            ' numbered row; with "A01" you get only rows equal to "A01".
            .Append("	案件番号 <> '' " & vbCrLf)
            ' In VB a Nothing string compares equal to "", so passing Nothing also skips the
            ' filter and returns the whole list.
            If strAnkenNo <> "" Then
                .Append("And " & vbCrLf)
                .Append("	案件番号 = @AnkenNo " & vbCrLf)
            End If
            ' The ordering also decides which row SelectUserData maps when it is given an empty
            ' number. It reads row 0, which is then the row with the smallest 案件番号.
            .Append("Order By " & vbCrLf)
            .Append("	案件番号  " & vbCrLf)
        End With

        Return builder.ToString

    End Function


    '-------------------------
    '案件情報取得用
    '-------------------------
    Public Function SelectUserData(ByVal strAnkenNo As String) As Entity.entityAnkenJyoho


        ' Fetches through the same list query that SelectListData uses, then turns only the first
        ' returned row into an entity. With a specific number, that is the row for that number.
        ' With no matching row the result is Nothing, so callers must check for Nothing before
        ' reading any property.
        Dim ds As DataSet
        Dim param(0) As IDataParameter

        param(0) = Helper.CreateHasSettedParameter("@AnkenNo", strAnkenNo)    '案件番号

        ds = MelleRa.DBA.Helper.ExecuteDataset( _
             Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateListDataSQL(strAnkenNo), param)

        If IsNothing(ds) = False Then
            If IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then

                ' ConvertDataSetToEntity is reached only when at least one row exists. It needs
                ' that guarantee, because it reads Rows(0) without checking the row count itself.
                Return ConvertDataSetToEntity(ds.Tables(0))

            End If
        End If

        Return Nothing

    End Function

    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As Entity.entityAnkenJyoho

        ' Copies the first row into a new entity, column by column. Every .Item lookup uses a
        ' Japanese column name, so the query must return all of these columns, which it does
        ' through Select *. A column that is renamed or dropped in the table makes its lookup
        ' throw ArgumentException.
        Dim rtn As New Entity.entityAnkenJyoho

        With dt.Rows(0)
            ' Text columns go through ConvNullToString with "" given as the value for null. Insert
            ' and Update later send such empty strings back as "" rather than as DBNull.
            rtn.AnkenNo = Converter.ConvNullToString(.Item("案件番号"), "")
            rtn.Kouzou = Converter.ConvNullToString(.Item("構造"), "")
            rtn.Youto = Converter.ConvNullToString(.Item("用途"), "")
            ' Counts are read as text, with "0" given for null, and then passed to CDec. So a null
            ' column becomes 0, while a value that cannot be parsed as a number raises
            ' InvalidCastException. Example: 地上階数 null → "0" → 0D; 地上階数 12 → "12" → 12D.
            rtn.ChijyouKaisu = CDec(Converter.ConvNullToString(.Item("地上階数"), "0"))
            rtn.ChikaKaisu = CDec(Converter.ConvNullToString(.Item("地下階数"), "0"))
            ' 高さ is kept as text with "0" for null and is not passed through CDec. The columns
            ' from 敷地面積 to 坪提出 below are treated the same way, so this method does no numeric
            ' conversion for them.
            rtn.Takasa = Converter.ConvNullToString(.Item("高さ"), "0")
            rtn.Muneya = CDec(Converter.ConvNullToString(.Item("棟屋"), "0"))
            rtn.Munesu = CDec(Converter.ConvNullToString(.Item("棟数"), "0"))
            rtn.Kosu = CDec(Converter.ConvNullToString(.Item("戸数"), "0"))
            rtn.Shikichi = Converter.ConvNullToString(.Item("敷地面積"), "0")
            rtn.Kensetsu = Converter.ConvNullToString(.Item("建設面積"), "0")
            rtn.Nobetoko = Converter.ConvNullToString(.Item("延床面積"), "0")
            rtn.Kenpei = Converter.ConvNullToString(.Item("建蔽率"), "0")
            rtn.TsuboGenka = Converter.ConvNullToString(.Item("坪原価"), "0")
            rtn.TsuboTeisyutu = Converter.ConvNullToString(.Item("坪提出"), "0")
            rtn.TatemonoNo = Converter.ConvNullToString(.Item("建物番号"), "")
            rtn.TatemonoMei = Converter.ConvNullToString(.Item("建物名称"), "")
            ' The ten 案件特記事項 columns and the ten 案件メモ columns map one-to-one to Toki01–Toki10 and
            ' Memo01–Memo10, each with "" for null.
            rtn.Toki01 = Converter.ConvNullToString(.Item("案件特記事項01"), "")
            rtn.Toki02 = Converter.ConvNullToString(.Item("案件特記事項02"), "")
            rtn.Toki03 = Converter.ConvNullToString(.Item("案件特記事項03"), "")
            rtn.Toki04 = Converter.ConvNullToString(.Item("案件特記事項04"), "")
            rtn.Toki05 = Converter.ConvNullToString(.Item("案件特記事項05"), "")
            rtn.Toki06 = Converter.ConvNullToString(.Item("案件特記事項06"), "")
            rtn.Toki07 = Converter.ConvNullToString(.Item("案件特記事項07"), "")
            rtn.Toki08 = Converter.ConvNullToString(.Item("案件特記事項08"), "")
            rtn.Toki09 = Converter.ConvNullToString(.Item("案件特記事項09"), "")
            rtn.Toki10 = Converter.ConvNullToString(.Item("案件特記事項10"), "")
            rtn.Memo01 = Converter.ConvNullToString(.Item("案件メモ01"), "")
            rtn.Memo02 = Converter.ConvNullToString(.Item("案件メモ02"), "")
            rtn.Memo03 = Converter.ConvNullToString(.Item("案件メモ03"), "")
            rtn.Memo04 = Converter.ConvNullToString(.Item("案件メモ04"), "")
            rtn.Memo05 = Converter.ConvNullToString(.Item("案件メモ05"), "")
            rtn.Memo06 = Converter.ConvNullToString(.Item("案件メモ06"), "")
            rtn.Memo07 = Converter.ConvNullToString(.Item("案件メモ07"), "")
            rtn.Memo08 = Converter.ConvNullToString(.Item("案件メモ08"), "")
            rtn.Memo09 = Converter.ConvNullToString(.Item("案件メモ09"), "")
            rtn.Memo10 = Converter.ConvNullToString(.Item("案件メモ10"), "")
            ' A date column is mapped only when it is not DBNull. For null, the property is not
            ' assigned and keeps whatever the new entity starts with. Insert and Update send
            ' DBNull for any date equal to CDate(Nothing), the Date default. CDate runs on the
            ' column before formatting with yyyy/MM/dd, so a value that is not a date throws here.
            If Not IsDBNull(.Item("商談日付01")) Then
                rtn.SyodanHizuke01 = Converter.ConvDateToString(CDate(.Item("商談日付01")), "yyyy/MM/dd", CDate(Nothing))
            End If
            ' Each of the five negotiation slots, 01 to 05, is a group of three fields: date,
            ' category and content. The date is null-checked as above, and the two text fields
            ' take "" for null.
            rtn.SyodanKbn01 = Converter.ConvNullToString(.Item("商談区分01"), "")
            rtn.SyodanNaiyo01 = Converter.ConvNullToString(.Item("商談内容01"), "")
            If Not IsDBNull(.Item("商談日付02")) Then
                rtn.SyodanHizuke02 = Converter.ConvDateToString(CDate(.Item("商談日付02")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.SyodanKbn02 = Converter.ConvNullToString(.Item("商談区分02"), "")
            rtn.SyodanNaiyo02 = Converter.ConvNullToString(.Item("商談内容02"), "")
            If Not IsDBNull(.Item("商談日付03")) Then
                rtn.SyodanHizuke03 = Converter.ConvDateToString(CDate(.Item("商談日付03")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.SyodanKbn03 = Converter.ConvNullToString(.Item("商談区分03"), "")
            rtn.SyodanNaiyo03 = Converter.ConvNullToString(.Item("商談内容03"), "")
            If Not IsDBNull(.Item("商談日付04")) Then
                rtn.SyodanHizuke04 = Converter.ConvDateToString(CDate(.Item("商談日付04")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.SyodanKbn04 = Converter.ConvNullToString(.Item("商談区分04"), "")
            rtn.SyodanNaiyo04 = Converter.ConvNullToString(.Item("商談内容04"), "")
            If Not IsDBNull(.Item("商談日付05")) Then
                rtn.SyodanHizuke05 = Converter.ConvDateToString(CDate(.Item("商談日付05")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.SyodanKbn05 = Converter.ConvNullToString(.Item("商談区分05"), "")
            rtn.SyodanNaiyo05 = Converter.ConvNullToString(.Item("商談内容05"), "")
            ' 入札日 and 落札日 follow the same skip-on-null rule as the negotiation dates. The amounts
            ' next to them go through CDec with "0" for null, so a row with no tender data reads
            ' as amount 0 with the date left unset.
            If Not IsDBNull(.Item("入札日")) Then
                rtn.NyusatsuBi = Converter.ConvDateToString(CDate(.Item("入札日")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.NyusatsuKin = CDec(Converter.ConvNullToString(.Item("入札金額"), "0"))
            If Not IsDBNull(.Item("落札日")) Then
                rtn.RakusatuBi = Converter.ConvDateToString(CDate(.Item("落札日")), "yyyy/MM/dd", CDate(Nothing))
            End If
            rtn.RakusatsuKin = CDec(Converter.ConvNullToString(.Item("落札金額"), "0"))
            rtn.RakusatsuKaisya = Converter.ConvNullToString(.Item("落札会社"), "")
            ' 登録日 and 更新日 are handled like the other dates, so a null stamp leaves the property at
            ' its initial value instead of setting it to any current time.
            If Not IsDBNull(.Item("登録日")) Then
                rtn.TorokuBi = Converter.ConvDateToString(CDate(.Item("登録日")), "yyyy/MM/dd", CDate(Nothing))
            End If
            If Not IsDBNull(.Item("更新日")) Then
                rtn.KoshinBi = Converter.ConvDateToString(CDate(.Item("更新日")), "yyyy/MM/dd", CDate(Nothing))
            End If
            ' 削除フラグ becomes 0 or 1. DBNull gives 0. Otherwise the value is compared with the
            ' strings "False" and "True" through late binding, so a Boolean bit column yields 0
            ' for False and 1 for True. Case Else also yields 1, so only null and a value that
            ' matches "False" read as 0.
            If IsDBNull(.Item("削除フラグ")) Then
                rtn.DelFlg = 0
            Else
                Select Case .Item("削除フラグ")
                    Case "False"
                        rtn.DelFlg = 0
                    Case "True"
                        rtn.DelFlg = 1
                    Case Else
                        rtn.DelFlg = 1
                End Select
            End If
            rtn.TorokuUser = Converter.ConvNullToString(.Item("登録ユーザ"), "")
            rtn.KoshinUser = Converter.ConvNullToString(.Item("更新ユーザ"), "")

        End With

        ' A new entity is built on each call; nothing is cached or shared between lookups.
        Return rtn

    End Function

    '-------------------------
    '案件情報挿入用
    '-------------------------
    Public Function Insert(ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        ' Runs a single insert in its own transaction: open the connection, begin ReadCommitted,
        ' delegate to Insert(tran, entity), then commit. The value returned is the affected-row
        ' count that Helper.ExecuteNonQuery reports for the statement.
        Dim cnn As IDbConnection
        Dim rtn As Integer = 0


        ' The connection is obtained before Try, so Finally can always dispose it. tran starts as
        ' Nothing so that Catch and Finally can tell whether BeginTransaction was ever reached.
        cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cnn.Open()

            'トランザクション開始
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

            '案件情報INSERT
            rtn = Me.Insert(tran, entity)

            'コミット
            tran.Commit()
        Catch ex As Exception
            ' Rollback runs only if a transaction was begun; a failure inside Open leaves tran
            ' Nothing and goes straight to the rethrow. Throw with no argument rethrows the same
            ' exception, so the caller sees the original stack trace.
            If Not IsNothing(tran) Then tran.Rollback()
            Throw

        Finally
            ' The transaction is disposed before the connection that owns it. This cleanup runs
            ' after a commit, after a rollback and on a rethrow alike.
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cnn) Then cnn.Dispose()
        End Try

        ' Reached only after a successful commit, because every failure path rethrows.
        Return rtn

    End Function
    ''' <summary>
    ''' Transaction-bound insert, called by Insert(entity) and by callers that group this insert
    ''' with other statements. It neither opens, commits nor rolls back anything, so the caller owns
    ''' tran and its connection and decides when the row becomes permanent.
    ''' </summary>
    Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        ' The bound 61 gives 62 slots, indexes 0 to 61. Adding a column means raising this bound,
        ' filling the new slot, and adding the column name and the placeholder to both lists in
        ' CreateInsertSQL.
        Dim param(61) As IDataParameter

        ' Text and numeric values are passed exactly as they sit in the entity, including "" for
        ' empty text. Only the dates below are translated to DBNull.
        param(0) = Helper.CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)                  '案件番号	
        param(1) = Helper.CreateHasSettedParameter("@Kouzou", entity.Kouzou)               '構造	
        param(2) = Helper.CreateHasSettedParameter("@Youto", entity.Youto)                '用途	
        param(3) = Helper.CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)                '地上階数	
        param(4) = Helper.CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)                '地下階数	
        param(5) = Helper.CreateHasSettedParameter("@Takasa", entity.Takasa)                '高さ	
        param(6) = Helper.CreateHasSettedParameter("@Muneya", entity.Muneya)                '棟屋	
        param(7) = Helper.CreateHasSettedParameter("@Munesu", entity.Munesu)                '棟数	
        param(8) = Helper.CreateHasSettedParameter("@Kosu", entity.Kosu)                '戸数	
        param(9) = Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)                '敷地面積	
        param(10) = Helper.CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)                '建設面積	
        param(11) = Helper.CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)                '延床面積	
        param(12) = Helper.CreateHasSettedParameter("@Kenpei", entity.Kenpei)                '建蔽率	
        param(13) = Helper.CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)                '坪原価	
        param(14) = Helper.CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)                '坪提出	
        param(15) = Helper.CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)                '建物番号	
        param(16) = Helper.CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)                '建物名称	
        param(17) = Helper.CreateHasSettedParameter("@Toki01", entity.Toki01)                '案件特記事項01	
        param(18) = Helper.CreateHasSettedParameter("@Toki02", entity.Toki02)                '案件特記事項02	
        param(19) = Helper.CreateHasSettedParameter("@Toki03", entity.Toki03)                '案件特記事項03	
        param(20) = Helper.CreateHasSettedParameter("@Toki04", entity.Toki04)                '案件特記事項04	
        param(21) = Helper.CreateHasSettedParameter("@Toki05", entity.Toki05)                '案件特記事項05	
        param(22) = Helper.CreateHasSettedParameter("@Toki06", entity.Toki06)                '案件特記事項06	
        param(23) = Helper.CreateHasSettedParameter("@Toki07", entity.Toki07)                '案件特記事項07	
        param(24) = Helper.CreateHasSettedParameter("@Toki08", entity.Toki08)                '案件特記事項08	
        param(25) = Helper.CreateHasSettedParameter("@Toki09", entity.Toki09)                '案件特記事項09	
        param(26) = Helper.CreateHasSettedParameter("@Toki10", entity.Toki10)                '案件特記事項10	
        param(27) = Helper.CreateHasSettedParameter("@Memo01", entity.Memo01)                '案件メモ01	
        param(28) = Helper.CreateHasSettedParameter("@Memo02", entity.Memo02)                '案件メモ02	
        param(29) = Helper.CreateHasSettedParameter("@Memo03", entity.Memo03)                '案件メモ03	
        param(30) = Helper.CreateHasSettedParameter("@Memo04", entity.Memo04)                '案件メモ04	
        param(31) = Helper.CreateHasSettedParameter("@Memo05", entity.Memo05)                '案件メモ05	
        param(32) = Helper.CreateHasSettedParameter("@Memo06", entity.Memo06)                '案件メモ06	
        param(33) = Helper.CreateHasSettedParameter("@Memo07", entity.Memo07)                '案件メモ07	
        param(34) = Helper.CreateHasSettedParameter("@Memo08", entity.Memo08)                '案件メモ08	
        param(35) = Helper.CreateHasSettedParameter("@Memo09", entity.Memo09)                '案件メモ09	
        param(36) = Helper.CreateHasSettedParameter("@Memo10", entity.Memo10)                '案件メモ10	

        ' CDate(Nothing) is the default Date value and serves here as the marker for "no date".
        ' Such a value is sent as DBNull, so the column stores null rather than that default. Any
        ' other date is sent unchanged.
        If entity.NyusatsuBi = CDate(Nothing) Then
            param(37) = Helper.CreateHasSettedParameter("@NyusatsuBi", DBNull.Value)                '入札日
        Else
            param(37) = Helper.CreateHasSettedParameter("@NyusatsuBi", entity.NyusatsuBi)                '入札日
        End If

        param(38) = Helper.CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)                '入札金額
        ' The parameter is named @RakusatsuBi, while the entity property is RakusatuBi. The
        ' parameter name has to match the placeholder in the SQL text, not the property name.
        If entity.RakusatuBi = CDate(Nothing) Then
            param(39) = Helper.CreateHasSettedParameter("@RakusatsuBi", DBNull.Value)                '落札日
        Else
            param(39) = Helper.CreateHasSettedParameter("@RakusatsuBi", entity.RakusatuBi)                '落札日
        End If
        param(40) = Helper.CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)                '落札金額
        param(41) = Helper.CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)                '落札会社
        ' DelFlg is sent as the 0/1 value the entity holds, which ConvertDataSetToEntity derives
        ' from the stored flag.
        param(42) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                '削除フラグ	
        ' 登録日 and 更新日 follow the same default-to-DBNull rule. An entity whose stamps were never
        ' set therefore inserts nulls, since this method supplies no server time of its own.
        If entity.TorokuBi = CDate(Nothing) Then
            param(43) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)          '登録日
        Else
            param(43) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)          '登録日
        End If
        If entity.KoshinBi = CDate(Nothing) Then
            param(44) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)              '更新日
        Else
            param(44) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)              '更新日
        End If
        param(45) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                '登録者
        param(46) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                '更新者

        ' The five negotiation slots fill indexes 47 to 61, three per slot: the date (DBNull when
        ' it is the default), then the category, then the content.
        If entity.SyodanHizuke01 = CDate(Nothing) Then
            param(47) = Helper.CreateHasSettedParameter("@SyodanHizuke01", DBNull.Value)     '商談日付01
        Else
            param(47) = Helper.CreateHasSettedParameter("@SyodanHizuke01", entity.SyodanHizuke01)     '商談日付01
        End If
        param(48) = Helper.CreateHasSettedParameter("@SyodanKbn01", entity.SyodanKbn01)             '商談区分01
        param(49) = Helper.CreateHasSettedParameter("@SyodanNaiyo01", entity.SyodanNaiyo01)         '商談内容01
        If entity.SyodanHizuke02 = CDate(Nothing) Then
            param(50) = Helper.CreateHasSettedParameter("@SyodanHizuke02", DBNull.Value)     '商談日付02
        Else
            param(50) = Helper.CreateHasSettedParameter("@SyodanHizuke02", entity.SyodanHizuke02)     '商談日付02
        End If
        param(51) = Helper.CreateHasSettedParameter("@SyodanKbn02", entity.SyodanKbn02)             '商談区分02
        param(52) = Helper.CreateHasSettedParameter("@SyodanNaiyo02", entity.SyodanNaiyo02)         '商談内容02
        If entity.SyodanHizuke03 = CDate(Nothing) Then
            param(53) = Helper.CreateHasSettedParameter("@SyodanHizuke03", DBNull.Value)     '商談日付03
        Else
            param(53) = Helper.CreateHasSettedParameter("@SyodanHizuke03", entity.SyodanHizuke03)     '商談日付03
        End If
        param(54) = Helper.CreateHasSettedParameter("@SyodanKbn03", entity.SyodanKbn03)             '商談区分03
        param(55) = Helper.CreateHasSettedParameter("@SyodanNaiyo03", entity.SyodanNaiyo03)         '商談内容03
        If entity.SyodanHizuke04 = CDate(Nothing) Then
            param(56) = Helper.CreateHasSettedParameter("@SyodanHizuke04", DBNull.Value)     '商談日付04
        Else
            param(56) = Helper.CreateHasSettedParameter("@SyodanHizuke04", entity.SyodanHizuke04)     '商談日付04
        End If
        param(57) = Helper.CreateHasSettedParameter("@SyodanKbn04", entity.SyodanKbn04)             '商談区分04
        param(58) = Helper.CreateHasSettedParameter("@SyodanNaiyo04", entity.SyodanNaiyo04)         '商談内容04
        If entity.SyodanHizuke05 = CDate(Nothing) Then
            param(59) = Helper.CreateHasSettedParameter("@SyodanHizuke05", DBNull.Value)     '商談日付05
        Else
            param(59) = Helper.CreateHasSettedParameter("@SyodanHizuke05", entity.SyodanHizuke05)     '商談日付05
        End If
        param(60) = Helper.CreateHasSettedParameter("@SyodanKbn05", entity.SyodanKbn05)             '商談区分05
        param(61) = Helper.CreateHasSettedParameter("@SyodanNaiyo05", entity.SyodanNaiyo05)         '商談内容05

        ' Executes within tran, so other connections see the new row only after whoever owns tran
        ' commits. Returns the affected-row count from Helper.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), param)

    End Function
    ''' <summary>
    ''' Builds an INSERT with an explicit column list, so each value lands in its column by name and
    ''' the table's physical column order does not matter here. The two lists must stay in step: the
    ''' nth column takes the nth placeholder.
    ''' </summary>
    Private Function CreateInsertSQL() As String

        Dim builder As New StringBuilder

        With builder
            .Append("INSERT INTO 案件情報 " & vbCrLf)
            .Append("( " & vbCrLf)
            .Append("	案件番号,               " & vbCrLf)
            .Append("	構造,             " & vbCrLf)
            .Append("	用途,             " & vbCrLf)
            .Append("	地上階数,             " & vbCrLf)
            .Append("	地下階数,             " & vbCrLf)
            .Append("	高さ,             " & vbCrLf)
            .Append("	棟屋,             " & vbCrLf)
            .Append("	棟数,             " & vbCrLf)
            .Append("	戸数,             " & vbCrLf)
            .Append("	敷地面積,             " & vbCrLf)
            .Append("	建設面積,             " & vbCrLf)
            .Append("	延床面積,             " & vbCrLf)
            .Append("	建蔽率,             " & vbCrLf)
            .Append("	坪原価,             " & vbCrLf)
            .Append("	坪提出,             " & vbCrLf)
            .Append("	建物番号,             " & vbCrLf)
            .Append("	建物名称,             " & vbCrLf)
            .Append("	案件特記事項01,             " & vbCrLf)
            .Append("	案件特記事項02,             " & vbCrLf)
            .Append("	案件特記事項03,             " & vbCrLf)
            .Append("	案件特記事項04,             " & vbCrLf)
            .Append("	案件特記事項05,             " & vbCrLf)
            .Append("	案件特記事項06,             " & vbCrLf)
            .Append("	案件特記事項07,             " & vbCrLf)
            .Append("	案件特記事項08,             " & vbCrLf)
            .Append("	案件特記事項09,             " & vbCrLf)
            .Append("	案件特記事項10,             " & vbCrLf)
            .Append("	案件メモ01,             " & vbCrLf)
            .Append("	案件メモ02,             " & vbCrLf)
            .Append("	案件メモ03,             " & vbCrLf)
            .Append("	案件メモ04,             " & vbCrLf)
            .Append("	案件メモ05,             " & vbCrLf)
            .Append("	案件メモ06,             " & vbCrLf)
            .Append("	案件メモ07,             " & vbCrLf)
            .Append("	案件メモ08,             " & vbCrLf)
            .Append("	案件メモ09,             " & vbCrLf)
            .Append("	案件メモ10,             " & vbCrLf)
            .Append("	入札日,           " & vbCrLf)
            .Append("	入札金額,         " & vbCrLf)
            .Append("	落札日,           " & vbCrLf)
            .Append("	落札金額,         " & vbCrLf)
            .Append("	落札会社,         " & vbCrLf)
            .Append("	商談日付01,             " & vbCrLf)
            .Append("	商談区分01,             " & vbCrLf)
            .Append("	商談内容01,             " & vbCrLf)
            .Append("	商談日付02,             " & vbCrLf)
            .Append("	商談区分02,             " & vbCrLf)
            .Append("	商談内容02,             " & vbCrLf)
            .Append("	商談日付03,             " & vbCrLf)
            .Append("	商談区分03,             " & vbCrLf)
            .Append("	商談内容03,             " & vbCrLf)
            .Append("	商談日付04,             " & vbCrLf)
            .Append("	商談区分04,             " & vbCrLf)
            .Append("	商談内容04,             " & vbCrLf)
            .Append("	商談日付05,             " & vbCrLf)
            .Append("	商談区分05,             " & vbCrLf)
            .Append("	商談内容05,             " & vbCrLf)
            .Append("	削除フラグ,       " & vbCrLf)
            .Append("	登録日,           " & vbCrLf)
            .Append("	更新日,           " & vbCrLf)
            .Append("	登録ユーザ,       " & vbCrLf)
            ' The last column carries no trailing comma, and neither does its placeholder further
            ' down. Appending a column after it means adding a comma to this line as well.
            .Append("	更新ユーザ        " & vbCrLf)
            .Append(") " & vbCrLf)
            .Append("VALUES " & vbCrLf)
            .Append("( " & vbCrLf)
            ' Placeholders are listed in the same order as the column names above, which is not
            ' the order of the param array. Only the names link the placeholders to the
            ' parameters.
            .Append("	@AnkenNo,              " & vbCrLf)
            .Append("	@Kouzou,            " & vbCrLf)
            .Append("	@Youto,            " & vbCrLf)
            .Append("	@ChijyouKaisu,            " & vbCrLf)
            .Append("	@ChikaKaisu,            " & vbCrLf)
            .Append("	@Takasa,            " & vbCrLf)
            .Append("	@Muneya,            " & vbCrLf)
            .Append("	@Munesu,            " & vbCrLf)
            .Append("	@Kosu,            " & vbCrLf)
            .Append("	@Shikichi,            " & vbCrLf)
            .Append("	@Kensetsu,            " & vbCrLf)
            .Append("	@Nobetoko,            " & vbCrLf)
            .Append("	@Kenpei,            " & vbCrLf)
            .Append("	@TsuboGenka,            " & vbCrLf)
            .Append("	@TsuboTeisyutu,            " & vbCrLf)
            .Append("	@TatemonoNo,            " & vbCrLf)
            .Append("	@TatemonoMei,            " & vbCrLf)
            .Append("	@Toki01,            " & vbCrLf)
            .Append("	@Toki02,            " & vbCrLf)
            .Append("	@Toki03,            " & vbCrLf)
            .Append("	@Toki04,            " & vbCrLf)
            .Append("	@Toki05,            " & vbCrLf)
            .Append("	@Toki06,            " & vbCrLf)
            .Append("	@Toki07,            " & vbCrLf)
            .Append("	@Toki08,            " & vbCrLf)
            .Append("	@Toki09,            " & vbCrLf)
            .Append("	@Toki10,            " & vbCrLf)
            .Append("	@Memo01,            " & vbCrLf)
            .Append("	@Memo02,            " & vbCrLf)
            .Append("	@Memo03,            " & vbCrLf)
            .Append("	@Memo04,            " & vbCrLf)
            .Append("	@Memo05,            " & vbCrLf)
            .Append("	@Memo06,            " & vbCrLf)
            .Append("	@Memo07,            " & vbCrLf)
            .Append("	@Memo08,            " & vbCrLf)
            .Append("	@Memo09,            " & vbCrLf)
            .Append("	@Memo10,            " & vbCrLf)
            .Append("	@NyusatsuBi,        " & vbCrLf)
            .Append("	@NyusatsuKin,       " & vbCrLf)
            .Append("	@RakusatsuBi,       " & vbCrLf)
            .Append("	@RakusatsuKin,      " & vbCrLf)
            .Append("	@RakusatsuKaisya,   " & vbCrLf)
            .Append("	@SyodanHizuke01,    " & vbCrLf)
            .Append("	@SyodanKbn01,       " & vbCrLf)
            .Append("	@SyodanNaiyo01,     " & vbCrLf)
            .Append("	@SyodanHizuke02,    " & vbCrLf)
            .Append("	@SyodanKbn02,       " & vbCrLf)
            .Append("	@SyodanNaiyo02,     " & vbCrLf)
            .Append("	@SyodanHizuke03,    " & vbCrLf)
            .Append("	@SyodanKbn03,       " & vbCrLf)
            .Append("	@SyodanNaiyo03,     " & vbCrLf)
            .Append("	@SyodanHizuke04,    " & vbCrLf)
            .Append("	@SyodanKbn04,       " & vbCrLf)
            .Append("	@SyodanNaiyo04,     " & vbCrLf)
            .Append("	@SyodanHizuke05,    " & vbCrLf)
            .Append("	@SyodanKbn05,       " & vbCrLf)
            .Append("	@SyodanNaiyo05,     " & vbCrLf)
            .Append("	@DelFlg,            " & vbCrLf)
            .Append("	@TorokuBi,          " & vbCrLf)
            .Append("	@KoshinBi,          " & vbCrLf)
            .Append("	@TorokuUser,        " & vbCrLf)
            .Append("	@KoshinUser         " & vbCrLf)
            .Append(") " & vbCrLf)
        End With

        Return builder.ToString

    End Function

    '-------------------------
    '案件情報削除用
    '-------------------------
    Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        ' Removes every row whose 案件番号 equals entity.AnkenNo; no other field of the entity is
        ' read. There is no self-contained overload, so the caller must open the connection, begin
        ' the transaction and commit. The count returned is 0 when no row matched.
        Dim param(0) As IDataParameter

        param(0) = Helper.CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)    '案件番号

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), param)

    End Function

    ''' <summary>
    ''' Fixed text whose only parameter is the number. Compare Update2, which keeps the row and sets
    ''' 削除フラグ instead of removing it.
    ''' </summary>
    Private Function CreateDeleteSQL() As String

        Dim builder As New StringBuilder

        With builder
            .Append("DELETE FROM 案件情報 " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	案件番号 = @AnkenNo " & vbCrLf)
        End With

        Return builder.ToString

    End Function

    '-------------------------
    '案件情報更新用
    '-------------------------
    Public Function Update(ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        ' Same open, begin, delegate and commit sequence as Insert(entity), with rollback and
        ' rethrow on any exception, here wrapped around Update(tran, entity).
        Dim cnn As IDbConnection
        Dim rtn As Integer = 0


        cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cnn.Open()

            'トランザクション開始
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

            '案件情報UPDATE
            rtn = Me.Update(tran, entity)

            'コミット
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Throw

        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cnn) Then cnn.Dispose()
        End Try

        Return rtn

    End Function
    ''' <summary>
    ''' Transaction-bound update keyed by entity.AnkenNo. CreateUpdateSQL does not assign 削除フラグ, 登録日
    ''' or 登録ユーザ, so changing those on the entity has no effect through this method; Update2 changes
    ''' the flag.
    ''' </summary>
    Public Function Update(ByVal tran As IDbTransaction, ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        Dim param(61) As IDataParameter

        param(0) = Helper.CreateHasSettedParameter("@AnkenNo", entity.AnkenNo)                  '案件番号	
        param(1) = Helper.CreateHasSettedParameter("@Kouzou", entity.Kouzou)               '構造	
        param(2) = Helper.CreateHasSettedParameter("@Youto", entity.Youto)                '用途	
        param(3) = Helper.CreateHasSettedParameter("@ChijyouKaisu", entity.ChijyouKaisu)                '地上階数	
        param(4) = Helper.CreateHasSettedParameter("@ChikaKaisu", entity.ChikaKaisu)                '地下階数	
        param(5) = Helper.CreateHasSettedParameter("@Takasa", entity.Takasa)                '高さ	
        param(6) = Helper.CreateHasSettedParameter("@Muneya", entity.Muneya)                '棟屋	
        param(7) = Helper.CreateHasSettedParameter("@Munesu", entity.Munesu)                '棟数	
        param(8) = Helper.CreateHasSettedParameter("@Kosu", entity.Kosu)                '戸数	
        param(9) = Helper.CreateHasSettedParameter("@Shikichi", entity.Shikichi)                '敷地面積	
        param(10) = Helper.CreateHasSettedParameter("@Kensetsu", entity.Kensetsu)                '建設面積	
        param(11) = Helper.CreateHasSettedParameter("@Nobetoko", entity.Nobetoko)                '延床面積	
        param(12) = Helper.CreateHasSettedParameter("@Kenpei", entity.Kenpei)                '建蔽率	
        param(13) = Helper.CreateHasSettedParameter("@TsuboGenka", entity.TsuboGenka)                '坪原価	
        param(14) = Helper.CreateHasSettedParameter("@TsuboTeisyutu", entity.TsuboTeisyutu)                '坪提出	
        param(15) = Helper.CreateHasSettedParameter("@TatemonoNo", entity.TatemonoNo)                '建物番号	
        param(16) = Helper.CreateHasSettedParameter("@TatemonoMei", entity.TatemonoMei)                '建物名称	
        param(17) = Helper.CreateHasSettedParameter("@Toki01", entity.Toki01)                '案件特記事項01	
        param(18) = Helper.CreateHasSettedParameter("@Toki02", entity.Toki02)                '案件特記事項02	
        param(19) = Helper.CreateHasSettedParameter("@Toki03", entity.Toki03)                '案件特記事項03	
        param(20) = Helper.CreateHasSettedParameter("@Toki04", entity.Toki04)                '案件特記事項04	
        param(21) = Helper.CreateHasSettedParameter("@Toki05", entity.Toki05)                '案件特記事項05	
        param(22) = Helper.CreateHasSettedParameter("@Toki06", entity.Toki06)                '案件特記事項06	
        param(23) = Helper.CreateHasSettedParameter("@Toki07", entity.Toki07)                '案件特記事項07	
        param(24) = Helper.CreateHasSettedParameter("@Toki08", entity.Toki08)                '案件特記事項08	
        param(25) = Helper.CreateHasSettedParameter("@Toki09", entity.Toki09)                '案件特記事項09	
        param(26) = Helper.CreateHasSettedParameter("@Toki10", entity.Toki10)                '案件特記事項10	
        param(27) = Helper.CreateHasSettedParameter("@Memo01", entity.Memo01)                '案件メモ01	
        param(28) = Helper.CreateHasSettedParameter("@Memo02", entity.Memo02)                '案件メモ02	
        param(29) = Helper.CreateHasSettedParameter("@Memo03", entity.Memo03)                '案件メモ03	
        param(30) = Helper.CreateHasSettedParameter("@Memo04", entity.Memo04)                '案件メモ04	
        param(31) = Helper.CreateHasSettedParameter("@Memo05", entity.Memo05)                '案件メモ05	
        param(32) = Helper.CreateHasSettedParameter("@Memo06", entity.Memo06)                '案件メモ06	
        param(33) = Helper.CreateHasSettedParameter("@Memo07", entity.Memo07)                '案件メモ07	
        param(34) = Helper.CreateHasSettedParameter("@Memo08", entity.Memo08)                '案件メモ08	
        param(35) = Helper.CreateHasSettedParameter("@Memo09", entity.Memo09)                '案件メモ09	
        param(36) = Helper.CreateHasSettedParameter("@Memo10", entity.Memo10)                '案件メモ10	

        ' Default dates again become DBNull, so clearing a date on the entity clears the column on
        ' update.
        If entity.NyusatsuBi = CDate(Nothing) Then
            param(37) = Helper.CreateHasSettedParameter("@NyusatsuBi", DBNull.Value)                '入札日
        Else
            param(37) = Helper.CreateHasSettedParameter("@NyusatsuBi", entity.NyusatsuBi)                '入札日
        End If

        param(38) = Helper.CreateHasSettedParameter("@NyusatsuKin", entity.NyusatsuKin)                '入札金額

        If entity.RakusatuBi = CDate(Nothing) Then
            param(39) = Helper.CreateHasSettedParameter("@RakusatsuBi", DBNull.Value)                '落札日
        Else
            param(39) = Helper.CreateHasSettedParameter("@RakusatsuBi", entity.RakusatuBi)                '落札日
        End If

        param(40) = Helper.CreateHasSettedParameter("@RakusatsuKin", entity.RakusatsuKin)                '落札金額
        param(41) = Helper.CreateHasSettedParameter("@RakusatsuKaisya", entity.RakusatsuKaisya)                '落札会社
        param(42) = Helper.CreateHasSettedParameter("@DelFlg", entity.DelFlg)                '削除フラグ	
        If entity.TorokuBi = CDate(Nothing) Then
            param(43) = Helper.CreateHasSettedParameter("@TorokuBi", DBNull.Value)          '登録日
        Else
            param(43) = Helper.CreateHasSettedParameter("@TorokuBi", entity.TorokuBi)          '登録日
        End If
        ' 更新日 takes whatever KoshinBi holds, or null when it is the default. Nothing in this
        ' method stamps the current time, so the caller sets the value before calling.
        If entity.KoshinBi = CDate(Nothing) Then
            param(44) = Helper.CreateHasSettedParameter("@KoshinBi", DBNull.Value)              '更新日
        Else
            param(44) = Helper.CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)              '更新日
        End If
        param(45) = Helper.CreateHasSettedParameter("@TorokuUser", entity.TorokuUser)                '登録者
        param(46) = Helper.CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)                '更新者

        If entity.SyodanHizuke01 = CDate(Nothing) Then
            param(47) = Helper.CreateHasSettedParameter("@SyodanHizuke01", DBNull.Value)     '商談日付01
        Else
            param(47) = Helper.CreateHasSettedParameter("@SyodanHizuke01", entity.SyodanHizuke01)     '商談日付01
        End If
        param(48) = Helper.CreateHasSettedParameter("@SyodanKbn01", entity.SyodanKbn01)             '商談区分01
        param(49) = Helper.CreateHasSettedParameter("@SyodanNaiyo01", entity.SyodanNaiyo01)         '商談内容01
        If entity.SyodanHizuke02 = CDate(Nothing) Then
            param(50) = Helper.CreateHasSettedParameter("@SyodanHizuke02", DBNull.Value)     '商談日付02
        Else
            param(50) = Helper.CreateHasSettedParameter("@SyodanHizuke02", entity.SyodanHizuke02)     '商談日付02
        End If
        param(51) = Helper.CreateHasSettedParameter("@SyodanKbn02", entity.SyodanKbn02)             '商談区分02
        param(52) = Helper.CreateHasSettedParameter("@SyodanNaiyo02", entity.SyodanNaiyo02)         '商談内容02
        If entity.SyodanHizuke03 = CDate(Nothing) Then
            param(53) = Helper.CreateHasSettedParameter("@SyodanHizuke03", DBNull.Value)     '商談日付03
        Else
            param(53) = Helper.CreateHasSettedParameter("@SyodanHizuke03", entity.SyodanHizuke03)     '商談日付03
        End If
        param(54) = Helper.CreateHasSettedParameter("@SyodanKbn03", entity.SyodanKbn03)             '商談区分03
        param(55) = Helper.CreateHasSettedParameter("@SyodanNaiyo03", entity.SyodanNaiyo03)         '商談内容03
        If entity.SyodanHizuke04 = CDate(Nothing) Then
            param(56) = Helper.CreateHasSettedParameter("@SyodanHizuke04", DBNull.Value)     '商談日付04
        Else
            param(56) = Helper.CreateHasSettedParameter("@SyodanHizuke04", entity.SyodanHizuke04)     '商談日付04
        End If
        param(57) = Helper.CreateHasSettedParameter("@SyodanKbn04", entity.SyodanKbn04)             '商談区分04
        param(58) = Helper.CreateHasSettedParameter("@SyodanNaiyo04", entity.SyodanNaiyo04)         '商談内容04
        If entity.SyodanHizuke05 = CDate(Nothing) Then
            param(59) = Helper.CreateHasSettedParameter("@SyodanHizuke05", DBNull.Value)     '商談日付05
        Else
            param(59) = Helper.CreateHasSettedParameter("@SyodanHizuke05", entity.SyodanHizuke05)     '商談日付05
        End If
        param(60) = Helper.CreateHasSettedParameter("@SyodanKbn05", entity.SyodanKbn05)             '商談区分05
        param(61) = Helper.CreateHasSettedParameter("@SyodanNaiyo05", entity.SyodanNaiyo05)         '商談内容05

        ' Returns the number of rows matched by the WHERE on 案件番号. 0 means no row had that number
        ' and nothing changed.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL(), param)

    End Function

    ''' <summary>
    ''' Assigns every content column from the parameter of the same meaning and filters on 案件番号. The
    ''' statement never changes 案件番号 itself.
    ''' </summary>
    Private Function CreateUpdateSQL() As String

        Dim builder As New StringBuilder

        With builder
            .Append("UPDATE 案件情報           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	構造          = @Kouzou,            " & vbCrLf)
            .Append("	用途          = @Youto,          " & vbCrLf)
            .Append("	地上階数          = @ChijyouKaisu,          " & vbCrLf)
            .Append("	地下階数          = @ChikaKaisu,          " & vbCrLf)
            .Append("	高さ          = @Takasa,          " & vbCrLf)
            .Append("	棟屋          = @Muneya,          " & vbCrLf)
            .Append("	棟数          = @Munesu,          " & vbCrLf)
            .Append("	戸数          = @Kosu,          " & vbCrLf)
            .Append("	敷地面積          = @Shikichi,          " & vbCrLf)
            .Append("	建設面積          = @Kensetsu,          " & vbCrLf)
            .Append("	延床面積          = @Nobetoko,          " & vbCrLf)
            .Append("	建蔽率          = @Kenpei,          " & vbCrLf)
            .Append("	坪原価          = @TsuboGenka,          " & vbCrLf)
            .Append("	坪提出          = @TsuboTeisyutu,          " & vbCrLf)
            .Append("	建物番号          = @TatemonoNo,          " & vbCrLf)
            .Append("	建物名称          = @TatemonoMei,          " & vbCrLf)
            .Append("	案件特記事項01          = @Toki01,          " & vbCrLf)
            .Append("	案件特記事項02          = @Toki02,          " & vbCrLf)
            .Append("	案件特記事項03          = @Toki03,          " & vbCrLf)
            .Append("	案件特記事項04          = @Toki04,          " & vbCrLf)
            .Append("	案件特記事項05          = @Toki05,          " & vbCrLf)
            .Append("	案件特記事項06          = @Toki06,          " & vbCrLf)
            .Append("	案件特記事項07          = @Toki07,          " & vbCrLf)
            .Append("	案件特記事項08          = @Toki08,          " & vbCrLf)
            .Append("	案件特記事項09          = @Toki09,          " & vbCrLf)
            .Append("	案件特記事項10          = @Toki10,          " & vbCrLf)
            .Append("	案件メモ01          = @Memo01,          " & vbCrLf)
            .Append("	案件メモ02          = @Memo02,          " & vbCrLf)
            .Append("	案件メモ03          = @Memo03,          " & vbCrLf)
            .Append("	案件メモ04          = @Memo04,          " & vbCrLf)
            .Append("	案件メモ05          = @Memo05,          " & vbCrLf)
            .Append("	案件メモ06          = @Memo06,          " & vbCrLf)
            .Append("	案件メモ07          = @Memo07,          " & vbCrLf)
            .Append("	案件メモ08          = @Memo08,          " & vbCrLf)
            ' The order of assignments in SET has no effect. The bid and award columns sit between
            ' memo 08 and memo 09 here, but each is still assigned by name.
            .Append("	入札日          = @NyusatsuBi,          " & vbCrLf)
            .Append("	入札金額        = @NyusatsuKin,         " & vbCrLf)
            .Append("	落札日          = @RakusatsuBi,         " & vbCrLf)
            .Append("	落札金額        = @RakusatsuKin,        " & vbCrLf)
            .Append("	落札会社        = @RakusatsuKaisya,     " & vbCrLf)
            .Append("	案件メモ09          = @Memo09,          " & vbCrLf)
            .Append("	案件メモ10          = @Memo10,          " & vbCrLf)
            .Append("	商談日付01          = @SyodanHizuke01,    " & vbCrLf)
            .Append("	商談区分01          = @SyodanKbn01,       " & vbCrLf)
            .Append("	商談内容01          = @SyodanNaiyo01,     " & vbCrLf)
            .Append("	商談日付02          = @SyodanHizuke02,    " & vbCrLf)
            .Append("	商談区分02          = @SyodanKbn02,       " & vbCrLf)
            .Append("	商談内容02          = @SyodanNaiyo02,     " & vbCrLf)
            .Append("	商談日付03          = @SyodanHizuke03,    " & vbCrLf)
            .Append("	商談区分03          = @SyodanKbn03,       " & vbCrLf)
            .Append("	商談内容03          = @SyodanNaiyo03,     " & vbCrLf)
            .Append("	商談日付04          = @SyodanHizuke04,    " & vbCrLf)
            .Append("	商談区分04          = @SyodanKbn04,       " & vbCrLf)
            .Append("	商談内容04          = @SyodanNaiyo04,     " & vbCrLf)
            .Append("	商談日付05          = @SyodanHizuke05,    " & vbCrLf)
            .Append("	商談区分05          = @SyodanKbn05,       " & vbCrLf)
            .Append("	商談内容05          = @SyodanNaiyo05,     " & vbCrLf)
            ' 更新日 and 更新ユーザ are the only audit columns written. The last assignment has no
            ' trailing comma because WHERE follows it.
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	案件番号     = @AnkenNo                   " & vbCrLf)
        End With

        Return builder.ToString

    End Function

    '-------------------------
    '案件情報更新用（論理削除、リストア）
    '-------------------------
    Public Function Update2(ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        ' Self-contained wrapper for the flag-only update used for logical deletion and restore.
        ' It handles the transaction the same way as Insert(entity).
        Dim cnn As IDbConnection
        Dim rtn As Integer = 0


        cnn = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing

        Try
            cnn.Open()

            'トランザクション開始
            tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted)

            '案件情報UPDATE
            rtn = Me.Update2(tran, entity)

            'コミット
            tran.Commit()
        Catch ex As Exception
            If Not IsNothing(tran) Then tran.Rollback()
            Throw

        Finally
            If Not IsNothing(tran) Then tran.Dispose()
            If Not IsNothing(cnn) Then cnn.Dispose()
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Writes only the deletion flag and the update stamp for one number, leaving all content
    ''' columns as they are. DelFlg uses the same 0/1 meaning that ConvertDataSetToEntity produces,
    ''' so a row set to 1 reads back as 1.
    ''' </summary>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal entity As Entity.entityAnkenJyoho) _
                    As Integer

        Dim param(3) As IDataParameter

        param(0) = Helper.CreateHasSettedParameter("AnkenNo", entity.AnkenNo)                    '案件番号	
        param(1) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)                      '削除フラグ	
        ' KoshinBi is passed here without the CDate(Nothing) check that Insert and Update apply,
        ' so a default date reaches the database as that value rather than as DBNull.
        param(2) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)                  '更新日
        param(3) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)              '更新者

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL2(), param)

    End Function

    ''' <summary>
    ''' Builds the three-column SET used by Update2, filtered on 案件番号 like the full update.
    ''' </summary>
    Private Function CreateUpdateSQL2() As String

        Dim builder As New StringBuilder

        With builder
            .Append("UPDATE 案件情報           " & vbCrLf)
            .Append("SET " & vbCrLf)
            .Append("	削除フラグ    = @DelFlg,        " & vbCrLf)
            .Append("	更新日        = @KoshinBi,      " & vbCrLf)
            .Append("	更新ユーザ    = @KoshinUser     " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            .Append("	案件番号     = @AnkenNo                   " & vbCrLf)
        End With

        Return builder.ToString

    End Function

#End Region

#Region "コピー機能"
    '-------------------------
    '案件情報コピー
    '---------------------------
    Public Function CopyData( _
        ByVal tran As IDbTransaction, _
        ByVal strSAnkenNo As String, _
        ByVal strDAnkenNo As String, _
        ByVal strMachine As String _
        ) As Integer


        ' Duplicates one row of 案件情報 under a new number inside the caller's transaction. The
        ' building columns and 削除フラグ are copied from the row numbered strSAnkenNo, while tender
        ' results, notes, memos and negotiations are reset. Both stamps are set to the server time
        ' and both user columns to strMachine. The result is the number of rows inserted, 0 when
        ' no row has the source number.
        Dim param(5) As IDataParameter
        Dim Space As String

        ' The empty string, DBNull and 0 are sent as parameters so the SELECT can fill the reset
        ' columns with them. Each of the three is reused for many columns.
        Space = ""

        param(0) = Helper.CreateHasSettedParameter("@SAnkenNo", strSAnkenNo)            '元案件番号
        param(1) = Helper.CreateHasSettedParameter("@DAnkenNo", strDAnkenNo)            '先案件番号
        param(2) = Helper.CreateHasSettedParameter("@Machine", strMachine)              '更新・登録ユーザ
        param(3) = Helper.CreateHasSettedParameter("@Space", Space)                     '空文字
        param(4) = Helper.CreateHasSettedParameter("@DBNull", DBNull.Value)             'DBNull
        param(5) = Helper.CreateHasSettedParameter("@Zero", 0)                          '0

        ' This method does no connection or commit handling. The copy becomes permanent only when
        ' the caller commits tran, and it disappears if the caller rolls back.
        Return Helper.ExecuteNonQuery( _
            tran, _
            CommandType.Text, _
            Me.CreateCopySQL, _
            param _
            )

    End Function

    '-------------------------
    'コピーSQL文作成用（案件情報）
    '---------------------------
    Private Function CreateCopySQL() As String

        ' INSERT ... SELECT with no column list, so values go in by position. The SELECT list must
        ' follow the table's physical column order exactly. The AS aliases only label the output;
        ' they do not pick the target column.
        Dim builder As New StringBuilder

        With builder

            .Append("INSERT INTO 案件情報 " & vbCrLf)
            .Append(" SELECT              " & vbCrLf)
            ' Only this first column takes @DAnkenNo. The source number appears nowhere in the
            ' output and is used only in the WHERE clause.
            .Append("	@DAnkenNo AS 案件番号,    " & vbCrLf)
            .Append("	構造,             " & vbCrLf)
            .Append("	用途,             " & vbCrLf)
            .Append("	地上階数,             " & vbCrLf)
            .Append("	地下階数,             " & vbCrLf)
            .Append("	高さ,             " & vbCrLf)
            .Append("	棟屋,             " & vbCrLf)
            .Append("	棟数,             " & vbCrLf)
            .Append("	戸数,             " & vbCrLf)
            .Append("	敷地面積,             " & vbCrLf)
            .Append("	建設面積,             " & vbCrLf)
            .Append("	延床面積,             " & vbCrLf)
            .Append("	建蔽率,             " & vbCrLf)
            .Append("	坪原価,             " & vbCrLf)
            .Append("	坪提出,             " & vbCrLf)
            .Append("	建物番号,             " & vbCrLf)
            .Append("	建物名称,             " & vbCrLf)
            ' @DBNull resets the dates and @Zero resets the amounts of the tender results on the
            ' copy. @Space gives "" for text, not null, matching what ConvertDataSetToEntity
            ' returns for a null text column.
            .Append("	@DBNull AS 入札日,           " & vbCrLf)
            .Append("	@Zero  AS 入札金額,         " & vbCrLf)
            .Append("	@DBNull AS 落札日,           " & vbCrLf)
            .Append("	@Zero  AS 落札金額,         " & vbCrLf)
            .Append("	@Space AS 落札会社,         " & vbCrLf)
            .Append("	@Space AS 案件特記事項01,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項02,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項03,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項04,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項05,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項06,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項07,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項08,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項09,             " & vbCrLf)
            .Append("	@Space AS 案件特記事項10,             " & vbCrLf)
            .Append("	@Space AS 案件メモ01,             " & vbCrLf)
            .Append("	@Space AS 案件メモ02,             " & vbCrLf)
            .Append("	@Space AS 案件メモ03,             " & vbCrLf)
            .Append("	@Space AS 案件メモ04,             " & vbCrLf)
            .Append("	@Space AS 案件メモ05,             " & vbCrLf)
            .Append("	@Space AS 案件メモ06,             " & vbCrLf)
            .Append("	@Space AS 案件メモ07,             " & vbCrLf)
            .Append("	@Space AS 案件メモ08,             " & vbCrLf)
            .Append("	@Space AS 案件メモ09,             " & vbCrLf)
            .Append("	@Space AS 案件メモ10,             " & vbCrLf)
            .Append("	@DBNull AS 商談日付01,             " & vbCrLf)
            .Append("	@Space AS 商談区分01,             " & vbCrLf)
            .Append("	@Space AS 商談内容01,             " & vbCrLf)
            .Append("	@DBNull AS 商談日付02,             " & vbCrLf)
            .Append("	@Space AS 商談区分02,             " & vbCrLf)
            .Append("	@Space AS 商談内容02,             " & vbCrLf)
            .Append("	@DBNull AS 商談日付03,             " & vbCrLf)
            .Append("	@Space AS 商談区分03,             " & vbCrLf)
            .Append("	@Space AS 商談内容03,             " & vbCrLf)
            .Append("	@DBNull AS 商談日付04,             " & vbCrLf)
            .Append("	@Space AS 商談区分04,             " & vbCrLf)
            .Append("	@Space AS 商談内容04,             " & vbCrLf)
            .Append("	@DBNull AS 商談日付05,             " & vbCrLf)
            .Append("	@Space AS 商談区分05,             " & vbCrLf)
            .Append("	@Space AS 商談内容05,             " & vbCrLf)
            ' GETDATE() reads the database server's clock, so both stamps come from the server
            ' rather than the client and are evaluated in the same statement. These two lines omit
            ' AS, which T-SQL allows before an alias.
            .Append("	GETDATE() 登録日,           " & vbCrLf)
            .Append("	GETDATE() 更新日,           " & vbCrLf)
            .Append("	@Machine AS 登録ユーザ,         " & vbCrLf)
            .Append("	@Machine AS 更新ユーザ,         " & vbCrLf)
            ' Apart from the building columns, 削除フラグ is the only value taken from the source row,
            ' so copying a logically deleted row produces a copy that is also marked deleted.
            .Append("	削除フラグ       " & vbCrLf)
            ' The alias 案件情報データ is declared, but the column references use bare names. They
            ' resolve to the single table in FROM, the source rows.
            .Append("  FROM   案件情報 AS 案件情報データ " & vbCrLf)
            ' Every row whose number equals @SAnkenNo is copied. If several rows shared the source
            ' number, each would be inserted under the same destination number, and the count
            ' returned would match.
            .Append(" WHERE   案件番号 = @SAnkenNo " & vbCrLf)
        End With

        Return builder.ToString

    End Function

#End Region

End Class
End Namespace
