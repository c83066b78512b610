' Read-only business rules for the password item master. Both methods create a dbaPasswordKomokuM,
' pass their filter arguments through unchanged and dispose it before returning. The list read
' returns a detached table copy, and the count returns an Integer.
Imports MelleRa.BR
Imports EvmeFen
Namespace BR

''' ------------------------------------------------------------------------------------------'
''' <summary>
''' パスワード項目マスター（Business Rule）
''' </summary>
''' ------------------------------------------------------------------------------------------'
Public Class brPasswordKomokuM
    Inherits BaseBusinessRule

    ''' <summary>
    ''' This required override loads no configuration.
    ''' </summary>
    Protected Overrides Sub LoadConfigurator()
    End Sub

    ''' <summary>
    ''' 一覧用にデータの取得
    ''' </summary>
    Public Function SelectListData(Optional ByVal strTabNo As String = "", Optional ByVal strKomokuNo As String = "",
                                   Optional ByVal strHyojijun As String = "", Optional ByVal strKomokuMei As String = "",
                                   Optional ByVal strHyoji As String = "") As DataTable
        Using objDba As New DBA.dbaPasswordKomokuM
            '●データの取得
            Dim data As DataTable = objDba.SelectListData(strTabNo, strKomokuNo, strHyojijun, strKomokuMei, strHyoji)
            ' Nothing is passed on as Nothing. Otherwise the schema and rows are copied, so the
            ' result outlives the disposed data-access object.
            If IsNothing(data) = True Then
                Return Nothing
            End If

            Dim result As DataTable = data.Clone()
            For Each r As DataRow In data.Rows
                result.ImportRow(r)
            Next
            Return result
        End Using
    End Function

    ''' <summary>
    ''' 件数取得メソッド
    ''' </summary>
    Public Function SelectCount(ByVal strTabNo As String, Optional ByVal strHyoji As String = "") As Integer
        Using objDba As New DBA.dbaPasswordKomokuM
            ' Returning inside the Using block still disposes the data-access object after the
            ' count is read.
            Return objDba.SelectCount(strTabNo, strHyoji)
        End Using
    End Function

End Class
End Namespace
