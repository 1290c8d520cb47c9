''' <summary>
''' Sets up visual styles, creates the main form and runs its message loop. When arguments are
''' present, it copies them into the form's command-line list, ticks the command-line box and starts
''' the form minimized. The Load and Shown lambdas share one local point: Load records where the
''' form placed itself and Shown puts it back.
''' </summary>
Module modMain

    ''' <summary>
    ''' プログラムの開始位置。コマンドライン引数があればlstboxCmdLineに格納してchkboxCmdLineをオンにし、
    ''' フォームを最小化で起動する（コンソールアプリケーションからの実行対応）。
    ''' エラー時はformNCNSMain_Loadが通常状態に戻す。
    ''' ShowInTaskbarは変えない：MonoはLoad後のShowInTaskbar変更でハンドルを作り直し、Loadをもう一度実行する。
    ''' </summary>
    <STAThread()> _
    Public Sub Main(ByVal cmdArgs() As String)
        Application.EnableVisualStyles()
        ' Both calls must come before any window is created, since
        ' SetCompatibleTextRenderingDefault throws once one exists.
        Application.SetCompatibleTextRenderingDefault(False)

        Dim frmMain As New formNCNSMain

        'コマンドライン引数有り
        If cmdArgs.Length <> 0 Then
            frmMain.lstboxCmdLine.Items.AddRange(cmdArgs)
            frmMain.chkboxCmdLine.Checked = True
            frmMain.WindowState = FormWindowState.Minimized
        End If

        'MonoはCenterScreenのフォームをLoadの後で中央に戻すので、Loadで設定された位置(INIのX, Y)を表示後に戻す
        Dim locLoaded As Point
        AddHandler frmMain.Load, Sub() locLoaded = frmMain.Location
        AddHandler frmMain.Shown, Sub() frmMain.Location = locLoaded

        Try
            ' Run returns when the main form closes or the application exits.
            Application.Run(frmMain)
        Catch ex As ObjectDisposedException When frmMain.IsDisposed
            'Monoでは最小化で起動したフォームがLoad中のApplication.Exitで破棄されると表示処理が例外になる
            'コマンドライン処理は成功して終了しているので何もしない
        End Try
    End Sub

End Module
