' Looks up one row of 積算資料単位名称マスタ by unit code and maps it to an
' entitySekisanShiryoTaniMeisyoMaster. SelectDataEntity runs the SQL from CreateDataEntitySQL and
' passes the table to ConvertDataSetToEntity when it has rows, otherwise it returns Nothing.
Option Strict On
Option Explicit On

Imports SytaVan.Entity
Imports MelleRa.DBA
Imports EvmeFen

Namespace DBA

Public Class dbaSekisanShiryoTaniMeisyoMaster
    Inherits DataAccessBase

    Public Function SelectDataEntity(ByVal strTaniCode As String) As entitySekisanShiryoTaniMeisyoMaster

        Dim dstResults As DataSet = Nothing

        Dim param As IDataParameter = Helper.CreateHasSettedParameter("@strTaniCode", strTaniCode)

        dstResults = Helper.ExecuteDataset(
                Helper.GetConnection("1", "積算資料マスタ", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, Me.CreateDataEntitySQL(), param)

        If IsNothing(dstResults) = False Then
            If IsNothing(dstResults.Tables(0)) = True Then
                Return Nothing
            End If
            If dstResults.Tables(0).Rows.Count = 0 Then
                Return Nothing
            End If
            Return Me.ConvertDataSetToEntity(dstResults.Tables(0))
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Reads only the first row, so if several rows share the code the rest are ignored. A NULL in
    ''' either column becomes an empty string.
    ''' </summary>
    Private Function ConvertDataSetToEntity(ByVal dt As DataTable) As entitySekisanShiryoTaniMeisyoMaster

        Dim entSekisanShiryoTaniMeisyoMaster As entitySekisanShiryoTaniMeisyoMaster = New entitySekisanShiryoTaniMeisyoMaster
        Dim row As DataRow
        With entSekisanShiryoTaniMeisyoMaster
            row = dt.Rows(0)
            .TaniCode = Converter.ConvNullToString(row("単位コード"), "")
            .TaniMeisyo = Converter.ConvNullToString(row("単位名称"), "")
        End With
        Return entSekisanShiryoTaniMeisyoMaster

    End Function

    Private Function CreateDataEntitySQL() As String

        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        With sql
            .Append("SELECT " & vbCrLf)
            .Append("	*    " & vbCrLf)
            .Append("FROM " & vbCrLf)
            .Append("	積算資料単位名称マスタ " & vbCrLf)
            .Append("WHERE " & vbCrLf)
            ' Because blank codes are excluded, an empty strTaniCode matches no row and
            ' SelectDataEntity returns Nothing.
            .Append("	単位コード <> '' " & vbCrLf)
            .Append("AND " & vbCrLf)
            .Append("	単位コード= @strTaniCode " & vbCrLf)
        End With
        Return sql.ToString

    End Function

End Class
End Namespace
