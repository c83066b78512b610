Imports EvmeFen

''' <summary>EvmeFen in a few lines: tax, a Japanese-calendar date, a password round trip, an ini value.</summary>
Module Program

    Sub Main()
        ' The third argument picks the mode, "0" for 外税 and "1" for 内税, as the printed labels
        ' state.
        Console.WriteLine("Tax on 1,000 (外税 8%): " & TaxCalculation.Calculation(1000D, 0.08D, "0"))
        Console.WriteLine("Tax in 1,080 (内税 8%): " & TaxCalculation.Calculation(1080D, 0.08D, "1"))
        Console.WriteLine("2019/05/01 in 和暦: " & Converter.ConvDateToJpDate(New Date(2019, 5, 1)))

        Dim secret = EncryptDecrypt.EncryptString("StandIn-2026", "key")
        ' Decryption is given the same key string as encryption so that the round trip can return
        ' the text.
        Console.WriteLine("Encrypted: " & secret & " → " & EncryptDecrypt.DecryptString(secret, "key"))

        Dim ini = IO.Path.Combine(IO.Path.GetTempPath(), "example_reg.ini")
        UI.GetIniFileCommon.WritePrivateProfileString("Reg", "honmaru_ServerName", "127.0.0.1,14330", ini)
        Dim sb As New Text.StringBuilder(256)
        ' Reads back the value written just above, so the write must come first; the 256-character
        ' buffer capacity bounds what is returned, and "" is the default when the key is missing.
        UI.GetIniFileCommon.GetPrivateProfileString("Reg", "honmaru_ServerName", "", sb, sb.Capacity, ini)
        Console.WriteLine(ini & " [Reg] honmaru_ServerName = " & sb.ToString())
    End Sub

End Module
