Namespace DBA
Partial Public Class dbaReMitsumoriHyoshi2

    ''' <summary>SelectListData1の検索SQL作成: the search of dbaMitsumoriHyoshi2 on Re見積表紙データ２.</summary>
    Private Function CreateListDataSQL1(ByVal ParamArray args() As Object) As String
        ' The detail table Re見積明細データ is passed alongside the header table, and args reach the
        ' shared builder unchanged, in the caller's order.
        Return dbaMitsumoriHyoshi2.CreateSearchSQL("Re見積表紙データ２", "Re見積明細データ", dbaMitsumoriHyoshi2.Search1, args)
    End Function

    ''' <summary>SelectListData1Bの検索SQL作成</summary>
    Private Function CreateListDataSQL1B(ByVal ParamArray args() As Object) As String
        ' This call differs from CreateListDataSQL1 only in passing Search1B. SelectListData1B
        ' ends args with htIn and objCon, which it converts into the query's parameters after this
        ' returns.
        Return dbaMitsumoriHyoshi2.CreateSearchSQL("Re見積表紙データ２", "Re見積明細データ", dbaMitsumoriHyoshi2.Search1B, args)
    End Function

End Class
End Namespace
