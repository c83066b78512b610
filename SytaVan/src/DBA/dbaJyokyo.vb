' Reads, inserts, updates and deletes rows of the 状況マスタ table through a data-access base class,
' always against a SQL Server connection obtained with the same fixed arguments. Each statement is
' built as text by a private CreateXxxSQL function and run with named parameters, never with
' values spliced into the SQL. Reads open their own connection and return Nothing instead of an
' empty result. Insert1 and Update1 come in two forms: one opens a connection and a ReadCommitted
' transaction and then calls the transactional overload, so callers can also chain several writes
' inside a transaction of their own. Delete1 exists only in the transactional form.
Imports MelleRa
Imports MelleRa.DBA
Imports MelleRa.DBA.Helper
Imports MelleRa.ParamController
Imports EvmeFen
Imports System.Text
Namespace DBA
''' <summary>
''' Stateless apart from what the base class holds, so each call builds its own SQL and parameter
''' array.
''' </summary>
Public Class dbaJyokyo
    Inherits MelleRa.DBA.DataAccessBase

#Region " Delete "
    ''' <summary>
    ''' 状況マスタを削除します
    ''' </summary>
    ''' <param name="entity">対象エンティティ</param>
    ''' <returns>影響を受けた行数</returns>
    Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityJyokyo) As Integer
        ' One parameter whose name matches the placeholder in CreateDeleteSQL1.
        Dim aryParam(0) As IDataParameter
        aryParam(0) = CreateHasSettedParameter("@JyokyoCode", entity.JyokyoCode)
        ' Returns the affected row count, which is 0 both when the code does not exist and when
        ' the row is not flagged as deleted.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL1, aryParam)
    End Function
    ''' <summary>
    ''' 状況マスタ削除用SQL文を作成します
    ''' </summary>
    ''' <returns>状況マスタ削除用SQL</returns>
    Private Function CreateDeleteSQL1() As String
        ' Builds a physical delete that only removes a row already logically deleted (削除フラグ =
        ' 'True'); a live row is left untouched.
        Dim sb As New StringBuilder
        With sb
            .Append("DELETE FROM 状況マスタ ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	状況コード = @JyokyoCode ")
            .Append(vbCrLf)
            .Append(" AND ")
            .Append("	削除フラグ = 'True'      ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region " Select "
    ''' <summary>
    '''状況マスタを取得します
    ''' </summary>
    ''' <returns>取得データ テーブル</returns>
    Public Function SelectListData() As DataTable
        ' Runs against its own connection rather than a caller's transaction, so uncommitted
        ' writes in another transaction are not part of this read.
        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("0", "内堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL)
        ' Every empty outcome, whether no dataset, no table or zero rows, becomes Nothing, so
        ' callers must test for Nothing rather than for an empty table.
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' 状況マスタ取得用SQL文を作成します
    ''' </summary>
    ''' <returns>状況マスタ取得用SQL</returns>
    Private Function CreateListDataSQL() As String
        ' Lists every column of live rows only (削除フラグ = 'False'), ordered by code.
        Dim sb As New StringBuilder
        With sb
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*    ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	状況マスタ ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("  (削除フラグ = 'False') ")
            .Append(vbCrLf)
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("	状況コード ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 該当する状況マスタ情報を返します
    ''' </summary>
    ''' <param name="strCode_F">From状況コード</param>
    ''' <param name="strCode_T">To状況コード</param>
    ''' <param name="strMeisyo">状況コード名称 </param>
    ''' <param name="bolDelFlg">削除フラグ </param>
    ''' <param name="strTorokuBi_F">From登録日 </param>
    ''' <param name="strTorokuBi_T">To登録日 </param>
    ''' <param name="strKoshinBi_F">From更新日 </param>
    ''' <param name="strKoshinBi_T">To更新日</param>
    ''' <param name="strTorokuUser">登録ユーザ</param>
    ''' <param name="strKoshinUser">更新ユーザ</param>
    ''' <returns>状況マスタ情報</returns>
    Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, _
                                    ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                    ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                    ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                    ByVal strTorokuUser As String, ByVal strKoshinUser As String _
                                    ) As DataTable

        ' ArySearch collects parameters in the order CreateListDataSQL2 attaches them; only the
        ' filters that were actually used contribute an entry.
        Dim ArySearch As New ArrayList
        Dim Param As New ParamController

        ' aryParam is handed to ConvArrayToParam together with ArySearch, and the result is what
        ' gets bound to the query.
        Dim aryParam(0) As IDataParameter
        Dim sql As String
        ' The SQL and its parameter list must come from the same call, because each placeholder
        ' appended has a matching AttachParameter entry and nothing else.
        sql = CreateListDataSQL2(strCode_F, strCode_T, strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, ArySearch, Param)
        Param.ConvArrayToParam(ArySearch, aryParam)

        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("0", "内堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, sql, aryParam)
        ' As in SelectListData, no match returns Nothing rather than an empty table.
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' 状況マスタ情報取得用SQL文を作成します
    ''' </summary>
    ''' <param name="strCode_F">From状況コード</param>
    ''' <param name="strCode_T">To状況コード</param>
    ''' <param name="strMeisyo">状況名称 </param>
    ''' <param name="bolDelFlg">削除フラグ</param>
    ''' <param name="strTorokuBi_F">From登録日</param>
    ''' <param name="strTorokuBi_T">To登録日 </param>
    ''' <param name="strKoshinBi_F">From更新日</param>
    ''' <param name="strKoshinBi_T">To更新日 </param>
    ''' <param name="strTorokuUser">登録ユーザ</param>
    ''' <param name="strKoshinUser">更新ユーザ </param>
    ''' <param name="ArySearch">パラメータ用</param>
    Private Function CreateListDataSQL2(ByVal strCode_F As String, ByVal strCode_T As String, _
                                        ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, _
                                        ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, _
                                        ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                        ByRef ArySearch As ArrayList, ByRef clsParam As ParamController) As String


        ' Every optional filter below starts with " AND ", so the WHERE clause needs an
        ' unconditional first predicate to attach to; (状況コード <> '') serves that role and also
        ' excludes rows with an empty code.
        Dim sb As New StringBuilder
        With sb

            '状況コード,状況，表示色，削除フラグ
            '登録日，登録ユーザー，更新日，更新ユーザ
            .Append("Select          ")
            .Append(vbCrLf)
            .Append("	状況コード,  ")
            .Append(vbCrLf)
            .Append("	状況,        ")
            .Append(vbCrLf)
            .Append("	表示色,      ")
            .Append(vbCrLf)
            .Append("	削除フラグ,  ")
            .Append(vbCrLf)
            .Append("	登録日,      ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,  ")
            .Append(vbCrLf)
            .Append("	更新日,      ")
            .Append(vbCrLf)
            .Append("	更新ユーザ   ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	状況マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   (状況コード <> '')          ")
            .Append(vbCrLf)

            '削除フラグ
            .Append(" AND ")
            .Append(vbCrLf)
            .Append("   (削除フラグ = @bolDelFlg) ")
            .Append(vbCrLf)
            clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

            '状況コード
            If strCode_F <> Nothing Or strCode_T <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
            End If
            ' Only a lower bound: for example strCode_F = "010" with strCode_T = "" yields (状況コード
            ' >= @strCode_F) with one parameter.
            If strCode_F <> Nothing And strCode_T = Nothing Then
                .Append("   (状況コード >= @strCode_F) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
            End If
            ' Only an upper bound, inclusive.
            If strCode_F = Nothing And strCode_T <> Nothing Then
                .Append("   (状況コード <= @strCode_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
            End If
            ' Both bounds give an inclusive range; the inner "AND" joins the two halves and needs
            ' no leading space, because the previous line ended with vbCrLf.
            If strCode_F <> Nothing And strCode_T <> Nothing Then
                .Append("   (状況コード >= @strCode_F) ")
                .Append(vbCrLf)
                .Append("AND ")
                .Append(vbCrLf)
                .Append("   (状況コード <= @strCode_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strCode_F", strCode_F)
                clsParam.AttachParameter(ArySearch, "@strCode_T", strCode_T)
            End If
            
            '状況コード名称
            If strMeisyo <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	状況 like @strMeisyo  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" & strMeisyo & "%")
            End If
            
            '登録日
            If strTorokuBi_F <> Nothing Or strTorokuBi_T <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
            End If
            ' CONVERT style 111 renders the date as a zero-padded yyyy/mm/dd string, so the
            ' comparison is textual and the parameter must use that same format. Zero padding
            ' keeps textual order equal to date order, and because the time of day is dropped, an
            ' upper bound includes the whole final day.
            If strTorokuBi_F <> Nothing And strTorokuBi_T = Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
            End If
            If strTorokuBi_F = Nothing And strTorokuBi_T <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
            End If
            If strTorokuBi_F <> Nothing And strTorokuBi_T <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) ")
                .Append(vbCrLf)
                .Append("AND ")
                .Append(vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
            End If
            
            '更新日
            If strKoshinBi_F <> Nothing Or strKoshinBi_T <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
            End If
            If strKoshinBi_F <> Nothing And strKoshinBi_T = Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
            End If
            If strKoshinBi_F = Nothing And strKoshinBi_T <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
            End If
            If strKoshinBi_F <> Nothing And strKoshinBi_T <> Nothing Then
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) ")
                .Append(vbCrLf)
                .Append("AND ")
                .Append(vbCrLf)
                .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
            End If
            
            '登録ユーザ
            If strTorokuUser <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	登録ユーザ like @strTorokuUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" & strTorokuUser & "%")
            End If
            
            '更新ユーザ
            If strKoshinUser <> Nothing Then
                .Append(" AND ")
                .Append(vbCrLf)
                .Append("	更新ユーザ like @strKoshinUser  ")
                .Append(vbCrLf)
                clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" & strKoshinUser & "%")
            End If

            ' ORDER BY comes last, after all optional filters, so it stays valid whichever filters
            ' were added.
            .Append("   ORDER BY       ")
            .Append(vbCrLf)
            .Append("   状況コード     ")
            .Append(vbCrLf)

        End With
        Return sb.ToString
    End Function

    ''' <summary>
    '''状況マスタを取得します
    ''' </summary>
    ''' <returns>取得データ エンティティ</returns>
    Public Function SelectUserData1(ByVal strCode As String) As Entity.entityJyokyo
        ' Looks up one row by exact code, with no deleted-flag filter, so logically deleted rows
        ' are found too.
        Dim p1 As IDataParameter
        p1 = CreateHasSettedParameter("@strCode", strCode)

        Dim ds As DataSet = Helper.ExecuteDataset(Helper.GetConnection("0", "内堀", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateUserDataSQL1, p1)
        If IsNothing(ds) = True Then Return Nothing
        If IsNothing(ds.Tables(0)) = True Then Return Nothing
        ' Zero rows returns Nothing; otherwise only the first row is converted.
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ConvertDataSetToEntity1(ds.Tables(0))
    End Function
    ''' <summary>
    ''' 状況マスタ情報取得用SQL文を作成します
    ''' </summary>
    ''' <returns>状況マスタ取得用SQL</returns>
    Private Function CreateUserDataSQL1() As String

        ' Selects the same eight columns that ConvertDataSetToEntity1 reads by name, so renaming a
        ' column here requires the same change there.
        Dim sb As New StringBuilder
        With sb
            .Append("Select          ")
            .Append(vbCrLf)
            .Append("	状況コード,  ")
            .Append(vbCrLf)
            .Append("	状況,        ")
            .Append(vbCrLf)
            .Append("	表示色,      ")
            .Append(vbCrLf)
            .Append("	削除フラグ,  ")
            .Append(vbCrLf)
            .Append("	登録日,      ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,  ")
            .Append(vbCrLf)
            .Append("	更新日,      ")
            .Append(vbCrLf)
            .Append("	更新ユーザ   ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	状況マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("	状況コード = @strCode ")
            .Append(vbCrLf)
        End With

        Return sb.ToString
    End Function

#End Region

#Region " Convert "
    ''' <summary>
    ''' 引数のデータテーブルからエンティティへ変換します
    ''' </summary>
    ''' <param name="dt">データ テーブル</param>
    ''' <returns>状況マスタ</returns>
    Private Function ConvertDataSetToEntity1(ByVal dt As DataTable) As Entity.entityJyokyo
        ' Maps the first row of dt into a new entity; any further rows are ignored. Text columns
        ' that are NULL become "".
        Dim entity As New Entity.entityJyokyo
        With entity
            Dim dr As DataRow
            dr = dt.Rows(0)

            .JyokyoCode = Converter.ConvNullToString(dr("状況コード"), "")
            .Jyokyo = Converter.ConvNullToString(dr("状況"), "")
            .HyojiColor = Converter.ConvNullToString(dr("表示色"), "")
            ' NULL dates are skipped, which leaves TorokuBi and KoshinBi at whatever the new
            ' entity starts with. Non-null dates are stored as yyyy/MM/dd text, the same shape the
            ' search filters compare against.
            If Not IsDBNull(dr("登録日")) Then
                .TorokuBi = Converter.ConvDateToString(CDate(dr("登録日")), "yyyy/MM/dd", CStr(Date.MinValue))
            End If
            If Not IsDBNull(dr("更新日")) Then
                .KoshinBi = Converter.ConvDateToString(CDate(dr("更新日")), "yyyy/MM/dd", CStr(Date.MinValue))
            End If

            ' Maps the flag to 0 or 1: NULL or "False" gives 0; "True" or any other value gives 1,
            ' so an unexpected value is treated as deleted.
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

            .TorokuUser = Converter.ConvNullToString(dr("登録ユーザ"), "")
            .KoshinUser = Converter.ConvNullToString(dr("更新ユーザ"), "")
        End With

        Return entity
    End Function
#End Region

#Region " Insert "
    ''' <summary>
    ''' 状況マスタをインサートします
    ''' </summary>
    ''' <param name="entity">対象のエンティティ</param>
    ''' <returns>インサートされた行数</returns>
    Public Function Insert1(ByVal entity As Entity.entityJyokyo) As Integer


        ' Stays 0 unless the transactional insert returns.
        Dim InsCnt As Integer = 0

        Dim cn As IDbConnection
        ' Opens its own connection, so the insert is isolated from any transaction the caller may
        ' hold; use the two-argument overload to join an existing one.
        cn = GetConnection("0", "内堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            ' The transaction is created only after Open succeeds. If Open throws, tran is still
            ' Nothing, and the Catch and Finally blocks skip it.
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            InsCnt = Insert1(tran, entity)
            ' Commit runs only if the insert did not throw, so a failed insert never leaves a
            ' partial write behind.
            tran.Commit()

        Catch ex As Exception
            ' Rolls back and rethrows with Throw, which keeps the original exception and stack
            ' trace for the caller.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            ' Disposed in Finally so the connection is released on both success and failure.
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return InsCnt

    End Function
    ''' <summary>
    ''' 状況マスタをインサートします
    ''' </summary>
    ''' <param name="entity">対象のエンティティ</param>
    ''' <returns>インサートされた行数</returns>
    Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityJyokyo) As Integer
        ' Eight parameters, one per column of CreateInsertSQL1. Their order here differs from the
        ' column order in the SQL, and values are matched to placeholders by name.
        Dim aryParam(7) As IDataParameter

        aryParam(0) = CreateHasSettedParameter("JyokyoCode", entity.JyokyoCode)
        aryParam(1) = CreateHasSettedParameter("Jyokyo", entity.Jyokyo)
        ' When TorokuBi compares equal to Nothing, DBNull is bound so the column stores NULL
        ' instead of an empty or default value.
        If entity.TorokuBi = Nothing Then
            aryParam(2) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
        Else
            aryParam(2) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
        End If
        aryParam(3) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
        aryParam(4) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' Same NULL handling for the update date.
        If entity.KoshinBi = Nothing Then
            aryParam(5) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            aryParam(5) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        aryParam(6) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        aryParam(7) = CreateHasSettedParameter("HyojiColor", entity.HyojiColor)

        ' Must run on tran's connection; the caller owns committing or rolling back.
        Return ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL1, aryParam)
    End Function

    ''' <summary>
    ''' 状況マスタインサート用SQL文を作成します
    ''' </summary>
    ''' <returns>状況マスタインサート用SQL</returns>
    Private Function CreateInsertSQL1() As String
        ' Inserts all eight columns, including the deleted flag, so a row can be created already
        ' flagged.
        Dim sb As New StringBuilder
        With sb
            .Append("INSERT INTO 状況マスタ ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	状況コード,         ")
            .Append(vbCrLf)
            .Append("	状況,               ")
            .Append(vbCrLf)
            .Append("	表示色,             ")
            .Append(vbCrLf)
            .Append("	登録日,             ")
            .Append(vbCrLf)
            .Append("	登録ユーザ,         ")
            .Append(vbCrLf)
            .Append("	更新日,             ")
            .Append(vbCrLf)
            .Append("	更新ユーザ,         ")
            .Append(vbCrLf)
            .Append("	削除フラグ          ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
            .Append("VALUES ")
            .Append(vbCrLf)
            .Append("( ")
            .Append(vbCrLf)
            .Append("	@JyokyoCode,        ")
            .Append(vbCrLf)
            .Append("	@Jyokyo,            ")
            .Append(vbCrLf)
            .Append("	@HyojiColor,        ")
            .Append(vbCrLf)
            .Append("	@TorokuBi,          ")
            .Append(vbCrLf)
            .Append("	@TorokuUser,        ")
            .Append(vbCrLf)
            .Append("	@KoshinBi,          ")
            .Append(vbCrLf)
            .Append("	@KoshinUser,        ")
            .Append(vbCrLf)
            .Append("	@DelFlg             ")
            .Append(vbCrLf)
            .Append(") ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region

#Region " Update "
    ''' <summary>
    ''' 状況マスタを更新します
    ''' </summary>
    ''' <returns>更新した行数</returns>
    Public Function Update1(ByVal entity As Entity.entityJyokyo) As Integer


        ' Same connection and transaction lifecycle as the one-argument Insert1: commit on
        ' success, rollback and rethrow on failure, dispose in Finally.
        Dim UpCnt As Integer = 0

        Dim cn As IDbConnection
        cn = GetConnection("0", "内堀", "", DbCommon.ConnectionType.SqlServer)

        Dim tran As IDbTransaction = Nothing
        Try
            cn.Open()
            tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)

            ' All work is delegated to the transactional overload inside the transaction opened
            ' here.
            UpCnt = Update1(tran, entity)

            tran.Commit()

        Catch ex As Exception
            ' Rollback runs only when BeginTransaction succeeded, and the exception is rethrown
            ' unchanged.
            If IsNothing(tran) = False Then tran.Rollback()
            Throw
        Finally
            If IsNothing(tran) = False Then tran.Dispose()
            If IsNothing(cn) = False Then cn.Dispose()
        End Try

        Return UpCnt

    End Function

    ''' <summary>
    ''' 状況マスタを更新します
    ''' </summary>
    ''' <returns>更新した行数</returns>
    Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As Entity.entityJyokyo) As Integer
        ' Seven parameters. JyokyoCode2 identifies the existing row, while JyokyoCode is the value
        ' written, so an update can also change a row's code.
        Dim aryParam(6) As IDataParameter
        aryParam(0) = CreateHasSettedParameter("JyokyoCode", entity.JyokyoCode)
        aryParam(1) = CreateHasSettedParameter("Jyokyo", entity.Jyokyo)
        ' If JyokyoCode2 does not match an existing code, no row is updated and the method returns
        ' 0 without an error.
        aryParam(2) = CreateHasSettedParameter("JyokyoCode2", entity.JyokyoCode2)
        aryParam(3) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
        ' An unset update date is written as NULL.
        If entity.KoshinBi = Nothing Then
            aryParam(4) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
        Else
            aryParam(4) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
        End If
        aryParam(5) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
        aryParam(6) = CreateHasSettedParameter("HyojiColor", entity.HyojiColor)

        Return ExecuteNonQuery(tran, CommandType.Text, CreateUpdateSQL1, aryParam)
    End Function
    ''' <summary>
    ''' 状況マスタ更新用SQL文を作成します
    ''' </summary>
    ''' <returns>状況マスタ更新用SQL文</returns>
    Private Function CreateUpdateSQL1() As String
        ' Registration date and registering user are not in the SET list, so an update never
        ' changes them. The WHERE uses the old code, and 状況コード is reassigned from @JyokyoCode, so
        ' when both are equal the code stays the same.
        Dim sb As New StringBuilder
        With sb
            .Append("UPDATE 状況マスタ         ")
            .Append(vbCrLf)
            .Append("SET ")
            .Append(vbCrLf)
            .Append("	状況コード = @JyokyoCode,  ")
            .Append(vbCrLf)
            .Append("	状況       = @Jyokyo,      ")
            .Append(vbCrLf)
            .Append("	表示色     = @HyojiColor,  ")
            .Append(vbCrLf)
            .Append("	削除フラグ = @DelFlg,      ")
            .Append(vbCrLf)
            .Append("	更新日     = @KoshinBi,    ")
            .Append(vbCrLf)
            .Append("	更新ユーザ = @KoshinUser   ")
            .Append(vbCrLf)
            .Append("WHERE ")
            .Append(vbCrLf)
            .Append("	状況コード = @JyokyoCode2  ")
            .Append(vbCrLf)
        End With
        Return sb.ToString
    End Function
#End Region


End Class
End Namespace
