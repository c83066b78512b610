' Looks up one row of 建設物価単位名称マスタ by unit code and returns it as an entity holding the code and
' its name. SelectDataEntity runs the SQL from CreateDataEntitySQL, passes the resulting table to
' ConvertDataSetToEntity, and returns Nothing when no row matches.
Imports System.Text
Imports MelleRa
Imports MelleRa.DBA
Imports EvmeFen
Imports SytaVan.Entity

Namespace DBA
    Public Class dbaKensetsuBukkaTaniMeisyoMaster
        Inherits DataAccessBase


#Region " public メソッド "
        ''' <summary>
        ''' 指定した単位コードの建設物価単位名称マスターデータを取得
        ''' </summary>
        ''' <param name="strTaniCode">単位コード</param>
        ''' <returns>建設物価単位名称マスタエンティティ</returns>
        Public Function SelectDataEntity(ByVal strTaniCode As String) As entityKensetsuBukkaTaniMeisyoMaster

            ' DBのパラメータを設定
            Dim blCode As IDataParameter
            ' An empty strTaniCode never matches, because the SQL also requires 単位コード <> '', so
            ' the result is Nothing.
            blCode = Helper.CreateHasSettedParameter("@strTaniCode", strTaniCode)

            ' SQLパラメータ設定後にSQL実行
            Dim ds As DataSet = _
                Helper.ExecuteDataset(Helper.GetConnection("1", "建設物価マスタ"), CommandType.Text, CreateDataEntitySQL(), blCode)

            ' データセットの内容を判定
            If Not IsNothing(ds) Then
                If Not IsNothing(ds.Tables(0)) Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Return ConvertDataSetToEntity(ds.Tables(0))
                    End If
                End If
            End If
            Return Nothing

        End Function


#End Region

#Region " private メソッド "
        ''' <summary>
        ''' DataTableを建設物価単位名称マスターエンティティに詰めなおす
        ''' </summary>
        ''' <param name="dt">テーブル</param>
        ''' <returns>建設物価単位名称マスタエンティティ</returns>
        Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entityKensetsuBukkaTaniMeisyoMaster

            ' Only dt.Rows(0) is read, and any further rows are ignored. Each column passes
            ' through Converter.ConvNullToString with "" as the fallback argument.
            Dim rtnEntity As New entityKensetsuBukkaTaniMeisyoMaster
            Dim dr As DataRow

            With rtnEntity
                dr = dt.Rows(0)
                .TaniCode = Converter.ConvNullToString(dr.Item("単位コード"), "")
                .TaniMeisyo = Converter.ConvNullToString(dr.Item("単位名称"), "")
            End With

            Return rtnEntity
        End Function

        Private Function CreateDataEntitySQL() As String
            Dim strSql As New StringBuilder

            With strSql
                .Append("SELECT " + vbCrLf)
                .Append("	*    " + vbCrLf)
                .Append("FROM " + vbCrLf)
                .Append("	建設物価単位名称マスタ " + vbCrLf)
                .Append("WHERE " + vbCrLf)
                .Append("	単位コード <> '' " + vbCrLf)
                .Append("AND " + vbCrLf)
                .Append("	単位コード= @strTaniCode " + vbCrLf)

            End With
            Return strSql.ToString
        End Function


#End Region
    End Class
End Namespace
