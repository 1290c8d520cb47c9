Imports System.IO
Imports _NCNS

Public Class SettingsTests
    Inherits FormTestBase

    <Fact>
    Public Sub ExitSavesSettingsAndNextStartReadsThemBack()
        Dim f = ShowMain()
        f.chkboxNTP_On.Checked = False
        f.iSetup.pNTPServerList.Items.Add("127.0.0.1")
        f.iSetup.pNTPServerList.Text = "127.0.0.1"
        ClickMenu(f, "設定(&S)", "ログを表示(&L)")
        f.Location = New Point(40, 30)
        Dim port = f.iSetup.pSerialport.Text
        ClickMenu(f, "ファイル(&F)", "終了(&X)")
        ' The exit menu item only posts a quit message, so it is pumped here before the files are
        ' read.
        Application.DoEvents()      ' takes the quit message that Application.Exit posted

        ' The file holds one section and seven lines in fixed key order, with X and Y taken from
        ' the window location.
        Assert.Equal({"[INIT]", "Port=" & port, "NTP Sync=False", "NTP Server=127.0.0.1", "LOG=False", "X=40", "Y=30"},
                     File.ReadAllLines(StartupFile("NCNS.ini")))
        ' Every server in the list is written, one per line, in list order.
        Assert.Equal({"ntp.nict.jp", "127.0.0.1"}, File.ReadAllLines(StartupFile("NTPServerList.txt")))

        ' RunMain starts the program through Main with no arguments, so the saved location must
        ' survive the Load and Shown handling there.
        RunMain({}, Sub(g)
                        Assert.Equal(New Point(40, 30), g.Location)
                        Assert.False(g.chkboxNTP_On.Checked)
                        Assert.Equal({"ntp.nict.jp", "127.0.0.1"}, g.iSetup.pNTPServerList.Items.Cast(Of String)())
                        Assert.Equal("127.0.0.1", g.stsbarLabelServer.Text)
                        Assert.Equal(port, g.stsbarLabelPort.Text)
                        Assert.False(g.rtxtLog.Visible)
                        Assert.Equal(235, g.Height)
                    End Sub)
    End Sub

    <Fact>
    Public Sub KeysMissingFromTheIniKeepTheirDefaults()
        ' Unknown keys are ignored, and only the exact text "True" turns the log on.
        File.WriteAllText(StartupFile("NCNS.ini"), "[INIT]" & vbLf & "Old=x" & vbLf & "NTP Server=ntp.example.org" & vbLf & "LOG=true" & vbLf)
        Dim f = ShowMain()

        Assert.Equal("ntp.example.org", f.stsbarLabelServer.Text)
        ' The list then holds only the server named in the file.
        Assert.Equal({"ntp.example.org"}, f.iSetup.pNTPServerList.Items.Cast(Of String)())
        Assert.True(f.chkboxNTP_On.Checked)
        Assert.False(f.rtxtLog.Visible)
    End Sub
End Class
