' Reads and writes rows of the パターン設定マスタ table on SQL Server: delete by pattern code, list with
' optional LIKE filters, load one row into an entityPatternSettei, insert with a generated or a
' caller-supplied code, update one row, and renumber 位置 across the table. Each public method pairs
' with a private builder that returns the SQL text, and values reach the database only as named
' parameters. Insert1, Insert2, Update1 and Update2 each come as a pair: one overload opens a
' connection and a ReadCommitted transaction, calls the transaction overload, then commits or
' rolls back and disposes. The transaction overload can also join a caller's transaction. Read
' methods return Nothing rather than an empty table or entity when no row comes back.
Option Strict On
Option Explicit On

Imports System.Text
Imports MelleRa.DBA
Imports MelleRa
Imports EvmeFen

Namespace DBA
    ''' <summary>
    ''' Every method reaches the database through GetConnection with the same fixed arguments, so
    ''' pointing at another database means changing each of those calls alike.
    ''' </summary>
    Public Class dbaPatternSettei
        Inherits DataAccessBase


#Region "Delete Data"

        ''' <summary>
        ''' データ削除
        ''' </summary>
        Public Function Delete1(ByVal tran As IDbTransaction, _
                                ByVal entity As SytaVan.Entity.entityPatternSettei) As Integer
            ' There is no wrapper overload for deletion, so this always runs inside the caller's
            ' transaction, and the caller must commit or roll back. It returns the count from
            ' ExecuteNonQuery: 0 when no row has the code.
            Dim params(0) As IDataParameter   'Array of parameter

            params(0) = CreateHasSettedParameter("@PatternCode", entity.PatternCode)

            Dim cmd As String = CreateDeleteSQL1()

            Return ExecuteNonQuery(tran, CommandType.Text, cmd, params)

        End Function

        ''' <summary>
        ''' The statement removes every row whose パターンコード equals the parameter, whatever its 位置.
        ''' </summary>
        Private Function CreateDeleteSQL1() As String
            Dim sb As New StringBuilder
            With sb
                .Append("DELETE FROM パターン設定マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パターンコード = @PatternCode " & vbCrLf)
            End With
            Return sb.ToString
        End Function

#End Region

#Region "選択リストデータ"

        ''' <summary>
        ''' Lists the whole table ordered by code, then 位置. An empty table yields Nothing, so
        ''' callers must test for Nothing rather than for a zero row count.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            'SQL文を作成
            Dim cmd As String = CreateListDataSQL()

            ds = ExecuteDataset(con, CommandType.Text, cmd)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' SELECT * returns every column, so the column set and order of the result follow the
        ''' table definition, not this text.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sb As New StringBuilder
            With sb
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	パターンコード, 位置 " & vbCrLf)
            End With
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Works like SelectListData but filtered. Each non-empty argument adds one LIKE condition,
        ''' all joined by AND, and rows are ordered by 位置 only. Example: ("abc", Nothing, "")
        ''' produces the single condition パターン名称 like '%abc%'.
        ''' </summary>
        Public Function SelectListData2(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String) As DataTable
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            'SQL文を作成
            Dim AryParam As New ArrayList
            Dim clsParam As New ParamController
            Dim Param(0) As IDataParameter

            'SQL文を作成
            Dim cmd As String = CreateListDataSQL2(strPatternMeisyo, strBiko, strBunrui, AryParam, clsParam)


            ' This must follow the builder call, because AryParam holds the LIKE parameters only
            ' after CreateListDataSQL2 has attached them. The converted Param array is what
            ' ExecuteDataset binds to the placeholders.
            clsParam.ConvArrayToParam(AryParam, Param)

            ds = ExecuteDataset(con, CommandType.Text, cmd, Param)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Each optional condition appends its placeholder to the text and attaches the matching
        ''' parameter to ArySearch in the same branch. The text and the parameter list therefore
        ''' stay in step: a placeholder appears only when its value is supplied.
        ''' </summary>
        Private Function CreateListDataSQL2(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
            Dim sb As New StringBuilder
            With sb

                .Append("Select              " & vbCrLf)
                .Append("	パターンコード,  " & vbCrLf)
                .Append("	位置,            " & vbCrLf)
                .Append("	パターン名称,    " & vbCrLf)
                .Append("	備考,            " & vbCrLf)
                .Append("	分類             " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ     " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' A fixed base condition lets every optional filter below begin with AND, whatever
                ' combination of filters is present.
                .Append("	パターンコード <> ''  " & vbCrLf)

                ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty
                ' string, so both Nothing and "" skip this filter.
                If strPatternMeisyo <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	パターン名称 like @strPatternMeisyo  " & vbCrLf)
                    ' The value is wrapped in % on both sides, so "abc" matches any name
                    ' containing abc. A % or _ inside the value still acts as a wildcard.
                    clsParam.AttachParameter(ArySearch, "@strPatternMeisyo", "%" & strPatternMeisyo & "%")
                End If

                If strBiko <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	備考 like @strBiko  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strBiko", "%" & strBiko & "%")
                End If

                If strBunrui <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	分類 like @strBunrui  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strBunrui", "%" & strBunrui & "%")
                End If

                ' Results are ordered only by 位置, not by code as in SelectListData.
                .Append("   ORDER BY " & vbCrLf)
                .Append("   位置     " & vbCrLf)
            End With
            Return sb.ToString()
        End Function
#End Region


#Region "単数のデータを取得する"

        ''' <summary>
        ''' Returns the first row as an entity, or Nothing when the table is empty.
        ''' </summary>
        Public Function SelectUserData0() As SytaVan.Entity.entityPatternSettei
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            'SQL文を作成
            Dim cmd As String = CreateUserDataSQL0()


            ds = ExecuteDataset(con, CommandType.Text, cmd)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        ' The row count is checked here because ConvertDataSetToEntity1 reads row
                        ' 0 without checking.
                        Return ConvertDataSetToEntity1(dt)
                    End If
                End If
            End If

            Return Nothing

        End Function
        Private Function CreateUserDataSQL0() As String
            Dim sb As New StringBuilder
            With sb
                ' TOP 1 with ORDER BY パターンコード picks a row with the lowest code. Among rows sharing
                ' that code, which one comes back is not fixed.
                .Append("Select TOP 1        " & vbCrLf)
                .Append("	パターンコード,  " & vbCrLf)
                .Append("	位置,            " & vbCrLf)
                .Append("	パターン名称,    " & vbCrLf)
                .Append("	備考,            " & vbCrLf)
                .Append("	分類             " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	パターンコード " & vbCrLf)
            End With
            Return sb.ToString
        End Function


        ''' <summary>
        ''' Loads the row whose code equals strPatternCode, which is an Integer despite its name.
        ''' The query has no ORDER BY, so if several rows match, which one becomes the entity is not
        ''' fixed.
        ''' </summary>
        Public Function SelectUserData1(ByVal strPatternCode As Integer) As SytaVan.Entity.entityPatternSettei
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            Dim paramID As IDataParameter = CreateHasSettedParameter("@strPatternCode", strPatternCode)

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            'SQL文を作成
            Dim cmd As String = CreateUserDataSQL1()

            Dim params(0) As IDataParameter   'Array of parameter
            params(0) = paramID
            ds = ExecuteDataset(con, CommandType.Text, cmd, params)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(dt)
                    End If
                End If
            End If

            Return Nothing

        End Function

        Private Function CreateUserDataSQL1() As String
            Dim sb As New StringBuilder
            With sb
                .Append("Select          " & vbCrLf)
                .Append("	パターンコード,  " & vbCrLf)
                .Append("	位置,            " & vbCrLf)
                .Append("	パターン名称,    " & vbCrLf)
                .Append("	備考,            " & vbCrLf)
                .Append("	分類             " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	パターンコード = @strPatternCode " & vbCrLf)
            End With
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Matches パターン名称 exactly, not with the LIKE used by the list methods.
        ''' </summary>
        Public Function SelectUserData2(ByVal strPatternMeisyo As String) As SytaVan.Entity.entityPatternSettei
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            Dim paramID As IDataParameter = CreateHasSettedParameter("@strPatternMeisyo", strPatternMeisyo)

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            'SQL文を作成
            Dim cmd As String = CreateUserDataSQL2()

            Dim params(0) As IDataParameter   'Array of parameter
            params(0) = paramID
            ds = ExecuteDataset(con, CommandType.Text, cmd, params)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity1(dt)
                    End If
                End If
            End If

            Return Nothing

        End Function

        Private Function CreateUserDataSQL2() As String
            Dim sb As New StringBuilder
            With sb
                ' Top 1 has no ORDER BY here, so when several rows share the name, any one of them
                ' may be returned.
                .Append("Select Top 1        " & vbCrLf)
                .Append("	パターンコード,  " & vbCrLf)
                .Append("	位置,            " & vbCrLf)
                .Append("	パターン名称,    " & vbCrLf)
                .Append("	備考,            " & vbCrLf)
                .Append("	分類             " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	パターン名称 = @strPatternMeisyo " & vbCrLf)
            End With
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Only dt.Rows(0) is read; later rows are ignored. The numbers 1 to 5 beside each line
        ''' follow the column order of the SELECT texts.
        ''' </summary>
        Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As SytaVan.Entity.entityPatternSettei
            Dim entity As New SytaVan.Entity.entityPatternSettei
            With entity
                Dim dr As DataRow
                dr = dt.Rows(0)

                ' PatternCode and Ichi pass through CInt, so the stored values in these columns
                ' must convert to Integer or the conversion throws.
                .PatternCode = CInt(ConvNullToString(dr("パターンコード"), ""))                 '1
                .Ichi = CInt(ConvNullToString(dr("位置"), ""))                                    '2
                .PatternMeisyo = ConvNullToString(dr("パターン名称"), "")                       '3 
                .Biko = ConvNullToString(dr("備考"), "")                                       '4 
                .Bunrui = ConvNullToString(dr("分類"), "")                                       '5 

            End With
            Return entity
        End Function

#End Region


#Region "Insert Data 1"

        ''' <summary>
        ''' Opens the connection, starts a ReadCommitted transaction and runs the transaction
        ''' overload. On any exception the transaction is rolled back and the same exception
        ''' rethrown. Transaction and connection are disposed in Finally either way. strID_W
        ''' receives the new row's code.
        ''' </summary>
        Public Function Insert1(ByVal entity As SytaVan.Entity.entityPatternSettei, ByRef strID_W As Integer) As Integer
            Dim con As IDbConnection
            Dim cnt As Integer = 0

            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Insert1(tran, entity, strID_W)
                ' Commit runs only after the overload returns without an exception, so a failure
                ' inside it leaves nothing written.
                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing if Open or BeginTransaction threw, so Rollback is called
                ' only on a transaction that was started.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If

                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            ' cnt holds the overload's fixed -1, not a row count.
            Return cnt
        End Function

        ''' <summary>
        ''' PatternCode is not sent. The database generates the code, and the trailing select
        ''' SCOPE_IDENTITY() returns it.
        ''' </summary>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityPatternSettei, ByRef strID_W As Integer) As Integer
            Dim params(3) As IDataParameter   'Array of parameter

            params(0) = CreateHasSettedParameter("Ichi", entity.Ichi)                                       '2
            params(1) = CreateHasSettedParameter("PatternMeisyo", entity.PatternMeisyo)                         '3 
            params(2) = CreateHasSettedParameter("Biko", entity.Biko)                                           '4 
            params(3) = CreateHasSettedParameter("Bunrui", entity.Bunrui)                                           '5 

            ' ExecuteScalar returns the first column of the first row, here the value from
            ' SCOPE_IDENTITY(). SQL Server returns that value as a decimal, hence the CInt.
            ' Example: if the new row gets code 42, strID_W becomes 42.
            strID_W = CInt(ExecuteScalar(tran, CommandType.Text, CreateInsertSQL1(), params))

            ' The result is -1 whatever happened, so callers cannot read a row count from it.
            ' Success shows as no exception plus strID_W being set.
            Insert1 = -1
        End Function

        Private Function CreateInsertSQL1() As String
            Dim sb As New StringBuilder
            With sb
                .Append("INSERT INTO パターン設定マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	位置,              " & vbCrLf)
                .Append("	パターン名称,      " & vbCrLf)
                .Append("	備考,              " & vbCrLf)
                .Append("	分類               " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Ichi,             " & vbCrLf)
                .Append("	@PatternMeisyo,    " & vbCrLf)
                .Append("	@Biko,             " & vbCrLf)
                .Append("	@Bunrui            " & vbCrLf)
                ' SCOPE_IDENTITY() returns the identity created in the current scope, so
                ' identities created by triggers or by other sessions do not end up in strID_W.
                .Append(") select SCOPE_IDENTITY() " & vbCrLf)
            End With
            Return sb.ToString()
        End Function

#End Region

#Region "Update 1"
        ''' <summary>
        ''' Uses the same transaction wrapper as Insert1. Here cnt is the real count of rows
        ''' updated.
        ''' </summary>
        Public Function Update1(ByVal entity As SytaVan.Entity.entityPatternSettei) As Integer
            Dim con As IDbConnection
            Dim cnt = 0

            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update1(tran, entity)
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

                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return cnt
        End Function

        ''' <summary>
        ''' Writes 位置, パターン名称, 備考 and 分類 of every row matching entity.PatternCode. All four are
        ''' always written, so any field the caller left unset overwrites the stored value.
        ''' </summary>
        Public Function Update1(ByVal tran As IDbTransaction, _
                                ByVal entity As SytaVan.Entity.entityPatternSettei) As Integer
            Dim params(4) As IDataParameter   'Array of parameter

            params(0) = CreateHasSettedParameter("Ichi", entity.Ichi)                                       '2
            params(1) = CreateHasSettedParameter("PatternMeisyo", entity.PatternMeisyo)                         '3 
            params(2) = CreateHasSettedParameter("Biko", entity.Biko)                                           '4 
            params(3) = CreateHasSettedParameter("Bunrui", entity.Bunrui)                                           '5 
            params(4) = CreateHasSettedParameter("PatternCode", entity.PatternCode)

            Dim cmd As String = CreateUpdateSQL1()
            ' Returns the count from ExecuteNonQuery: 0 when no row has the code.
            Return ExecuteNonQuery(tran, CommandType.Text, cmd, params)

        End Function
        Private Function CreateUpdateSQL1() As String
            Dim sb As New StringBuilder
            With sb
                .Append("UPDATE パターン設定マスタ           " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	位置           = @Ichi,          " & vbCrLf)
                .Append("	パターン名称   = @PatternMeisyo, " & vbCrLf)
                .Append("	備考           = @Biko,          " & vbCrLf)
                .Append("	分類           = @Bunrui         " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	パターンコード = @PatternCode    " & vbCrLf)
            End With
            Return sb.ToString
        End Function

#End Region

#Region "Grid Pattern"
        ''' <summary>
        ''' Uses the same filters and parameter handling as SelectListData2, but TOP 1 cuts the
        ''' result to at most one row, the match with the smallest 位置. It still comes back as a
        ''' DataTable, or Nothing when nothing matches.
        ''' </summary>
        Public Function SelectListData3(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String) As DataTable
            Dim ds As DataSet
            Dim dt As DataTable
            Dim con As IDbConnection

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            'SQL文を作成
            Dim AryParam As New ArrayList
            Dim clsParam As New ParamController
            Dim Param(0) As IDataParameter

            'SQL文を作成
            Dim cmd As String = CreateListDataSQL3(strPatternMeisyo, strBiko, strBunrui, AryParam, clsParam)


            clsParam.ConvArrayToParam(AryParam, Param)

            ds = ExecuteDataset(con, CommandType.Text, cmd, Param)

            'データが取得できたかチェック
            If Not IsNothing(ds) Then
                dt = ds.Tables(0)
                If Not IsNothing(dt) Then
                    If dt.Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If

            Return Nothing

        End Function

        Private Function CreateListDataSQL3(ByVal strPatternMeisyo As String, ByVal strBiko As String, ByVal strBunrui As String, ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String
            Dim sb As New StringBuilder
            With sb

                ' TOP 1 is applied after ORDER BY 位置, so when matches tie on 位置, which one is
                ' returned is not fixed.
                .Append("Select   TOP 1      " & vbCrLf)
                .Append("	パターンコード,  " & vbCrLf)
                .Append("	位置,            " & vbCrLf)
                .Append("	パターン名称,    " & vbCrLf)
                .Append("	備考,            " & vbCrLf)
                .Append("	分類             " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ     " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	パターンコード <> ''  " & vbCrLf)

                If strPatternMeisyo <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	パターン名称 like @strPatternMeisyo  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strPatternMeisyo", "%" & strPatternMeisyo & "%")
                End If

                If strBiko <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	備考 like @strBiko  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strBiko", "%" & strBiko & "%")
                End If

                If strBunrui <> Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	分類 like @strBunrui  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strBunrui", "%" & strBunrui & "%")
                End If

                .Append("   ORDER BY " & vbCrLf)
                .Append("   位置     " & vbCrLf)
            End With
            Return sb.ToString()
        End Function
#End Region

#Region "Get MAX VALUE"
        ''' <summary>
        ''' Returns the highest パターンコード in the table. Example: codes 3, 7 and 12 give 12. It runs on
        ''' its own connection, outside any transaction.
        ''' </summary>
        Public Function GetMaxPatternCD() As Integer
            Dim ds As Integer
            Dim con As IDbConnection

            'DB接続文字列を取得
            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)
            'SQL文を作成
            Dim cmd As String = CreateGetMaxPatternCDSQL()

            ds = CInt(ConvNullToString(ExecuteScalar(con, CommandType.Text, cmd), "0"))

            Return ds
        End Function

        Private Function CreateGetMaxPatternCDSQL() As String
            Dim sb As New StringBuilder
            With sb

                .Append("Select " & vbCrLf)
                ' On an empty table MAX yields NULL rather than 0, which GetMaxPatternCD turns
                ' into 0 before CInt.
                .Append("   MAX(パターンコード) " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	パターン設定マスタ        " & vbCrLf)
            End With
            Return sb.ToString()
        End Function
#End Region

#Region "Grid Pattern 2"


        ''' <summary>
        ''' Uses the same transaction wrapper as Insert1, but returns the ExecuteNonQuery count,
        ''' which is 1 for a successful single-row insert.
        ''' </summary>
        Public Function Insert2(ByVal entity As SytaVan.Entity.entityPatternSettei) As Integer
            Dim con As IDbConnection
            Dim cnt As Integer = 0

            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Insert2(tran, entity)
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

                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return cnt
        End Function

        ''' <summary>
        ''' Unlike Insert1, the caller supplies PatternCode, which is written explicitly, and no
        ''' identity is read back.
        ''' </summary>
        Public Function Insert2(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityPatternSettei) As Integer
            Dim params(4) As IDataParameter   'Array of parameter

            params(0) = CreateHasSettedParameter("Ichi", entity.Ichi)                                       '2
            params(1) = CreateHasSettedParameter("PatternMeisyo", entity.PatternMeisyo)                         '3 
            params(2) = CreateHasSettedParameter("Biko", entity.Biko)                                           '4 
            params(3) = CreateHasSettedParameter("Bunrui", entity.Bunrui)                                           '5 
            params(4) = CreateHasSettedParameter("PatternCode", entity.PatternCode)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL2(), params)

        End Function

        Private Function CreateInsertSQL2() As String
            Dim sb As New StringBuilder
            With sb
                .Append("INSERT INTO パターン設定マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	位置,              " & vbCrLf)
                .Append("	パターン名称,      " & vbCrLf)
                .Append("	備考,              " & vbCrLf)
                .Append("	分類,              " & vbCrLf)
                .Append("	パターンコード     " & vbCrLf)                '5
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@Ichi,             " & vbCrLf)
                .Append("	@PatternMeisyo,    " & vbCrLf)
                .Append("	@Biko,             " & vbCrLf)
                .Append("	@Bunrui,           " & vbCrLf)
                .Append("	@PatternCode       " & vbCrLf)      '5
                .Append(")  " & vbCrLf)
            End With
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Renumbers 位置 for the whole table inside one transaction, so either every row gets its
        ''' new number or none does. It returns the number of rows updated.
        ''' </summary>
        Public Function Update2() As Integer
            Dim con As IDbConnection
            Dim cnt = 0

            con = GetConnection("1", "外堀", "", DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)
                cnt = Update2(tran)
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

                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return cnt
        End Function

        ''' <summary>
        ''' Binds no parameters and touches every row in the table, not a single pattern.
        ''' </summary>
        Public Function Update2(ByVal tran As IDbTransaction) As Integer

            Dim cmd As String = CreateUpdateSQL2()
            Return ExecuteNonQuery(tran, CommandType.Text, cmd)

        End Function
        ''' <summary>
        ''' ROW_NUMBER ordered by 位置 ranks every row from 1, and the join on パターンコード writes each
        ''' rank back as its new 位置. Example: positions 2, 5 and 9 become 1, 2 and 3, closing the
        ''' gaps. Rows with equal 位置 receive consecutive numbers in no fixed order. Because the join
        ''' matches on パターンコード alone, each row gets a distinct number only when codes are unique per
        ''' row.
        ''' </summary>
        Private Function CreateUpdateSQL2() As String
            Dim sb As New StringBuilder
            With sb
                .Append("UPDATE パターン設定マスタ   " & vbCrLf)
                .Append("SET    位置 = 新位置   " & vbCrLf)
                .Append("FROM   パターン設定マスタ,   " & vbCrLf)
                .Append(" ( SELECT    " & vbCrLf)
                .Append("      パターンコード,ROW_NUMBER() OVER (ORDER BY 位置 ) AS 新位置 ,位置   " & vbCrLf)
                .Append("      FROM パターン設定マスタ   " & vbCrLf)
                .Append(" ) AS 更新用   " & vbCrLf)
                .Append("WHERE パターン設定マスタ.パターンコード = 更新用.パターンコード  " & vbCrLf)
            End With
            Return sb.ToString
        End Function
#End Region

    End Class
End Namespace
