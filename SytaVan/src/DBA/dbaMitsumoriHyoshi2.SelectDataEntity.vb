' Fetches the record for one estimate number as an entity, or returns Nothing when the query
' yields no rows.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports MelleRa.DBA

Namespace DBA
Partial Public Class dbaMitsumoriHyoshi2
    Inherits DataAccessBase

    Public Function SelectDataEntity(ByVal strMitsumoriNo As String) As SytaVan.Entity.entityMitsumoriHyoshi2
        Dim dsTarget As DataSet

        '##### 生成パラメータ配列 #####
        Dim prmData(0) As IDataParameter
        ' The same number is also passed to CreateListDataSQL, which builds the command text this
        ' parameter fills.
        prmData(0) = MelleRa.DBA.Helper.CreateHasSettedParameter( _
                            "@MitsumoriNo", strMitsumoriNo)
        dsTarget = MelleRa.DBA.Helper.ExecuteDataset( _
                    MelleRa.DBA.Helper.GetConnection("1", "大手門", "", CType(1, MelleRa.DBA.DbCommon.ConnectionType)), _
                    CommandType.Text, _
                    Me.CreateListDataSQL(strMitsumoriNo), _
                    prmData)

        '### データセット内に検索結果が存在しない場合には戻る
        If IsNothing(dsTarget) Then
            Return Nothing
        End If
        If IsNothing(dsTarget.Tables(0)) Then
            Return Nothing
        End If
        ' A query that returns no rows gives Nothing rather than an empty entity, so callers must
        ' check for Nothing.
        If dsTarget.Tables(0).Rows.Count = 0 Then
            Return Nothing
        End If

        ' Only the first table is converted; any further tables in the DataSet are ignored.
        Return ConvertDataSetToEntity(dsTarget.Tables(0))
    End Function

End Class
End Namespace
