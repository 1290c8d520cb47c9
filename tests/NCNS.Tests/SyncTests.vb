Imports System.Globalization
Imports System.IO
Imports _NCNS

Public Class SyncTests
    Inherits FormTestBase

    ''' <summary>
    ''' Each test instance starts its own clock process on a newly named link, removed in Dispose.
    ''' </summary>
    Private ReadOnly clock As New NixieClock

    Public Overrides Sub Dispose()
        clock.Dispose()
        MyBase.Dispose()
    End Sub

    Private Function ShowMainOnClock() As formNCNSMain
        Dim f = ShowMain()
        ' The clock's link is added to the port list first, so the combo box can select it.
        f.iSetup.pSerialport.Items.Add(clock.Port)
        f.iSetup.pSerialport.Text = clock.Port
        Return f
    End Function

    <Fact>
    Public Sub PcSyncWithoutNtpSendsUtcTwoSecondsAheadOnTheSecond()
        Dim f = ShowMainOnClock()
        f.chkboxNTP_On.Checked = False
        Dim before = DateTime.UtcNow
        ' With NTP off, the PC's own UTC time, rounded on to the second two seconds ahead, is
        ' sent.
        f.btnAutoSync.PerformClick()
        Dim after = DateTime.UtcNow

        Dim shown = clock.NextShown()
        ' E.g. a click at 12:00:00.3 sends 12:00:02, which lies between one second after before
        ' and two after after.
        Assert.InRange(shown, before.AddSeconds(1), after.AddSeconds(2))
        ' The line end was held back until the second shown.
        Assert.True(after >= shown)
        Assert.Equal("ニキシー管時計を同期中", LogLines(f)(0))
        Assert.Matches("^ニキシー管時計を\d{4}/\d\d/\d\d \d\d:\d\d:\d\dで同期しました$", LogLines(f)(1))
    End Sub

    <Fact>
    Public Sub PcSyncWithNtpSetsThePcClockFirstThenSends()
        Dim f = ShowMainOnClock()
        ' stubs/setup.sh lists ntp.ncns.test in /etc/hosts as ::1 before 127.0.0.1, where chrony answers.
        For Each server In {"127.0.0.1", "ntp.ncns.test"}
            f.rtxtLog.Clear()
            f.iSetup.pNTPServerList.Text = server
            Dim before = DateTime.UtcNow
            f.btnAutoSync.PerformClick()
            Dim after = DateTime.UtcNow

            Assert.Equal({"PCの時刻を同期中", "PCの時刻を同期しました", "ニキシー管時計を同期中"}, LogLines(f).Take(3))
            ' With NTP the PC clock is set first, so the time sent falls inside the click with no
            ' two-second lead.
            Assert.InRange(clock.NextShown(), before, after)
        Next
    End Sub

    Private Declare Function seteuid Lib "libc" (ByVal euid As Integer) As Integer

    <Fact>
    Public Sub PcSyncWithNtpFailureLogsErrorAndSendsNothing()
        Dim f = ShowMainOnClock()
        f.iSetup.pNTPServerList.Text = "no-such-host.invalid"
        f.btnAutoSync.PerformClick()

        Assert.EndsWith(" ホスト名：no-such-host.invalid", LogLines(f).Last())
        Assert.StartsWith("エラー：", LogLines(f).Last())
        ' Nothing reaches the clock within 1.5 seconds once the NTP step has failed.
        Assert.Null(clock.NextLine(1500))

        ' Without the right to set the PC clock, which the kernel32 stand-in gives to root alone.
        f.rtxtLog.Clear()
        f.iSetup.pNTPServerList.Text = "127.0.0.1"
        ' Dropping the effective user ID to an unprivileged one must succeed (return 0), so that
        ' the clock-setting call is refused.
        Assert.Equal(0, seteuid(65534))
        Try
            f.btnAutoSync.PerformClick()
        Finally
            ' Root is restored in Finally so later tests keep the right even if the click throws.
            seteuid(0)
        End Try
        ' The log ends with the system message for error code 1314, and no line about sending
        ' follows.
        Assert.Equal({"PCの時刻を同期中", "エラー：" & New ComponentModel.Win32Exception(1314).Message}, LogLines(f))
        Assert.Null(clock.NextLine(1500))
    End Sub

    <Fact>
    Public Sub ManualSyncSendsTheTypedLocalTimeAsUtc()
        Dim f = ShowMainOnClock()
        f.mtxtboxDate.Text = "26/12/15"
        f.mtxtboxTime.Text = "10:20:30"
        f.btnManualSync.PerformClick()

        ' The typed date and time are read as local time and sent converted to UTC.
        Assert.Equal(TimeZoneInfo.ConvertTimeToUtc(New DateTime(2026, 12, 15, 10, 20, 30)), clock.NextShown())
        Assert.Equal("ニキシー管時計を2026/12/15 10:20:30で同期しました", LogLines(f).Last())
    End Sub

    <Fact>
    Public Sub CommandLineSyncsThroughNtpAndExitsWithoutSaving()
        ' The program runs as its own process because the command-line path ends by exiting the
        ' application.
        Dim psi As New ProcessStartInfo("mono", """" & ProgramPath() & """ /server:127.0.0.1 /com:" & clock.Port) With {.UseShellExecute = False, .RedirectStandardError = True}
        Dim p = Process.Start(psi)
        ' Standard error is read asynchronously before waiting, so a full pipe can't stall the
        ' child.
        Dim stderr = p.StandardError.ReadToEndAsync()
        Dim exited = p.WaitForExit(30000)
        ' A child still running after 30 seconds is killed so it does not outlive the test.
        If Not exited Then p.Kill()
        Assert.True(exited)
        Dim now = DateTime.Now

        Assert.Equal(0, p.ExitCode)
        ' The kernel32 stand-in reports the local time SetLocalTime was asked to set.
        Dim asked = DateTime.ParseExact(stderr.Result.Split({"SetLocalTime: "}, StringSplitOptions.None)(1).Substring(0, 23), "yyyy/MM/dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        Assert.InRange((now - asked).TotalSeconds, 0, 2)
        clock.NextShown()
        Dim dir = Path.GetDirectoryName(ProgramPath())
        ' A command-line run must leave neither settings file behind.
        Assert.False(File.Exists(Path.Combine(dir, "NCNS.ini")))
        Assert.False(File.Exists(Path.Combine(dir, "NTPServerList.txt")))
    End Sub

    <Fact>
    Public Sub CommandLineFailureOpensTheWindowWithTheErrorInItsLog()
        ' A bare /com: falls back to COM1, which this machine does not have.
        RunMain({"/com:"}, Sub(f)
                               ' After a failed command-line run the window returns to normal
                               ' state with its log shown.
                               Assert.Equal(FormWindowState.Normal, f.WindowState)
                               Assert.True(f.rtxtLog.Visible)
                               Assert.StartsWith("エラー：", LogLines(f).Last())
                               Assert.EndsWith(" ポート：COM1", LogLines(f).Last())
                               ' Load runs once: one attempt, and the server list is not read twice.
                               Assert.Single(LogLines(f), Function(l) l.StartsWith("エラー："))
                               Dim servers = f.iSetup.pNTPServerList.Items.Cast(Of String)()
                               Assert.Equal(servers.Distinct().Count(), servers.Count())
                           End Sub)
    End Sub
End Class
