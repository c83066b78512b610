Option Explicit On

Namespace DBA

    ''' <summary>
    ''' Reads and writes Re見積表紙データ５, which has the columns of 見積表紙データ５: the same reads and
    ''' writes as dbaMitsumoriHyoshi5, on the Re table.
    ''' </summary>
    Public Class dbaReMitsumoriHyoshi5
        Inherits dbaMitsumoriHyoshi5

        Public Sub New()
            TableName = "Re見積表紙データ５"
        End Sub

        ''' <summary>
        ''' 一覧データを取得する: every approval step of the quote (all quotes when it is empty).
        ''' </summary>
        Public Overloads Function SelectListData(ByVal strMitsumoriNo As String) As DataTable
            ' -1 turns off the approval-class filter.
            Return SelectListData(strMitsumoriNo, -1)
        End Function

    End Class
End Namespace
