Imports System.Text
Imports EvmeFen

''' <summary>One test a job, through EvmeFen's own code.</summary>
Public Class JobTests
    Inherits Sandboxed

    <Fact>
    Public Sub DateInTheJapaneseCalendar()
        ' The two days sit either side of the era change: the later one is Reiwa's first year,
        ' written as "R" with a two-digit year "01", and the day before is still Heisei's year 31,
        ' so both the era letter and the year change from one day to the next.
        Assert.Equal("R01年05月01日", Converter.ConvDateToJpDate(New Date(2019, 5, 1)))
        Assert.Equal("H31年04月30日", Converter.ConvDateToJpDate(New Date(2019, 4, 30)))
    End Sub

    <Fact>
    Public Sub ByteCutInsideADoubleByteCharacterDropsIt()
        ' Each kana is 2 bytes, so a 5-byte limit covers あ and い (4 bytes) plus only the first
        ' byte of う. The half character is dropped rather than split, which leaves "あい".
        Assert.Equal("あい", Converter.CutByte("あいうえお", 5))
    End Sub

    <Fact>
    Public Sub ByteCutOnWholeCharactersKeepsThemAll()
        ' With single-byte letters the limit always falls between characters, so "A" is kept
        ' whole.
        Assert.Equal("A", Converter.CutByte("AB", 1))
        ' "a" is 1 byte and the full-width "・" is 2, so a 3-byte limit ends exactly after "・" and
        ' nothing is dropped.
        Assert.Equal("a・", Converter.CutByte("a・b", 3))
    End Sub

    <Fact>
    Public Sub StringsCutByShiftJisBytesAndCsvFields()
        ' MidB counts bytes from 1: "a" and "b" take bytes 1 and 2, so byte 3 is the first byte of
        ' あ, and 4 bytes from there span あ and い exactly.
        Assert.Equal("あい", FixedLength.MidB("abあいう", 3, 4))
        ' A quoted field keeps its inner comma and loses its quotes. The trailing comma yields an
        ' empty third field.
        Assert.Equal({"a", "b,c", ""}, UI.GetCsvString.SplitCSVString("a,""b,c"","))
    End Sub

    <Fact>
    Public Sub MidBCutInsideADoubleByteCharacterDropsIt()
        ' Bytes 1 to 3 cover あ and only the first byte of い, so the partial い is dropped.
        Assert.Equal("あ", FixedLength.MidB("あいう", 1, 3))
    End Sub

    <Fact>
    Public Sub MidBFromALaterStartDropsTheCutCharacter()
        ' "ABC" takes bytes 1 to 3, so あ starts at byte 4. Three bytes from there are あ plus half
        ' of い, and only あ is returned.
        Assert.Equal("あ", FixedLength.MidB("ABCあいう", 4, 3))
    End Sub

    <Fact>
    Public Sub NumberTextIsNarrowedAndItsDigitsCounted()
        ' The full-width digits and comma are expected to be read as "1,234". The comma is not
        ' counted, so the 4 digits fit a limit of 4.
        Assert.Equal(LogicalCheck.NumberCheckResult.isNormal, LogicalCheck.isNumberString("１,２３４", 4))
        ' The integer part 12 is within its limit, but the 3 digits after the point exceed the
        ' limit of 2.
        Assert.Equal(LogicalCheck.NumberCheckResult.DecimalLimitOver, LogicalCheck.isDecimalString("12.345", 2, 2))
        Assert.True(Validation.IsNumeric("-1,234.5"))
        Assert.False(NumericChkClass.IsNumeric("12a"))
        ' A 29th of February in a year that is not a leap year is rejected.
        Assert.False(DateChk.IsDate(2023, 2, 29))
    End Sub

    <Fact>
    Public Sub MinusDecimalPassesOnlyWhenAllowed()
        ' Without the optional fourth argument, the minus sign alone makes the text NotNumber,
        ' even though 1 and 5 are within their digit limits.
        Assert.Equal(LogicalCheck.NumberCheckResult.NotNumber, LogicalCheck.isDecimalString("-1.5", 2, 1))
        Assert.Equal(LogicalCheck.NumberCheckResult.isNormal, LogicalCheck.isDecimalString("-1.5", 2, 1, True))
    End Sub

    <Fact>
    Public Sub TaxOnTopAndIncludedAndRounding()
        ' Tax on top: 1000 × 0.08 = 80.
        Assert.Equal(80D, TaxCalculation.Calculation(1000D, 0.08D, "0"))          ' 外税
        ' Tax included: 1080 already holds the tax, so 1080 × 0.08 / 1.08 = 80.
        Assert.Equal(80D, TaxCalculation.Calculation(1080D, 0.08D, "1"))          ' 内税
        ' The third decimal is 5, so rounding half up to 2 places gives 1.24.
        Assert.Equal(1.24D, Rounding.ToHalfAdjust(1.235D, 2))
    End Sub

    <Fact>
    Public Sub ClosingDatesAndCalendar()
        ' Closing day 31 means the month end. With 1 as the third argument, closing falls in the
        ' month after the given one; in a leap year that month is February, which ends on day 29.
        Assert.Equal("2024/02/29", DateCalculation.EndDate(31, "2024/01", 1))
        ' StartDate gives the day after that same closing date, not the first day of the given
        ' month.
        Assert.Equal("2024/03/01", DateCalculation.StartDate(31, "2024/01", 1))
        ' The range spans a year end. Both ends are included, so three rows come back, and CalYobi
        ' holds each day's weekday name.
        Dim cal = UI.CalenderSet.SelectCalender(New Date(2024, 12, 30), New Date(2025, 1, 1))
        Assert.Equal({"月", "火", "水"}, cal.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CalYobi"))))
    End Sub

    <Fact>
    Public Sub EncryptThenDecrypt()
        Dim secret = EncryptDecrypt.EncryptString("本丸パスワード", "key")
        Assert.NotEqual("本丸パスワード", secret)
        ' Decrypting with the same key restores the original full-width text exactly.
        Assert.Equal("本丸パスワード", EncryptDecrypt.DecryptString(secret, "key"))
        ' Only the length is asserted: 12 characters, whatever the second argument.
        Assert.Equal(12, GetPassword.GeneratePassword(12, 3).Length)
    End Sub

    <Fact>
    Public Sub LogEntriesAndTextLinesAreWritten()
        ' A fresh GUID makes the message unique, so a match cannot come from an entry written by
        ' an earlier test.
        Dim msg = "entry " & Guid.NewGuid().ToString()
        EvmeFen.Logging.Error(msg)
        ' The test looks in the folder where a default FileLogTraceListener would place its file,
        ' and searches every .log file there.
        Dim logDir = Path.GetDirectoryName(New Microsoft.VisualBasic.Logging.FileLogTraceListener().FullLogFileName)
        Assert.Contains(Directory.GetFiles(logDir, "*.log"), Function(f) ReadShared(f).Contains(msg))
        ' WriteLog is expected to append the message plus CRLF to "<user>_Log.txt" in Shift_JIS.
        ' EndsWith allows for earlier lines already in the file.
        txtOut.WriteLog("", msg)
        Assert.EndsWith(msg & vbCrLf, File.ReadAllText(txtOut.GetCurrentDirAppData("") & Environment.UserName & "_Log.txt", Encoding.GetEncoding("shift_jis")))

        Dim csv = Path.Combine(Temp, "out.csv")
        ' Two calls on one path append; the second does not overwrite the first. Both lines are
        ' read back in order as Shift_JIS.
        TextOutPut.WriteText("1,本丸", csv)
        TextOutPut.WriteText("2,二の丸", csv)
        Assert.Equal({"1,本丸", "2,二の丸"}, File.ReadAllLines(csv, Encoding.GetEncoding("Shift_JIS")))
    End Sub

    <Fact>
    Public Sub SettingIsCreatedSavedAndLoaded()
        Assert.Equal("", XmlManagement.Load_ConditionValue("", "", "Honmaru", "LoginID", "", "Job8.xml"))
        Assert.True(File.Exists(XmlManagement.GetCurrentDirAppData("") & "Job8.xml"))
        XmlManagement.Save_ConditionValue("", "", "Honmaru", "LoginID", "sa", "", "Job8.xml")
        ' A value saved to a section and key is read back by the same section and key.
        Assert.Equal("sa", XmlManagement.Load_ConditionValue("", "", "Honmaru", "LoginID", "", "Job8.xml"))
    End Sub

    <Fact>
    Public Sub ProgramDataFolderHoldsAFile()
        ' The company name climbs from the root (/usr/share on Mono) into the run's folder.
        Dim dir = XmlManagement.GetCurrentDirProgramData("Job8", , "\..\.." & Temp.Replace("/", "\") & "\")
        ' The returned folder ends with a separator, so the file name is joined on directly. The
        ' assertion below shows that the first argument becomes a subfolder of the climbed-to
        ' path.
        File.WriteAllText(dir & "Job8.xml", "<Job8 />")
        Assert.True(File.Exists(Path.Combine(Temp, "Job8", "Job8.xml")))
    End Sub

    <Fact>
    Public Sub RegistryValuesAreRead()
        ' These keys go to Mono's file-based registry, which Sandboxed points into the run's
        ' temporary folder.
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\mirizo(株)\本丸EX")
            key.SetValue("ServerName", "127.0.0.1")
        End Using
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\mirizo(株)")
            key.SetValue("honmaru_InstallPath", "/opt/honmaru/")
        End Using
        Assert.Equal("127.0.0.1", GetRegistValue.GetRegNameValue("本丸EX", "ServerName"))
        ' The stored install path has a trailing slash, and GetPath returns it without one.
        Assert.Equal("/opt/honmaru", GetInstallPath.GetPath("Honmaru"))
    End Sub

    <Fact>
    Public Sub ServerNameOsVersionAndRunningProcess()
        ' ServerName("1") is expected to read the Honmaru section of DataBaseChange.xml written
        ' here.
        XmlManagement.Save_ConditionValue("", "", "Honmaru", "ServerName", "127.0.0.1,1433", "", "DataBaseChange.xml")
        Assert.Equal("127.0.0.1,1433", GetServerName.ServerName("1"))
        ' On this host GetWindowsVersion reports "0.0".
        Assert.Equal("0.0", UI.GetOSVersion.GetWindowsVersion())
        ' The test process itself is always running, so looking it up by its own name must
        ' succeed.
        Assert.True(StartCheck.IsProcess(Process.GetCurrentProcess().ProcessName))
    End Sub

    <Fact>
    Public Sub AdministratorsMemberFollowsTheMachinesGroups()
        ' Run trims the output, so "id -u" compares cleanly with "0". The machine counts as
        ' administrator for root or for members of the sudo or wheel groups.
        Dim groups = Run("id", "-Gn").Split(" "c)
        Dim expected = Run("id", "-u") = "0" OrElse groups.Contains("sudo") OrElse groups.Contains("wheel")
        Assert.Equal(expected, Authority.IsAdministratorsMember())
    End Sub

    <Fact>
    Public Sub IniValueWrittenAndRead()
        Dim ini = Path.Combine(Temp, "honmaru_reg.ini")
        ' WritePrivateProfileString returns nonzero on success. The second write adds a separate
        ' key to the same section.
        Assert.NotEqual(0, UI.GetIniFileCommon.WritePrivateProfileString("Reg", "honmaru_ServerName", "127.0.0.1,1433", ini))
        UI.GetIniFileCommon.WritePrivateProfileString("Reg", "Port", "1433", ini)
        Dim sb As New StringBuilder(256)
        Assert.Equal(14, UI.GetIniFileCommon.GetPrivateProfileString("Reg", "honmaru_ServerName", "", sb, sb.Capacity, ini))
        Assert.Equal("127.0.0.1,1433", sb.ToString())
        Assert.Equal(1433, UI.GetIniFileCommon.GetPrivateProfileInt("Reg", "Port", 0, ini))
        ' A key that is not in the file gives back the default passed in, 7.
        Assert.Equal(7, UI.GetIniFileCommon.GetPrivateProfileInt("Reg", "Missing", 7, ini))
    End Sub

    <Fact>
    Public Sub ComboSelectedByValueAndTabPagesHidden()
        Using form As New Form()
            Dim combo As New ComboBox()
            Dim tabs As New TabControl()
            ' The combo and tab control are placed on a form, so they have a parent while items
            ' and pages are set.
            form.Controls.AddRange({combo, tabs})
            UI.DropDownListManager.CreateWeatherComboList(combo)
            ' The value "3" selects the weather item whose text is "雨".
            UI.DropDownListManager.SetSelectedDropDownListIndex(combo, "3")
            Assert.Equal("雨", combo.Text)

            tabs.TabPages.AddRange({New TabPage("A"), New TabPage("B"), New TabPage("C")})
            Dim pages As New TabPageManager(tabs)
            pages.ChangeTabPageVisible(1, False)
            Assert.Equal({"A", "C"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
            ' Showing page 1 again puts "B" back at index 1, between "A" and "C", not at the end.
            pages.ChangeTabPageVisible(1, True)
            Assert.Equal({"A", "B", "C"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ComboClearedForAValueNotInTheList()
        Using form As New Form()
            Dim combo As New ComboBox()
            form.Controls.Add(combo)
            UI.DropDownListManager.CreateWeatherComboList(combo)
            UI.DropDownListManager.SetSelectedDropDownListIndex(combo, "9")
            ' A value with no matching item clears the selection to -1; it does not leave the
            ' previous item selected.
            Assert.Equal(-1, combo.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ComboSelectedByItsText()
        Using form As New Form()
            Dim combo As New ComboBox()
            form.Controls.Add(combo)
            UI.DropDownListManager.CreateWeatherComboList(combo)
            ' With True the match is made on the display text, and the selected value becomes that
            ' item's value, "3".
            UI.DropDownListManager.SetSelectedDropDownListIndex(combo, "雨", True)
            Assert.Equal("3", combo.SelectedValue)
        End Using
    End Sub

    Private Shared Function ReadShared(file As String) As String
        ' FileShare.ReadWrite lets the file be read while the logger may still hold it open for
        ' writing.
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Function Run(exe As String, args As String) As String
        Using p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' The output is read to the end before WaitForExit, so the child cannot block on a
            ' full output pipe while the test waits for it.
            Dim output = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return output
        End Using
    End Function

End Class
