' Reads and writes rows of 建設物価小分類名称マスタ on the connection from Helper.GetConnection("1",
' "建設物価マスタ"). Each public method creates named parameters and runs SQL text from a matching
' private builder, so parameter names must match the builder's placeholders. Both list queries
' return Nothing when no rows come back, rather than an empty table. Delete and the two-argument
' Insert use a transaction the caller supplies, while the one-argument Insert opens, commits and
' disposes its own.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports SytaVan.Entity

Namespace DBA
    Public Class dbaKensetsuBukkaSyobunruiMeisyoMaster
        Inherits DataAccessBase

#Region " public メソッド "
        ''' <summary>
        ''' Lists rows for one 小分類コード, or every row with a non-empty code when strSyobunruiCD is
        ''' empty or Nothing, because CreateListDataSQL adds the equality only for a non-empty
        ''' value.
        ''' </summary>
        Public Function SelectListData(ByVal strSyobunruiCD As String) As DataTable

            ' DBのパラメータを設定
            Dim blParams(3) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@strSyobunruiCD", strSyobunruiCD)

            ' SQLパラメータ設定後にSQL実行
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ"), CommandType.Text, CreateListDataSQL(strSyobunruiCD), blParams)

            ' データセットの内容を判定
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    ' Zero rows yields Nothing, the same as a missing table.
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        Private Function CreateListDataSQL(ByVal strSyobunruiCD As String) As String
            Dim strSql As New StringBuilder

            With strSql

                .Append("SELECT  " + vbCrLf)
                .Append("	*    " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("	建設物価小分類名称マスタ " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	小分類コード <> '' " + vbCrLf)
                If strSyobunruiCD <> "" Then
                    .Append("AND " + vbCrLf)
                    .Append("	小分類コード= @strSyobunruiCD " + vbCrLf)
                End If
                .Append("Order By " + vbCrLf)
                ' Within one 小分類コード, the highest 履歴コード comes first.
                .Append("	小分類コード,履歴コード DESC " + vbCrLf)
            End With

            Return strSql.ToString
        End Function

        ''' <summary>
        ''' Finds rows of one history code whose 小分類コード starts with strCyubunruiCD, because "%" is
        ''' appended for the LIKE. For example, "01" becomes "01%" and matches "0102" but not
        ''' "0201". An empty value becomes "%" and matches every non-NULL code for that history
        ''' code.
        ''' </summary>
        Public Function SelectListData2(ByVal strCyubunruiCD As String, _
                                        ByVal strRirekiCD As String) As DataTable

            ' DBのパラメータを設定
            Dim blParams(3) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD & "%")
            blParams(1) = Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)

            ' SQLパラメータ設定後にSQL実行
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ"), CommandType.Text, CreateListDataSQL2(), blParams)

            ' データセットの内容を判定
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ds.Tables(0)
                    End If
                End If
            End If
            Return Nothing
        End Function
        Private Function CreateListDataSQL2() As String
            Dim strSql As New StringBuilder

            With strSql

                .Append("SELECT " + vbCrLf)
                .Append("	*    " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("	建設物価小分類名称マスタ " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	履歴コード= @strRirekiCD " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("	小分類コード LIKE @strCyubunruiCD " + vbCrLf)
                .Append("Order By " + vbCrLf)
                .Append("	小分類コード " + vbCrLf)
            End With

            Return strSql.ToString
        End Function

        ''' <summary>
        ''' Removes every row with the entity's 履歴コード on the caller's transaction without
        ''' committing. No other entity field narrows the delete.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, _
                                 ByVal entity As entityKensetsuBukkaSyobunruiMeisyoMaster) As Integer

            Dim blParams(0) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL, blParams)

        End Function
        ''' <summary>
        ''' Runs the transactional Insert in its own ReadCommitted transaction. It commits on
        ''' success, rolls back and rethrows on failure (rolling back only if the transaction was
        ''' started), and disposes the transaction and connection in Finally on every path.
        ''' </summary>
        Public Function Insert(ByVal entity As entityKensetsuBukkaSyobunruiMeisyoMaster) As Integer
            Dim rtn As Integer = 0
            Dim cn As IDbConnection = Helper.GetConnection("1", "建設物価マスタ")
            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()
                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                rtn = Insert(tran, entity)
                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return rtn
        End Function
        Public Function Insert(ByVal tran As IDbTransaction, _
                                         ByVal entity As entityKensetsuBukkaSyobunruiMeisyoMaster) As Integer

            Dim blParams(8) As IDataParameter
            blParams(0) = Helper.CreateHasSettedParameter("SyobunruiCode", entity.SyobunruiCode)
            blParams(1) = Helper.CreateHasSettedParameter("SyobunruiMeisyoSeishiki", entity.SyobunruiMeisyoSeishiki)
            blParams(2) = Helper.CreateHasSettedParameter("SyobunruiMeisyoSyoryaku", entity.SyobunruiMeisyoSyoryaku)
            blParams(3) = Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' A date equal to Nothing is sent as DBNull, so the column is stored as NULL rather
            ' than a default value. KoshinBi is handled the same way.
            If entity.TorokuBi = Nothing Then
                blParams(4) = Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                blParams(4) = Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            blParams(5) = Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            blParams(6) = Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            If entity.KoshinBi = Nothing Then
                blParams(7) = Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                blParams(7) = Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            blParams(8) = Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL, blParams)
        End Function
#End Region

#Region " private メソッド "
        ''' <summary>
        ''' Columns and placeholders pair up by position, nine of each. Square brackets quote the
        ''' two name columns because their names contain parentheses.
        ''' </summary>
        Private Function CreateInsertSQL() As String
            Dim strSql As New StringBuilder
            With strSql
                .Append("INSERT INTO 建設物価小分類名称マスタ " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("	小分類コード,           " + vbCrLf)
                .Append("	[小分類名称（正式）],   " + vbCrLf)
                .Append("	[小分類名称（省略）],   " + vbCrLf)
                .Append("	履歴コード,             " + vbCrLf)
                .Append("	登録日,                 " + vbCrLf)
                .Append("	登録ユーザ,             " + vbCrLf)
                .Append("	更新日,                 " + vbCrLf)
                .Append("	更新ユーザ,             " + vbCrLf)
                .Append("	削除フラグ              " + vbCrLf)
                .Append(") " + vbCrLf)
                .Append("VALUES " + vbCrLf)
                .Append("( " + vbCrLf)
                .Append("	@SyobunruiCode,         " + vbCrLf)
                .Append("	@SyobunruiMeisyoSeishiki,   " + vbCrLf)
                .Append("	@SyobunruiMeisyoSyoryaku,     " + vbCrLf)
                .Append("	@RirekiCode,            " + vbCrLf)
                .Append("	@TorokuBi,              " + vbCrLf)
                .Append("	@TorokuUser,            " + vbCrLf)
                .Append("	@KoshinBi,              " + vbCrLf)
                .Append("	@KoshinUser,            " + vbCrLf)
                .Append("	@DelFlg                 " + vbCrLf)
                .Append(") " + vbCrLf)
            End With
            Return strSql.ToString
        End Function
        ''' <summary>
        ''' Only 履歴コード is matched, so Delete removes every row with that history code.
        ''' </summary>
        Private Function CreateDeleteSQL() As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("DELETE FROM 建設物価小分類名称マスタ " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	履歴コード = @RirekiCode    " + vbCrLf)
            End With
            Return strSql.ToString
        End Function
#End Region
    End Class
End Namespace
