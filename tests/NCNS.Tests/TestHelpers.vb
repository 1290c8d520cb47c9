Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports _NCNS

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test class that shows forms derives from this: the settings files beside the test host
''' (Application.StartupPath, where the program keeps them) are removed before and after each test,
''' and every form the test opened is disposed.
''' </summary>
Public MustInherit Class FormTestBase
    Implements IDisposable

    Protected Sub New()
        DeleteSettings()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
        DeleteSettings()
    End Sub

    Protected Shared Function StartupFile(name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function

    Protected Shared Sub DeleteSettings()
        File.Delete(StartupFile("NCNS.ini"))
        File.Delete(StartupFile("NTPServerList.txt"))
    End Sub

    ''' <summary>NCNS.exe as built (xunit runs a shadow copy of it).</summary>
    Protected Shared Function ProgramPath() As String
        Return New Uri(GetType(formNCNSMain).Assembly.CodeBase).LocalPath
    End Function

    Protected Shared Function ShowMain() As formNCNSMain
        Dim f As New formNCNSMain
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Starts the program through its Sub Main with args; once the main window is shown, inspect runs
    ''' on it and the window is closed. A failed assertion in inspect is thrown when Main has returned.
    ''' </summary>
    Protected Shared Sub RunMain(args As String(), inspect As Action(Of formNCNSMain))
        Dim failure As Exception = New Xunit.Sdk.XunitException("the main window was not shown")
        Dim t = WhenShown(Function() Application.OpenForms.OfType(Of formNCNSMain)().SingleOrDefault(),
                          Sub(f)
                              Application.DoEvents()
                              Try
                                  inspect(DirectCast(f, formNCNSMain))
                                  failure = Nothing
                              Catch ex As Exception
                                  failure = ex
                              End Try
                              f.Close()
                          End Sub)
        modMain.Main(args)
        t.Stop()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Protected Shared Sub ClickMenu(f As formNCNSMain, menu As String, item As String)
        Dim top = f.MenuStrip1.Items.Cast(Of ToolStripMenuItem)().Single(Function(m) m.Text = menu)
        top.DropDownItems.Cast(Of ToolStripItem)().Single(Function(m) m.Text = item).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs action on the UI thread once the form that find returns is visible, e.g. inside ShowDialog or
    ''' Application.Run. The action must not throw: the message loop would take the exception.
    ''' </summary>
    Protected Shared Function WhenShown(find As Func(Of Form), action As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f = find()
                               If f IsNot Nothing AndAlso f.Visible Then
                                   t.Stop()
                                   action(f)
                               End If
                           End Sub
        t.Start()
        Return t
    End Function

    Protected Shared Function LogLines(f As formNCNSMain) As String()
        Return f.rtxtLog.Lines.Where(Function(l) l <> "").ToArray()
    End Function
End Class

''' <summary>
''' Runs the nixie clock stand-in (stubs/nixieclock) on a link of its own and collects what it
''' prints, one line per sentence it received.
''' </summary>
Public NotInheritable Class NixieClock
    Implements IDisposable

    Public ReadOnly Port As String = Path.Combine(Path.GetTempPath(), "ttyNCNS" & Guid.NewGuid().ToString("N"))
    Private ReadOnly proc As Process
    Private ReadOnly lines As New BlockingCollection(Of String)

    Public Sub New()
        Dim psi As New ProcessStartInfo(RepoFile("stubs/nixieclock"), Port) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        proc = Process.Start(psi)
        AddHandler proc.OutputDataReceived, Sub(s, e)
                                                If e.Data IsNot Nothing Then lines.Add(e.Data)
                                            End Sub
        proc.BeginOutputReadLine()
        Assert.StartsWith("nixie clock: listening", NextLine(5000))
    End Sub

    ''' <summary>The next line the clock printed within ms milliseconds, or Nothing.</summary>
    Public Function NextLine(ms As Integer) As String
        Dim line As String = Nothing
        lines.TryTake(line, ms)
        Return line
    End Function

    ''' <summary>The UTC time the clock shows after its next sentence; fails when it refused it.</summary>
    Public Function NextShown() As DateTime
        Dim line = NextLine(10000)
        Assert.Matches("^nixie clock: \d{4}/\d\d/\d\d \d\d:\d\d:\d\d UTC$", line)
        Return DateTime.ParseExact(line.Substring(13, 19), "yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Public Shared Function RepoFile(relative As String) As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, relative))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return Path.Combine(dir, relative)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        proc.Kill()
        proc.WaitForExit()
        File.Delete(Port)
    End Sub
End Class
