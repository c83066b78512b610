' Reads and writes rows of 建設物価中分類名称マスタ on the connection obtained with the "建設物価マスタ" name. One
' query lists rows by exact 中分類コード, showing every 履歴コード in descending order. The other lists rows
' for one 履歴コード whose 中分類コード matches a prefix. Delete clears all rows of one 履歴コード, and Insert
' adds one row at a time, either in its own ReadCommitted transaction or in one the caller
' supplies. A caller can therefore run Delete followed by Inserts in one transaction to replace a
' whole 履歴コード.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient
Imports EvmeFen

Namespace DBA
    Public Class dbaKensetsuBukkaCyubunruiMeisyoMaster
        Inherits MelleRa.DBA.DataAccessBase

        ''' <summary>
        ''' Returns the rows for one 中分類コード, or all rows with a non-blank 中分類コード when strCyubunruiCD
        ''' is empty. Nothing means no rows were found.
        ''' </summary>
        Public Function SelectListData(ByVal strCyubunruiCD As String) As DataTable
            Dim ds As DataSet
            Dim params(3) As IDataParameter
            ' The code is matched exactly, not as a prefix, so "01" does not return "011".
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strCyubunruiCD", strCyubunruiCD)
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                    CreateListDataSQL(strCyubunruiCD), params)
            '対象データ無しの場合
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Return ds.Tables(0)
        End Function

        Private Function CreateListDataSQL(ByVal strCyubunruiCD As String) As String
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	建設物価中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	中分類コード <> '' " & vbCrLf)
                If strCyubunruiCD <> "" Then
                    .Append("AND " & vbCrLf)
                    .Append("	中分類コード= @strCyubunruiCD " & vbCrLf)
                End If
                .Append("Order By " & vbCrLf)
                ' Within each 中分類コード, the row with the highest 履歴コード comes first.
                .Append("	中分類コード,履歴コード DESC " & vbCrLf)
            End With
            Return sql.ToString()

        End Function
        ''' <summary>
        ''' Returns the rows of one 履歴コード whose 中分類コード starts with strDaibunruiCD, ordered by
        ''' 中分類コード, or Nothing when none match.
        ''' </summary>
        Public Function SelectListData2(ByVal strDaibunruiCD As String, ByVal strRirekiCD As String) As DataTable
            Dim ds As DataSet
            Dim params(3) As IDataParameter
            ' The % suffix makes this a prefix match, e.g. "12" selects 中分類コード "1201" and "1299".
            ' An empty argument becomes "%" and selects every row of that 履歴コード that has a
            ' non-null 中分類コード.
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strDaibunruiCD", strDaibunruiCD & "%")
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("@strRirekiCD", strRirekiCD)
            ds = MelleRa.DBA.Helper.ExecuteDataset(MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer), CommandType.Text, _
                                    CreateListDataSQL2(), params)
            '対象データ無しの場合
            If IsNothing(ds) Then Return Nothing
            If IsNothing(ds.Tables(0)) Then Return Nothing
            If ds.Tables(0).Rows.Count = 0 Then Return Nothing
            Return ds.Tables(0)
        End Function
        Private Function CreateListDataSQL2() As String
            Dim sql As New StringBuilder

            With sql
                .Append("SELECT " & vbCrLf)
                .Append("	*    " & vbCrLf)
                .Append("FROM " & vbCrLf)
                .Append("	建設物価中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                ' Unlike CreateListDataSQL, both conditions are always present, so both parameters
                ' take part in every query.
                .Append("	履歴コード= @strRirekiCD " & vbCrLf)
                .Append("AND " & vbCrLf)
                .Append("	中分類コード LIKE @strDaibunruiCD " & vbCrLf)
                .Append("Order By " & vbCrLf)
                .Append("	中分類コード " & vbCrLf)
            End With
            Return sql.ToString()

        End Function

        ''' <summary>
        ''' Deletes every row carrying entity.RirekiCode, across all 中分類コード, inside the caller's
        ''' transaction. Other entity properties are ignored.
        ''' </summary>
        Public Function Delete(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKensetsuBukkaCyubunruiMeisyoMaster) As Integer
            Dim params(0) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("@RirekiCode", entity.RirekiCode)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateDeleteSQL(), params)
        End Function

        Private Function CreateDeleteSQL() As String
            Dim sql As New StringBuilder

            With sql
                .Append("DELETE FROM 建設物価中分類名称マスタ " & vbCrLf)
                .Append("WHERE " & vbCrLf)
                .Append("	履歴コード = @RirekiCode    " & vbCrLf)
            End With
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Inserts one row in its own transaction, rolls back and rethrows on failure, and returns
        ''' the affected-row count.
        ''' </summary>
        Public Function Insert(ByVal entity As SytaVan.Entity.entityKensetsuBukkaCyubunruiMeisyoMaster) As Integer
            Dim cn As IDbConnection
            Dim ret As Integer = 0
            cn = MelleRa.DBA.Helper.GetConnection("1", "建設物価マスタ", "", MelleRa.DBA.DbCommon.ConnectionType.SqlServer)

            Dim tran As IDbTransaction = Nothing
            Try
                cn.Open()

                tran = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                ret = Insert(tran, entity)

                tran.Commit()
            Catch ex As Exception
                If Not IsNothing(tran) Then tran.Rollback()
                Throw
            Finally
                If Not IsNothing(tran) Then tran.Dispose()
                If Not IsNothing(cn) Then cn.Dispose()
            End Try
            Return ret
        End Function


        ''' <summary>
        ''' Binds the entity values to the INSERT inside the caller's transaction, which the caller
        ''' must commit.
        ''' </summary>
        Public Function Insert(ByVal tran As IDbTransaction, ByVal entity As SytaVan.Entity.entityKensetsuBukkaCyubunruiMeisyoMaster) As Integer
            Dim params(8) As IDataParameter
            params(0) = MelleRa.DBA.Helper.CreateHasSettedParameter("CyuBunruiCode", entity.CyuBunruiCode)
            params(1) = MelleRa.DBA.Helper.CreateHasSettedParameter("CyuBunruiMeisyo", entity.CyuBunruiMeisyo)
            params(2) = MelleRa.DBA.Helper.CreateHasSettedParameter("RirekiCode", entity.RirekiCode)
            ' DateTime.MinValue stands for an unset 登録日 and is stored as NULL. Any other date is
            ' stored as given.
            If entity.TorokuBi = DateTime.MinValue Then
                params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", DBNull.Value)
            Else
                params(3) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuBi", entity.TorokuBi)
            End If
            params(4) = MelleRa.DBA.Helper.CreateHasSettedParameter("TorokuUser", entity.TorokuUser)
            params(5) = MelleRa.DBA.Helper.CreateHasSettedParameter("DelFlg", entity.DelFlg)
            ' 更新日 follows the same rule: MinValue becomes NULL.
            If entity.KoshinBi = DateTime.MinValue Then
                params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", DBNull.Value)
            Else
                params(6) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinBi", entity.KoshinBi)
            End If
            params(7) = MelleRa.DBA.Helper.CreateHasSettedParameter("KoshinUser", entity.KoshinUser)

            Return MelleRa.DBA.Helper.ExecuteNonQuery(tran, CommandType.Text, CreateInsertSQL(), params)
        End Function

        '********************************************************************
        'SQL文の設定(Insert)
        '********************************************************************
        Private Function CreateInsertSQL() As String
            ' The column list and the VALUES list follow the same order. That is why 削除フラグ, placed
            ' last, receives @DelFlg even though DelFlg is bound before the dates.
            Dim sql As New StringBuilder

            With sql
                .Append("INSERT INTO 建設物価中分類名称マスタ " & vbCrLf)
                .Append("( " & vbCrLf)
                .Append("	中分類コード,      " & vbCrLf)
                .Append("	中分類名称,        " & vbCrLf)
                .Append("	履歴コード,        " & vbCrLf)
                .Append("	登録日,                 " & vbCrLf)
                .Append("	登録ユーザ,             " & vbCrLf)
                .Append("	更新日,                 " & vbCrLf)
                .Append("	更新ユーザ,             " & vbCrLf)
                .Append("	削除フラグ              " & vbCrLf)
                .Append(") " & vbCrLf)
                .Append("VALUES " & vbCrLf)
                .Append("( " & vbCrLf)

                .Append("	@CyuBunruiCode,    " & vbCrLf)
                .Append("	@CyuBunruiMeisyo,  " & vbCrLf)
                .Append("	@RirekiCode,       " & vbCrLf)
                .Append("	@TorokuBi,              " & vbCrLf)
                .Append("	@TorokuUser,            " & vbCrLf)
                .Append("	@KoshinBi,              " & vbCrLf)
                .Append("	@KoshinUser,            " & vbCrLf)
                .Append("	@DelFlg                 " & vbCrLf)
                .Append(") " & vbCrLf)
            End With
            Return sql.ToString()
        End Function


    End Class

End Namespace
