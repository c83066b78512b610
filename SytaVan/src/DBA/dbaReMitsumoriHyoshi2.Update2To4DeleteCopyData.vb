' Provides update, delete and copy statements for the Re見積表紙データ２ table, keyed by 見積番号. Each
' statement's SQL text is built by a private StringBuilder helper and run through the base class's
' ExecuteNonQuery with @-named parameters taken from an entityMitsumoriHyoshi2 or from plain
' strings. Update2, Update3 and Update4 each come in two overloads: one opens its own SQL Server
' connection and ReadCommitted transaction, calls the other and then commits or rolls back; the
' other only binds parameters and runs inside a transaction the caller owns. Delete0, Delete and
' CopyData exist only in the transaction form, so their caller must begin, commit and dispose the
' transaction. CopyData reads rows from Re見積表紙データ２ and inserts them into 見積表紙データ２ under a new
' 見積番号.
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity

Namespace DBA
  Partial Public Class dbaReMitsumoriHyoshi2
    Inherits DataAccessBase

    ''' <summary>
    ''' 見積表紙データ２を更新するSQLを作成する
    ''' </summary>
    Private Function CreateUpdateSQL() As String

      ' Builds an UPDATE that rewrites every listed column of the rows whose 見積番号 equals
      ' @MitsumoriNo, so whoever runs it must bind a parameter for every @name below. 見積番号 is also
      ' set from @MitsumoriNo, the same value the WHERE matches on, so it keeps its value.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE Re見積表紙データ２ " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append(" 見積番号     = @MitsumoriNo,  " & vbCrLf)
        .Append(" 見積管理番号 = @MitsumoriKanriNo,  " & vbCrLf)
        .Append(" 見積日付     = @MitsumoriDate,  " & vbCrLf)
        .Append(" 担当者コード = @TantoCode,  " & vbCrLf)
        .Append(" 担当者名     = @TantoName,  " & vbCrLf)
        .Append(" 見積種類     = @MitsumoriSyurui,  " & vbCrLf)
        .Append(" 更新日付     = @RevDate,  " & vbCrLf)
        .Append(" 得意先コード = @TokuisakiCode,  " & vbCrLf)
        .Append(" 得意先名称   = @TokuisakiName,  " & vbCrLf)
        .Append(" 得意先名称2  = @TokuisakiMei2,  " & vbCrLf)
        .Append(" 得意先担当者 = @TokuisakiTanto,  " & vbCrLf)
        .Append(" 工事名       = @KojiName,  " & vbCrLf)
        .Append(" 工事名２     = @KojiName2,  " & vbCrLf)
        .Append(" 施工場所     = @SekouBasyo,  " & vbCrLf)
        .Append(" 工期         = @Kouki,  " & vbCrLf)
        .Append(" 工期開始     = @KoukiStart,  " & vbCrLf)
        .Append(" 工期終了     = @KoukiEnd,  " & vbCrLf)
        .Append(" 支払条件     = @ShiharaiJyoken,  " & vbCrLf)
        .Append(" 有効期限     = @YukoKigen,  " & vbCrLf)
        .Append(" 備考１       = @Biko1,  " & vbCrLf)
        .Append(" 備考２       = @Biko2,  " & vbCrLf)
        .Append(" 備考３       = @Biko3,  " & vbCrLf)
        .Append(" 備考４       = @Biko4,  " & vbCrLf)
        .Append(" 備考５       = @Biko5,  " & vbCrLf)
        .Append(" 備考検索ワーク = @BikoWork,  " & vbCrLf)
        ' These amount and ratio columns are also written on their own by CreateUpdateSQL4, which
        ' leaves 税率 out.
        .Append(" 見積金額     = @MitsumoriKin,  " & vbCrLf)
        .Append(" 原価金額     = @GenkaKin,  " & vbCrLf)
        .Append(" 粗利金額     = @ArariKin,  " & vbCrLf)
        .Append(" 粗利率       = @ArariRitsu,  " & vbCrLf)
        .Append(" 税率         = @ZeiRitsu,  " & vbCrLf)
        .Append(" 消費税       = @SyohiZei,  " & vbCrLf)
        .Append(" 見積金額税込 = @MitsumoriKinZeikomi,  " & vbCrLf)
        .Append(" NET金額      = @NetKingaku,  " & vbCrLf)
        .Append(" NET粗利金額  = @NetArariKingaku,  " & vbCrLf)
        .Append(" NET粗利率    = @NetArariRitsu,  " & vbCrLf)
        ' The same column is written alone by CreateUpdateSQL3.
        .Append(" 現在使用端末番号 = @ShiyoTanmatsu,  " & vbCrLf)
        .Append(" 部門コード   = @BumonCode,  " & vbCrLf)
        .Append(" 部門名称     = @BumonName,  " & vbCrLf)
        .Append(" 工事区分１   = @KojiKubun1,  " & vbCrLf)
        .Append(" 工事区分１名称 = @KojiKubun1Name,  " & vbCrLf)
        .Append(" 工事区分２   = @KojiKubun2,  " & vbCrLf)
        .Append(" 工事区分２名称 = @KojiKubun2Name,  " & vbCrLf)
        .Append(" 契約金額     = @KeiyakuKin,  " & vbCrLf)
        .Append(" 契約日       = @KeiyakuDate,  " & vbCrLf)
        .Append(" 構造         = @Kouzou,  " & vbCrLf)
        .Append(" 用途         = @Youto,  " & vbCrLf)
        .Append(" 地上階数     = @ChijyouKaisu,  " & vbCrLf)
        .Append(" 地下階数     = @ChikaKaisu,  " & vbCrLf)
        .Append(" 高さ         = @Takasa,  " & vbCrLf)
        .Append(" 棟屋         = @Muneya,  " & vbCrLf)
        .Append(" 棟数         = @Munesu,  " & vbCrLf)
        .Append(" 戸数         = @Kosu,  " & vbCrLf)
        .Append(" 敷地面積     = @Shikichi,  " & vbCrLf)
        .Append(" 建設面積     = @Kensetsu,  " & vbCrLf)
        .Append(" 延床面積     = @Nobetoko,  " & vbCrLf)
        .Append(" 建蔽率       = @Kenpei,  " & vbCrLf)
        .Append(" 坪原価       = @TsuboGenka,  " & vbCrLf)
        .Append(" 坪提出       = @TsuboTeisyutu,  " & vbCrLf)
        .Append(" 入札日       = @NyusatsuDate,  " & vbCrLf)
        .Append(" 入札金額     = @NyusatsuKin,  " & vbCrLf)
        .Append(" 落札日       = @RakusatsuDate,  " & vbCrLf)
        .Append(" 落札金額     = @RakusatsuKin,  " & vbCrLf)
        .Append(" 落札会社     = @RakusatsuKaisya,  " & vbCrLf)
        .Append(" 特記事項101  = @Toki01,  " & vbCrLf)
        .Append(" 特記事項102  = @Toki02,  " & vbCrLf)
        .Append(" 特記事項103  = @Toki03,  " & vbCrLf)
        .Append(" 特記事項104  = @Toki04,  " & vbCrLf)
        .Append(" 特記事項105  = @Toki05,  " & vbCrLf)
        .Append(" 特記事項106  = @Toki06,  " & vbCrLf)
        .Append(" 特記事項107  = @Toki07,  " & vbCrLf)
        .Append(" 特記事項108  = @Toki08,  " & vbCrLf)
        .Append(" 特記事項109  = @Toki09,  " & vbCrLf)
        .Append(" 特記事項110  = @Toki10,  " & vbCrLf)
        .Append(" 特記事項201  = @Toki201,  " & vbCrLf)
        .Append(" 特記事項202  = @Toki202,  " & vbCrLf)
        .Append(" 特記事項203  = @Toki203,  " & vbCrLf)
        .Append(" 特記事項204  = @Toki204,  " & vbCrLf)
        .Append(" 特記事項205  = @Toki205,  " & vbCrLf)
        .Append(" 特記事項206  = @Toki206,  " & vbCrLf)
        .Append(" 特記事項207  = @Toki207,  " & vbCrLf)
        .Append(" 特記事項208  = @Toki208,  " & vbCrLf)
        .Append(" 特記事項209  = @Toki209,  " & vbCrLf)
        .Append(" 特記事項210  = @Toki210,  " & vbCrLf)
        .Append(" メモ01       = @Memo1,  " & vbCrLf)
        .Append(" メモ02       = @Memo2,  " & vbCrLf)
        .Append(" メモ03       = @Memo3,  " & vbCrLf)
        .Append(" メモ04       = @Memo4,  " & vbCrLf)
        .Append(" メモ05       = @Memo5,  " & vbCrLf)
        .Append(" メモ06       = @Memo6,  " & vbCrLf)
        .Append(" メモ07       = @Memo7,  " & vbCrLf)
        .Append(" メモ08       = @Memo8,  " & vbCrLf)
        .Append(" メモ09       = @Memo9,  " & vbCrLf)
        .Append(" メモ10       = @Memo10,  " & vbCrLf)
        .Append(" 見積仕様01   = @MitsumoriShiyo01,  " & vbCrLf)
        .Append(" 見積仕様02   = @MitsumoriShiyo02,  " & vbCrLf)
        .Append(" 見積仕様03   = @MitsumoriShiyo03,  " & vbCrLf)
        .Append(" 見積仕様04   = @MitsumoriShiyo04,  " & vbCrLf)
        .Append(" 見積仕様05   = @MitsumoriShiyo05,  " & vbCrLf)
        .Append(" 見積仕様06   = @MitsumoriShiyo06,  " & vbCrLf)
        .Append(" 見積仕様07   = @MitsumoriShiyo07,  " & vbCrLf)
        .Append(" 見積仕様08   = @MitsumoriShiyo08,  " & vbCrLf)
        .Append(" 見積仕様09   = @MitsumoriShiyo09,  " & vbCrLf)
        .Append(" 見積仕様10   = @MitsumoriShiyo10,  " & vbCrLf)
        .Append(" チェック0    = @Check0,  " & vbCrLf)
        .Append(" チェック1    = @Check1,  " & vbCrLf)
        .Append(" チェック2    = @Check2,  " & vbCrLf)
        .Append(" チェック3    = @Check3,  " & vbCrLf)
        .Append(" 工事データ有無 = @KojiDataUmu,  " & vbCrLf)
        .Append(" 工事番号     = @KojiNo,  " & vbCrLf)
        .Append(" 工事台帳登録日 = @KojiDaicyoDate,  " & vbCrLf)
        .Append(" 状況コード   = @JyokyoCode,  " & vbCrLf)
        .Append(" 状況         = @jyokyo,  " & vbCrLf)
        .Append(" 代表見積     = @DaihyoMitsumori,  " & vbCrLf)
        .Append(" 見積承認申請担当者コード = @MitsumoriSyoninTantoCD,  " & vbCrLf)
        .Append(" 見積承認申請日付 = @MitsumoriSyoninHizuke,  " & vbCrLf)
        .Append(" 見積承認設定コード = @MitsumoriSyoninSetteiCD,  " & vbCrLf)
        .Append(" 見積承認状態コード = @MitsumoriSyoninJotaiCD,  " & vbCrLf)
        .Append(" 受注承認申請担当者コード = @JyucyuSyoninTantoCD,  " & vbCrLf)
        .Append(" 受注承認申請日付 = @JyucyuSyoninHizuke,  " & vbCrLf)
        .Append(" 受注承認設定コード = @JyucyuSyoninSetteiCD,  " & vbCrLf)
        .Append(" 受注承認状態コード = @JyucyuSyoninJotaiCD,  " & vbCrLf)
        .Append(" 送信端末番号 = @SoshinTanmatsuNo,  " & vbCrLf)
        .Append(" 送信日       = @SoshinBi,  " & vbCrLf)
        .Append(" 送信時間     = @SoshinJikan,  " & vbCrLf)
        .Append(" 建物番号     = @TatemonoNo,  " & vbCrLf)
        .Append(" 建物名称     = @TatemonoMei,  " & vbCrLf)
        ' 更新日, 更新ユーザ and 削除フラグ are also written on their own by CreateUpdateSQL2.
        .Append(" 更新日       = @KoshinBi,  " & vbCrLf)
        .Append(" 更新ユーザ   = @KoshinUser,  " & vbCrLf)
        .Append(" 削除フラグ   = @DelFlg,  " & vbCrLf)
        .Append(" 物件更新日   = @BukkenKoshinBi,  " & vbCrLf)
        ' The last SET item has no trailing comma. Adding a column after it needs a comma added
        ' here, or the statement will not parse.
        .Append(" 物件更新ユーザ = @BukkenKoshinUser  " & vbCrLf)
        .Append(" WHERE " & vbCrLf)
        ' The match is on 見積番号 alone, so every row with that number is rewritten, and none is
        ' touched when the number is absent.
        .Append(vbTab & "見積番号          =  @MitsumoriNo        " & vbCrLf)


      End With

      '戻り
      Return sql.ToString

    End Function


    ''' <summary>
    ''' 引数に渡されたEntityの内容で1レコードを更新(トランザクション対応)する
    ''' </summary>
    Public Function Update2(ByVal entity As entityMitsumoriHyoshi2) As Integer

      ' Runs the transaction overload in a transaction of its own, so the update either commits
      ' whole or is rolled back whole.
      Dim result As Integer = 0
      ' The connection comes from the base class's GetConnection with fixed arguments that pick a
      ' SQL Server connection. Update3 and Update4 pass the same arguments.
      Dim cn As IDbConnection = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
      ' tran stays Nothing until BeginTransaction succeeds, and the Catch and Finally blocks test
      ' for that before using it.
      Dim tran As IDbTransaction = Nothing

      Try

        ' The connection must be open before BeginTransaction can be called on it.
        cn.Open()

        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

        ' The transaction overload binds the parameters and runs the SQL. Its result is passed
        ' back unchanged once the commit succeeds.
        result = Update2(tran, entity)

        tran.Commit()

      Catch ex As Exception

        ' If Open or BeginTransaction threw, tran is still Nothing and there is nothing to roll
        ' back.
        If Not IsNothing(tran) Then
          tran.Rollback()
        End If

        ' A bare Throw rethrows the original exception with its stack trace, so the caller sees
        ' the database error after the rollback.
        Throw

      Finally
        ' Finally runs on success and on failure. It disposes the transaction before the
        ' connection it belongs to.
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
    ''' 引数に渡されたEntityの内容で1レコードを更新(トランザクション対応)する
    ''' </summary>
    Public Function Update2(ByVal tran As IDbTransaction _
                          , ByVal entity As entityMitsumoriHyoshi2) As Integer

      ' Writes only 更新日, 更新ユーザ and 削除フラグ for the rows of entity.MitsumoriNo. It runs in the
      ' caller's transaction and neither commits nor rolls back.
      Dim result As Integer = 0
      Dim params(7) As IDataParameter

      params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

      ' A time-only Date literal means midnight of 1 January of year 1, the default of an
      ' unassigned Date. An entity whose KoshinBi was never set therefore stores NULL instead of
      ' that year-1 date, while any real value, e.g. today at 10:30, is sent as it is.
      If entity.KoshinBi = #12:00:00 AM# Then
        params(1) = CreateHasSettedParameter("@KoshinBi", DBNull.Value)
      Else
        params(1) = CreateHasSettedParameter("@KoshinBi", entity.KoshinBi)
      End If

      params(2) = CreateHasSettedParameter("@KoshinUser", entity.KoshinUser)

      params(3) = CreateHasSettedParameter("@DelFlg", entity.DelFlg)

      ' The parameter names bound above must match the @names in CreateUpdateSQL2, and the SQL
      ' text is rebuilt on each call.
      result = ExecuteNonQuery(tran _
                             , CommandType.Text _
                             , CreateUpdateSQL2 _
                             , params)
      Return result

    End Function

    ''' <summary>
    ''' 表紙データ２を更新するSQLを作成する
    ''' </summary>
    Private Function CreateUpdateSQL2() As String

      ' Setting 削除フラグ here is what can make a row eligible for Delete, whose WHERE also requires
      ' 削除フラグ = 'True'.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE Re見積表紙データ２ " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append(" 更新日              =  @KoshinBi,          " & vbCrLf)
        .Append(" 更新ユーザ          =  @KoshinUser,        " & vbCrLf)
        ' This is the final SET item, so it has no trailing comma.
        .Append(" 削除フラグ          =  @DelFlg             " & vbCrLf)
        .Append(" WHERE " & vbCrLf)
        .Append(vbTab & "見積番号          =  @MitsumoriNo        " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function

    ''' <summary>
    ''' 引数に渡されたEntityの内容で1レコードを更新(トランザクション対応)する
    ''' </summary>
    Public Function Update3(ByVal entity As entityMitsumoriHyoshi2) As Integer

      ' Follows the same open, begin, delegate, commit, rollback-and-rethrow and dispose sequence
      ' as the entity-only Update2, but delegates to the transaction overload of Update3.
      Dim result As Integer = 0
      Dim cn As IDbConnection = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
      Dim tran As IDbTransaction = Nothing

      Try

        cn.Open()

        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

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
        If Not IsNothing(cn) Then
          cn.Dispose()
        End If
      End Try

      Return result

    End Function

    ''' <summary>
    ''' 引数に渡されたEntityの内容で1レコードを更新(トランザクション対応)する
    ''' </summary>
    Public Function Update3(ByVal tran As IDbTransaction _
                          , ByVal entity As entityMitsumoriHyoshi2) As Integer

      ' Writes only 現在使用端末番号 for the rows of entity.MitsumoriNo, inside the caller's transaction.
      ' Whatever ShiyoTanmatsu holds is bound as it is, with no default-value check like the one
      ' Update2 applies to KoshinBi.
      Dim result As Integer = 0
      Dim params(1) As IDataParameter

      params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

      params(1) = CreateHasSettedParameter("@ShiyoTanmatsu", entity.ShiyoTanmatsu)

      result = ExecuteNonQuery(tran _
                             , CommandType.Text _
                             , CreateUpdateSQL3 _
                             , params)
      Return result

    End Function

    ''' <summary>
    ''' 現在使用端末番号を更新するSQLを作成する
    ''' </summary>
    Private Function CreateUpdateSQL3() As String

      ' A single-column UPDATE, keyed by 見積番号 like the other statements in this class.
      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE Re見積表紙データ２ " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append(" 現在使用端末番号    =  @ShiyoTanmatsu       " & vbCrLf)
        .Append(" WHERE " & vbCrLf)
        .Append(vbTab & "見積番号          =  @MitsumoriNo          " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function

    ''' <summary>
    ''' Updates the amount and ratio columns of one estimate in a transaction of its own. It uses
    ''' the same connection arguments and the same commit, rollback and dispose steps as Update2 and
    ''' Update3.
    ''' </summary>
    Public Overloads Function Update4(ByVal entity As entityMitsumoriHyoshi2) As Integer

      Dim result As Integer = 0
      Dim cn As IDbConnection = GetConnection("1", "大手門", "", ConnectionType.SqlServer)
      Dim tran As IDbTransaction = Nothing

      Try

        cn.Open()

        tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

        result = Update4(tran, entity)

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
    ''' Transaction overload: it binds 見積番号 plus nine amount and ratio values and runs
    ''' CreateUpdateSQL4 without committing.
    ''' </summary>
    Public Overloads Function Update4(ByVal tran As IDbTransaction _
                           , ByVal entity As entityMitsumoriHyoshi2) As Integer

      Dim result As Integer = 0
      Dim params(9) As IDataParameter

      params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

      ' The parameters are bound under their @names, which the SQL text references. Their order
      ' here differs from the SET clause order.
      params(1) = CreateHasSettedParameter("@MitsumoriKin", entity.MitsumoriKin)
      params(2) = CreateHasSettedParameter("@SyohiZei", entity.SyohiZei)
      params(3) = CreateHasSettedParameter("@MitsumoriKinZeikomi", entity.MitsumoriKinZeikomi)
      params(4) = CreateHasSettedParameter("@GenkaKin", entity.GenkaKin)
      params(5) = CreateHasSettedParameter("@ArariKin", entity.ArariKin)
      params(6) = CreateHasSettedParameter("@ArariRitsu", entity.ArariRitsu)
      params(7) = CreateHasSettedParameter("@NetKingaku", entity.NetKingaku)
      params(8) = CreateHasSettedParameter("@NetArariKingaku", entity.NetArariKingaku)
      params(9) = CreateHasSettedParameter("@NetArariRitsu", entity.NetArariRitsu)

      result = ExecuteNonQuery(tran _
                             , CommandType.Text _
                             , CreateUpdateSQL4 _
                             , params)

      Return result

    End Function

    ''' <summary>
    ''' Sets the nine amount and ratio columns but not 税率, so 消費税 and 見積金額税込 change while the stored
    ''' tax rate stays as it was.
    ''' </summary>
    Private Function CreateUpdateSQL4() As String

      Dim sql As New StringBuilder
      With sql
        .Append("UPDATE Re見積表紙データ２ " & vbCrLf)
        .Append("SET " & vbCrLf)
        .Append(" 見積金額     = @MitsumoriKin,  " & vbCrLf)
        .Append(" 原価金額     = @GenkaKin,  " & vbCrLf)
        .Append(" 粗利金額     = @ArariKin,  " & vbCrLf)
        .Append(" 粗利率       = @ArariRitsu,  " & vbCrLf)
        .Append(" 消費税       = @SyohiZei,  " & vbCrLf)
        .Append(" 見積金額税込 = @MitsumoriKinZeikomi,  " & vbCrLf)
        .Append(" NET金額      = @NetKingaku,  " & vbCrLf)
        .Append(" NET粗利金額  = @NetArariKingaku,  " & vbCrLf)
        ' This is the last SET item, so it has no trailing comma.
        .Append(" NET粗利率    = @NetArariRitsu  " & vbCrLf)
        .Append(" WHERE " & vbCrLf)
        .Append(vbTab & "見積番号          =  @MitsumoriNo          " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function

    ''' <summary>
    ''' Removes every row of Re見積表紙データ２, with no parameters, inside the caller's transaction. The
    ''' caller can still roll the whole removal back before committing.
    ''' </summary>
    Public Function Delete0(ByVal tran As IDbTransaction) As Integer

      Dim result As Integer = 0

      result = ExecuteNonQuery(tran _
                               , CommandType.Text _
                               , CreateDeleteSQL0)

      '戻り
      Return result

    End Function

    ''' <summary>
    ''' The statement has no WHERE clause, so it targets the whole table.
    ''' </summary>
    Private Function CreateDeleteSQL0() As String

      Dim sql As New StringBuilder
      With sql

        .Append("DELETE FROM Re見積表紙データ２ " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function

    ''' <summary>
    ''' Physically deletes the rows of entity.MitsumoriNo, but only those already flagged in 削除フラグ,
    ''' within the caller's transaction.
    ''' </summary>
    Public Function Delete(ByVal tran As IDbTransaction _
                             , ByVal entity As entityMitsumoriHyoshi2) As Integer

      Dim result As Integer = 0
      Dim params(2) As IDataParameter

      ' Only @MitsumoriNo is bound, and it is the only parameter the SQL from CreateDeleteSQL
      ' references.
      params(0) = CreateHasSettedParameter("@MitsumoriNo", entity.MitsumoriNo)

      result = ExecuteNonQuery(tran _
                               , CommandType.Text _
                               , CreateDeleteSQL _
                               , params)
      Return result

    End Function

    ''' <summary>
    ''' 物理削除を行うSQLを作成する
    ''' </summary>
    Private Function CreateDeleteSQL() As String

      Dim sql As New StringBuilder
      With sql

        .Append("DELETE FROM Re見積表紙データ２ " & vbCrLf)
        ' Both conditions must hold. A row first flagged through Update2 and then passed here is
        ' removed, while a row with the same number whose 削除フラグ is not 'True' stays in place and
        ' is not counted.
        .Append("WHERE " & vbCrLf)
        .Append(vbTab & "見積番号   = @MitsumoriNo " & vbCrLf)
        .Append(" AND " & vbCrLf)
        .Append(vbTab & "削除フラグ = 'True'       " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function

    ''' <summary>
    ''' Copies the rows of Re見積表紙データ２ numbered strSMitsumoriNo into 見積表紙データ２ under strDMitsumoriNo.
    ''' strMachine is stamped into the four user positions and the server time into the four date
    ''' positions. It runs in the caller's transaction, and when no source row matches, nothing is
    ''' inserted.
    ''' </summary>
    Public Function CopyData(ByVal tran As IDbTransaction _
                                    , ByVal strSMitsumoriNo As String _
                                    , ByVal strDMitsumoriNo As String _
                                    , ByVal strMachine As String) As Integer

      Dim result As Integer = 0

      ' Bound as @Space. This local value, not the source row, fills the position right after 建物名称
      ' in the copied row.
      Dim spinKjSpace As String = String.Empty
      Dim params(3) As IDataParameter

      ' @SMitsumoriNo selects the source rows and @DMitsumoriNo replaces their 見積番号 in the copy.
      ' Passing the same value for both inserts rows that carry the source's own number.
      params(0) = CreateHasSettedParameter("@SMitsumoriNo", strSMitsumoriNo)
      params(1) = CreateHasSettedParameter("@DMitsumoriNo", strDMitsumoriNo)
      params(2) = CreateHasSettedParameter("@Machine", strMachine)
      params(3) = CreateHasSettedParameter("@Space", spinKjSpace)

      ' The INSERT and the SELECT run as one statement in the given transaction, so a failure
      ' leaves no partial copy once the caller rolls back.
      result = ExecuteNonQuery(tran _
                               , CommandType.Text _
                               , CreateCopySQL _
                               , params)

      '戻り
      Return result

    End Function

    ''' <summary>
    ''' The INSERT ... SELECT has no column list, so the values land in the target's columns by
    ''' position, not by the aliases written here. The select list must follow the exact column
    ''' order of 見積表紙データ２, and adding or moving a column there needs the same change here.
    ''' </summary>
    Private Function CreateCopySQL() As String

      Dim sql As New StringBuilder
      With sql

        .Append("INSERT INTO 見積表紙データ２ " & vbCrLf)
        .Append(" SELECT              " & vbCrLf)
        ' The first position takes the destination number instead of the source row's 見積番号.
        .Append(vbTab & "@DMitsumoriNo,    " & vbCrLf)
        .Append(vbTab & "見積管理番号,     " & vbCrLf)
        .Append(vbTab & "見積日付,         " & vbCrLf)
        .Append(vbTab & "担当者コード,     " & vbCrLf)
        .Append(vbTab & "担当者名,         " & vbCrLf)
        .Append(vbTab & "見積種類,         " & vbCrLf)
        .Append(vbTab & "更新日付,         " & vbCrLf)
        .Append(vbTab & "得意先コード,     " & vbCrLf)
        .Append(vbTab & "得意先名称,       " & vbCrLf)
        .Append(vbTab & "得意先名称2,      " & vbCrLf)
        .Append(vbTab & "得意先担当者,     " & vbCrLf)
        .Append(vbTab & "工事名,           " & vbCrLf)
        .Append(vbTab & "工事名２,         " & vbCrLf)
        .Append(vbTab & "施工場所,         " & vbCrLf)
        .Append(vbTab & "工期,             " & vbCrLf)
        .Append(vbTab & "工期開始,         " & vbCrLf)
        .Append(vbTab & "工期終了,         " & vbCrLf)
        .Append(vbTab & "支払条件,         " & vbCrLf)
        .Append(vbTab & "有効期限,         " & vbCrLf)
        .Append(vbTab & "備考１,           " & vbCrLf)
        .Append(vbTab & "備考２,           " & vbCrLf)
        .Append(vbTab & "備考３,           " & vbCrLf)
        .Append(vbTab & "備考４,           " & vbCrLf)
        .Append(vbTab & "備考５,           " & vbCrLf)
        .Append(vbTab & "備考検索ワーク,   " & vbCrLf)
        .Append(vbTab & "見積金額,         " & vbCrLf)
        .Append(vbTab & "原価金額,         " & vbCrLf)
        .Append(vbTab & "粗利金額,         " & vbCrLf)
        .Append(vbTab & "粗利率,           " & vbCrLf)
        .Append(vbTab & "税率,             " & vbCrLf)
        .Append(vbTab & "消費税,           " & vbCrLf)
        .Append(vbTab & "見積金額税込,     " & vbCrLf)
        .Append(vbTab & "NET金額,          " & vbCrLf)
        .Append(vbTab & "NET粗利金額,      " & vbCrLf)
        .Append(vbTab & "NET粗利率,        " & vbCrLf)
        .Append(vbTab & "現在使用端末番号, " & vbCrLf)
        .Append(vbTab & "部門コード,       " & vbCrLf)
        .Append(vbTab & "部門名称,         " & vbCrLf)
        .Append(vbTab & "工事区分１,       " & vbCrLf)
        .Append(vbTab & "工事区分１名称,   " & vbCrLf)
        .Append(vbTab & "工事区分２,       " & vbCrLf)
        .Append(vbTab & "工事区分２名称,   " & vbCrLf)
        .Append(vbTab & "契約金額,         " & vbCrLf)
        .Append(vbTab & "契約日,           " & vbCrLf)
        .Append(vbTab & "構造,             " & vbCrLf)
        .Append(vbTab & "用途,             " & vbCrLf)
        .Append(vbTab & "地上階数,         " & vbCrLf)
        .Append(vbTab & "地下階数,         " & vbCrLf)
        .Append(vbTab & "高さ,             " & vbCrLf)
        .Append(vbTab & "棟屋,             " & vbCrLf)
        .Append(vbTab & "棟数,             " & vbCrLf)
        .Append(vbTab & "戸数,             " & vbCrLf)
        .Append(vbTab & "敷地面積,         " & vbCrLf)
        .Append(vbTab & "建設面積,         " & vbCrLf)
        .Append(vbTab & "延床面積,         " & vbCrLf)
        .Append(vbTab & "建蔽率,           " & vbCrLf)
        .Append(vbTab & "坪原価,           " & vbCrLf)
        .Append(vbTab & "坪提出,           " & vbCrLf)
        .Append(vbTab & "入札日,           " & vbCrLf)
        .Append(vbTab & "入札金額,         " & vbCrLf)
        .Append(vbTab & "落札日,           " & vbCrLf)
        .Append(vbTab & "落札金額,         " & vbCrLf)
        .Append(vbTab & "落札会社,         " & vbCrLf)
        .Append(vbTab & "特記事項101,         " & vbCrLf)
        .Append(vbTab & "特記事項102,         " & vbCrLf)
        .Append(vbTab & "特記事項103,         " & vbCrLf)
        .Append(vbTab & "特記事項104,         " & vbCrLf)
        .Append(vbTab & "特記事項105,         " & vbCrLf)
        .Append(vbTab & "特記事項106,         " & vbCrLf)
        .Append(vbTab & "特記事項107,         " & vbCrLf)
        .Append(vbTab & "特記事項108,         " & vbCrLf)
        .Append(vbTab & "特記事項109,         " & vbCrLf)
        .Append(vbTab & "特記事項110,         " & vbCrLf)
        .Append(vbTab & "特記事項201,         " & vbCrLf)
        .Append(vbTab & "特記事項202,         " & vbCrLf)
        .Append(vbTab & "特記事項203,         " & vbCrLf)
        .Append(vbTab & "特記事項204,         " & vbCrLf)
        .Append(vbTab & "特記事項205,         " & vbCrLf)
        .Append(vbTab & "特記事項206,         " & vbCrLf)
        .Append(vbTab & "特記事項207,         " & vbCrLf)
        .Append(vbTab & "特記事項208,         " & vbCrLf)
        .Append(vbTab & "特記事項209,         " & vbCrLf)
        .Append(vbTab & "特記事項210,         " & vbCrLf)
        .Append(vbTab & "メモ01,         " & vbCrLf)
        .Append(vbTab & "メモ02,         " & vbCrLf)
        .Append(vbTab & "メモ03,         " & vbCrLf)
        .Append(vbTab & "メモ04,         " & vbCrLf)
        .Append(vbTab & "メモ05,         " & vbCrLf)
        .Append(vbTab & "メモ06,         " & vbCrLf)
        .Append(vbTab & "メモ07,         " & vbCrLf)
        .Append(vbTab & "メモ08,         " & vbCrLf)
        .Append(vbTab & "メモ09,         " & vbCrLf)
        .Append(vbTab & "メモ10,         " & vbCrLf)
        .Append(vbTab & "見積仕様01,         " & vbCrLf)
        .Append(vbTab & "見積仕様02,         " & vbCrLf)
        .Append(vbTab & "見積仕様03,         " & vbCrLf)
        .Append(vbTab & "見積仕様04,         " & vbCrLf)
        .Append(vbTab & "見積仕様05,         " & vbCrLf)
        .Append(vbTab & "見積仕様06,         " & vbCrLf)
        .Append(vbTab & "見積仕様07,         " & vbCrLf)
        .Append(vbTab & "見積仕様08,         " & vbCrLf)
        .Append(vbTab & "見積仕様09,         " & vbCrLf)
        .Append(vbTab & "見積仕様10,         " & vbCrLf)
        .Append(vbTab & "チェック0,         " & vbCrLf)
        .Append(vbTab & "チェック1,         " & vbCrLf)
        .Append(vbTab & "チェック2,         " & vbCrLf)
        .Append(vbTab & "チェック3,         " & vbCrLf)
        .Append(vbTab & "工事データ有無,    " & vbCrLf)
        .Append(vbTab & "工事番号,          " & vbCrLf)
        .Append(vbTab & "工事台帳登録日,    " & vbCrLf)
        .Append(vbTab & "状況コード,        " & vbCrLf)
        .Append(vbTab & "状況,              " & vbCrLf)
        .Append(vbTab & "代表見積,          " & vbCrLf)
        .Append(vbTab & "見積承認申請担当者コード,  " & vbCrLf)
        .Append(vbTab & "見積承認申請日付,          " & vbCrLf)
        .Append(vbTab & "見積承認設定コード,        " & vbCrLf)
        .Append(vbTab & "見積承認状態コード,        " & vbCrLf)
        .Append(vbTab & "受注承認申請担当者コード,  " & vbCrLf)
        .Append(vbTab & "受注承認申請日付,          " & vbCrLf)
        .Append(vbTab & "受注承認設定コード,        " & vbCrLf)
        .Append(vbTab & "受注承認状態コード,        " & vbCrLf)
        .Append(vbTab & "送信端末番号,      " & vbCrLf)
        .Append(vbTab & "送信日,           " & vbCrLf)
        .Append(vbTab & "送信時間,         " & vbCrLf)
        .Append(vbTab & "建物番号,         " & vbCrLf)
        .Append(vbTab & "建物名称,         " & vbCrLf)
        ' Source values stop after 建物名称, except for 削除フラグ: @Space, the copied delete flag, server
        ' dates and @Machine fill the remaining positions.
        .Append(vbTab & "@Space,    " & vbCrLf)
        .Append(vbTab & "削除フラグ,       " & vbCrLf)
        ' The aliases 登録日, 更新日 and the like are labels only. Positional insertion ignores them, so
        ' renaming them changes nothing.
        .Append(vbTab & "GETDATE() 登録日,           " & vbCrLf)
        .Append(vbTab & "GETDATE() 更新日,           " & vbCrLf)
        ' @Machine is used four times, once for each user position after the dates, so all four
        ' receive strMachine.
        .Append(vbTab & "@Machine,       " & vbCrLf)
        .Append(vbTab & "@Machine,       " & vbCrLf)
        .Append(vbTab & "GETDATE() 物件登録日,           " & vbCrLf)
        .Append(vbTab & "GETDATE() 物件更新日,           " & vbCrLf)
        .Append(vbTab & "@Machine,       " & vbCrLf)
        .Append(vbTab & "@Machine        " & vbCrLf)
        .Append("  FROM   Re見積表紙データ２ " & vbCrLf)
        ' Only rows whose 見積番号 equals @SMitsumoriNo are read. The source table is not changed by
        ' the copy.
        .Append(" WHERE   Re見積表紙データ２.見積番号 = @SMitsumoriNo " & vbCrLf)

      End With

      '戻り
      Return sql.ToString

    End Function



  End Class
End Namespace
