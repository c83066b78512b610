' Fetches the record matching strMitsumoriNo from SQL Server and returns it as an entity, or
' Nothing when no row is found; CreateListDataSQL builds the query text and ConvertDataSetToEntity
' maps the result.
Imports MelleRa.DBA

Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2
    Inherits DataAccessBase

#Region " SELECT系関数 "

    ''' <summary>
    ''' データ取得したデータをEntityに格納し戻す
    ''' </summary>
    ''' <returns>取得データがある場合、格納したデータオブジェクトを戻す</returns>
    Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As Entity.entityMitsumoriHyoshi2

        Dim ds As DataSet = Nothing
        Dim sqlprms() As IDataParameter
        ReDim sqlprms(0)

        ' The number is supplied twice: as this @MitsumoriNo parameter and as an argument to
        ' CreateListDataSQL.
        sqlprms(0) = Helper.CreateHasSettedParameter("@MitsumoriNo", strMitsumoriNo)

        ds = Helper.ExecuteDataset(Helper.GetConnection("1", "大手門", "", DbCommon.ConnectionType.SqlServer), CommandType.Text, CreateListDataSQL(strMitsumoriNo), sqlprms)

        ' A missing dataset, missing first table or zero rows all fall through to Nothing, and
        ' only the first table is read.
        If IsNothing(ds) = False AndAlso IsNothing(ds.Tables(0)) = False AndAlso ds.Tables(0).Rows.Count <> 0 Then
            Return ConvertDataSetToEntity(ds.Tables(0))
        End If
        Return Nothing

    End Function

#End Region '　SELECT系関数

End Class
End Namespace
