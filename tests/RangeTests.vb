''' <summary>The range form as the host drives it: store modes, closing day, option changes, F3, operator.</summary>
Public Class RangeTests

    ''' <summary>
    ''' Each row gives a store mode, then whether 店舗From is enabled, whether 店舗To is shown and
    ''' whether it is enabled: modes 0 and 1 lock From, modes 1 and 3 hide To, and only mode 2
    ''' leaves both open.
    ''' </summary>
    <Theory>
    <InlineData(0, False, True, False)>
    <InlineData(1, False, False, False)>
    <InlineData(2, True, True, True)>
    <InlineData(3, True, False, False)>
    Public Sub Store_modes_lock_fix_or_open_the_store_range(ByVal intMode As Integer, ByVal blnFrom As Boolean, ByVal blnToVisible As Boolean, ByVal blnTo As Boolean)
        ' The Sname entry built from 999, 251 and the row's mode goes to Program.Db before
        ' Program.Run, so the form is already in that mode when the asserts run.
        Program.Db(Program.Sname(999, 251, intMode))
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    Assert.Equal(blnFrom, .txt店舗From.Enabled)
                    Assert.Equal(blnToVisible, .txt店舗To.Visible)
                    ' The To enabled state is only checked when To is shown, so the blnTo value of
                    ' a hidden-To row is never asserted.
                    If blnToVisible Then Assert.Equal(blnTo, .txt店舗To.Enabled)
                    ' Only the modes that hide To are checked for From holding the own store 1.
                    If intMode = 1 OrElse intMode = 3 Then Assert.Equal("1", .txt店舗From.Text)
                    ' 振込先店舗 and 請求元 start at the own store with its name
                    Assert.Equal("1", .txt店舗１From.Text)
                    Assert.Equal("本店", .lbl店舗１NmFrom.Text)
                    Assert.Equal("本店", .lblレジNmFrom.Text)
                    ' The register group stays visible in every store mode here; the next test
                    ' hides it through the 347 entry set to 1.
                    Assert.True(.gbox_chk_3.Visible)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub Report_type_1_hides_the_register_group()
        Program.Db(Program.Sname(999, 347, 1))
        Program.Run(Sub() Assert.False(gFrmプリント範囲.gbox_chk_3.Visible))
    End Sub

    <Fact>
    Public Sub Closing_day_sets_the_end_date_when_the_date_is_left()
        Program.Db()
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    ' With base month 2026/02 and closing day 20, leaving 日付From gives an end date
                    ' of 2026/02/20 and hides the From date.
                    .txt年月From.Text = "2026/02"
                    .txtレポートFrom.Text = "20"
                    Program.Enter(.txt日付From, "2026/02/01")
                    Assert.Equal("2026/02/20", .txt日付To.Text)
                    Assert.False(.txt日付From.Visible)
                    ' 28 and above mean month end (99)
                    .txtレポートFrom.Text = "30"
                    ' Entering To again with its own text runs the closing-day step once more: 30
                    ' is written back as 99, and February 2026 ends on the 28th.
                    Program.Enter(.txt日付To, .txt日付To.Text)
                    Assert.Equal("99", .txtレポートFrom.Text)
                    Assert.Equal("2026/02/28", .txt日付To.Text)
                    ' 0 shows both dates again
                    .txtレポートFrom.Text = "0"
                    Program.Enter(.txt日付To, .txt日付To.Text)
                    Assert.True(.txt日付From.Visible)
                    ' F3 中止 finishes the date field as a cancel: no closing-day processing, once
                    .txtレポートFrom.Text = "10"
                    .txt日付To.Focus()
                    Program.Key(3)
                    ' The end date stays 2026/02/28 although the closing day is now 10, which
                    ' shows the closing-day step was skipped.
                    Assert.Equal("2026/02/28", .txt日付To.Text)
                    ' The cancel flag is already cleared when the key returns.
                    Assert.False(.mblnChk_Cancel)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub Options_switch_the_fields_they_belong_to()
        Program.Db()
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    ' initial options are in force: the list locks 明細 and hides the PDF group
                    Assert.False(.chk2_1.Enabled)
                    Assert.False(.gbox_rbn_3.Visible)
                    Assert.False(.txt得意先From.Enabled)
                    ' Checking chk1_1 unlocks both 得意先 bounds; unchecking it drops the typed 5,
                    ' resets the bounds to the full range 0 to 9999999999999 and locks them again.
                    .chk1_1.Checked = True
                    Assert.True(.txt得意先From.Enabled)
                    Assert.True(.txt得意先To.Enabled)
                    .txt得意先From.Text = "5"
                    .chk1_1.Checked = False
                    Assert.Equal("0", .txt得意先From.Text)
                    Assert.Equal("9999999999999", .txt得意先To.Text)
                    Assert.False(.txt得意先To.Enabled)
                    ' Choosing rbn1_2 unlocks chk2_1 and shows the PDF group; going back to rbn1_1
                    ' also clears a checked chk2_1, not just its enabled state.
                    .rbn1_2.Checked = True
                    Assert.True(.chk2_1.Enabled)
                    Assert.True(.gbox_rbn_3.Visible)
                    .chk2_1.Checked = True
                    .rbn1_1.Checked = True
                    Assert.False(.chk2_1.Checked)
                    Assert.False(.gbox_rbn_3.Visible)
                    ' 請求元 店舗/システム stay opposite
                    .chk3_2.Checked = True
                    Assert.False(.chk3_1.Checked)
                    ' Checking chk3_2 also hides the register range field, and unchecking it
                    ' brings both back.
                    Assert.False(.txtレジFrom.Visible)
                    .chk3_2.Checked = False
                    Assert.True(.chk3_1.Checked)
                    Assert.True(.txtレジFrom.Visible)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub F3_puts_the_store_range_back_to_the_own_store()
        Program.Db(Program.Sname(999, 251, 2), Program.Sname(999, 234, 1))
        Program.Run(
            Sub()
                With gFrmプリント範囲
                    ' Typing store 2 fills its name 駅前店 into the label.
                    Program.Type(.txt店舗From, "2")
                    Assert.Equal("駅前店", .lbl店舗NmFrom.Text)
                    ' CopyFlag 1: From left is copied into To
                    Assert.Equal("2", .txt店舗To.Text)
                    ' One F3 press resets From, To and the name label together to the own store 1.
                    Program.Key(3)
                    Assert.Equal("1", .txt店舗From.Text)
                    Assert.Equal("1", .txt店舗To.Text)
                    Assert.Equal("本店", .lbl店舗NmFrom.Text)
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub Store_mode_3_extracts_the_store_typed()
        Program.Db(Program.Sname(999, 251, 3))
        Program.Run(
            Sub()
                Program.Type(gFrmプリント範囲.txt店舗From, "2")
                ExtractTests.Range("0")
                Program.Key(12)
                ' With From typed as 2, the total holds a single line, for 1003.
                Assert.Equal("1003 0 0 0 3300 3300", ExtractTests.fncTotal())
            End Sub)
    End Sub

    <Fact>
    Public Sub Typed_base_month_and_dates_set_the_period_also_with_F12_at_once()
        Program.Db()
        Dim lst As New List(Of String)
        Program.Run(
            Sub()
                ' Each result shown adds the 売掛繰越 form's end date and the extract total to lst, so
                ' all three F12 runs are checked in order after Program.Run returns.
                Program.OnResult(Sub() lst.Add(gFrm売掛繰越.txt基準日To.Text & " " & ExtractTests.fncTotal()))
                With gFrmプリント範囲
                    ' leaving 基準年月 sets the month's dates
                    Program.Type(.txt年月From, "202611")
                    Assert.Equal("2026/11 2026/11/01 2026/11/30", .txt年月From.Text & " " & .txt日付From.Text & " " & .txt日付To.Text)
                    Program.Key(12)
                    ' dates typed as yyyymmdd or with slashes
                    Program.Type(.txt日付From, "20261201")
                    Assert.Equal("2026/12/01", .txt日付From.Text)
                    ' F12 is pressed straight from the To field, and the typed 2026/12/09 still
                    ' becomes the end date of the second result.
                    Program.Type(.txt日付To, "2026/12/09", "F12")
                    ' closing day 20, then the base month typed and F12 at once
                    Program.Type(.txtレポートFrom, "20")
                    ' With closing day 20, the month 2026/12 gives the end date 2026/12/20 for the
                    ' third result.
                    Program.Type(.txt年月From, "2026/12", "F12")
                End With
            End Sub)
        ' The second result holds two lines of the total joined by a comma and a space.
        Assert.Equal({"2026/11/30 1001 0 5000 -5000 11000 6000", "2026/12/09 1001 6000 0 6000 22000 28000, 1003 0 0 0 3300 3300",
                      "2026/12/20 1001 11000 11000 0 22000 22000"}, lst)
    End Sub

    <Fact>
    Public Sub An_invalid_field_stops_F12_until_it_is_mended()
        Program.Db()
        Dim intShown As Integer = 0
        Program.Run(
            Sub()
                Program.OnResult(Sub() intShown += 1)
                ' Month 13 and day 40 make the date invalid, so F12 shows no result until a valid
                ' date is entered.
                Program.Enter(gFrmプリント範囲.txt日付From, "2026/13/40")
                Program.Key(12)
                Assert.Equal(0, intShown)
                Program.Enter(gFrmプリント範囲.txt日付From, "2026/12/01")
                Program.Key(12)
                Assert.Equal(1, intShown)
                ' letters or nothing in 得意先, F12 by key or by click: its message, and the options still work
                With gFrmプリント範囲
                    .chk1_1.Checked = True
                    Program.Type(.txt得意先From, "abc", "F12")
                    ' BackSpace empties 得意先From; F12 then shows the 得意先 message instead of a
                    ' result.
                    Program.Type(.txt得意先From, "", "BackSpace")
                    Program.Key(12)
                    Assert.Equal(1, intShown)
                    Assert.StartsWith("得意先*: 得意先を設定してください。", .CntFP.mcntFPstrMsg)
                    ' Unchecking chk1_1 puts 0 back into the field, which clears the error, so the
                    ' next F12 gives the second result.
                    .chk1_1.Checked = False
                    Assert.Equal("0", .txt得意先From.Text)
                    Program.Key(12)
                    Assert.Equal(2, intShown)
                End With
            End Sub)
    End Sub

End Class
