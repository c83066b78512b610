Imports SytaVan.BR
Imports SytaVan.Entity

''' <summary>
''' SytaVan in a few lines: an estimate cover registered in 大手門 through brMitsumoriHyoshi2, then
''' the covers that are not deleted listed.
''' </summary>
Module Program

    Sub Main()
        Dim br As New brMitsumoriHyoshi2
        Dim no = "EX-" & Date.Now.ToString("yyyyMMddHHmmss")
        br.RegistData(New ArrayList From {New entityMitsumoriHyoshi2 With {.MitsumoriNo = no, .MitsumoriDate = Date.Today,
            .TokuisakiName = "見本商事", .KojiName = "本社ビル空調更新", .MitsumoriKin = 1200000D, .TorokuUser = Environment.MachineName}},
            New ArrayList)
        Console.WriteLine("registered " & no)

        For Each row As DataRow In br.SelectListData5("").Rows
            Console.WriteLine(String.Join("  ", row("見積番号"), CDate(row("見積日付")).ToString("yyyy/MM/dd"), row("得意先名称"), row("工事名"), CDec(row("見積金額")).ToString("#,0")))
        Next
    End Sub

End Module
