' Lists rows of パスワード詳細設定マスタ that have a non-empty 内容, optionally narrowed by コード and by 区分,
' ordered by コード. SelectListData gets its SQL from CreateListDataSQL and returns Nothing when no
' row matches.
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports MelleRa.DBA
Imports MelleRa.DBA.DbCommon
Imports SytaVan.Entity


Namespace DBA

#Region " パスワード詳細設定マスタ "
Public Class dbaPasswordSyosaiSM
    Inherits DataAccessBase

#Region " 検索する区分のデータのリストを返す（コード） "
    ''' <summary>
    ''' 検索する区分のデータのリストを返す（コード）
    ''' </summary>
    ''' <param name="strCode">コード</param>
    ''' <returns>DataTable</returns>
    Public Function SelectListData(ByVal strCode As String, ByVal strKbn As String) As DataTable
        Dim ds As DataSet

        Dim params(1) As System.Data.IDataParameter
        params(0) = Helper.CreateHasSettedParameter("@Code", strCode)
        params(1) = Helper.CreateHasSettedParameter("@Kbn", strKbn)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "外堀", "", ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strCode, strKbn), params)

        If IsNothing(ds) = True Then
            Return Nothing
        End If

        If IsNothing(ds.Tables(0)) = True Then
            Return Nothing
        End If

        If ds.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        Return ds.Tables(0)
    End Function

    Private Function CreateListDataSQL(ByVal strCode As String, ByVal strKbn As String) As String
        Dim sql As New StringBuilder()

        With sql
            .Append("Select ")
            .Append(vbCrLf)
            .Append("	*  ")
            .Append(vbCrLf)
            .Append("From ")
            .Append(vbCrLf)
            .Append("	パスワード詳細設定マスタ ")
            .Append(vbCrLf)
            .Append("Where ")
            .Append(vbCrLf)
            .Append("   内容 <> ''        ")
            .Append(vbCrLf)
            If strCode <> "" Then
                .Append("AND ")
                .Append(vbCrLf)
                .Append("   コード = @Code   ")
                .Append(vbCrLf)
            End If
            If strKbn <> "" Then
                .Append("AND ")
                .Append(vbCrLf)
                .Append("   区分 = @Kbn   ")
                .Append(vbCrLf)
            End If
            .Append("Order By ")
            .Append(vbCrLf)
            .Append("	コード ")
            .Append(vbCrLf)
        End With

        Return sql.ToString()
    End Function
#End Region

End Class
#End Region

End Namespace
