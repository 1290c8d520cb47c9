Imports System.IO
Imports _NCNS

Public Class MainFormTests
    Inherits FormTestBase

    <Fact>
    Public Sub StartShowsTitleTickingClockAndDefaultSettings()
        ' ShowMain shows the form and pumps messages once, so Load has run and read the defaults
        ' before any assertion.
        Dim f = ShowMain()
        ' Messages are pumped for 1.2 seconds so the clock labels have been refreshed from the
        ' running time rather than left at their designer text.
        Dim until = DateTime.Now.AddSeconds(1.2)
        Do While DateTime.Now < until
            Application.DoEvents()
        Loop

        Assert.Matches("^NCNS Ver\.\d+\.\d+\.\d+$", f.Text)
        Assert.Equal(DateTime.Now.ToString("yyyy/MM/dd"), f.lblNowDate.Text)
        Dim shown = DateTime.ParseExact(f.lblNowTime.Text, "HH:mm:ss", Nothing)
        ' The shown time may lag real time by up to two seconds, which covers a second boundary
        ' passing between the label update and this check.
        Assert.InRange((DateTime.Now - shown).TotalSeconds, 0, 2)
        ' Without NCNS.ini: the first serial port, ntp.nict.jp, NTP on and the log shown.
        Assert.Equal(f.iSetup.pSerialport.Text, f.stsbarLabelPort.Text)
        ' With no settings file, the port falls back to the first serial port name the machine
        ' reports.
        Assert.Equal(My.Computer.Ports.SerialPortNames.FirstOrDefault(), f.iSetup.pSerialport.Text)
        Assert.Equal("ntp.nict.jp", f.stsbarLabelServer.Text)
        Assert.True(f.chkboxNTP_On.Checked)
        Assert.True(f.rtxtLog.Visible)
        ' 340 is the height with the log visible; hiding it gives 235, a difference of 105 pixels.
        Assert.Equal(340, f.Height)
    End Sub

    <Fact>
    Public Sub LogMenuHidesAndShowsTheLog()
        Dim f = ShowMain()
        ' The menu item toggles, so two clicks return to the starting state, with height 340 then
        ' 235 then 340.
        ClickMenu(f, "設定(&S)", "ログを表示(&L)")
        Assert.False(f.rtxtLog.Visible)
        Assert.Equal(235, f.Height)
        ClickMenu(f, "設定(&S)", "ログを表示(&L)")
        Assert.True(f.rtxtLog.Visible)
        Assert.Equal(340, f.Height)
    End Sub

    <Fact>
    Public Sub OptionsOkAddsNewServerAndUpdatesStatusBar()
        Dim f = ShowMain()
        Dim shownAt As Point
        ' The dialog is modal, so the action must be queued before the click; its timer then fires
        ' inside ShowDialog's own message loop.
        WhenShown(Function() f.iSetup, Sub(dlg)
                                           shownAt = dlg.Location
                                           f.iSetup.pNTPServerList.Text = "ntp.example.org"
                                           f.iSetup.btnOK.PerformClick()
                                       End Sub)
        ClickMenu(f, "設定(&S)", "オプション(&O)")

        ' Both dialogs open 60 pixels right of and below the main window's corner, e.g. a main
        ' window at (100, 50) puts the dialog at (160, 110).
        Assert.Equal(New Point(f.Left + 60, f.Top + 60), shownAt)
        ' OK appends a name not yet in the list after the existing entries and makes it the
        ' current server.
        Assert.Equal({"ntp.nict.jp", "ntp.example.org"}, f.iSetup.pNTPServerList.Items.Cast(Of String)())
        Assert.Equal("ntp.example.org", f.stsbarLabelServer.Text)

        ' The same name again, in other case, is not added twice.
        WhenShown(Function() f.iSetup, Sub(dlg)
                                           ' The duplicate check ignores case, so this upper-case
                                           ' spelling leaves the count at 2.
                                           f.iSetup.pNTPServerList.Text = "NTP.EXAMPLE.ORG"
                                           f.iSetup.btnOK.PerformClick()
                                       End Sub)
        ClickMenu(f, "設定(&S)", "オプション(&O)")
        Assert.Equal(2, f.iSetup.pNTPServerList.Items.Count)
    End Sub

    <Fact>
    Public Sub OptionsCancelChangesNothing()
        Dim f = ShowMain()
        WhenShown(Function() f.iSetup, Sub(dlg)
                                           f.iSetup.pNTPServerList.Text = "ntp.example.org"
                                           f.iSetup.btnCancel.PerformClick()
                                       End Sub)
        ClickMenu(f, "設定(&S)", "オプション(&O)")

        ' Cancel leaves the changed flag false, and neither the list nor the status bar moves.
        Assert.False(f.iSetup.pChanged)
        Assert.Equal({"ntp.nict.jp"}, f.iSetup.pNTPServerList.Items.Cast(Of String)())
        Assert.Equal("ntp.nict.jp", f.stsbarLabelServer.Text)
    End Sub

    <Fact>
    Public Sub VersionInfoShowsProductAndVersionBesideTheMainWindow()
        Dim f = ShowMain()
        Dim seen As String = Nothing
        Dim shownAt As Point
        WhenShown(Function() f.iInfo, Sub(dlg)
                                          shownAt = dlg.Location
                                          seen = f.iInfo.lblProductName.Text & " " & f.iInfo.lblVersion.Text
                                          f.iInfo.btnOK.PerformClick()
                                      End Sub)
        ClickMenu(f, "ヘルプ(&H)", "バージョン情報")

        Assert.Equal(New Point(f.Left + 60, f.Top + 60), shownAt)
        ' The dialog line, product name plus a space plus "Ver." and the version, must equal the
        ' main window title.
        Assert.Equal(f.Text, seen)
        Assert.False(f.iInfo.Visible)
    End Sub

    <Fact>
    Public Sub HelpFileIsBesideTheProgram()
        Dim chm = Path.Combine(Path.GetDirectoryName(ProgramPath()), "NCNS.chm")
        ' The first four bytes must be the compiled help file signature, which rules out an empty
        ' or wrong file.
        Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(chm), 0, 4))
    End Sub

    <Fact>
    Public Sub ManualSyncWithImpossibleDateLogsError()
        Dim f = ShowMain()
        ' The date reads as two-digit year, month, day, and the 30th of February makes parsing
        ' fail.
        f.mtxtboxDate.Text = "26/02/30"
        f.mtxtboxTime.Text = "10:20:30"
        f.btnManualSync.PerformClick()

        ' Only the error line is logged, so no sync is attempted after a bad date.
        Assert.Equal({"エラー：日付または時間の入力に誤りがあります。"}, LogLines(f))
        ' An error stands out from a message.
        f.rtxtLog.Select(0, 3)
        ' The first three characters are read back to check that addtxt coloured the error line
        ' red.
        Assert.Equal(Color.Red, f.rtxtLog.SelectionColor)
    End Sub

    <Fact>
    Public Sub ContainsIndexesMatchesExactlyOrByWildcard()
        Dim args = {"/server:a", "/com:COM3", "/com:", "x/com:"}
        ' A trailing asterisk matches by prefix, here indexes 1 and 2; without an asterisk only
        ' the exact item at index 2 matches.
        Assert.Equal({1, 2}, formNCNSMain.ContainsIndexes(args, "/com:*").Cast(Of Integer)())
        Assert.Equal({2}, formNCNSMain.ContainsIndexes(args, "/com:").Cast(Of Integer)())
        ' A leading asterisk matches by suffix, so the item at index 3 counts too.
        Assert.Equal({2, 3}, formNCNSMain.ContainsIndexes(args, "*/com:").Cast(Of Integer)())
        ' Asterisks on both sides match by substring, which excludes only the item at index 0.
        Assert.Equal({1, 2, 3}, formNCNSMain.ContainsIndexes(args, "*com*").Cast(Of Integer)())
    End Sub
End Class
