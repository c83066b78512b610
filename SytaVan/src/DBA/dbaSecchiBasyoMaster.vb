' Reads and writes rows of the 設置場所マスタ table on SQL Server, where a row is addressed by 施工区分 plus
' 行位置, using parameterized SQL text built by private Create…SQL methods. Most writes come in two
' overloads: one opens a connection, starts a ReadCommitted transaction, calls the overload that
' takes an IDbTransaction, then commits, or rolls back and rethrows on any exception. The
' transaction overloads never commit, so a caller can run several of them in one transaction, for
' example Delete1 followed by Update2 to renumber. Reads open their connection through Helper,
' return Nothing when no row comes back, and turn single-row results into an entity through
' ConvertDataSetToEntity1.
Option Explicit On
Option Strict On

Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen
Imports System.Text

Namespace DBA
''' --------------------------------------------------------------------------------------------------
''' <summary>
'''     設置場所マスタ DBA(Data Base Accessor) </summary>
''' <remarks></remarks>
''' --------------------------------------------------------------------------------------------------
Public Class dbaSecchiBasyoMaster
    Inherits DataAccessBase

    ''' <summary>
    ''' Self-contained delete of every row under entity.SekoKubun. The connection and transaction
    ''' are created and finished here, and the DELETE itself is issued by the transaction overload
    ''' below. Only SekoKubun is taken from the entity; its 行位置 and all other fields play no part.
    ''' </summary>
    Public Function Delete0(ByVal entity As Entity.entitySecchiBasyoMaster _
                            , ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Integer
        Dim ret As Integer = 0

        ' The connection is obtained before the Try block, so an exception from GetConnection goes
        ' straight to the caller. tran starts as Nothing so that the Catch and Finally blocks can
        ' tell whether BeginTransaction was reached.
        Dim cn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            ' Under ReadCommitted the statement only reads rows other sessions have committed. The
            ' transaction stays open until the Commit below or the Rollback in the Catch block.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' The IDbTransaction argument selects the transaction overload. Its row count becomes
            ' this method's result once the commit succeeds, for example 3 when three rows shared
            ' the SekoKubun.
            ret = Delete0(tran, entity)
            tran.Commit()

        Catch ex As Exception
            ' tran is still Nothing when Open or BeginTransaction threw; then there is nothing to
            ' roll back and the exception is only rethrown.
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            ' A bare Throw rethrows the caught exception with its original stack trace, so the
            ' caller sees where the failure happened.
            Throw ' 呼出し元にThrow
        Finally
            ' Runs on success and on failure alike. The transaction is disposed before the
            ' connection it belongs to.
            If Not IsNothing(tran) Then
                tran.Dispose()
            End If
            If Not IsNothing(cn) Then
                cn.Dispose()
            End If
        End Try
        ' Only reached after a successful Commit, because every failure path rethrows.
        Return ret
    End Function
    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブル削除処理（0件）
    '      デリートコマンド実行で、0件でも復帰値0は　例外ではない。
    ' 引数：entity                  : 削除データ（設置場所マスタテーブル条件値）
    '     ：tran                    ：トランザクション
    ' 戻値：DBA処理復帰値           : 0以上:成功
    ' ---------------------------------------------------------------------------------------------
    Public Function Delete0(ByVal tran As IDbTransaction _
                    , ByVal entity As Entity.entitySecchiBasyoMaster) As Integer

        ' パラメータ設定
        Dim args(1) As IDataParameter
        ' @SekoKubun is the only placeholder in CreateDeleteSQL0, so the entity's SekoKubun alone
        ' decides which rows are removed.
        args(0) = Helper.CreateHasSettedParameter("@SekoKubun", entity.SekoKubun)

        ' 削除処理加減
        Dim commandText As String = String.Empty
        commandText = CreateDeleteSQL0()

        ' Runs inside the caller's transaction and does not commit. The result is the helper's
        ' return value, which the header comment treats as success when it is 0 or more.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)
    End Function
    ''' <summary>
    ''' Returns fixed SQL text. Values never enter the string; they arrive only through the @
    ''' parameters, so the same text serves every call.
    ''' </summary>
    Private Function CreateDeleteSQL0() As String
        Dim sql As New System.Text.StringBuilder

        With sql
            ' There is no 行位置 condition, so every position under the 施工区分 goes. An unknown 施工区分 or
            ' an empty table deletes nothing.
            .Append("DELETE FROM 設置場所マスタ       " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	施工区分 = @SekoKubun " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブル削除処理（0件）
    '      デリートコマンド実行で、0件でも復帰値0は　例外ではない。
    ' 引数：entity                  : 削除データ（設置場所マスタテーブル条件値）
    '     ：strMasterDBName         : 大手門、福岡、小倉、他
    '     ：strServerName           : ユーザーサーバー
    ' 戻値：DBA処理復帰値           : 0以上:成功
    ' ---------------------------------------------------------------------------------------------
    Public Function Delete1(ByVal entity As Entity.entitySecchiBasyoMaster _
                            , ByVal strMasterDBName As String, Optional ByVal strServerName As String = "") As Integer

        ' Same open, begin, commit-or-rollback pattern as the Delete0 wrapper. It removes only
        ' rows that match both 施工区分 and 行位置 of the entity.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Delete1(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw ' 呼出し元にThrow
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
    Public Function Delete1(ByVal tran As IDbTransaction _
                    , ByVal entity As Entity.entitySecchiBasyoMaster) As Integer

        ' パラメータ設定
        Dim args(2) As IDataParameter
        ' Both SekoKubun and GyoIchi come from the entity and together form the WHERE condition of
        ' CreateDeleteSQL1. Other entity fields are ignored.
        args(0) = Helper.CreateHasSettedParameter("@SekoKubun", entity.SekoKubun)
        args(1) = Helper.CreateHasSettedParameter("@GyoIchi", entity.GyoIchi)

        ' 削除処理加減
        Dim commandText As String = String.Empty
        commandText = CreateDeleteSQL1()

        ' Removing one position leaves a gap in the sequence. Deleting 2 from positions 1,2,3
        ' leaves 1,3, and Update2 can renumber those to 1,2.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)

    End Function
    Private Function CreateDeleteSQL1() As String
        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("DELETE FROM 設置場所マスタ       " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	施工区分 = @SekoKubun " & vbNewLine)
            .Append("	AND " & vbNewLine)
            ' Equality on 行位置, unlike the greater-than test in CreateDeleteSQL2, so the
            ' neighbouring positions survive.
            .Append("	行位置   = @GyoIchi   " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブル削除処理（0件）
    '      デリートコマンド実行で、0件でも復帰値0は　例外ではない。
    ' 引数：tran                    ：トランザクション
    '     ：strSekoKubun            : 施工区分
    '     ：intGyoIchi              : 行位置（これより後ろを削除）
    ' 戻値：DBA処理復帰値           : 0以上:成功
    ' ---------------------------------------------------------------------------------------------
    Public Function Delete2(ByVal tran As IDbTransaction _
                            , ByVal strSekoKubun As String, ByVal intGyoIchi As Integer) As Integer

        ' パラメータ設定
        Dim args(1) As IDataParameter
        ' Unlike Delete0 and Delete1, this takes plain values instead of an entity. It has no
        ' self-contained overload, so it always runs in a transaction the caller supplies.
        args(0) = Helper.CreateHasSettedParameter("@SekoKubun", strSekoKubun)
        args(1) = Helper.CreateHasSettedParameter("@GyoIchi", intGyoIchi)

        ' 削除処理加減
        Dim commandText As String = String.Empty
        commandText = CreateDeleteSQL2()

        ' Does not commit; the caller decides whether the truncation is kept together with its
        ' other statements.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)

    End Function
    Private Function CreateDeleteSQL2() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("DELETE FROM 設置場所マスタ " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            .Append("	施工区分 = @SekoKubun " & vbNewLine)
            .Append("AND " & vbNewLine)
            ' The test is strictly greater than. With intGyoIchi = 3 and rows at 1..5, rows 4 and
            ' 5 are deleted and 1..3 remain. With intGyoIchi = 0, every positive position of that
            ' 施工区分 is cleared.
            .Append("	行位置 > @GyoIchi " & vbNewLine)
        End With
        Return sql.ToString

    End Function
    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタ全レコード取得処理
    ' 引数：strMasterDBName     : 大手門、福岡、小倉、他
    '      strServerName       : ユーザーサーバー
    '      
    ' 戻値：DataTable           : 設置場所マスタ全データ
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectListData(strMasterDBName As String, strServerName As String) As DataTable
        ' The connection is created inline and handed to ExecuteDataset; this method neither opens
        ' nor disposes it itself. The query takes no parameters and returns every row of the
        ' table.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL())
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        ' A query with no rows is reported as Nothing rather than as an empty DataTable, so
        ' callers must test for Nothing before binding or iterating.
        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ds.Tables(0)

    End Function

    Private Function CreateListDataSQL() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("Select " & vbNewLine)
            .Append("	*    " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ " & vbNewLine)
            .Append("Order By " & vbNewLine)
            ' Sorting by 施工区分 and then 行位置 groups each 施工区分 together in position order, for
            ' example (A,1),(A,2),(B,1).
            .Append("	施工区分, 行位置 " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタ全レコード取得処理
    ' 引数：sekoKubun           : 施工区分
    '      
    ' 戻値：DataTable           : 設置場所マスタデータ
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectListData2(strSekoKubun As String, strMasterDBName As String, strServerName As String) As DataTable
        Dim args(2) As IDataParameter
        ' The parameter name here is @strSekoKubun, matching the placeholder in
        ' CreateListDataSQL2. The write methods use @SekoKubun for the same column, so the names
        ' cannot be swapped between the SQL builders.
        args(0) = Helper.CreateHasSettedParameter("@strSekoKubun", strSekoKubun)
        ' Same result handling as SelectListData: no rows give Nothing, otherwise the rows of one
        ' 施工区分 are returned in 行位置 order.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL2(), args)
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ds.Tables(0)

    End Function

    Private Function CreateListDataSQL2() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            ' An explicit column list rather than *, so the DataTable's column order follows this
            ' list and not the table's physical layout.
            .Append("Select             " & vbNewLine)
            .Append("	施工区分,       " & vbNewLine)
            .Append("	行位置,         " & vbNewLine)
            .Append("	設置場所名称,   " & vbNewLine)
            .Append("	歩掛掛率,       " & vbNewLine)
            .Append("	付属品率,       " & vbNewLine)
            .Append("	接合材率,       " & vbNewLine)
            .Append("	支持金物率,     " & vbNewLine)
            .Append("	はつり補修率,   " & vbNewLine)
            .Append("	補給率,         " & vbNewLine)
            .Append("	雑材率,         " & vbNewLine)
            .Append("	その他率1,      " & vbNewLine)
            .Append("	その他率2,      " & vbNewLine)
            .Append("	品名区分２,     " & vbNewLine)
            .Append("	削除フラグ,     " & vbNewLine)
            .Append("	登録日,         " & vbNewLine)
            .Append("	登録ユーザ,     " & vbNewLine)
            .Append("	更新日,         " & vbNewLine)
            .Append("	更新ユーザ      " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ  " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' Only rows of the requested 施工区分 are returned. Ordering by 施工区分 therefore has no
            ' effect, and 行位置 decides the order.
            .Append("    (施工区分 = @strSekoKubun) " & vbNewLine)
            .Append("ORDER BY " & vbNewLine)
            .Append("   施工区分,       " & vbNewLine)
            .Append("   行位置          " & vbNewLine)
        End With
        Return sql.ToString

    End Function
    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタデータ取得{1}
    ' 引数：strSekoKubun     : 施工区分(Key)
    '       intGyoIchi       : 行位置(Key)
    '      　strMasterDBName　: 大手門、福岡、小倉、他
    '       strServerName    : ユーザーサーバー
    ' 戻値：entitySecchiBasyoMaster   : 取得データ(設置場所マスタテーブル)
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectUserData1(strSekoKubun As String, intGyoIchi As Integer, strMasterDBName As String, strServerName As String) As entitySecchiBasyoMaster
        ' The two parameters are passed to ExecuteDataset one by one instead of as an array. Their
        ' names must match @strSekoKubun and @intGyoIchi in CreateUserDataSQL1.
        Dim args As IDataParameter = Helper.CreateHasSettedParameter("@strSekoKubun", strSekoKubun)
        Dim args1 As IDataParameter = Helper.CreateHasSettedParameter("@intGyoIchi", intGyoIchi)
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL1(), args, args1)
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' Only the first row is converted into the entity; any further rows the query returns are
        ' ignored.
        Return ConvertDataSetToEntity1(ds.Tables(0))

    End Function

    Private Function CreateUserDataSQL1() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("Select           " & vbNewLine)
            .Append("	施工区分,       " & vbNewLine)
            .Append("	行位置,         " & vbNewLine)
            .Append("	設置場所名称,   " & vbNewLine)
            .Append("	歩掛掛率,       " & vbNewLine)
            .Append("	付属品率,       " & vbNewLine)
            .Append("	接合材率,       " & vbNewLine)
            .Append("	支持金物率,     " & vbNewLine)
            .Append("	はつり補修率,   " & vbNewLine)
            .Append("	補給率,         " & vbNewLine)
            .Append("	雑材率,         " & vbNewLine)
            .Append("	その他率1,      " & vbNewLine)
            .Append("	その他率2,      " & vbNewLine)
            .Append("	品名区分２,     " & vbNewLine)
            .Append("	削除フラグ,     " & vbNewLine)
            .Append("	登録日,         " & vbNewLine)
            .Append("	登録ユーザ,     " & vbNewLine)
            .Append("	更新日,         " & vbNewLine)
            .Append("	更新ユーザ      " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append("	(施工区分 = @strSekoKubun) " & vbNewLine)
            .Append("	And " & vbNewLine)
            .Append("	(行位置 = @intGyoIchi) " & vbNewLine)
        End With
        Return sql.ToString

    End Function
    ''' <summary>
    ''' Builds one entity from row 0 of the table. Every caller in this class checks first that the
    ''' table has at least one row. NULL text columns become empty strings and NULL numeric columns
    ''' become 0 through the "0" default.
    ''' </summary>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As entitySecchiBasyoMaster

        Dim entity As New Entity.entitySecchiBasyoMaster
        Dim dr As DataRow

        With entity
            dr = dt.Rows(0)
            ' ２．各項目へデータ設定  
            .SekoKubun = Converter.ConvNullToString(dr.Item("施工区分"), "")
            ' ConvNullToString turns a DBNull 行位置 into "0", which CInt then converts, so a NULL
            ' position reads as 0.
            .GyoIchi = CInt(Converter.ConvNullToString(dr.Item("行位置"), "0"))
            .SecchiBasyoMeisyo = Converter.ConvNullToString(dr.Item("設置場所名称"), "")
            ' The rates take the same route through a string into Decimal via CDec, so a NULL rate
            ' becomes 0 and a stored value keeps its digits.
            .BukakariRitsu = CDec(Converter.ConvNullToString(dr.Item("歩掛掛率"), "0"))
            .FuzokuhinRitsu = CDec(Converter.ConvNullToString(dr.Item("付属品率"), "0"))
            .SetsugozaiRitsu = CDec(Converter.ConvNullToString(dr.Item("接合材率"), "0"))
            .ShijiRitsu = CDec(Converter.ConvNullToString(dr.Item("支持金物率"), "0"))
            .HatsuriHosyuRitsu = CDec(Converter.ConvNullToString(dr.Item("はつり補修率"), "0"))
            .HokyuRitsu = CDec(Converter.ConvNullToString(dr.Item("補給率"), "0"))
            .ZatsuzaiRitsu = CDec(Converter.ConvNullToString(dr.Item("雑材率"), "0"))
            .SonotaRitsu1 = CDec(Converter.ConvNullToString(dr.Item("その他率1"), "0"))
            .SonotaRitsu2 = CDec(Converter.ConvNullToString(dr.Item("その他率2"), "0"))
            .HinmeiKubun2 = Converter.ConvNullToString(dr.Item("品名区分２"), "")
            ' Dates are set only when the column is not NULL. A NULL 登録日 leaves TorokuBi at
            ' whatever value a new entity starts with.
            If Not IsDBNull(dr.Item("登録日")) Then
                ' Formatting to yyyy/MM/dd and parsing back with CDate drops the time of day, so a
                ' stored value with a time becomes midnight of the same day.
                .TorokuBi = CDate(Converter.ConvDateToString(CDate(dr.Item("登録日")) _
                            , "yyyy/MM/dd" _
                            , CStr(DateTime.MinValue)))
            End If
            ' Same NULL check and date-only round trip for 更新日 into KoshinBi.
            If Not IsDBNull(dr.Item("更新日")) Then
                .KoshinBi = CDate(Converter.ConvDateToString(CDate(dr.Item("更新日")) _
                            , "yyyy/MM/dd" _
                            , CStr(DateTime.MinValue)))
            End If
            ' NULL user columns become empty strings, as for the other text fields.
            .TorokuUser = Converter.ConvNullToString(dr.Item("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr.Item("更新ユーザ"), "")

        End With

        Return entity
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタデータ取得{2}
    ' 引数：strSekoKubun    : 施工区分(Key)
    '       strMasterDBName : 大手門、福岡、小倉、他
    '       strServerName   : ユーザーサーバー
    ' 戻値：entitySecchiBasyoMaster   : 取得データ(設置場所マスタテーブル)
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectUserData2(strSekoKubun As String, strMasterDBName As String, strServerName As String) As entitySecchiBasyoMaster
        ' Only 施工区分 is given. TOP(1) with Order By 行位置 picks the row with the smallest position: 1
        ' among 1,2,3, or 4 if 1..3 had been deleted.
        Dim args As IDataParameter = Helper.CreateHasSettedParameter("@strSekoKubun", strSekoKubun)
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL2(), args)
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' Uses the same converter as SelectUserData1, so the entity gets the same NULL defaults
        ' and date truncation.
        Return ConvertDataSetToEntity1(ds.Tables(0))

    End Function

    Private Function CreateUserDataSQL2() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("Select           " & vbNewLine)
            ' TOP(1) is applied after the Order By, so the row returned is the one with the lowest
            ' 行位置, not an arbitrary one.
            .Append("	TOP(1) *       " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append("	(施工区分 = @strSekoKubun) " & vbNewLine)
            .Append("Order By " & vbNewLine)
            .Append("   行位置       " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタデータ取得{3}
    ' 引数：strSekoKubun    : 施工区分(Key)
    '       strSecchiBasyoMeisyo : 設置場所名称
    '       strMasterDBName : 大手門、福岡、小倉、他
    '       strServerName   : ユーザーサーバー
    ' 戻値：entitySecchiBasyoMaster   : 取得データ(設置場所マスタテーブル)
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectUserData3(strSekoKubun As String, strSecchiBasyoMeisyo As String, strMasterDBName As String, strServerName As String) As entitySecchiBasyoMaster
        Dim args(8) As IDataParameter
        args(0) = Helper.CreateHasSettedParameter("@strSekoKubun", strSekoKubun)
        ' Looks up a row by its name within one 施工区分. If several positions share the same 設置場所名称,
        ' the lowest 行位置 wins through TOP(1) and Order By.
        args(1) = Helper.CreateHasSettedParameter("@strSecchiBasyoMeisyo", strSecchiBasyoMeisyo)
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL3(), args)
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ConvertDataSetToEntity1(ds.Tables(0))

    End Function

    Private Function CreateUserDataSQL3() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("Select           " & vbNewLine)
            .Append("	TOP(1) *       " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append("	(施工区分 = @strSekoKubun) " & vbNewLine)
            .Append("	And " & vbNewLine)
            ' Plain equality. A stored name with leading spaces does not match an unpadded
            ' argument; SelectUserData4 covers that case by trimming.
            .Append("	(設置場所名称 = @strSecchiBasyoMeisyo) " & vbNewLine)
            .Append("Order By " & vbNewLine)
            .Append("   行位置       " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタデータ取得{4}
    ' 引数：strSekoKubun    : 施工区分(Key)
    '       strSecchiBasyoMeisyo : 設置場所名称
    '       strMasterDBName : 大手門、福岡、小倉、他
    '       strServerName   : ユーザーサーバー
    ' 戻値：entitySecchiBasyoMaster   : 取得データ(設置場所マスタテーブル)
    ' ---------------------------------------------------------------------------------------------
    Public Function SelectUserData4(strSekoKubun As String, strSecchiBasyoMeisyo As String, strMasterDBName As String, strServerName As String) As entitySecchiBasyoMaster
        Dim args(8) As IDataParameter
        args(0) = Helper.CreateHasSettedParameter("@strSekoKubun", strSekoKubun)
        ' Same as SelectUserData3 except that the stored name is trimmed in SQL before the
        ' comparison. The argument is sent unchanged, so the caller must pass an already trimmed
        ' name.
        args(1) = Helper.CreateHasSettedParameter("@strSecchiBasyoMeisyo", strSecchiBasyoMeisyo)
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL4(), args)
        If IsNothing(ds) Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ConvertDataSetToEntity1(ds.Tables(0))

    End Function

    Private Function CreateUserDataSQL4() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("Select           " & vbNewLine)
            .Append("	TOP(1) *       " & vbNewLine)
            .Append("From " & vbNewLine)
            .Append("	設置場所マスタ " & vbNewLine)
            .Append("Where " & vbNewLine)
            .Append("	(施工区分 = @strSekoKubun) " & vbNewLine)
            .Append("	And " & vbNewLine)
            ' ltrim(rtrim(...)) strips the spaces on both sides of the column value. A stored ' A
            ' ' then matches an argument of 'A', but an argument of ' A' still does not match.
            .Append("	(ltrim(rtrim(設置場所名称)) = @strSecchiBasyoMeisyo) " & vbNewLine)
            .Append("Order By " & vbNewLine)
            .Append("   行位置       " & vbNewLine)
        End With
        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブルデータ追加処理
    ' 引数：entity               : 追加データ(設置場所マスタテーブル)
    '     ：strMasterDBName      : 大手門、福岡、小倉、他    
    '     ：strServerName        : ユーザーサーバー　
    ' 戻値：DBA処理復帰値        : 0以上:成功
    ' ---------------------------------------------------------------------------------------------
    Public Function Insert1(ByVal entity As Entity.entitySecchiBasyoMaster, strMasterDBName As String, Optional ByVal strServerName As String = "") As Integer
        ' Self-contained insert. It commits one new row or, on any exception, rolls back and
        ' rethrows.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Insert1(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw ' 呼出し元にThrow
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
    Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As Entity.entitySecchiBasyoMaster) As Integer

        ' パラメータ設定
        Dim args(21) As IDataParameter
        args(0) = Helper.CreateHasSettedParameter("SekoKubun", entity.SekoKubun)
        ' GyoIchi goes into slot 21, after the slots 0 to 16 used by the other values. The array
        ' order therefore differs from the column order of CreateInsertSQL1.
        args(21) = Helper.CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        args(1) = Helper.CreateHasSettedParameter("SecchiBasyoMeisyo", entity.SecchiBasyoMeisyo)
        args(2) = Helper.CreateHasSettedParameter("BukakariRitsu", entity.BukakariRitsu)
        args(3) = Helper.CreateHasSettedParameter("FuzokuhinRitsu", entity.FuzokuhinRitsu)
        args(4) = Helper.CreateHasSettedParameter("SetsugozaiRitsu", entity.SetsugozaiRitsu)
        args(5) = Helper.CreateHasSettedParameter("ShijiRitsu", entity.ShijiRitsu)
        args(6) = Helper.CreateHasSettedParameter("HatsuriHosyuRitsu", entity.HatsuriHosyuRitsu)
        args(7) = Helper.CreateHasSettedParameter("HokyuRitsu", entity.HokyuRitsu)
        args(8) = Helper.CreateHasSettedParameter("ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
        args(9) = Helper.CreateHasSettedParameter("SonotaRitsu1", entity.SonotaRitsu1)
        args(10) = Helper.CreateHasSettedParameter("SonotaRitsu2", entity.SonotaRitsu2)
        args(11) = Helper.CreateHasSettedParameter("HinmeiKubun2", entity.HinmeiKubun2)
        ' DateTime.MinValue is treated as "no date": such an entity inserts NULL into 登録日 instead
        ' of a date. Any other value is passed as is.
        If entity.TorokuBi = DateTime.MinValue Then
            args(12) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            args(12) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        args(13) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        args(14) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' The same MinValue-to-NULL rule applies to 更新日, so a new row can be inserted without an
        ' update date.
        If entity.KoshinBi = DateTime.MinValue Then
            args(15) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            args(15) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        args(16) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' 作成/更新
        Dim commandText As String = String.Empty
        commandText = CreateInsertSQL1()

        ' Runs inside the caller's transaction and returns the helper's result for the single
        ' INSERT.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブルデータ追加用SQL作成
    ' 引数：なし
    ' 戻値：String           : SQL文
    ' ---------------------------------------------------------------------------------------------
    Private Function CreateInsertSQL1() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            ' The VALUES list follows the column list one to one: 削除フラグ pairs with @DelFlg and 登録日
            ' with @TorokuBi. A column added to one list must be added at the same position in the
            ' other.
            .Append("INSERT INTO 設置場所マスタ " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append("	施工区分,       " & vbNewLine)
            .Append("	行位置,       " & vbNewLine)
            .Append("	設置場所名称,   " & vbNewLine)
            .Append("	歩掛掛率,       " & vbNewLine)
            .Append("	付属品率,       " & vbNewLine)
            .Append("	接合材率,       " & vbNewLine)
            .Append("	支持金物率,     " & vbNewLine)
            .Append("	はつり補修率,   " & vbNewLine)
            .Append("	補給率,         " & vbNewLine)
            .Append("	雑材率,         " & vbNewLine)
            .Append("	その他率1,      " & vbNewLine)
            .Append("	その他率2,      " & vbNewLine)
            .Append("	品名区分２,     " & vbNewLine)
            .Append("	削除フラグ,     " & vbNewLine)
            .Append("	登録日,         " & vbNewLine)
            .Append("	登録ユーザ,     " & vbNewLine)
            .Append("	更新日,         " & vbNewLine)
            .Append("	更新ユーザ      " & vbNewLine)
            .Append(") " & vbNewLine)
            .Append("VALUES " & vbNewLine)
            .Append("( " & vbNewLine)
            .Append("	@SekoKubun,          " & vbNewLine)
            .Append("	@GyoIchi,          " & vbNewLine)
            .Append("	@SecchiBasyoMeisyo,  " & vbNewLine)
            .Append("	@BukakariRitsu,      " & vbNewLine)
            .Append("	@FuzokuhinRitsu,     " & vbNewLine)
            .Append("	@SetsugozaiRitsu,    " & vbNewLine)
            .Append("	@ShijiRitsu,         " & vbNewLine)
            .Append("	@HatsuriHosyuRitsu,  " & vbNewLine)
            .Append("	@HokyuRitsu,         " & vbNewLine)
            .Append("	@ZatsuzaiRitsu,      " & vbNewLine)
            .Append("	@SonotaRitsu1,       " & vbNewLine)
            .Append("	@SonotaRitsu2,       " & vbNewLine)
            .Append("	@HinmeiKubun2,       " & vbNewLine)
            .Append("	@DelFlg,             " & vbNewLine)
            .Append("	@TorokuBi,           " & vbNewLine)
            .Append("	@TorokuUser,         " & vbNewLine)
            .Append("	@KoshinBi,           " & vbNewLine)
            .Append("	@KoshinUser          " & vbNewLine)
            .Append(") " & vbNewLine)

        End With

        Return sql.ToString

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブルデータ更新処理
    ' 引数：entity               : 更新データ(設置場所マスタテーブル)
    '     ：strMasterDBName      : 大手門、福岡、小倉、他    
    '     ：strServerName        : ユーザーサーバー　
    ' 戻値：DBA処理復帰値           : 0以上:成功
    ' ---------------------------------------------------------------------------------------------
    Public Function Update1(ByVal entity As Entity.entitySecchiBasyoMaster, strMasterDBName As String, Optional ByVal strServerName As String = "") As Integer
        ' Self-contained update wrapper with the same commit-or-rollback handling as Insert1.
        Dim ret As Integer = 0

        Dim cn As IDbConnection = Helper.GetConnection("1", strMasterDBName, strServerName, DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update1(tran, entity)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw ' 呼出し元にThrow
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
    Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As Entity.entitySecchiBasyoMaster) As Integer

        ' パラメータ設定
        Dim args(15) As IDataParameter
        ' SekoKubun and GyoIchi only feed the WHERE clause, so this method cannot change them.
        ' Update3 changes 施工区分, and Update2 renumbers 行位置.
        args(0) = Helper.CreateHasSettedParameter("SekoKubun", entity.SekoKubun)
        args(1) = Helper.CreateHasSettedParameter("GyoIchi", entity.GyoIchi)
        args(2) = Helper.CreateHasSettedParameter("SecchiBasyoMeisyo", entity.SecchiBasyoMeisyo)
        args(3) = Helper.CreateHasSettedParameter("BukakariRitsu", entity.BukakariRitsu)
        args(4) = Helper.CreateHasSettedParameter("FuzokuhinRitsu", entity.FuzokuhinRitsu)
        args(5) = Helper.CreateHasSettedParameter("SetsugozaiRitsu", entity.SetsugozaiRitsu)
        args(6) = Helper.CreateHasSettedParameter("ShijiRitsu", entity.ShijiRitsu)
        args(7) = Helper.CreateHasSettedParameter("HatsuriHosyuRitsu", entity.HatsuriHosyuRitsu)
        args(8) = Helper.CreateHasSettedParameter("HokyuRitsu", entity.HokyuRitsu)
        args(9) = Helper.CreateHasSettedParameter("ZatsuzaiRitsu", entity.ZatsuzaiRitsu)
        args(10) = Helper.CreateHasSettedParameter("SonotaRitsu1", entity.SonotaRitsu1)
        args(11) = Helper.CreateHasSettedParameter("SonotaRitsu2", entity.SonotaRitsu2)
        args(12) = Helper.CreateHasSettedParameter("HinmeiKubun2", entity.HinmeiKubun2)
        args(13) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' A MinValue KoshinBi sets 更新日 to NULL. There is no 登録日 or 登録ユーザ parameter, so the
        ' registration data of the existing row stays as it was.
        If entity.KoshinBi = DateTime.MinValue Then
            args(14) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            args(14) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        args(15) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

        ' 作成/更新
        Dim commandText As String = String.Empty
        commandText = CreateUpdateSQL1()

        ' When no row has the given key, nothing is updated and this method raises no exception of
        ' its own; the caller only sees the helper's return value.
        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)

    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：設置場所マスタテーブルデータ更新用SQL作成
    ' 引数：なし
    ' 戻値：String           : SQL文
    ' ---------------------------------------------------------------------------------------------
    Private Function CreateUpdateSQL1() As String

        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("UPDATE 設置場所マスタ                   " & vbNewLine)
            .Append("SET " & vbNewLine)
            .Append("	設置場所名称  = @SecchiBasyoMeisyo,  " & vbNewLine)
            .Append("	歩掛掛率      = @BukakariRitsu,      " & vbNewLine)
            .Append("	付属品率      = @FuzokuhinRitsu,     " & vbNewLine)
            .Append("	接合材率      = @SetsugozaiRitsu,    " & vbNewLine)
            .Append("	支持金物率    = @ShijiRitsu,         " & vbNewLine)
            .Append("	はつり補修率  = @HatsuriHosyuRitsu,  " & vbNewLine)
            .Append("	補給率        = @HokyuRitsu,         " & vbNewLine)
            .Append("	雑材率        = @ZatsuzaiRitsu,      " & vbNewLine)
            .Append("	その他率1     = @SonotaRitsu1,       " & vbNewLine)
            .Append("	その他率2     = @SonotaRitsu2,       " & vbNewLine)
            .Append("	品名区分２    = @HinmeiKubun2,       " & vbNewLine)
            .Append("	削除フラグ    = @DelFlg,             " & vbNewLine)
            .Append("	更新日        = @KoshinBi,           " & vbNewLine)
            .Append("	更新ユーザ    = @KoshinUser          " & vbNewLine)
            .Append("WHERE " & vbNewLine)
            ' The row is found by 施工区分 and 行位置 together, the same pair that Delete1 and
            ' SelectUserData1 use.
            .Append("	(施工区分     = @SekoKubun)          " & vbNewLine)
            .Append("	And " & vbNewLine)
            .Append("	(行位置       = @GyoIchi)            " & vbNewLine)
        End With
        Return sql.ToString

    End Function
    ' ---------------------------------------------------------------------------------------------
    ' 機能：【設置場所２】テーブル行位置更新処理
    ' 引数：戻値：更新件数
    ' ---------------------------------------------------------------------------------------------
    Public Function Update2(strSekoKbn As String) As Integer
        Dim ret As Integer = 0

        ' The database name is fixed to "大手門" with an empty server name, while the other wrappers
        ' take both from the caller.
        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update2(tran, strSekoKbn)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw ' 呼出し元にThrow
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
    ''' Renumbers the 行位置 values of one 施工区分 so that they run 1,2,3… in their existing order. No row
    ''' is added or removed.
    ''' </summary>
    Public Function Update2(ByVal tran As IDbTransaction, ByVal strSekoKbn As String) As Integer
        ' パラメータ設定
        Dim args(0) As IDataParameter
        args(0) = Helper.CreateHasSettedParameter("@SekoKbn", strSekoKbn)

        ' 作成/更新
        Dim commandText As String = String.Empty
        commandText = CreateUpdateSQL2()

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)
    End Function

    Private Function CreateUpdateSQL2() As String
        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("UPDATE 設置場所マスタ   " & vbNewLine)
            .Append("SET    行位置 = 新行位置   " & vbNewLine)
            .Append("FROM   設置場所マスタ, " & vbNewLine)
            .Append(" ( SELECT    " & vbNewLine)
            ' ROW_NUMBER over 行位置 gives 1 to the smallest existing position. Positions 2,5,9 get
            ' new numbers 1,2,3, and positions that already run 1,2,3 map onto themselves.
            .Append("      ROW_NUMBER() OVER (ORDER BY 行位置) AS 新行位置 ,行位置   " & vbNewLine)
            .Append("      FROM 設置場所マスタ " & vbNewLine)
            .Append("      WHERE  施工区分 =  @SekoKbn " & vbNewLine)
            .Append(" ) AS 更新用  " & vbNewLine)
            ' The join matches both the old 行位置 and 施工区分, so rows of other 施工区分 with the same
            ' position are not touched. The new numbers come from the rows as they were before
            ' this statement.
            .Append("WHERE 設置場所マスタ.行位置 = 更新用.行位置 AND 施工区分 = @SekoKbn " & vbNewLine)
        End With

        Return sql.ToString()
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' 機能：【設置場所２】テーブル施工区分更新処理
    ' 引数：戻値：更新件数
    ' ---------------------------------------------------------------------------------------------
    Public Function Update3(strSekoKbn As String, strSekoKbnNew As String) As Integer
        Dim ret As Integer = 0

        ' Like Update2, this wrapper always opens the fixed "大手門" database with an empty server
        ' name.
        Dim cn As IDbConnection = Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer)
        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ret = Update3(tran, strSekoKbn, strSekoKbnNew)
            tran.Commit()

        Catch ex As Exception
            If Not IsNothing(tran) Then
                tran.Rollback()
            End If
            Throw ' 呼出し元にThrow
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
    ''' Moves every row of strSekoKbn to strSekoKbnNew and keeps each 行位置. Rows that already carry
    ''' strSekoKbnNew stay, so positions from both sets end up under one 施工区分. If strSekoKbn has no
    ''' rows, nothing changes.
    ''' </summary>
    Public Function Update3(ByVal tran As IDbTransaction, ByVal strSekoKbn As String, ByVal strSekoKbnNew As String) As Integer
        ' パラメータ設定
        Dim args(1) As IDataParameter
        args(0) = Helper.CreateHasSettedParameter("@SekoKbn", strSekoKbn)
        args(1) = Helper.CreateHasSettedParameter("@SekoKbnNew", strSekoKbnNew)

        ' 作成/更新
        Dim commandText As String = String.Empty
        commandText = CreateUpdateSQL3()

        Return Helper.ExecuteNonQuery(tran, CommandType.Text, commandText, args)
    End Function

    Private Function CreateUpdateSQL3() As String
        Dim sql As New System.Text.StringBuilder

        With sql
            .Append("UPDATE 設置場所マスタ   " & vbNewLine)
            ' Only 施工区分 is rewritten; 行位置 and all rate and name columns keep their values.
            .Append("SET    施工区分 = @SekoKbnNew   " & vbNewLine)
            .Append("WHERE  施工区分 = @SekoKbn " & vbNewLine)
        End With

        Return sql.ToString()
    End Function
End Class
End Namespace
