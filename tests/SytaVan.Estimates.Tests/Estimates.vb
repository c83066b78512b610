''' <summary>Estimates as a caller fills them in, and the long search calls with most of their conditions left empty.</summary>
Friend Module Estimates

    Friend Function Cover(no As String, Optional koji As String = "", Optional mitsumoriDate As Date = Nothing) As entityMitsumoriHyoshi2
        Return New entityMitsumoriHyoshi2 With {.MitsumoriNo = no, .KojiName = koji, .TokuisakiCode = "T01",
            .TokuisakiName = "得意先", .MitsumoriDate = If(mitsumoriDate = Nothing, New Date(2024, 4, 1), mitsumoriDate),
            .ZeiRitsu = 10D, .TorokuUser = "PC1", .KoshinUser = "PC1"}
    End Function

    Friend Function List(ParamArray items() As Object) As ArrayList
        Return New ArrayList(items)
    End Function

    ''' <summary>Calls a search of the BR object with the named conditions; every other text is
    ''' empty (its mode 含む), the delete flag False.</summary>
    Friend Function Search(br As Object, method As String, conditions As IDictionary(Of String, Object)) As DataTable
        Dim m = br.GetType().GetMethod(method)
        Dim args = m.GetParameters().Select(Function(p)
                                                Dim value As Object = Nothing
                                                If conditions.TryGetValue(p.Name, value) Then Return value
                                                If p.ParameterType Is GetType(Boolean) Then Return CObj(False)
                                                Return If(p.Name.EndsWith("K"), "含む", "")
                                            End Function).ToArray()
        Return DirectCast(m.Invoke(br, args), DataTable)
    End Function

    Friend Function Numbers(table As DataTable) As String()
        If table Is Nothing Then Return {}
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("見積番号"))).ToArray()
    End Function

End Module
