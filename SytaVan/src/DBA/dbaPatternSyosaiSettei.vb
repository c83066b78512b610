' Reads and writes rows of the パターン詳細設定マスタ table, where each row is keyed by a pattern code and a
' middle-category code and holds ten rate values. Every public method builds its SQL text in a
' private StringBuilder helper, binds values as named parameters, and runs the statement through
' MelleRa.DBA.Helper. Read methods fetch a connection from the helper and pass it straight to
' ExecuteDataset. Write methods either join a transaction supplied by the caller, or, in the
' one-argument overloads, open their own connection and ReadCommitted transaction around the same
' code path. Read methods return Nothing rather than an empty result, and the entity converters
' only look at the first row.
Option Explicit On

Imports EvmeFen.Converter
Imports SytaVan.Base
Imports MelleRa
Imports System.Text
Imports SytaVan.Entity

Namespace DBA
''' <summary>
''' 資材　パターン詳細設定マスタSQL処理クラス
''' </summary>
''' <remarks></remarks>
Public Class dbaPatternSyosaiSettei
    Inherits MelleRa.DBA.DataAccessBase

#Region "Deleteを行う"
    ''' <summary>
    ''' 資材　パターン詳細設定マスタDELETE処理を行う
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">資材　パターン詳細設定マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Delete1(ByVal tran As System.Data.IDbTransaction, _
                            ByVal entity As entityPatternSyosaiSettei) As Integer

        Dim params(1) As System.Data.IDataParameter


        ' The pattern code is the only filter, so one call removes every middle-category row
        ' stored under that pattern code, not a single row.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@PatternCode", entity.PatternCode)
        ' The statement runs inside the caller's transaction and nothing is committed here, so the
        ' caller decides whether to commit or roll back; the value returned is whatever the
        ' helper's ExecuteNonQuery reports.
        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateDeleteSQL1, params)

    End Function


    ''' <summary>
    ''' 資材　パターン詳細設定マスタDELETE SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateDeleteSQL1() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("DELETE FROM パターン詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            ' The placeholder name must stay identical to the parameter name created in Delete1,
            ' or the value will not bind.
            .Append(vbTab & "パターンコード = @PatternCode ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()
    End Function

#End Region

#Region "資材　パターン詳細設定マスタの一覧データを取得する（直接SQL文を発行する場合）"
    ''' <summary>
    ''' 資材　パターン詳細設定マスタの一覧データを取得する
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData() As DataTable

        Dim ds As DataSet

        ' The connection is obtained from the helper and handed directly to ExecuteDataset; this
        ' method neither opens nor disposes it itself.
        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)

        ' A missing dataset, a missing first table, or a table with zero rows all fall through to
        ' Return Nothing, so callers must test for Nothing instead of counting rows in an empty
        ' table.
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
    ''' 資材　パターン詳細設定マスタの一覧取得用SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL() As String

        Dim sbSQL As New StringBuilder


        With sbSQL
            .Append("Select ")
            .Append(vbCrLf)
            ' Selecting * means the returned columns follow the table definition; ordering by
            ' pattern code and then middle-category code keeps each pattern's rows next to each
            ' other.
            .Append(vbTab & "*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append(vbTab & "パターン詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード, 中分類コード ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

#End Region

#Region "資材　パターン詳細設定マスタの一覧データを取得する（パラメータからのSQL文発行用）"
    ''' <summary>
    ''' 資材　パターン詳細設定マスタの一覧データ（パラメータからのSQL文発行用）
    ''' </summary>
    ''' <param name="strPatternCode">パターンコード</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function SelectListData2(ByVal strPatternCode As Integer) As DataTable

        ' ArySearch gathers parameter entries while the SQL text is being built, and clsParam
        ' later turns them into sqlParams, so the SQL must be built before ConvArrayToParam runs.
        Dim ArySearch As New ArrayList
        Dim clsParam As New ParamController

        Dim ds As DataSet

        ' sqlParams is sized for one entry, which is the single parameter that CreateListDataSQL2
        ' attaches.
        Dim sqlParams(0) As System.Data.IDataParameter

        '2.SQL文取得
        Dim strSQL As String = CreateListDataSQL2(strPatternCode, ArySearch, clsParam)

        '3.パラメータ設定
        clsParam.ConvArrayToParam(ArySearch, sqlParams)

        '4.データセット取得
        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, strSQL, sqlParams)

        ' Same empty-result rule as SelectListData: no rows gives Nothing, not an empty table.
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
    ''' 資材　パターン詳細設定マスタの一覧取得用SQL文（パラメータからのSQL文発行用）を取得する
    ''' </summary>
    ''' <param name="strPatternCode">パターンコード</param>
    ''' <param name="ArySearch">パラメータ対象配列</param>
    ''' <param name="clsParam">パラメータ対象配列（実体）</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL2(ByVal strPatternCode As Integer, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String

        ' This overload takes arguments and lists the twelve columns explicitly, so the table
        ' returned to SelectListData2 has exactly these columns in this order, whatever else the
        ' table holds.
        Dim sbSQL As New StringBuilder

        With sbSQL
            .Append("Select  ")
            .Append("            ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード,  ")
            .Append(vbCrLf)
            .Append(vbTab & "中分類コード,    ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_原価率, ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_見積率, ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_原価率,     ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_見積率,     ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_原価率, ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_見積率, ")
            .Append(vbCrLf)
            .Append(vbTab & "歩掛調整率,      ")
            .Append(vbCrLf)
            .Append(vbTab & "雑材率,          ")
            .Append(vbCrLf)
            .Append(vbTab & "その他率,        ")
            .Append(vbCrLf)
            .Append(vbTab & "利益率           ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append(vbTab & "パターン詳細設定マスタ     ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード <> ''  ")
            .Append(vbCrLf)
            .Append(" AND ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード =  @strPatternCode  ")
            .Append(vbCrLf)
            ' The value is registered in ArySearch at the same point its placeholder is appended,
            ' which keeps the SQL text and the parameter list in step; the value is bound, not
            ' spliced into the string.
            clsParam.AttachParameter(ArySearch, "@strPatternCode", strPatternCode)
            ' Sorting by middle-category code within the pattern gives a stable row order for the
            ' caller.
            .Append("   ORDER BY ")
            .Append(vbCrLf)
            .Append("   パターンコード,  中分類コード    ")
            .Append(vbCrLf)

        End With

        Return sbSQL.ToString

    End Function

#End Region

#Region "資材　パターン詳細設定マスタの1件のデータをEntityクラスで取得する(条件を指定する場合)2"
    ''' <summary>
    ''' 資材　パターン詳細設定マスタの1件のデータをEntityクラスで取得する(条件を指定する場合)2
    ''' </summary>
    ''' <returns>entityPatternSyosaiSettei</returns>
    ''' <remarks></remarks>
    Public Function SelectDataEntity2(ByVal strPatternCode As Integer, _
                                      ByVal strCyubunruiCD As String) As entityPatternSyosaiSettei

        Dim ds As DataSet
        ' The two entries use the @-prefixed names that appear in the parameterless
        ' CreateListDataSQL2.
        Dim params(1) As System.Data.IDataParameter

        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strPatternCode", strPatternCode)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
        ' CreateListDataSQL2 is written here without arguments, so VB resolves it to the
        ' parameterless overload further down, not to the three-argument one used by
        ' SelectListData2.
        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2, params)

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' The WHERE clause pins both key columns; whatever comes back,
                    ' ConvertDataSetToEntity reads only the first row.
                    Return ConvertDataSetToEntity(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタの一覧取得用SQL文を取得する１件用
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateListDataSQL2() As String

        Dim sbSQL As New StringBuilder


        With sbSQL
            .Append("Select ")
            .Append(vbCrLf)
            .Append(vbTab & "* ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append(vbTab & "パターン詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            ' Both conditions must hold, so a matching pattern code with a different
            ' middle-category code returns no rows.
            .Append(vbTab & "パターンコード = @strPatternCode ")
            .Append(vbCrLf)
            .Append("And ")
            .Append(vbCrLf)
            .Append(vbTab & "中分類コード   = @strCyubunruiCD ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタのデータセットを資材　パターン詳細設定マスタクラスへ変換する
    ''' </summary>
    ''' <param name="dt">データセット</param>
    ''' <returns>entityPatternSyosaiSettei</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityPatternSyosaiSettei

        ' Fills a new entity from the first row of the table; both callers check Rows.Count first,
        ' so an empty table does not reach this method from them.
        Dim data As New entityPatternSyosaiSettei
        Dim row As DataRow

        With data
            row = dt.Rows(0)
            ' The pattern code is read through ConvNullToString and then converted to Integer with
            ' CInt, because the entity property is numeric.
            .PatternCode = CInt(ConvNullToString(row("パターンコード"), ""))
            ' The middle-category code stays a string and passes through ConvNullToString with an
            ' empty-string fallback argument.
            .CyuBunruiCode = ConvNullToString(row("中分類コード"), "")
            ' Each rate column is passed through ConvNullToString with "0" as its second argument
            ' and then converted with CDec, so every rate property is assigned a Decimal.
            .KijyunTankaGenkaRitsu = CDec(ConvNullToString(row("基準単価_原価率"), "0"))
            .KijyunTankaMitsumoriRitsu = CDec(ConvNullToString(row("基準単価_見積率"), "0"))
            .TeikaGenkaRitsu = CDec(ConvNullToString(row("定価_原価率"), "0"))
            .TeikaMitsumoriRitsu = CDec(ConvNullToString(row("定価_見積率"), "0"))
            .HiroiSuryoGenkaRitsu = CDec(ConvNullToString(row("拾い数量_原価率"), "0"))
            .HiroiSuryoMitsumoriRitsu = CDec(ConvNullToString(row("拾い数量_見積率"), "0"))
            .BugakariCyoseiRitsu = CDec(ConvNullToString(row("歩掛調整率"), "0"))
            .ZatsuzaiRitsu = CDec(ConvNullToString(row("雑材率"), "0"))
            .SonotaRitsu = CDec(ConvNullToString(row("その他率"), "0"))
            .RiekiRitsu = CDec(ConvNullToString(row("利益率"), "0"))
        End With


        Return data

    End Function

#End Region

#Region "資材　パターン詳細設定マスタのINSERT処理を行う"
    ''' <summary>
    ''' 資材　パターン詳細設定マスタINSERT処理を行う(トランザクション指定ナシ)
    ''' </summary>
    ''' <param name="entity">資材　パターン詳細設定マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Insert1(ByVal entity As entityPatternSyosaiSettei) As Integer

        ' Flag starts at 0 and is only replaced once the inner Insert1 returns, so it is 0 on any
        ' path that does not reach that call.
        Dim Flag As Integer
        Dim cn As System.Data.IDbConnection
        Dim tran As System.Data.IDbTransaction = Nothing

        Flag = 0
        cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Try
            cn.Open()
            ' The transaction is started on the freshly opened connection and handed to the
            ' two-argument overload, so both entry points run the same insert code.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' The two-argument call resolves to the transaction overload below, not back to this
            ' method.
            Flag = Insert1(tran, entity)
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing if Open or BeginTransaction threw, so Rollback is attempted
            ' only when a transaction actually exists.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' Throw with no argument rethrows the same exception with its original stack trace, so
            ' the caller sees the failure instead of a return value.
            Throw

        Finally
            ' Finally runs after both success and failure, and disposes the transaction before the
            ' connection that owns it.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return Flag

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタINSERT処理を行う
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">資材　パターン詳細設定マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Insert1(ByVal tran As System.Data.IDbTransaction, _
                             ByVal entity As entityPatternSyosaiSettei) As Integer

        ' Twelve slots, indices 0 to 11, one for each column in the INSERT.
        Dim params(11) As System.Data.IDataParameter

        ' Each name corresponds to a placeholder in CreateInsertSQL1; adding a column needs a new
        ' slot here, plus a new column and placeholder in the SQL text.
        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("PatternCode", entity.PatternCode)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
        params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("KijyunTankaGenkaRitsu", entity.KijyunTankaGenkaRitsu)
        params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("KijyunTankaMitsumoriRitsu", entity.KijyunTankaMitsumoriRitsu)
        params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("TeikaGenkaRitsu", entity.TeikaGenkaRitsu)
        params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TeikaMitsumoriRitsu", entity.TeikaMitsumoriRitsu)
        params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("HiroiSuryoGenkaRitsu", entity.HiroiSuryoGenkaRitsu)
        params(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("HiroiSuryoMitsumoriRitsu", entity.HiroiSuryoMitsumoriRitsu)
        params(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("BugakariCyoseiRitsu", entity.BugakariCyoseiRitsu)
        params(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
        params(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("SonotaRitsu", entity.SonotaRitsu)
        params(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("RiekiRitsu", entity.RiekiRitsu)

        ' Runs inside the caller's transaction; committing is left to the caller, as it is in the
        ' one-argument Insert1.
        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateInsertSQL1, params)

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタINSERT SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateInsertSQL1() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' The column list and the VALUES list are matched by position, so the Nth column
            ' receives the Nth placeholder, and the two lists must be kept in the same order.
            .Append("INSERT INTO パターン詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード,             ")
            .Append(vbCrLf)
            .Append(vbTab & "中分類コード,               ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_原価率,            ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_見積率,            ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_原価率,                ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_見積率,                ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_原価率,            ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_見積率,            ")
            .Append(vbCrLf)
            .Append(vbTab & "歩掛調整率,                 ")
            .Append(vbCrLf)
            .Append(vbTab & "雑材率,                     ")
            .Append(vbCrLf)
            .Append(vbTab & "その他率,                   ")
            .Append(vbCrLf)
            .Append(vbTab & "利益率                      ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
            .Append("VALUES ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append(vbTab & "@PatternCode,               ")
            .Append(vbCrLf)
            .Append(vbTab & "@CyuBunruiCode,             ")
            .Append(vbCrLf)
            .Append(vbTab & "@KijyunTankaGenkaRitsu,     ")
            .Append(vbCrLf)
            .Append(vbTab & "@KijyunTankaMitsumoriRitsu, ")
            .Append(vbCrLf)
            .Append(vbTab & "@TeikaGenkaRitsu,           ")
            .Append(vbCrLf)
            .Append(vbTab & "@TeikaMitsumoriRitsu,       ")
            .Append(vbCrLf)
            .Append(vbTab & "@HiroiSuryoGenkaRitsu,      ")
            .Append(vbCrLf)
            .Append(vbTab & "@HiroiSuryoMitsumoriRitsu,  ")
            .Append(vbCrLf)
            .Append(vbTab & "@BugakariCyoseiRitsu,       ")
            .Append(vbCrLf)
            .Append(vbTab & "@ZatsuzaiRitsu,             ")
            .Append(vbCrLf)
            .Append(vbTab & "@SonotaRitsu,               ")
            .Append(vbCrLf)
            .Append(vbTab & "@RiekiRitsu                 ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)

        End With

        Return sbSQL.ToString()

    End Function

#End Region

#Region "資材　パターン詳細設定マスタのUPDATE処理を行う"

    ''' <summary>
    ''' 資材　パターン詳細設定マスタUPDATE処理を行う(トランザクション指定ナシ)
    ''' </summary>
    ''' <param name="entity">資材　パターン詳細設定マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Update1(ByVal entity As entityPatternSyosaiSettei) As Integer

        Dim Flag As Integer
        Dim cn As System.Data.IDbConnection
        Dim tran As System.Data.IDbTransaction = Nothing

        ' Same structure as the one-argument Insert1: Flag stays 0 unless the inner Update1
        ' returns.
        Flag = 0
        cn = MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

        Try
            cn.Open()
            ' The ReadCommitted transaction is opened here and passed to the two-argument Update1,
            ' which performs the actual statement.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            Flag = Update1(tran, entity)
            tran.Commit()

        Catch ex As Exception
            ' Rollback only when the transaction was created, then rethrow so the caller sees the
            ' original exception.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw

        Finally
            ' Disposal order matches Insert1: the transaction first, then the connection, on every
            ' exit path.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try

        Return Flag

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタUPDATE処理を行う
    ''' </summary>
    ''' <param name="tran">トランザクションオブジェクト</param>
    ''' <param name="entity">資材　パターン詳細設定マスタクラス</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function Update1(ByVal tran As System.Data.IDbTransaction, _
                            ByVal entity As entityPatternSyosaiSettei) As Integer

        ' All twelve values are passed, including both key fields, which the SQL uses only in its
        ' WHERE clause.
        Dim params(11) As System.Data.IDataParameter

        params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("PatternCode", entity.PatternCode)
        params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
        params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("KijyunTankaGenkaRitsu", entity.KijyunTankaGenkaRitsu)
        params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("KijyunTankaMitsumoriRitsu", entity.KijyunTankaMitsumoriRitsu)
        params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("TeikaGenkaRitsu", entity.TeikaGenkaRitsu)
        params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("TeikaMitsumoriRitsu", entity.TeikaMitsumoriRitsu)
        params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("HiroiSuryoGenkaRitsu", entity.HiroiSuryoGenkaRitsu)
        params(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("HiroiSuryoMitsumoriRitsu", entity.HiroiSuryoMitsumoriRitsu)
        params(8) = MelleRa.DBA.Helper.CreateHasSettedParameter("BugakariCyoseiRitsu", entity.BugakariCyoseiRitsu)
        params(9) = MelleRa.DBA.Helper.CreateHasSettedParameter("ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
        params(10) = MelleRa.DBA.Helper.CreateHasSettedParameter("SonotaRitsu", entity.SonotaRitsu)
        params(11) = MelleRa.DBA.Helper.CreateHasSettedParameter("RiekiRitsu", entity.RiekiRitsu)

        Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, System.Data.CommandType.Text, CreateUpdateSQL1, params)

    End Function

    ''' <summary>
    ''' 資材　パターン詳細設定マスタUPDATE SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateUpdateSQL1() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' SET lists only the ten rate columns, so a row's pattern code and middle-category
            ' code cannot be changed through this statement.
            .Append("UPDATE パターン詳細設定マスタ                     ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_原価率  = @KijyunTankaGenkaRitsu,     ")
            .Append(vbCrLf)
            .Append(vbTab & "基準単価_見積率  = @KijyunTankaMitsumoriRitsu, ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_原価率      = @TeikaGenkaRitsu,           ")
            .Append(vbCrLf)
            .Append(vbTab & "定価_見積率      = @TeikaMitsumoriRitsu,       ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_原価率  = @HiroiSuryoGenkaRitsu,      ")
            .Append(vbCrLf)
            .Append(vbTab & "拾い数量_見積率  = @HiroiSuryoMitsumoriRitsu,  ")
            .Append(vbCrLf)
            .Append(vbTab & "歩掛調整率       = @BugakariCyoseiRitsu,       ")
            .Append(vbCrLf)
            .Append(vbTab & "雑材率           = @ZatsuzaiRitsu,             ")
            .Append(vbCrLf)
            .Append(vbTab & "その他率         = @SonotaRitsu,               ")
            .Append(vbCrLf)
            .Append(vbTab & "利益率           = @RiekiRitsu                 ")
            .Append(vbCrLf)

            ' The row is located by both keys; if no row has this key pair, the statement matches
            ' nothing and no row is inserted in its place.
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード   = @PatternCode                ")
            .Append(vbCrLf)
            .Append(vbTab & "AND    ")
            .Append(vbCrLf)
            .Append(vbTab & "中分類コード     = @CyuBunruiCode              ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()
    End Function
#End Region

#Region "MAX値を持つ先頭のパターンコードを取得する"
    ''' <summary>
    '''  MAX値を持つ先頭のパターンコードを取得する
    ''' </summary>
    ''' <returns>entityPatternSyosaiSettei</returns>
    ''' <remarks></remarks>
    Public Function SelectUserData0() As entityPatternSyosaiSettei

        Dim ds As DataSet

        ' Uses the same connection handling and empty-result rule as the other read methods.
        ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "外堀", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL0)

        If Not IsNothing(ds) Then
            If Not IsNothing(ds.Tables(0)) Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    ' The returned entity has only PatternCode filled in; the other properties
                    ' keep whatever defaults entityPatternSyosaiSettei gives them.
                    Return ConvertDataSetToEntity1(ds.Tables(0))
                End If
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' MAX値を持つ先頭のパターンコード取得用SQL文を取得する
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Function CreateUserDataSQL0() As String

        Dim sbSQL As New StringBuilder

        With sbSQL
            ' Sorting by pattern code descending means TOP 1 returns the highest pattern code.
            .Append("Select TOP 1        ")
            .Append(vbCrLf)
            ' Only the one column is selected, because ConvertDataSetToEntity1 reads nothing else
            ' from the row.
            .Append(vbTab & "パターンコード  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append(vbTab & "パターン詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append(vbTab & "パターンコード DESC ")
            .Append(vbCrLf)
        End With

        Return sbSQL.ToString()

    End Function

    ''' <summary>
    ''' MAX値を持つ先頭のパターンコードのデータセットを資材　パターン詳細設定マスタクラスへ変換する
    ''' </summary>
    ''' <param name="dt">データセット</param>
    ''' <returns>entityPatternSyosaiSettei</returns>
    ''' <remarks></remarks>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entityPatternSyosaiSettei

        Dim data As New entityPatternSyosaiSettei
        Dim row As DataRow

        With data
            row = dt.Rows(0)
            ' Reads row 0 only, which is the single row produced by TOP 1.
            .PatternCode = CInt(ConvNullToString(row("パターンコード"), ""))
        End With

        Return data

    End Function

#End Region

End Class
End Namespace
