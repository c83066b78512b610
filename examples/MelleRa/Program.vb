Imports MelleRa
Imports MelleRa.DBA

''' <summary>
''' MelleRa in a few lines: the connection text of system "1" from DataBaseChange.xml, a WHERE
''' clause built with SqlCommon, and one parameterised query through Helper.
''' </summary>
Module Program

    Sub Main()
        Console.WriteLine("外堀 (system 1): " & MakingConnection.ConnectionText("1", "外堀"))

        Dim codes As New ArrayList From {"10", "20", "30"}
        Console.WriteLine("WHERE " & SqlCommon.JoinAND("削除フラグ = 0") & " コード IN (" & SqlCommon.ArrayToSQLString(codes) & ")")

        Try
            Dim answer = Helper.ExecuteScalar(Helper.GetConnection(), CommandType.Text, "SELECT @n + 1", Helper.CreateHasSettedParameter("n", 41))
            Console.WriteLine("SELECT @n + 1 with n = 41: " & answer.ToString())
        Catch ex As Exception
            Console.WriteLine("No server answered: " & ex.Message)
        End Try
    End Sub

End Module
