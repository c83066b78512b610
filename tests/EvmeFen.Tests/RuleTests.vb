Imports EvmeFen

''' <summary>The rules the jobs rest on: rounding, byte lengths of full-width text, empty text and Nothing.</summary>
Public Class RuleTests
    Inherits Sandboxed

    <Fact>
    Public Sub RoundingModesAtTheirBoundaries()
        ' 四捨五入, 切り上げ, 切り捨て: halves and remainders away from zero on both signs.
        Assert.Equal({1.24D, 1.23D, -1.24D, 0D}, {Rounding.ToHalfAdjust(1.235D, 2), Rounding.ToHalfAdjust(1.2349D, 2), Rounding.ToHalfAdjust(-1.235D, 2), Rounding.ToHalfAdjust(0D, 2)})
        ' ToUpAdjust moves any remainder past 2 decimals away from zero: 1.231 becomes 1.24 and
        ' -1.231 becomes -1.24, while 1.23 has no remainder and stays.
        Assert.Equal({1.24D, 1.23D, -1.24D}, {Rounding.ToUpAdjust(1.231D, 2), Rounding.ToUpAdjust(1.23D, 2), Rounding.ToUpAdjust(-1.231D, 2)})
        Assert.Equal({1.23D, -1.23D, 1.23D}, {Rounding.ToDownAdjust(1.239D, 2), Rounding.ToDownAdjust(-1.239D, 2), Rounding.ToDownAdjust(1.23D, 2)})
        ' Round and RoundUp keep one decimal here (2.25 becomes 2.3, and 1.21 rounds up to 1.3),
        ' while RoundOff with no digits argument turns 2.5 into the whole number 3.0.
        Assert.Equal({2.3, -2.3, 1.3, -1.3, 3.0}, {Calculation.Round(2.25), Calculation.Round(-2.25), Calculation.RoundUp(1.21), Calculation.RoundUp(-1.21), Calculation.RoundOff(2.5)})

        ' The tax's fraction setting: 105 at 10% is 10.5.
        Assert.Equal({11D, 11D, 10D, 0D}, {"0", "1", "2", "9"}.Select(Function(r) TaxCalculation.Calculation(105D, 0.1D, "0", r)))
        ' A tax kind other than "0" or "1" gives 0, just as an unknown fraction setting such as
        ' "9" does on the line before.
        Assert.Equal(0D, TaxCalculation.Calculation(105D, 0.1D, "5"))
    End Sub

    <Fact>
    Public Sub RoundUpKeepsAValueThatHasNoMoreDigits()
        ' 1.1 has no digits past the second decimal, so rounding up to 2 places leaves it
        ' unchanged on both signs.
        Assert.Equal({1.1, -1.1}, {Calculation.RoundUp(1.1, 2), Calculation.RoundUp(-1.1, 2)})
    End Sub

    <Fact>
    Public Sub FractionRoundsUpAnyRemainderPastTheDigit()
        ' A remainder of 0.001 past the first decimal is enough to round up to 1.1. A negative
        ' value rounds away from zero, to -1.1.
        Assert.Equal({1.1, 1.1, -1.1}, {fraction.ToUpAdjust(1.001, 1), fraction.ToUpAdjust(1.1, 2), fraction.ToUpAdjust(-1.001, 1)})
    End Sub

    <Fact>
    Public Sub ByteLengthsOfFullWidthText()
        ' Shift_JIS: full-width characters are 2 bytes, half-width katakana 1.
        Assert.True(LogicalCheck.isByteSize("あいう", 6))
        ' Three 2-byte characters need 6 bytes, so a limit of 5 fails.
        Assert.False(LogicalCheck.isByteSize("あいう", 5))
        Assert.True(LogicalCheck.isByteSize("ｱｲｳ", 3))
        ' "あ" is 2 bytes and "a" is 1, which makes 3 bytes against a limit of 2.
        Assert.False(LogicalCheck.isByteSize("あa", 2))

        ' With False every character must be double-byte; with True every character must be
        ' single-byte. Mixed text such as "aあ" fails both.
        Assert.True(LogicalCheck.isCharacterByteNormality("あいう", False))
        Assert.False(LogicalCheck.isCharacterByteNormality("あいう", True))
        Assert.True(LogicalCheck.isCharacterByteNormality("ｱｲｳ", True))
        Assert.False(LogicalCheck.isCharacterByteNormality("aあ", True))
        Assert.False(LogicalCheck.isCharacterByteNormality("aあ", False))

        Assert.Equal("あい", Converter.CutByte("あいう", 4))
        ' The full-width digits count as 4 integer digits, which is over the limit of 3.
        Assert.Equal(LogicalCheck.NumberCheckResult.IntegerLimitOver, LogicalCheck.isNumberString("１２３４", 3))
    End Sub

    <Fact>
    Public Sub EmptyTextAgainstNothing()
        ' ConvNullToString replaces Nothing and DBNull but keeps "" as it is, while
        ' ConvNothingToString on the next line replaces "" too.
        Assert.Equal({"-", "-", ""}, {Converter.ConvNullToString(Nothing, "-"), Converter.ConvNullToString(DBNull.Value, "-"), Converter.ConvNullToString("", "-")})
        Assert.Equal({"-", "-", "-"}, {Converter.ConvNothingToString(Nothing, "-"), Converter.ConvNothingToString(DBNull.Value, "-"), Converter.ConvNothingToString("", "-")})
        Assert.Equal("-", Converter.ConvDateToString(Nothing, , "-"))
        Assert.False(Converter.ConvStringToBool(Nothing))
        Assert.Equal(0D, Converter.ConvZero(""))

        ' Nothing and empty input give "" rather than an error.
        Assert.Equal("", FixedLength.MidB(Nothing, 1))
        Assert.Equal("", Converter.CutByte("", 2))
        Assert.Equal("", EncryptDecrypt.DecryptString(Nothing, "key"))

        ' Nothing counts as 0 bytes, so it fits a limit of 0.
        Assert.True(LogicalCheck.isByteSize(Nothing, 0))
        Assert.Equal(LogicalCheck.NumberCheckResult.isNormal, LogicalCheck.isNumberString("", 3))
        ' Empty text is treated differently by each check: an empty date is invalid, but an empty
        ' time or a Nothing address passes.
        Assert.False(LogicalCheck.isDateString(Nothing))
        Assert.False(LogicalCheck.isDateString(""))
        Assert.True(LogicalCheck.isTimeString(""))
        Assert.True(LogicalCheck.isEMailAddress(Nothing))
        Assert.Equal(1, LogicalCheck.CheckIndispensability("a", " ", ""))

        Dim first = "x", last = "y"
        ' On Nothing the method returns False and leaves both ByRef outputs as they were.
        Assert.False(PullOut.PullOutFromEndString(Nothing, ".", first, last))
        Assert.Equal({"x", "y"}, {first, last})
    End Sub

    <Fact>
    Public Sub SettingsFileGainsControlsAndDisplays()
        ' Four saves go to one file: a second key in an existing section, a new section, and a
        ' repeat write to an existing key, which replaces its value rather than adding another
        ' entry.
        XmlManagement.Save_ConditionValue("", "", "Kihon", "ServerName", "srv0", "", "Rules.xml")
        XmlManagement.Save_ConditionValue("", "", "Kihon", "LoginID", "sa", "", "Rules.xml")
        XmlManagement.Save_ConditionValue("", "", "Honmaru", "ServerName", "srv1", "", "Rules.xml")
        XmlManagement.Save_ConditionValue("", "", "Kihon", "ServerName", "srv0b", "", "Rules.xml")
        Assert.Equal({"srv0b", "sa", "srv1"}, {
            XmlManagement.Load_ConditionValue("", "", "Kihon", "ServerName", "", "Rules.xml"),
            XmlManagement.Load_ConditionValue("", "", "Kihon", "LoginID", "", "Rules.xml"),
            XmlManagement.Load_ConditionValue("", "", "Honmaru", "ServerName", "", "Rules.xml")})
    End Sub

    <Fact>
    Public Sub MessagesAreCaptionedByTheirIcon()
        ' The caption follows the icon: Question gives "選択", Warning gives "警告", and the exception
        ' overload gives "エラー".
        Assert.Equal("選択", CaptionOf(Sub() DialogBox.ShowDialogMessage("?", MessageBoxIcon.Question, MessageBoxButtons.YesNo)))
        Assert.Equal("警告", CaptionOf(Sub() DialogBox.ShowDialogMessage("!", MessageBoxIcon.Warning)))
        Assert.Equal("エラー", CaptionOf(Sub() DialogBox.ShowDialogMessage(New InvalidOperationException("x"))))
        ' A process that isn't running is reported to the user as an error.
        Dim running = True
        ' IsProcess shows an error box for a process that is not running and returns False.
        Assert.Equal("エラー", CaptionOf(Sub() running = StartCheck.IsProcess("no-such-process")))
        Assert.False(running)
    End Sub

    <Fact>
    Public Sub OnlyTheRoundedCornerIsLeftUnpainted()
        ' Only the top-left radius is set, so only that corner should stay transparent.
        Using label As New SetLabelRadius With {.RadiusTopLeft = 10, .Size = New Size(100, 30), .BackColor = Color.Red}
            Using bmp As New Bitmap(100, 30)
                label.DrawToBitmap(bmp, New Rectangle(0, 0, 100, 30))
                ' The bitmap starts transparent; after drawing, alpha 0 at (0,0) marks the cut
                ' corner, and 255 at the other three corners marks painted pixels.
                Assert.Equal({0, 255, 255, 255}, {bmp.GetPixel(0, 0).A, bmp.GetPixel(99, 0).A, bmp.GetPixel(0, 29).A, bmp.GetPixel(99, 29).A})
            End Using
        End Using
    End Sub

    ''' <summary>Runs the action, closing the message box it shows (under Xvfb), and gives that box's caption.</summary>
    Private Shared Function CaptionOf(action As Action) As String
        Dim caption As String = Nothing
        ' A WinForms Timer ticks through the message loop that the modal box runs, so the handler
        ' fires while action is still blocked inside the dialog.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' A copy of OpenForms is taken first, because closing a
                                        ' form changes the collection being looped over.
                                        For Each box In Application.OpenForms.Cast(Of Form)().ToList()
                                            caption = box.Text
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        ' If no form was open at any tick, caption stays Nothing.
        Return caption
    End Function

End Class
