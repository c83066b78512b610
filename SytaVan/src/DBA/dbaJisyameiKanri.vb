' Reads and writes rows of the 自社名管理マスタ table: full lists, distinct 分類 values, lists for one 分類,
' one active row by code or by 分類, plus insert, update, delete and the highest stored code. Each
' query's SQL text comes from a private builder method and runs through ExecuteDataset,
' ExecuteNonQuery or ExecuteScalar on a connection from GetConnection. Every read returns Nothing
' instead of an empty table, and single-row reads map the first row to entityJisyameiKanri through
' ConvertDataSetToEntity. Insert and Update have a one-argument overload that opens a connection,
' runs the transaction overload inside a ReadCommitted transaction, commits, and rolls back and
' rethrows on failure. Delete exists only in the transaction form, so its caller must commit.
Imports MelleRa.DBA.Helper
Imports MelleRa.DBA.DbCommon
Imports EvmeFen.Converter
Imports System.Text
Imports SytaVan.Entity

Namespace DBA
    Public Class dbaJisyameiKanri
        Inherits MelleRa.DBA.DataAccessBase

#Region "自社名管理一覧"
        ''' <summary>
        ''' Returns every row, deleted ones included, ordered by 表示順. An empty table comes back as
        ''' Nothing, so callers must test for Nothing rather than for zero rows.
        ''' </summary>
        Public Function SelectListData() As DataTable
            Dim ds As DataSet = ExecuteDataset(GetConnection(), CommandType.Text, CreateListDataSQL)

            ' Only the first table of the DataSet is examined. The Rows.Count check is what turns
            ' an empty result into Nothing.
            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing
        End Function
        ''' <summary>
        ''' There is no WHERE clause, so rows whose 削除フラグ is set are listed alongside active ones.
        ''' </summary>
        Private Function CreateListDataSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("Select               " & vbNewLine)
                .Append("	自社コード,       " & vbNewLine)
                .Append("	管理名称,         " & vbNewLine)
                .Append("	表示順,           " & vbNewLine)
                .Append("	識別名,           " & vbNewLine)
                .Append("	分類,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append("From                 " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)
                .Append("ORDER BY             " & vbNewLine)
                .Append("   表示順            " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理一覧2"
        ''' <summary>
        ''' Returns one row per distinct 分類 value in ascending order, or Nothing when the table is
        ''' empty.
        ''' </summary>
        Public Function SelectListData2() As DataTable
            Dim ds As DataSet = ExecuteDataset(GetConnection(), CommandType.Text, CreateListDataSQL2)

            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing
        End Function
        Private Function CreateListDataSQL2() As String
            Dim sb As New StringBuilder

            With sb
                ' DISTINCT over the single 分類 column gives the set of groupings; a NULL 分類, if
                ' present, appears as one row of its own.
                .Append("Select  Distinct     " & vbNewLine)
                .Append("	分類              " & vbNewLine)
                .Append("From                 " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)
                .Append("ORDER BY             " & vbNewLine)
                .Append("   分類              " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理一覧3"
        ''' <summary>
        ''' Returns all rows whose 分類 equals strBunrui, deleted rows included, ordered by 表示順. It
        ''' returns Nothing when none match.
        ''' </summary>
        Public Function SelectListData3(ByVal strBunrui As String) As DataTable
            Dim parms(0) As IDataParameter
            ' The parameter name must match the @strBunrui placeholder in CreateListDataSQL3.
            parms(0) = CreateHasSettedParameter("@strBunrui", strBunrui)
            Dim ds As DataSet = ExecuteDataset(GetConnection(), CommandType.Text, CreateListDataSQL3, parms)

            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0)
            End If

            Return Nothing
        End Function
        Private Function CreateListDataSQL3() As String
            Dim sb As New StringBuilder

            With sb
                .Append("Select               " & vbNewLine)
                .Append("	自社コード,       " & vbNewLine)
                .Append("	管理名称,         " & vbNewLine)
                .Append("	表示順,           " & vbNewLine)
                .Append("	識別名,           " & vbNewLine)
                .Append("	分類,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append("From                 " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)
                .Append("Where " & vbNewLine)
                .Append("	分類 = @strBunrui " & vbNewLine)
                .Append("ORDER BY             " & vbNewLine)
                .Append("   表示順            " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理1レコード表示"
        ''' <summary>
        ''' Looks up one row by code, but only while it is not deleted, because
        ''' CreateUserDataSQL(False) adds both the code filter and 削除フラグ = 'False'. A deleted or
        ''' unknown code gives Nothing.
        ''' </summary>
        Public Function SelectUserData(ByVal JisyaCD As String) As entityJisyameiKanri
            Dim parms(0) As IDataParameter
            parms(0) = CreateHasSettedParameter("@JisyaCD", JisyaCD)
            Dim ds As DataSet = ExecuteDataset(GetConnection(), CommandType.Text, CreateUserDataSQL(False), parms)

            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If

            Return Nothing
        End Function
        ''' <summary>
        ''' Maps only dt.Rows(0) to a new entity; any further rows are ignored. Callers must pass a
        ''' table with at least one row.
        ''' </summary>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityJisyameiKanri
            Dim et As New entityJisyameiKanri, rData As DataRow = Nothing

            With et
                rData = dt.Rows(0)

                .JisyaCD = ConvNullToString(rData.Item("自社コード"))
                .KanriMei = ConvNullToString(rData.Item("管理名称"))
                ' 表示順 is read through its string form and parsed with CInt, so a value that is not
                ' an integer makes this throw.
                .Hyojijun = CInt(ConvNullToString(rData.Item("表示順")))
                .ShikibetsuMei = ConvNullToString(rData.Item("識別名"))
                .Bunrui = ConvNullToString(rData.Item("分類"))

                ' The date is formatted as yyyy/MM/dd and parsed back, which drops the time of
                ' day. A value stored at 13:45 comes back as midnight of the same day. When the
                ' column is DBNull, TorokuBi keeps the entity's default.
                If Not IsDBNull(rData.Item("登録日")) Then
                    .TorokuBi = CDate(ConvDateToString(CDate(rData.Item("登録日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' Same round trip as 登録日. A NULL 更新日 leaves KoshinBi at its default, which Update
                ' and Insert later turn back into NULL.
                If Not IsDBNull(rData.Item("更新日")) Then
                    .KoshinBi = CDate(ConvDateToString(CDate(rData.Item("更新日")), "yyyy/MM/dd", CStr(Date.MinValue)))
                End If

                ' A NULL flag counts as not deleted. Otherwise only a value matching "False" gives
                ' 0; "True" and any other value give 1.
                If IsDBNull(rData.Item("削除フラグ")) Then
                    .DelFlg = 0
                Else
                    Select Case rData.Item("削除フラグ")
                        Case "False"
                            .DelFlg = 0
                        Case "True"
                            .DelFlg = 1
                        Case Else
                            .DelFlg = 1
                    End Select
                End If

                .TorokuUser = ConvNullToString(rData.Item("登録ユーザ"))
                .KoshinUser = ConvNullToString(rData.Item("更新ユーザ"))

            End With

            Return et
        End Function
        ''' <summary>
        ''' With the default True, no filter is added and every row is returned. Both callers here
        ''' pass False to get the code filter and the active-only condition.
        ''' </summary>
        Private Function CreateUserDataSQL(Optional ByVal isAllUserData As Boolean = True) As String
            Dim sb As New StringBuilder

            With sb
                .Append("Select               " & vbNewLine)
                .Append("	自社コード,       " & vbNewLine)
                .Append("	管理名称,         " & vbNewLine)
                .Append("	表示順,           " & vbNewLine)
                .Append("	識別名,           " & vbNewLine)
                .Append("	分類,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append("From                 " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)

                If Not isAllUserData Then
                    .Append("Where " & vbNewLine)
                    .Append("	自社コード = @JisyaCD " & vbNewLine)
                    .Append("	And " & vbNewLine)
                    ' The flag is compared with the literal 'False', which matches the "False"
                    ' case in ConvertDataSetToEntity.
                    .Append("   (削除フラグ = 'False')       " & vbNewLine)
                End If

            End With

            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理1レコード表示2"
        ''' <summary>
        ''' Returns the first active row in the given 分類, or Nothing. The SQL has no ORDER BY, so
        ''' when several active rows share the 分類, the database decides which one comes first.
        ''' </summary>
        Public Function SelectUserData2(ByVal strBunrui As String) As entityJisyameiKanri
            Dim parms(0) As IDataParameter
            parms(0) = CreateHasSettedParameter("@strBunrui", strBunrui)
            Dim ds As DataSet = ExecuteDataset(GetConnection(), CommandType.Text, CreateUserDataSQL2(False), parms)

            If Not IsNothing(ds) AndAlso Not IsNothing(ds.Tables(0)) AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Return ConvertDataSetToEntity(ds.Tables(0))
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Same column list as CreateUserDataSQL, but it filters by 分類 instead of by code. With
        ''' False it also excludes deleted rows.
        ''' </summary>
        Private Function CreateUserDataSQL2(Optional ByVal isAllUserData As Boolean = True) As String
            Dim sb As New StringBuilder

            With sb
                .Append("Select               " & vbNewLine)
                .Append("	自社コード,       " & vbNewLine)
                .Append("	管理名称,         " & vbNewLine)
                .Append("	表示順,           " & vbNewLine)
                .Append("	識別名,           " & vbNewLine)
                .Append("	分類,             " & vbNewLine)
                .Append("	削除フラグ,       " & vbNewLine)
                .Append("	登録日,           " & vbNewLine)
                .Append("	更新日,           " & vbNewLine)
                .Append("	登録ユーザ,       " & vbNewLine)
                .Append("	更新ユーザ        " & vbNewLine)
                .Append("From                 " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)

                If Not isAllUserData Then
                    .Append("Where " & vbNewLine)
                    .Append("	分類 = @strBunrui " & vbNewLine)
                    .Append("	And " & vbNewLine)
                    .Append("   (削除フラグ = 'False')       " & vbNewLine)
                End If

            End With

            Return sb.ToString()
        End Function
#End Region

#Region "新規登録"
        ''' <summary>
        ''' Self-contained insert that owns its connection and transaction. It returns the row count
        ''' reported by ExecuteNonQuery and rethrows any failure after rolling back.
        ''' </summary>
        Public Function Insert(ByVal entity As entityJisyameiKanri) As Integer
            Dim result As Integer = 0
            Dim cn As IDbConnection = GetConnection()
            Dim tran As IDbTransaction = Nothing

            Try
                cn.Open()
                ' The transaction is created after Open. If Open fails, tran stays Nothing, and
                ' the Catch and Finally blocks skip it.
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

                result = Insert(tran, entity)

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
        ''' Transaction overload, so a caller can group this insert with other statements and commit
        ''' them together. The code column is written from entity.JisyaCD, so the caller must supply
        ''' it; the SQL does not generate one.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction,
                               ByVal entity As entityJisyameiKanri) As Integer
            ' Ten parameters, one per column listed in CreateInsertSQL.
            Dim param(9) As IDataParameter

            param(0) = CreateHasSettedParameter("JisyaCD", entity.JisyaCD)
            param(1) = CreateHasSettedParameter("KanriMei", entity.KanriMei)
            param(2) = CreateHasSettedParameter("Hyojijun", entity.Hyojijun)
            param(3) = CreateHasSettedParameter("ShikibetsuMei", entity.ShikibetsuMei)
            param(4) = CreateHasSettedParameter("Bunrui", entity.Bunrui)
            param(5) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' The registration date is sent as it is. As in Update, an unset update date becomes NULL.
            param(6) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            If entity.KoshinBi = CDate(Nothing) Then
                param(7) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                param(7) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            param(8) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            param(9) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, param)
        End Function
        ''' <summary>
        ''' The column list and the VALUES list pair up by position, so a column added to one list
        ''' must go in at the same place in the other.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("INSERT INTO 自社名管理マスタ " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	自社コード,         " & vbNewLine)
                .Append("	管理名称,           " & vbNewLine)
                .Append("	表示順,             " & vbNewLine)
                .Append("	識別名,             " & vbNewLine)
                .Append("	分類,               " & vbNewLine)
                .Append("	削除フラグ,         " & vbNewLine)
                .Append("	登録日,             " & vbNewLine)
                .Append("	更新日,             " & vbNewLine)
                .Append("	登録ユーザ,         " & vbNewLine)
                .Append("	更新ユーザ          " & vbNewLine)
                .Append(") " & vbNewLine)
                .Append("VALUES " & vbNewLine)
                .Append("( " & vbNewLine)
                .Append("	@JisyaCD,           " & vbNewLine)
                .Append("	@KanriMei,          " & vbNewLine)
                .Append("	@Hyojijun,          " & vbNewLine)
                .Append("	@ShikibetsuMei,     " & vbNewLine)
                .Append("	@Bunrui,            " & vbNewLine)
                .Append("	@DelFlg,            " & vbNewLine)
                .Append("	@TorokuBi,          " & vbNewLine)
                .Append("	@KoshinBi,          " & vbNewLine)
                .Append("	@TorokuUser,        " & vbNewLine)
                .Append("	@KoshinUser         " & vbNewLine)
                .Append(") " & vbNewLine)
            End With
            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理更新"
        ''' <summary>
        ''' Same open, transaction, commit and rollback pattern as the one-argument Insert,
        ''' delegating to the transaction overload of Update.
        ''' </summary>
        Public Function Update(ByVal entity As entityJisyameiKanri) As Integer
            Dim result As Integer = 0
            Dim cn As IDbConnection = GetConnection()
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
        ''' Sends eight values. TorokuBi and TorokuUser are not passed, so an update never changes
        ''' the registration date or user. JisyaCD only selects the row, so a record's code cannot
        ''' be changed here.
        ''' </summary>
        Public Function Update(ByVal tran As IDbTransaction,
                               ByVal entity As entityJisyameiKanri) As Integer
            Dim param(7) As IDataParameter

            param(0) = CreateHasSettedParameter("JisyaCD", entity.JisyaCD)
            param(1) = CreateHasSettedParameter("KanriMei", entity.KanriMei)
            param(2) = CreateHasSettedParameter("Hyojijun", entity.Hyojijun)
            param(3) = CreateHasSettedParameter("ShikibetsuMei", entity.ShikibetsuMei)
            param(4) = CreateHasSettedParameter("Bunrui", entity.Bunrui)
            param(5) = CreateHasSettedParameter("DelFlg", entity.DelFlg)

            ' Nothing converted to Date is the type's default value. An entity whose KoshinBi was
            ' never set therefore writes NULL and overwrites any update date already stored.
            If entity.KoshinBi = CDate(Nothing) Then
                param(6) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                param(6) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If

            param(7) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            ' Returns the number of affected rows. A code that matches no row gives 0 rather than
            ' an exception.
            Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL, param)
        End Function

        ''' <summary>
        ''' The WHERE clause does not check 削除フラグ, so a deleted row can still be updated, for
        ''' example brought back by sending DelFlg 0.
        ''' </summary>
        Private Function CreateUpdateSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("UPDATE 自社名管理マスタ " & vbNewLine)
                .Append("SET " & vbNewLine)
                .Append("	管理名称      = @KanriMei,      " & vbNewLine)
                .Append("	表示順        = @Hyojijun,      " & vbNewLine)
                .Append("	識別名        = @ShikibetsuMei, " & vbNewLine)
                .Append("	分類          = @Bunrui,        " & vbNewLine)
                .Append("	削除フラグ    = @DelFlg,        " & vbNewLine)
                .Append("	更新日        = @KoshinBi,      " & vbNewLine)
                .Append("	更新ユーザ    = @KoshinUser     " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	自社コード = @JisyaCD   " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region

#Region "自社名管理削除"
        ''' <summary>
        ''' Removes the row physically, not by setting 削除フラグ. Only entity.JisyaCD is read. The
        ''' caller's transaction decides whether the delete becomes permanent.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction,
                               ByVal entity As entityJisyameiKanri) As Integer

            Dim param(0) As IDataParameter

            param(0) = CreateHasSettedParameter("@JisyaCD", entity.JisyaCD)

            Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, param)
        End Function
        ''' <summary>
        ''' Filters by code alone, so deleted and active rows are removed alike; the result is 0
        ''' when the code is absent.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("DELETE FROM 自社名管理マスタ " & vbNewLine)
                .Append("WHERE " & vbNewLine)
                .Append("	自社コード = @JisyaCD " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region

#Region "最大自社コード取得"
        ''' <summary>
        ''' Runs MAX over every row, deleted ones included, on a connection from GetConnection with
        ''' no transaction. MAX of an empty table is NULL; the result goes through ConvNullToString
        ''' with "0" as its second argument and then through CInt.
        ''' </summary>
        Public Function GetMaxJisyaCD() As Integer
            ' CInt requires the maximum to be numeric. If the codes are stored as text, MAX
            ' compares them as text, so '9' ranks above '10'.
            Dim JisyaCD As Integer = CInt(ConvNullToString(ExecuteScalar(GetConnection(), CommandType.Text, CreateGetMaxJisyaCDSQL), "0"))

            Return JisyaCD
        End Function
        Private Function CreateGetMaxJisyaCDSQL() As String
            Dim sb As New StringBuilder

            With sb
                .Append("Select " & vbNewLine)
                .Append("   MAX(自社コード)   " & vbNewLine)
                .Append("From " & vbNewLine)
                .Append("	自社名管理マスタ  " & vbNewLine)
            End With

            Return sb.ToString()
        End Function
#End Region
    End Class
End Namespace
