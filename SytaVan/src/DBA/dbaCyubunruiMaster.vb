' Reads and writes rows of the 中分類名マスタ table. Private Create*SQL functions build fixed SQL text
' with a StringBuilder, and public methods pair that text with parameters from
' CreateHasSettedParameter and run it through the ExecuteNonQuery or ExecuteDataset helpers of
' DataAccessBase. The read methods open their own connection through GetConnection and return
' Nothing when no rows come back. The single-row reads turn the first row into an
' entityCyubunruiMaster through one of two converters. The write methods that take an
' IDbTransaction join the caller's transaction, while Insert1 and Update1 also have overloads that
' open a connection and commit or roll back on their own.
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports MelleRa.DBA
Imports SytaVan.Entity
Imports EvmeFen.Converter

Namespace DBA
    ''' <summary>
    ''' Everything it uses for database work is inherited from DataAccessBase. The class declares no
    ''' fields, so each call builds its SQL and parameters from scratch and no state is carried
    ''' between calls or shared between callers of one instance.
    ''' </summary>
    Public Class dbaCyubunruiMaster
        Inherits DataAccessBase

#Region " Publicメソッド "

#Region "中分類マスタ削除処理(DELETE文) (-DBA-)"
        ''' <summary>
        ''' 中分類マスタ削除処理(DELETE文)   
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <returns>影響した行数</returns>
        Public Function Delete0(ByVal tran As IDbTransaction, ByVal entity As entityCyubunruiMaster) As Integer

            '実行するパラメータ設定
            Dim prms(1) As IDataParameter
            ' Runs inside the caller's transaction, so committing or rolling back is the caller's
            ' job. The number returned is the row count from ExecuteNonQuery: 0 when no row
            ' matched.
            prms(0) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            prms(1) = CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)

            '中分類マスタテーブルを削除するSQLを作成 
            Return ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL0(), prms)

        End Function

        ''' <summary>
        ''' 中分類マスタ削除処理(DELETE文)のSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateDeleteSQL0() As String
            '処理概要　：　引数で指定されたキー情報を元にDELETE文を作成する
            Dim stSQL As New StringBuilder

            With stSQL
                ' The WHERE clause matches on 中分類コード alone, so every row with that code is removed
                ' whatever its 大分類コード or 削除フラグ holds.
                .Append("DELETE FROM 中分類名マスタ       " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	中分類コード = @CyuBunruiCode " & vbCrLf)
            End With

            Return stSQL.ToString()
        End Function
#End Region

#Region "中分類マスタDELETE処理(DELETE文) (-DBA-)"
        ''' <summary>
        ''' 中分類マスタDELETE処理(DELETE文)   
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <returns>影響した行数</returns>
        Public Function Delete1(ByVal tran As IDbTransaction, ByVal entity As entityCyubunruiMaster) As Integer

            '実行するパラメータ設定
            Dim prms(1) As IDataParameter
            ' Builds the same parameters as Delete0. Only the SQL differs: CreateDeleteSQL1 adds a
            ' 削除フラグ condition.
            prms(0) = CreateHasSettedParameter("@DaibunruiCode", entity.DaibunruiCode)
            prms(1) = CreateHasSettedParameter("@CyuBunruiCode", entity.CyuBunruiCode)

            '中分類マスタテーブルを削除するSQLを作成 
            Return ExecuteNonQuery(tran, CommandType.Text, Me.CreateDeleteSQL1(), prms)

        End Function

        ''' <summary>
        ''' 中分類マスタDELETE処理(DELETE文)のSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateDeleteSQL1() As String

            '処理概要　：　引数で指定されたキー情報を元にDELETE文を作成する
            Dim stSQL As New StringBuilder

            With stSQL
                .Append("DELETE FROM 中分類名マスタ       " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	中分類コード = @CyuBunruiCode " & vbCrLf)
                ' No line break follows " AND ", but the spaces around it keep it apart from
                ' "@CyuBunruiCode " before it and the tab after it. The statement therefore stays
                ' valid.
                .Append(" AND ")
                ' Only rows already flagged with 'True' are removed. A row with the code but 削除フラグ
                ' = 'False' survives, and its part of the returned count is 0.
                .Append("	削除フラグ = 'True'           " & vbCrLf)
            End With
            Return stSQL.ToString()
        End Function
#End Region

#Region "中分類マスタ一覧を取得する (-DBA-)"
        ''' <summary>
        ''' 中分類マスタ一覧を取得する
        ''' </summary>
        ''' <param name="strDaibunruiCD">大分類コード</param>
        ''' <param name="strCyubunruiCD">中分類コード</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectListData(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String, ByVal blnDelete As Boolean) As System.Data.DataTable

            ' All three parameters are always created and sent. The SQL from CreateListDataSQL
            ' refers to @DaibunruiCD and @CyubunruiCD only when the matching argument is
            ' non-empty, and it always refers to @Delete.
            Dim prms(2) As IDataParameter
            prms(0) = CreateHasSettedParameter("@DaibunruiCD", strDaibunruiCD)
            prms(1) = CreateHasSettedParameter("@CyubunruiCD", strCyubunruiCD)
            prms(2) = CreateHasSettedParameter("@Delete", blnDelete)
            'データセットの作成
            Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, CreateListDataSQL(strDaibunruiCD, strCyubunruiCD), prms)

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            ' An empty result is reported as Nothing, not as an empty DataTable. Callers must test
            ' for Nothing before touching Rows.
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 中分類マスタ一覧を取得するためのSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateListDataSQL(ByVal strDaibunruiCD As String, ByVal strCyubunruiCD As String) As String
            '処理概要　：　中分類マスタ一覧取得するためのSQL文を作成する
            Dim sql As New StringBuilder

            With sql
                .Append("Select " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	中分類名マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("   (削除フラグ = @Delete)      " & vbCrLf)

                ' In VB a string compared with "" is equal when it is Nothing as well, so both
                ' Nothing and "" skip this filter. For example, ("01", "") yields WHERE (削除フラグ =
                ' @Delete) And 大分類コード = @DaibunruiCD.
                If Not strDaibunruiCD = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	大分類コード = @DaibunruiCD " & vbCrLf)
                End If

                If Not strCyubunruiCD = "" Then
                    .Append("And " & vbCrLf)
                    .Append("	中分類コード = @CyubunruiCD " & vbCrLf)
                End If

                ' The result is sorted by the large code first and then by the middle code within
                ' each large code.
                .Append("Order By " & vbCrLf)
                .Append("	 大分類コード, 中分類コード " & vbCrLf)
            End With

            Return sql.ToString()
        End Function
#End Region

#Region "中分類名マスタ一覧を取得する2 (-DBA-)"
        ''' <summary>
        ''' 中分類名マスタ一覧を取得する(出力項目：全部)
        ''' </summary>
        ''' <param name="strCode_F">大分類コード自</param>
        ''' <param name="strCode_T">大分類コード至</param>
        ''' <param name="strCyuCode_F">中分類コード自</param>
        ''' <param name="strCyuCode_T">中分類コード至</param>
        ''' <param name="strMeisyo">名称</param>
        ''' <param name="bolDelFlg">削除フラグ</param>
        ''' <param name="strTorokuBi_F">登録日自</param>
        ''' <param name="strTorokuBi_T">登録日至</param>
        ''' <param name="strKoshinBi_F">更新日自</param>
        ''' <param name="strKoshinBi_T">更新日至</param>
        ''' <param name="strTorokuUser">登録ユーザ</param>
        ''' <param name="strKoshinUser">更新ユーザ</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectListData2(ByVal strCode_F As String, ByVal strCode_T As String, ByVal strCyuCode_F As String, ByVal strCyuCode_T As String, _
                                        ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                        ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                        ByVal bolSansyoOpen As Boolean) As System.Data.DataTable

            ' The parameter list is not fixed. CreateListDataSQL2 fills aryParams through
            ' clsParam.AttachParameter as it decides which filters to include, so the SQL and its
            ' parameters are produced together.
            Dim ds As DataSet
            Dim aryParams As New ArrayList
            Dim clsParam As New MelleRa.ParamController
            ' prms starts with a single empty slot. It is passed with aryParams to
            ' clsParam.ConvArrayToParam once the SQL exists, and ExecuteDataset then receives that
            ' prms.
            Dim prms(0) As IDataParameter

            ' The SQL must be built before the parameters are converted, because building it is
            ' what adds entries to aryParams.
            Dim strSql As String = Me.CreateListDataSQL2(strCode_F, strCode_T, strCyuCode_F, strCyuCode_T, _
                                                         strMeisyo, bolDelFlg, strTorokuBi_F, strTorokuBi_T, _
                                                         strKoshinBi_F, strKoshinBi_T, strTorokuUser, strKoshinUser, _
                                                         aryParams, clsParam, bolSansyoOpen)

            ' SQLパラメータセット
            clsParam.ConvArrayToParam(aryParams, prms)

            'データセットの作成
            ds = ExecuteDataset(GetConnection, CommandType.Text, strSql, prms)

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            ' As in SelectListData, zero rows gives Nothing, so a search that matches nothing
            ' cannot be told apart from a missing table by the caller.
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 中分類名マスタSELECT処理(SELECT文)のSQL文取得2(出力項目：全部)
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateListDataSQL2(ByVal strDaiCode_F As String, ByVal strDaiCode_T As String, ByVal strCyuCode_F As String, ByVal strCyuCode_T As String, _
                                            ByVal strMeisyo As String, ByVal bolDelFlg As Boolean, ByVal strTorokuBi_F As String, ByVal strTorokuBi_T As String, _
                                            ByVal strKoshinBi_F As String, ByVal strKoshinBi_T As String, ByVal strTorokuUser As String, ByVal strKoshinUser As String, _
                                            ByRef ArySearch As System.Collections.ArrayList, ByRef clsParam As MelleRa.ParamController, _
                                            ByVal bolSansyoOpen As Boolean) As String

            ' Every optional filter appends its SQL text and calls AttachParameter for the same
            ' placeholder in the same branch. Adding or removing a filter needs both halves
            ' changed together, or the command will reference a placeholder with no value.
            Dim stSQL As New StringBuilder

            With stSQL
                .Append("Select           " & vbCrLf)
                .Append("	大分類コード, " & vbCrLf)
                .Append("	中分類コード, " & vbCrLf)
                .Append("	中分類名称,   " & vbCrLf)
                .Append("	表示,         " & vbCrLf)
                .Append("	お気に入り,   " & vbCrLf)
                .Append("	税率,         " & vbCrLf)
                .Append("	メーカURL,    " & vbCrLf)
                .Append("	削除フラグ,   " & vbCrLf)
                .Append("	登録日,       " & vbCrLf)
                .Append("	登録ユーザ,   " & vbCrLf)
                .Append("	更新日,       " & vbCrLf)
                .Append("	更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	中分類名マスタ " & vbCrLf)

                '----- 削除フラグ
                .Append("Where " & vbCrLf)
                ' This condition and its parameter are always present. That is why every later
                ' filter can start with AND without checking whether a WHERE clause already
                ' exists.
                .Append("   (削除フラグ = @bolDelFlg) " & vbCrLf)
                clsParam.AttachParameter(ArySearch, "@bolDelFlg", bolDelFlg)

                '大分類コードにデータあり
                If Not strDaiCode_F = Nothing Or Not strDaiCode_T = Nothing Then
                    .Append(" AND " & vbCrLf)
                    '大分類コード自　データあり、至　データなし
                    If Not strDaiCode_F = Nothing And strDaiCode_T = Nothing Then
                        ' For example, F = "A10" and T = "" takes only this branch: 大分類コード >=
                        ' @strDaiCode_F with one parameter attached.
                        .Append("   (大分類コード >= @strDaiCode_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strDaiCode_F", strDaiCode_F)
                    End If
                    '大分類コード自　データなし、至　データあり
                    If strDaiCode_F = Nothing And Not strDaiCode_T = Nothing Then
                        .Append("   (大分類コード <= @strDaiCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strDaiCode_T", strDaiCode_T)
                    End If
                    '大分類コード自　データあり、至　データあり
                    If Not strDaiCode_F = Nothing And Not strDaiCode_T = Nothing Then
                        ' With both bounds given, both are inclusive. If F sorts after T, no row
                        ' can satisfy both conditions and the search returns Nothing.
                        .Append("   (大分類コード >= @strDaiCode_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   (大分類コード <= @strDaiCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strDaiCode_F", strDaiCode_F)
                        clsParam.AttachParameter(ArySearch, "@strDaiCode_T", strDaiCode_T)
                    End If
                End If

                '中分類コードにデータあり
                If Not strCyuCode_F = Nothing Or Not strCyuCode_T = Nothing Then
                    .Append(" AND " & vbCrLf)
                    '中分類コード自　データあり、至　データなし
                    If Not strCyuCode_F = Nothing And strCyuCode_T = Nothing Then
                        .Append("   (中分類コード >= @strCyuCode_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCyuCode_F", strCyuCode_F)
                    End If
                    '中分類コード自　データなし、至　データあり
                    If strCyuCode_F = Nothing And Not strCyuCode_T = Nothing Then
                        .Append("   (中分類コード <= @strCyuCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCyuCode_T", strCyuCode_T)
                    End If
                    '中分類コード自　データあり、至　データあり
                    If Not strCyuCode_F = Nothing And Not strCyuCode_T = Nothing Then
                        .Append("   (中分類コード >= @strCyuCode_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   (中分類コード <= @strCyuCode_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strCyuCode_F", strCyuCode_F)
                        clsParam.AttachParameter(ArySearch, "@strCyuCode_T", strCyuCode_T)
                    End If
                End If

                '名称
                If Not strMeisyo = Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	中分類名称 like @strMeisyo  " & vbCrLf)
                    ' The value is wrapped in % on both sides, so "abc" becomes "%abc%" and
                    ' matches any name containing abc. A % or _ typed into the input keeps its
                    ' LIKE wildcard meaning.
                    clsParam.AttachParameter(ArySearch, "@strMeisyo", "%" + strMeisyo + "%")
                End If

                '登録日にデータあり
                If Not strTorokuBi_F = Nothing Or Not strTorokuBi_T = Nothing Then
                    .Append(" AND " & vbCrLf)
                    '登録日自　データあり、至　データなし
                    If Not strTorokuBi_F = Nothing And strTorokuBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                    End If
                    '登録日自　データなし、至　データあり
                    If strTorokuBi_F = Nothing And Not strTorokuBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                    '登録日自　データあり、至　データあり
                    If Not strTorokuBi_F = Nothing And Not strTorokuBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) >= @strTorokuBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 登録日, 111), 1, 10)) <= @strTorokuBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_F", strTorokuBi_F)
                        clsParam.AttachParameter(ArySearch, "@strTorokuBi_T", strTorokuBi_T)
                    End If
                End If

                '更新日にデータあり
                If Not strKoshinBi_F = Nothing Or Not strKoshinBi_T = Nothing Then
                    .Append(" AND " & vbCrLf)
                    '更新日自　データあり、至　データなし
                    If Not strKoshinBi_F = Nothing And strKoshinBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                    End If
                    '更新日自　データなし、至　データあり
                    If strKoshinBi_F = Nothing And Not strKoshinBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                    '更新日自　データあり、至　データあり
                    If Not strKoshinBi_F = Nothing And Not strKoshinBi_T = Nothing Then
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) >= @strKoshinBi_F) " & vbCrLf)
                        .Append("AND " & vbCrLf)
                        .Append("   ((SUBSTRING(CONVERT(varchar(10), 更新日, 111), 1, 10)) <= @strKoshinBi_T) " & vbCrLf)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_F", strKoshinBi_F)
                        clsParam.AttachParameter(ArySearch, "@strKoshinBi_T", strKoshinBi_T)
                    End If
                End If

                '登録ユーザ
                If Not strTorokuUser = Nothing Then
                    ' Partial match, as with the name. "%" + strTorokuUser + "%" finds any
                    ' registering user whose value contains the input.
                    .Append(" AND " & vbCrLf)
                    .Append("	登録ユーザ like @strTorokuUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strTorokuUser", "%" + strTorokuUser + "%")
                End If

                '更新ユーザ
                If Not strKoshinUser = Nothing Then
                    .Append(" AND " & vbCrLf)
                    .Append("	更新ユーザ like @strKoshinUser  " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@strKoshinUser", "%" + strKoshinUser + "%")
                End If

                '参照オープン時は表示にTRUE
                If bolSansyoOpen = True Then
                    .Append(" AND " & vbCrLf)
                    .Append("   (表示 = @bolDispFlg) " & vbCrLf)
                    clsParam.AttachParameter(ArySearch, "@bolDispFlg", True)
                End If

                ' Unlike SelectListData, the result is sorted by 中分類コード only, and 大分類コード plays no
                ' part in the order.
                .Append("   ORDER BY       " & vbCrLf)
                .Append("     中分類コード     " & vbCrLf)

            End With

            Return stSQL.ToString

        End Function
#End Region

#Region "中分類一覧を取得する (-DBA-)"
        ''' <summary>
        ''' 中分類マスタ一覧を取得する
        ''' </summary>
        ''' <param name="strKosyuCode">工種コード</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectListData3(ByVal strKosyuCode As String) As System.Data.DataTable

            ' A single parameter is enough because the SQL from CreateListDataSQL3 has only
            ' @KosyuCode. It is wrapped into a one-element array for ExecuteDataset.
            Dim prms As IDataParameter = CreateHasSettedParameter("@KosyuCode", strKosyuCode)

            'データセットの作成
            Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, CreateListDataSQL3(), New IDataParameter() {prms})

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ds.Tables(0)
        End Function

        ''' <summary>
        ''' 中分類マスタ一覧を取得するためのSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateListDataSQL3() As String

            '処理概要　：　中分類一覧取得するためのSQL文を作成する
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	中分類名マスタ.大分類コード, " & vbCrLf)
                .Append("	中分類名マスタ.中分類コード, " & vbCrLf)
                .Append("	中分類名マスタ.中分類名称,   " & vbCrLf)
                .Append("	中分類名マスタ.表示,         " & vbCrLf)
                .Append("	中分類名マスタ.お気に入り,   " & vbCrLf)
                .Append("	中分類名マスタ.税率,         " & vbCrLf)
                .Append("	中分類名マスタ.メーカURL,    " & vbCrLf)
                .Append("	中分類名マスタ.削除フラグ,   " & vbCrLf)
                .Append("	中分類名マスタ.登録日,       " & vbCrLf)
                .Append("	中分類名マスタ.登録ユーザ,   " & vbCrLf)
                .Append("	中分類名マスタ.更新日,       " & vbCrLf)
                .Append("	中分類名マスタ.更新ユーザ    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                ' RIGHT OUTER JOIN keeps every 工種関連分類マスタ row, with NULL middle-class columns where
                ' no row matches. The WHERE tests on 中分類名マスタ.削除フラグ and 表示 then reject those NULL
                ' rows, so only matched, visible, undeleted rows remain.
                .Append("	中分類名マスタ RIGHT OUTER JOIN " & vbCrLf)
                ' Rows are linked by comparing the middle-class code with 大中分類コード of the relation
                ' table. 大分類コード plays no part in the join.
                .Append("	  工種関連分類マスタ ON 中分類名マスタ.中分類コード = 工種関連分類マスタ.大中分類コード " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Flags are compared with the literal text 'False' and 'True', the same spelling
                ' the entity converters test for when they map flags to 0 and 1.
                .Append("   (中分類名マスタ.削除フラグ = 'False') " & vbCrLf)
                .Append("	AND " & vbCrLf)
                .Append("	(工種関連分類マスタ.工事コード = @KosyuCode) " & vbCrLf)
                .Append("   AND " & vbCrLf)
                .Append("   (中分類名マスタ.表示 = 'True') " & vbCrLf)
                .Append("ORDER BY " & vbCrLf)
                .Append("	中分類名マスタ.中分類コード " & vbCrLf)

            End With
            Return sql.ToString
        End Function
#End Region

#Region "中分類名マスタ１件を取得する1 (-DBA-)"
        ''' <summary>
        ''' キー指定された中分類名マスタ１件取得する
        ''' </summary>
        ''' <param name="strDaiCode">大分類コード</param>
        ''' <param name="strCyuCode">中分類コード</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectUserData1(ByVal strDaiCode As String, ByVal strCyuCode As String) As entityCyubunruiMaster

            ' Both codes must match for a row to be found. The SQL does not select 大分類名称, so the
            ' row is converted with ConvertDataSetToEntity2, which does not read that column.
            Dim prm1 As IDataParameter = CreateHasSettedParameter("@strDaiCode", strDaiCode)
            Dim prm2 As IDataParameter = CreateHasSettedParameter("@strCyuCode", strCyuCode)

            'データセットの作成
            Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, CreateUserDataSQL1(), New IDataParameter() {prm1, prm2})

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            ' Only the first row is converted. Any further rows matching the same pair of codes
            ' are ignored.
            Return ConvertDataSetToEntity2(ds.Tables(0))
        End Function

        ''' <summary>
        ''' 中分類名マスタ１件取得するためのSQL文取得1
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateUserDataSQL1() As String
            '処理概要　：　引数で指定されたキーに該当する中分類名マスタを１件取得するSQLを作成する
            Dim sql As New StringBuilder

            With sql
                .Append("Select           " & vbCrLf)
                .Append("	大分類コード, " & vbCrLf)
                .Append("	中分類コード, " & vbCrLf)
                .Append("	中分類名称,   " & vbCrLf)
                .Append("	表示,         " & vbCrLf)
                .Append("	お気に入り,   " & vbCrLf)
                .Append("	税率,         " & vbCrLf)
                .Append("	メーカURL,    " & vbCrLf)
                .Append("	削除フラグ,   " & vbCrLf)
                .Append("	登録日,       " & vbCrLf)
                .Append("	登録ユーザ,   " & vbCrLf)
                .Append("	更新日,       " & vbCrLf)
                .Append("	更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	中分類名マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                ' Rows flagged as deleted are never found here, so a deleted code yields Nothing
                ' just like a missing one.
                .Append("   (削除フラグ = 'False')       " & vbCrLf)
                .Append("	And " & vbCrLf)
                .Append("	(大分類コード = @strDaiCode) " & vbCrLf)
                .Append("	And " & vbCrLf)
                .Append("	(中分類コード = @strCyuCode) " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "中分類名マスタ１件を取得する2 (-DBA-)"
        ''' <summary>
        ''' キー指定された中分類名マスタ１件取得する
        ''' </summary>
        ''' <param name="strCyuCode">中分類コード</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectUserData2(ByVal strCyuCode As String) As entityCyubunruiMaster

            ' Looks up by 中分類コード alone. If several large classes share the code, the converter
            ' still takes just the first row returned.
            Dim prm2 As IDataParameter = CreateHasSettedParameter("@strCyuCode", strCyuCode)

            'データセットの作成
            Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, CreateUserDataSQL2(), New IDataParameter() {prm2})

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            ' ConvertDataSetToEntity1 reads 大分類名称. CreateUserDataSQL2 is the only SQL here that
            ' selects that column, so this pairing must be kept.
            Return ConvertDataSetToEntity1(ds.Tables(0))
        End Function

        ''' <summary>
        ''' 中分類名マスタ１件取得するためのSQL文取得2
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateUserDataSQL2() As String
            '処理概要　：　引数で指定されたキーに該当する中分類名マスタを１件取得するSQLを作成する
            Dim sql As New StringBuilder

            With sql
                .Append("Select           " & vbCrLf)
                .Append("	中分類名マスタ.大分類コード, " & vbCrLf)
                .Append("	大分類名マスタ.大分類名称, " & vbCrLf)
                .Append("	中分類名マスタ.中分類コード, " & vbCrLf)
                .Append("	中分類名マスタ.中分類名称,   " & vbCrLf)
                .Append("	中分類名マスタ.表示,         " & vbCrLf)
                .Append("	中分類名マスタ.お気に入り,   " & vbCrLf)
                .Append("	中分類名マスタ.税率,         " & vbCrLf)
                .Append("	中分類名マスタ.メーカURL,    " & vbCrLf)
                .Append("	中分類名マスタ.削除フラグ,   " & vbCrLf)
                .Append("	中分類名マスタ.登録日,       " & vbCrLf)
                .Append("	中分類名マスタ.登録ユーザ,   " & vbCrLf)
                .Append("	中分類名マスタ.更新日,       " & vbCrLf)
                .Append("	中分類名マスタ.更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                ' LEFT OUTER JOIN keeps the middle-class row even when no 大分類名マスタ row matches.
                ' 大分類名称 is then DBNull, and ConvNullToString receives it in the converter.
                .Append("	中分類名マスタ LEFT OUTER JOIN 大分類名マスタ ON 中分類名マスタ.大分類コード = 大分類名マスタ.大分類コード " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("   (中分類名マスタ.削除フラグ = 'False')       " & vbCrLf)
                .Append("	And " & vbCrLf)
                .Append("	(中分類名マスタ.中分類コード = @strCyuCode) " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "DataSetに取得した情報をエンティティに格納する(entityCyubunruiMaster) (-Entity-)"
        ''' <summary>
        ''' DataSetに取得した情報をエンティティに格納する
        ''' </summary>
        ''' <param name="dt">設定したいデータのあるDataTable</param>
        ''' <returns>設定されたエンティティ</returns>
        Private Function ConvertDataSetToEntity1(ByVal dt As System.Data.DataTable) As entityCyubunruiMaster
            ' Reads only Rows(0), and the shown callers reach it only after checking that the
            ' table has rows. A DataRow indexer throws ArgumentException for a column the table
            ' lacks, so this converter needs a result that includes 大分類名称.
            Dim resEnt As New entityCyubunruiMaster
            With resEnt
                Dim dr As DataRow = dt.Rows(0)
                .DaibunruiCode = ConvNullToString(dr("大分類コード"))
                .CyuBunruiCode = ConvNullToString(dr("中分類コード"))
                .CyuBunruiMeisyo = ConvNullToString(dr("中分類名称"))
                ' Each flag maps to an Integer. DBNull gives 0, a value equal to "False" gives 0,
                ' and any other value gives 1. For example, "True" and any unexpected value both
                ' become 1.
                If IsDBNull(dr("表示")) = True Then
                    .Hyoji = 0
                Else
                    Select Case dr("表示")
                        Case "False"
                            .Hyoji = 0
                        Case "True"
                            .Hyoji = 1
                        Case Else
                            .Hyoji = 1
                    End Select
                End If
                If IsDBNull(dr("お気に入り")) = True Then
                    .Okiniiri = 0
                Else
                    Select Case dr("お気に入り")
                        Case "False"
                            .Okiniiri = 0
                        Case "True"
                            .Okiniiri = 1
                        Case Else
                            .Okiniiri = 1
                    End Select
                End If
                .ZeiRitsu = ConvNullToString(dr("税率"), "0")
                .MakerURL = ConvNullToString(dr("メーカURL"))
                ' A DBNull date leaves TorokuBi untouched instead of setting it. A present date
                ' becomes yyyy/MM/dd, the form that the date filters of CreateListDataSQL2 compare
                ' against.
                If Not IsDBNull(dr("登録日")) Then
                    .TorokuBi = ConvDateToString(CType(dr("登録日"), Date), "yyyy/MM/dd")
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = ConvDateToString(CType(dr("更新日"), Date), "yyyy/MM/dd")
                End If
                If IsDBNull(dr("削除フラグ")) = True Then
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
                .TorokuUser = ConvNullToString(dr("登録ユーザ"))
                .KoshinUser = ConvNullToString(dr("更新ユーザ"))
                ' This line is the only difference from ConvertDataSetToEntity2, and the reason
                ' the two converters cannot be swapped.
                .DaibunruiMei = ConvNullToString(dr("大分類名称"))
            End With
            Return resEnt
        End Function
#End Region

#Region "中分類名マスタINSERT処理(INSERT文) (-DBA-)"

        ''' <summary>
        ''' 中分類名マスタ登録処理(INSERT文)  
        ''' </summary>
        ''' <param name="entity">登録する情報を詰めたエンティティ</param>
        ''' <returns>影響した行数</returns>
        Public Function Insert1(ByVal entity As entityCyubunruiMaster) As Integer
            ' Opens its own connection and ReadCommitted transaction, delegates to the
            ' transactional overload, and commits. The caller gets the row count, normally 1 for
            ' one inserted row.
            Dim con As IDbConnection

            Dim resNum As Integer = 0

            con = GetConnection()
            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                resNum = Insert1(tran, entity)

                tran.Commit()
            Catch ex As Exception
                ' tran is still Nothing when Open or BeginTransaction failed, so there is then
                ' nothing to roll back. Throw rethrows the original exception with its stack trace
                ' intact.
                If Not IsNothing(tran) Then
                    tran.Rollback()
                End If
                Throw
            Finally
                ' Runs after both commit and failure, so the transaction and connection are always
                ' disposed before the method returns or the exception propagates.
                If Not IsNothing(tran) Then
                    tran.Dispose()
                End If
                If Not IsNothing(con) Then
                    con.Dispose()
                End If
            End Try

            Return resNum
        End Function

        ''' <summary>
        ''' 中分類名マスタ情報登録処理(INSERT文)  
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">登録する情報を詰めたエンティティ</param>
        ''' <returns>影響した行数</returns>
        Public Function Insert1(ByVal tran As IDbTransaction, ByVal entity As entityCyubunruiMaster) As Integer
            '実行するパラメータ設定
            Dim prms(11) As IDataParameter
            ' Twelve parameters, one for each column in the INSERT column list. Their names must
            ' match the placeholders built in CreateInsertSQL1.
            prms(0) = CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            prms(1) = CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
            prms(2) = CreateHasSettedParameter("CyuBunruiMeisyo", entity.CyuBunruiMeisyo)
            prms(3) = CreateHasSettedParameter("Hyoji", entity.Hyoji)
            prms(4) = CreateHasSettedParameter("ZeiRitsu", entity.ZeiRitsu)
            ' The comparison with Nothing is also true for "", so an empty or missing date string
            ' is sent as DBNull and stored as NULL, not as an empty string.
            If entity.TorokuBi = Nothing Then
                prms(5) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                prms(5) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            prms(6) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            prms(7) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                prms(8) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(8) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(9) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            prms(10) = CreateHasSettedParameter("Okiniiri", entity.Okiniiri)
            prms(11) = CreateHasSettedParameter("MakerURL", entity.MakerURL)

            '中分類名マスタテーブルに登録するSQLを作成 
            Return ExecuteNonQuery(tran, CommandType.Text, Me.CreateInsertSQL1(), prms)

        End Function

        ''' <summary>
        ''' 中分類名マスタ情報登録処理(INSERT文)のSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateInsertSQL1() As String
            ' 処理概要　：　引数で指定されたエンティティを元にINSERT文を作成する
            Dim sql As New StringBuilder

            With sql
                ' The column list and the VALUES list pair by position. A column added to one must
                ' be added to the other at the same place.
                .Append("INSERT INTO 中分類名マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	大分類コード,       " & vbCrLf)
                .Append("	中分類コード,       " & vbCrLf)
                .Append("	中分類名称,         " & vbCrLf)
                .Append("	表示,               " & vbCrLf)
                .Append("	お気に入り,         " & vbCrLf)
                .Append("	税率,               " & vbCrLf)
                .Append("	メーカURL,          " & vbCrLf)
                .Append("	登録日,             " & vbCrLf)
                .Append("	登録ユーザ,         " & vbCrLf)
                .Append("	更新日,             " & vbCrLf)
                .Append("	更新ユーザ,         " & vbCrLf)
                .Append("	削除フラグ          " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	@DaibunruiCode,     " & vbCrLf)
                .Append("	@CyuBunruiCode,     " & vbCrLf)
                .Append("	@CyuBunruiMeisyo,   " & vbCrLf)
                .Append("	@Hyoji,             " & vbCrLf)
                .Append("	@Okiniiri,          " & vbCrLf)
                .Append("	@ZeiRitsu,          " & vbCrLf)
                .Append("	@MakerURL,          " & vbCrLf)
                .Append("	@TorokuBi,          " & vbCrLf)
                .Append("	@TorokuUser,        " & vbCrLf)
                .Append("	@KoshinBi,          " & vbCrLf)
                .Append("	@KoshinUser,        " & vbCrLf)
                .Append("	@DelFlg             " & vbCrLf)
                .Append(") " & vbCrLf)
            End With

            Return sql.ToString
        End Function
#End Region

#Region "中分類名マスタUpdate処理(update文) (-DBA-)"
        ''' <summary>
        ''' 中分類名マスタ更新処理(update文)
        ''' </summary>
        ''' <param name="entity">更新する情報を詰めたエンティティ</param>
        ''' <returns>影響した行数</returns>
        Public Function Update1(ByVal entity As entityCyubunruiMaster) As Integer
            ' Same connection, transaction, rollback and dispose pattern as Insert1, wrapped
            ' around the transactional Update1 overload.
            Dim con As IDbConnection

            Dim resNum As Integer = 0

            con = GetConnection()
            Dim tran As IDbTransaction = Nothing
            Try
                con.Open()
                tran = con.BeginTransaction(IsolationLevel.ReadCommitted)

                resNum = Update1(tran, entity)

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

            Return resNum
        End Function

        ''' <summary>
        ''' 中分類名マスタ更新処理(UPDATE文)  
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <param name="entity">修正されたがデータを持つエンティティ</param>
        ''' <returns>影響した行数</returns>
        Public Function Update1(ByVal tran As IDbTransaction, ByVal entity As entityCyubunruiMaster) As Integer
            '実行するパラメータ設定
            Dim prms(12) As IDataParameter
            ' Thirteen parameters. The twelve entity fields follow Insert1, and CyuBunruiCode2 is
            ' added to pick the row to change.
            prms(0) = CreateHasSettedParameter("DaibunruiCode", entity.DaibunruiCode)
            prms(1) = CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
            prms(2) = CreateHasSettedParameter("CyuBunruiMeisyo", entity.CyuBunruiMeisyo)
            prms(3) = CreateHasSettedParameter("Hyoji", entity.Hyoji)
            prms(4) = CreateHasSettedParameter("ZeiRitsu", entity.ZeiRitsu)
            ' As in Insert1, an empty or Nothing date string becomes DBNull.
            If entity.TorokuBi = Nothing Then
                prms(5) = CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                prms(5) = CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            prms(6) = CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            prms(7) = CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                prms(8) = CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                prms(8) = CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            prms(9) = CreateHasSettedParameter("KoshinUser", entity.KoshinUser)
            prms(10) = CreateHasSettedParameter("Okiniiri", entity.Okiniiri)
            prms(11) = CreateHasSettedParameter("MakerURL", entity.MakerURL)
            prms(12) = CreateHasSettedParameter("CyuBunruiCode2", entity.CyuBunruiCode2)

            '中分類名マスタテーブルを更新するSQLを作成 
            Return ExecuteNonQuery(tran, CommandType.Text, Me.CreateUpdateSQL1(), prms)
        End Function

        ''' <summary>
        ''' 中分類名マスタ更新処理(UPDATE文)のSQL文を取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateUpdateSQL1() As String

            '処理概要　：　引数で指定されたエンティティを元にUPDATE文を作成する
            Dim sql As New StringBuilder

            With sql
                ' The SET list does not include 登録日 or 登録ユーザ, so the registration columns keep
                ' their stored values whatever the entity holds.
                .Append("UPDATE 中分類名マスタ                 " & vbCrLf)
                .Append("SET " & vbCrLf)
                .Append("	中分類コード  = @CyuBunruiCode,    " & vbCrLf)
                .Append("	中分類名称    = @CyuBunruiMeisyo,  " & vbCrLf)
                .Append("	大分類コード  = @DaibunruiCode,    " & vbCrLf)
                .Append("	表示          = @Hyoji,            " & vbCrLf)
                .Append("	お気に入り    = @Okiniiri,         " & vbCrLf)
                .Append("	税率          = @ZeiRitsu,         " & vbCrLf)
                .Append("	メーカURL     = @MakerURL,         " & vbCrLf)
                .Append("	削除フラグ    = @DelFlg,           " & vbCrLf)
                .Append("	更新日        = @KoshinBi,         " & vbCrLf)
                .Append("	更新ユーザ    = @KoshinUser        " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' The row is chosen by CyuBunruiCode2, and 中分類コード is set from CyuBunruiCode, so
                ' the code itself can change. For example, CyuBunruiCode2 "X1" with CyuBunruiCode
                ' "X2" turns X1 into X2. Every row with code X1 is updated, and the count is
                ' returned.
                .Append("	(中分類コード = @CyuBunruiCode2)    " & vbCrLf)
            End With

            Return sql.ToString
        End Function
#End Region

#Region "中分類名マスタ１件を取得する3 (-DBA-)"
        ''' <summary>
        ''' キー指定された中分類名マスタ１件取得する
        ''' </summary>
        ''' <param name="strCyuCode">中分類コード</param>
        ''' <returns>取得したデータテーブル</returns>
        Public Function SelectUserData3(ByVal strCyuCode As String) As entityCyubunruiMaster

            ' Unlike SelectUserData1 and 2, the SQL here has no 削除フラグ condition, so rows flagged
            ' as deleted are returned as well.
            Dim prm2 As IDataParameter = CreateHasSettedParameter("@strCyuCode", strCyuCode)

            'データセットの作成
            Dim ds As DataSet = ExecuteDataset(GetConnection, CommandType.Text, CreateUserDataSQL3(), New IDataParameter() {prm2})

            'データがない時はnullをかえす
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing

            Return ConvertDataSetToEntity2(ds.Tables(0))
        End Function

        ''' <summary>
        ''' 中分類名マスタ１件取得するためのSQL文取得3
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateUserDataSQL3() As String
            '処理概要　：　引数で指定されたキーに該当する中分類名マスタを１件取得するSQLを作成する
            Dim sql As New StringBuilder

            With sql
                .Append("Select           " & vbCrLf)
                .Append("	中分類名マスタ.大分類コード, " & vbCrLf)
                .Append("	中分類名マスタ.中分類コード, " & vbCrLf)
                .Append("	中分類名マスタ.中分類名称,   " & vbCrLf)
                .Append("	中分類名マスタ.表示,         " & vbCrLf)
                .Append("	中分類名マスタ.お気に入り,   " & vbCrLf)
                .Append("	中分類名マスタ.税率,         " & vbCrLf)
                .Append("	中分類名マスタ.メーカURL,    " & vbCrLf)
                .Append("	中分類名マスタ.削除フラグ,   " & vbCrLf)
                .Append("	中分類名マスタ.登録日,       " & vbCrLf)
                .Append("	中分類名マスタ.登録ユーザ,   " & vbCrLf)
                .Append("	中分類名マスタ.更新日,       " & vbCrLf)
                .Append("	中分類名マスタ.更新ユーザ    " & vbCrLf)
                .Append("From " & vbCrLf)
                .Append("	中分類名マスタ " & vbCrLf)
                .Append("Where " & vbCrLf)
                .Append("	(中分類名マスタ.中分類コード = @strCyuCode) " & vbCrLf)
            End With

            Return sql.ToString

        End Function
#End Region

#Region "DataSetに取得した情報をエンティティに格納する(entityCyubunruiMaster) (-Entity-)"
        ''' <summary>
        ''' DataSetに取得した情報をエンティティに格納する
        ''' </summary>
        ''' <param name="dt">設定したいデータのあるDataTable</param>
        ''' <returns>設定されたエンティティ</returns>
        Private Function ConvertDataSetToEntity2(ByVal dt As System.Data.DataTable) As entityCyubunruiMaster
            ' Identical to ConvertDataSetToEntity1 except that 大分類名称 is not read. DaibunruiMei is
            ' therefore left as a new entity has it.
            Dim resEnt As New entityCyubunruiMaster
            With resEnt
                Dim dr As DataRow = dt.Rows(0)
                .DaibunruiCode = ConvNullToString(dr("大分類コード"))
                .CyuBunruiCode = ConvNullToString(dr("中分類コード"))
                .CyuBunruiMeisyo = ConvNullToString(dr("中分類名称"))
                If IsDBNull(dr("表示")) = True Then
                    .Hyoji = 0
                Else
                    Select Case dr("表示")
                        Case "False"
                            .Hyoji = 0
                        Case "True"
                            .Hyoji = 1
                        Case Else
                            .Hyoji = 1
                    End Select
                End If
                If IsDBNull(dr("お気に入り")) = True Then
                    .Okiniiri = 0
                Else
                    Select Case dr("お気に入り")
                        Case "False"
                            .Okiniiri = 0
                        Case "True"
                            .Okiniiri = 1
                        Case Else
                            .Okiniiri = 1
                    End Select
                End If
                .ZeiRitsu = ConvNullToString(dr("税率"), "0")
                .MakerURL = ConvNullToString(dr("メーカURL"))
                If Not IsDBNull(dr("登録日")) Then
                    .TorokuBi = ConvDateToString(CType(dr("登録日"), Date), "yyyy/MM/dd")
                End If
                If Not IsDBNull(dr("更新日")) Then
                    .KoshinBi = ConvDateToString(CType(dr("更新日"), Date), "yyyy/MM/dd")
                End If
                If IsDBNull(dr("削除フラグ")) = True Then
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
                .TorokuUser = ConvNullToString(dr("登録ユーザ"))
                .KoshinUser = ConvNullToString(dr("更新ユーザ"))
            End With
            Return resEnt
        End Function
#End Region

#Region "中分類名マスタ全件削除処理(DELETE文) (-DBA-)"
        ''' <summary>
        ''' 中分類名マスタ全件削除処理(DELETE文)   
        ''' </summary>
        ''' <param name="tran">トランザクション情報</param>
        ''' <returns>影響した行数</returns>
        Public Function DeleteALL(ByVal tran As IDbTransaction) As Integer

            'パラメータ無し

            '中分類名マスタテーブルを削除するSQLを作成 
            Return ExecuteNonQuery(tran, CommandType.Text, Me.CreateALLDeleteSQL())

        End Function

        ''' <summary>
        ''' 中分類名マスタ全件削除処理(DELETE文)のSQL文取得
        ''' </summary>
        ''' <returns>クエリー文</returns>
        Private Function CreateALLDeleteSQL() As String
            '処理概要　：　全件を削除するDELETE文を作成する
            Dim stSQL As New StringBuilder

            With stSQL
                ' No WHERE clause, so every row is removed whatever its 削除フラグ. The delete runs in
                ' the caller's transaction, and rolling that back restores the rows.
                .Append("DELETE FROM 中分類名マスタ       " & vbCrLf)
            End With

            Return stSQL.ToString()
        End Function
#End Region

#End Region

    End Class
End Namespace
