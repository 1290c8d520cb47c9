' Sets a nixie-tube clock over a serial port by sending it a GPRMC-style NMEA sentence, and can
' first set the PC clock from an NTP server. At load the form reads settings from an [INIT]
' section of an INI file and a server-list text file, then builds its menus and status bar. On
' closing it writes both files back, unless the hidden command-line flag is still set. Three paths
' reach nixieSync: the command-line path at load, the PC-time button and the manual date/time
' button. With NTP on, NTPSync fills and sends the shared 48-byte Bdata buffer and then replaces
' it with the reply, and SetTime reads the server's timestamp from that buffer, so SetDecimalSec,
' the send, the receive and GetDecimalSec must run in that order.
Imports System.IO

Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets


''' <summary>
''' Main window. The setup and info dialogs are single instances reused on every opening, and the
''' setup dialog's port and server controls are read directly as the current settings.
''' </summary>
Public Class formNCNSMain
    Public iSetup As New formSetup
    Public iInfo As New formInfo

    ''' <summary>
    ''' 48-byte NTP packet buffer shared by NTPSync, SetDecimalSec and GetDecimalSec. NTPSync
    ''' replaces it with the received datagram, so a later call sends the previous reply with only
    ''' byte 0 and bytes 40–47 rewritten.
    ''' </summary>
    Dim Bdata(47) As Byte

    Dim fnameINI As String = Application.StartupPath & "\NCNS.ini"      'INIファイル名(フルパス)
    Dim fnameNTPServer As String = Application.StartupPath & "\NTPServerList.txt"       'iniTxtboxNTPSyncServer格納テキスト(フルパス)

    Dim helpProvider1 = New HelpProvider

    Dim menuFile As New ToolStripMenuItem
    Dim menuFileExit As New ToolStripMenuItem

    Dim menuSetup As New ToolStripMenuItem
    Dim menuSetupOption As New ToolStripMenuItem
    Dim menuSetupLog As New ToolStripMenuItem

    Dim menuHelp As New ToolStripMenuItem
    Dim menuNCNSHelp As New ToolStripMenuItem
    Dim menuVerInfo As New ToolStripMenuItem

    Dim iniSerialport As String          'ini設定されたコムポート
    Dim iniNTP_On As Integer             'NTP On/Off
    Dim iniNTP_Server As String          'ini設定されたNTPサーバー
    Dim iniX, iniY As Integer            'ウィンドウのポジション

    ''' <summary>
    ''' GotFocus on either masked box sets this and the next Click clears it, so only the first
    ''' click after focusing moves the caret back to the start; both boxes share this one flag.
    ''' </summary>
    Dim m_isenter As Boolean = False

#Region "DLL"
    ''' <summary>
    ''' INIファイルを読み込む（ファイルテキスト行、最大ID数取得）
    ''' </summary>
    ''' <param name="lpAppName">
    ''' INIファイル内のセクション名("INIT"を指定)
    ''' </param>
    ''' <param name="lpReturnedString">
    ''' データを取り出すためのバッファ
    ''' </param>
    ''' <param name="nSize">
    ''' 取り出すデータ数(通常はバッファのサイズを指定)
    ''' </param>
    ''' <param name="lpFileName">
    ''' INIファイルのフルパス
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Declare Unicode Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionW" ( _
        ByVal lpAppName As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String _
    ) As Integer


    ''' <summary>
    ''' 指定されたiniファイルの指定されたセクションにキーと値を書き込む
    ''' </summary>
    ''' <param name="lpAppName">書き込むセクション名</param>
    ''' <param name="lpString">書き込み内容(nullは書き込まれないためvbNullStringあるいは""を指定)</param>
    ''' <param name="lpFileName">書き込むiniファイルの場所(iniファイルのフルパス)</param>
    ''' <returns>書き込みに失敗した場合は0(false)を返し、これ以外の場合は書き込み成功(≠0(true))</returns>
    ''' <remarks></remarks>
    Public Declare Unicode Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionW" ( _
        ByVal lpAppName As String, _
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lpString As String, _
        ByVal lpFileName As String _
    ) As Integer

    ''' <summary>
    ''' Field order and 16-bit widths follow the Win32 SYSTEMTIME layout that SetLocalTime reads, so
    ''' reordering fields would set wrong date parts.
    ''' </summary>
    Private Structure SYSTEMTIME
        Public year As Short
        Public month As Short
        Public dayOfWeek As Short
        Public day As Short
        Public hour As Short
        Public minute As Short
        Public second As Short
        Public milliseconds As Short
    End Structure

    ''' <summary>
    ''' Takes local time, not UTC, and returns 0 on failure, which SetTime turns into False.
    ''' </summary>
    Private Declare Function SetLocalTime Lib "kernel32" (ByRef lpSystemTime As SYSTEMTIME) As Integer
#End Region


#Region "フォームロード時処理"
    ''' <summary>
    ''' Either runs the command-line sync before any form setup, or goes straight to initProcForm.
    ''' </summary>
    Private Sub formNCNSMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        'ヘルプファイル名を設定する
        helpProvider1.HelpNamespace = "NCNS.chm"

        Dim flgCmdLineProc As Boolean = False

        'コマンドライン有効の場合
        If chkboxCmdLine.Checked = True Then
            'コマンドライン処理
            flgCmdLineProc = procCmdLine()

            'コマンドライン処理でエラーがあった場合に終了
            If flgCmdLineProc = False Then
                ' procCmdLine passes on nixieSync's result, which is True when NTPSync reported an
                ' error or the serial write threw. So a False result, meaning nothing failed, ends
                ' the application here without the form being set up or shown.
                Application.Exit()
            Else
                'フォームの状態を通常状態にする（コンソールアプリケーションからの実行対応）
                Me.WindowState = FormWindowState.Normal
                ' Reached when nixieSync returned True. Clearing the hidden flag lets FormClosing
                ' save settings later, and the log is switched on so the messages written during
                ' the sync can be seen once LogDisplay runs.
                Me.ShowInTaskbar = True

                chkboxCmdLine.Checked = False
                menuSetupLog.Checked = True

                'フォームの初期処理を行う
                initProcForm()
            End If
        Else
            initProcForm()
        End If

    End Sub
#End Region


#Region "コマンドライン処理"
    ''' <summary>
    ''' Takes the first '/server:' and the first '/com:' item from the hidden list box and sends PC
    ''' time to the clock, with NTP only when a server name is present. Later duplicates of either
    ''' option are ignored.
    ''' </summary>
    Public Function procCmdLine()

        'コマンドライン配列格納
        Dim cmdLine As String() = CType(ArrayList.Adapter(lstboxCmdLine.Items).ToArray(GetType(String)), String())

        'コマンドライン設定
        Dim flg As Boolean                  'ニキシー管時計を同期_プロシージャリターン
        Dim serverName As String            'NTP同期サーバー
        Dim comPort As String               'COMポート
        Dim colServer As ArrayList = ContainsIndexes(cmdLine, "/server:*")      'NTP同期サーバーコマンド有り
        Dim colCom As ArrayList = ContainsIndexes(cmdLine, "/com:*")            'COMポートコマンド有り
        Dim LenPos As Integer          '文字列長

        'NTP同期サーバー取得
        If colServer.Count <> 0 Then
            ' InStr is 1-based. For '/com:COM3' the colon is at 5, the length 9 exceeds it, and
            ' Mid from 6 yields 'COM3'; a bare '/server:' has a length equal to the colon position
            ' and gives an empty name.
            LenPos = InStr(cmdLine(CInt(colServer(0))), ":")
            If Len(cmdLine(CInt(colServer(0)))) > LenPos Then
                serverName = Mid(cmdLine(CInt(colServer(0))), LenPos + 1)
            Else
                ' An empty name turns NTP off: nixieSync is then called with argNTPOn False and
                ' sends PC time plus two seconds.
                serverName = ""
            End If
        Else
            'デフォルト値を設定
            serverName = ""
        End If

        'COMポート取得
        If colCom.Count <> 0 Then
            LenPos = InStr(cmdLine(CInt(colCom(0))), ":")
            If Len(cmdLine(CInt(colCom(0)))) > LenPos Then
                comPort = Mid(cmdLine(CInt(colCom(0))), LenPos + 1)
            Else
                ' A bare '/com:' or no '/com:' option at all falls back to COM1.
                comPort = "COM1"
            End If
        Else
            'デフォルト値を設定
            comPort = "COM1"
        End If

        'NTP同期サーバー有り
        If serverName <> "" Then
            '時刻同期
            flg = nixieSync(True, Date.Now, True, serverName, comPort)
        Else
            '時刻同期（無理やり）
            flg = nixieSync(True, Date.Now, False, serverName, comPort)
        End If

        Return flg
    End Function

    ''' <summary>
    ''' Returns the indexes of the elements of Array that match SearchWords, in order. With no '*'
    ''' at either end the test is exact equality. Otherwise the element is tested with Like against
    ''' String.Format(SearchWords, formatValue), which for a pattern without a '{0}' placeholder is
    ''' SearchWords itself, so '/com:*' matches any element starting with '/com:'. SearchWords must
    ''' be non-empty, since its first and last characters are read.
    ''' </summary>
    Public Shared Function ContainsIndexes(ByVal Array As String(), ByVal SearchWords As String) As ArrayList
        Dim formatValue As String = String.Empty
        If SearchWords(0) = "*"c And SearchWords(SearchWords.Length - 1) = "*"c Then
            formatValue = "%{0}%"
        ElseIf SearchWords(SearchWords.Length - 1) = "*"c Then
            formatValue = "{0}%"
        ElseIf SearchWords(0) = "*"c Then
            formatValue = "%{0}"
        Else
            formatValue = String.Empty
        End If
        Dim matches As New ArrayList

        For i = 0 To Array.Length - 1
            If formatValue = String.Empty Then
                If Array(i) = SearchWords Then
                    matches.Add(i)
                End If
            Else
                If Array(i) Like String.Format(SearchWords, formatValue) Then
                    matches.Add(i)
                End If
            End If
        Next

        Return matches

    End Function

#End Region


#Region "フォーム初期処理"
    ''' <summary>
    ''' Sets up the controls, menus and status bar, then settles the settings in this order:
    ''' defaults, INI values, command-line override. It then fills the setup dialog and shows the
    ''' chosen port and server in the status bar.
    ''' </summary>
    Private Sub initProcForm()

        'フォーム製品のタイトルを表示
        Me.Text = Application.ProductName & " Ver." & Application.ProductVersion

        ' Lets the form's KeyDown handler see F1 before the focused control does, so help opens
        ' whichever control has focus.
        KeyPreview = True

        'タイマーのスタート
        Timer1.Start()

        '読み取り専用にする
        rtxtLog.ReadOnly = True

        '境界線の種類を指定する
        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        'リストボックスの設定
        lstboxCmdLine.Visible = False

        'チェックボックスの設定
        chkboxCmdLine.Visible = False

        '時刻IXの入力設定
        mtxtboxDate.ImeMode = ImeMode.Off               'IMEモードをオフにする
        ' This second ImeMode assignment replaces the first, so Disable is the mode that stays in
        ' effect.
        mtxtboxDate.ImeMode = ImeMode.Disable           '半角英数モードにする
        mtxtboxDate.Mask = "00/00/00"                   '入力可能な文字を指定
        ' The box holds a two-digit year; btnManualSync_Click prefixes '20' before parsing.
        mtxtboxDate.Text = Date.Now.ToString("yy/MM/dd")
        mtxtboxDate.InsertKeyMode = InsertKeyMode.Overwrite     '上書きモードに設定

        mtxtboxTime.ImeMode = ImeMode.Off               'IMEモードをオフにする
        mtxtboxTime.ImeMode = ImeMode.Disable           '半角英数モードにする
        mtxtboxTime.Mask = "00:00:00"                   '入力可能な文字を指定
        mtxtboxTime.Text = ""                           '初期値設定
        mtxtboxTime.InsertKeyMode = InsertKeyMode.Overwrite     '上書きモードに設定

        'メニューバーの設定
        'ファイル
        menuFile.Text = "ファイル(&F)"          'テキストの設定
        menuFileExit.Text = "終了(&X)"          'テキストの設定

        'アイテムに追加
        menuFile.DropDownItems.Add(menuFileExit)        '終了
        MenuStrip1.Items.Add(menuFile)

        '終了
        AddHandler menuFileExit.Click, AddressOf menuFileExit_Click

        '設定
        menuSetup.Text = "設定(&S)"
        menuSetupOption.Text = "オプション(&O)"
        menuSetup.DropDownItems.Add(menuSetupOption)
        ' The checked state of this item decides whether the log box is shown. CheckOnClick flips
        ' the check before Click fires, so LogDisplay reads the new state.
        menuSetupLog.Text = "ログを表示(&L)"
        menuSetup.DropDownItems.Add(menuSetupLog)
        MenuStrip1.Items.Add(menuSetup)

        'プロパティに“CheckOnClick=True”を設定するとメニューがクリックされた段階でチェック状態が反転する
        menuSetupLog.CheckOnClick = True

        'オプション
        AddHandler menuSetupOption.Click, AddressOf menuSetupOption_Click

        'ログを表示
        AddHandler menuSetupLog.Click, AddressOf menuSetupLog_Click

        'デフォルトでチェックオン
        menuSetupLog.Checked = True

        'ヘルプ
        menuHelp.Text = "ヘルプ(&H)"
        menuNCNSHelp.Text = "NCNSヘルプ(&F1)"
        menuHelp.DropDownItems.Add(menuNCNSHelp)
        menuVerInfo.Text = "バージョン情報"
        menuHelp.DropDownItems.Add(menuVerInfo)
        MenuStrip1.Items.Add(menuHelp)

        'NCNSヘルプ
        AddHandler menuNCNSHelp.Click, AddressOf menuNCNSHelp_Click

        'バージョン情報
        AddHandler menuVerInfo.Click, AddressOf menuVerInfo_Click


        'ステータスバー設定
        stsStrip1.SizingGrip = False                            'サイジンググリップを表示させない

        stsbarLabelPort.AutoSize = False                        '自動オートサイズ設定をオフにする
        stsbarLabelPort.Width = 50                              '横幅を50に設定する
        stsbarLabelPort.BorderSides = ToolStripStatusLabelBorderSides.All       '境界線を設定する
        stsbarLabelPort.BorderStyle = Border3DStyle.SunkenOuter                 '境界線の種類を指定する

        stsbarLabelServer.AutoSize = False                      '自動オートサイズ設定をオフにする
        stsbarLabelServer.Width = 300                           '横幅を300に設定する
        stsbarLabelServer.BorderSides = ToolStripStatusLabelBorderSides.All             '境界線を設定する
        stsbarLabelServer.BorderStyle = Border3DStyle.SunkenOuter                       '境界線の種類を指定する
        stsbarLabelServer.TextAlign = ContentAlignment.MiddleLeft

        'ダミーラベルは文字がちょっと隠れるように横幅を少なく設定
        stsbarLabelDummy.AutoSize = False                      '自動オートサイズ設定をオフにする
        stsbarLabelDummy.Width = 200                           '横幅を200に設定する
        stsbarLabelDummy.BorderSides = ToolStripStatusLabelBorderSides.All      '境界線を設定する
        stsbarLabelDummy.BorderStyle = Border3DStyle.SunkenOuter                '境界線の種類を指定する

        stsbarLabelProcessing.AutoSize = False                      '自動オートサイズ設定をオフにする
        stsbarLabelProcessing.Width = 60                           '横幅を60に設定する
        stsbarLabelProcessing.BorderSides = ToolStripStatusLabelBorderSides.All     '境界線を設定する
        stsbarLabelProcessing.BorderStyle = Border3DStyle.SunkenOuter               '境界線の種類を指定する


        ' Port names are read from the system once at load. They fill the setup dialog's list, and
        ' the first one is the default port until the INI overrides it.
        Dim ports As String() = My.Computer.Ports.SerialPortNames.ToArray()   'シリアルポートの数を取得
        Dim curItem As String           'ファイルテキスト行見取り用
        Dim curCnt As Long              'ファイルテキスト行見取り用
        Dim keyValue As String          'ファイルテキスト行見取り用
        Dim valValue As String          'ファイルテキスト行見取り用
        Dim keyStart As Long            'ファイルテキスト行見取り用
        Dim Result As Integer           'PrivateProfile結果格納用
        Dim iniSection As String        '[INIT]
        Dim iniBufVal As String         'INIバッファ格納
        Dim iniLines() As String        'INIテキスト1行リスト1行目格納用
        Dim jFileNo As Integer          'ファイル制御用ファイルナンバー

        'シリアルポートが１つ以上に場合初期位置を設定する
        If ports.Length <> 0 Then
            '初期位置を設定
            iniSerialport = ports(0)
        End If
        'パソコン同期ラジオボタン設定
        chkboxNTP_On.Checked = True             'NTP有効
        '初期位置を設定
        iniNTP_Server = "ntp.nict.jp"

        'INIファイル存在チェック
        If File.Exists(fnameINI) Then
            ' 1024-character buffer that the API fills with 'key=value' entries separated by null
            ' characters and ended by two nulls.
            curItem = New String(" "c, 1024)

            iniSection = "INIT"

            Result = GetPrivateProfileSection(iniSection, curItem, curItem.Length, fnameINI)
            ' Example: 'Port=COM3', null, 'LOG=True', null, null keeps the text up to the double
            ' null, which the Split below turns into two entries.
            iniBufVal = curItem.Substring(0, curItem.IndexOf(vbNullChar & vbNullChar))  ' 空の要素が来た段階で終了
            iniLines = iniBufVal.Split(New Char() {vbNullChar})

            'ファイルテキスト1行ずつ読み込み振り分け
            For curCnt = 0 To iniLines.GetUpperBound(0)   '繰り返し
                ' Each entry is split at its first '=': 'X=120' gives the key 'X' and the value
                ' '120'. Keys other than the six handled below are ignored.
                keyStart = iniLines(CInt(curCnt)).IndexOf("=")
                keyValue = iniLines(CInt(curCnt)).Substring(0, CInt(keyStart))   'キー文字列
                valValue = iniLines(CInt(curCnt)).Substring(CInt(keyStart + 1))        ' = の次から最後まで取り出す 値文字列
                Select Case keyValue
                    Case "Port"
                        '1つしか返されない想定
                        iniSerialport = valValue
                    ' Boolean.Parse accepts the 'True' or 'False' text that FormClosing writes;
                    ' any other text throws.
                    Case "NTP Sync"
                        'NTP同期ラジオボタン設定
                        chkboxNTP_On.Checked = Boolean.Parse(valValue)
                    Case "NTP Server"
                        ' An empty value keeps the default server set above.
                        If valValue <> "" Then
                            iniNTP_Server = valValue
                        End If
                    ' Only the exact text 'True' turns the log on.
                    Case "LOG"
                        'ログ表示
                        If valValue = "True" Then
                            menuSetupLog.Checked = True
                        Else
                            menuSetupLog.Checked = False
                        End If
                    ' Coordinates go straight onto the form; FormClosing writes Location.X and
                    ' Location.Y back under these keys.
                    Case "X"
                        'X座標（find.Left = CInt(keyStart)だと警告が出るのでFormPropertyで座標設定）
                        Me.Left = Integer.Parse(valValue)
                    Case "Y"
                        'Y座標（find.Top  = CInt(keyStart)だと警告が出るのでFormPropertyで座標設定）
                        Me.Top = Integer.Parse(valValue)
                End Select

            Next
        Else
            '処理留保
        End If

        'コマンドラインが設定されていればログの表示  
        If lstboxCmdLine.Items.Count <> 0 Then
            ' A non-empty command line forces the log on, overriding the INI LOG value.
            menuSetupLog.Checked = True
        End If

        '設定ダイアログにシリアルポート名を作成
        iSetup.pSerialport.Items.AddRange(ports)

        'iniSerialportに設定されていたポートがあれば設定
        iSetup.pSerialport.Text = iniSerialport

        'シリアルポート数がゼロだとエラー
        If iSetup.pSerialport.Items.Count = 0 Then
            ' Only an error is logged; the form still opens with an empty port list.
            rtxtLog.addtxt("エラー：シリアルポートが存在しません。", RTEnum.msgERR)
        End If

        ' Each line of the server-list file becomes one combo item, in file order, and then the
        ' combo text is set to the server taken from the defaults or the INI.
        If File.Exists(fnameNTPServer) Then
            'ファイルオープン
            jFileNo = FreeFile()
            FileOpen(jFileNo, fnameNTPServer, OpenMode.Input)

            'ファイルのEOFまで繰り返します
            While Not EOF(jFileNo)
                '1行分のデータをファイルから取り出します
                iSetup.pNTPServerList.Items.Add(LineInput(jFileNo))
            End While

            '*** ファイルを閉じます
            FileClose(jFileNo)

            'iniNTP_Serverに設定されていたアイテムがあればコンボボックス初期セット
            iSetup.pNTPServerList.Text = iniNTP_Server
        Else
            'iniNTP_Serverに設定されていたアイテムがあればコンボボックスを初期セット
            iSetup.pNTPServerList.Items.Add(iniNTP_Server)
            ' Without the file, the list starts with the single current server, so FormClosing
            ' creates the file with that one line.
            iSetup.pNTPServerList.Text = iniNTP_Server
        End If

        'ログ情報の表示設定
        LogDisplay()

        'ステータスバーに設定されているポート名を表示
        stsbarLabelPort.Text = iSetup.pSerialport.Text

        'ステータスバーに今現在設定されているサーバーを表示
        stsbarLabelServer.Text = iSetup.pNTPServerList.Text

        'ダミーは見えない設定なので消去
        stsbarLabelDummy.Text = ""

        '処理中は見えない設定なので消去
        stsbarLabelProcessing.Text = ""

    End Sub
#End Region

#Region "フォームクローズ時処理"
    ''' <summary>
    ''' Settings are saved only when the hidden command-line flag is clear. Load clears it after a
    ''' command-line run that returned True; a form opened without the command-line path has it
    ''' clear from the start.
    ''' </summary>
    Private Sub formNCNSMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If chkboxCmdLine.Checked <> True Then
            '設定ファイル書き込み
            Dim Result As Integer       'PrivateProfile結果格納用
            Dim iniBufVal As String     'INIバッファ格納
            ' Despite its name, this is only the loop counter for the combo items.
            Dim iniLines As Integer     'コンボボックスカウント格納用
            Dim iniSection As String    '[INIT]

            '[INIT]の下に書き込み
            iniSection = "INIT"

            '内容を取得
            iniBufVal = "Port=" & iSetup.pSerialport.Text & vbNullChar & _
                         "NTP Sync=" & chkboxNTP_On.Checked & vbNullChar & _
                         "NTP Server=" & iSetup.pNTPServerList.Text & vbNullChar & _
                         "LOG=" & menuSetupLog.Checked & vbNullChar & _
                         "X=" & Me.Location.X & vbNullChar & _
                         "Y=" & Me.Location.Y & vbNullChar & vbNullChar

            ' The buffer is 'key=value' pairs separated by nulls and ended by two nulls, and
            ' WritePrivateProfileSection replaces the whole [INIT] section with it. Booleans
            ' concatenate as 'True' or 'False', the same text that initProcForm parses back.
            Result = WritePrivateProfileSection(iniSection, iniBufVal, fnameINI)

            'NTPサーバーリスト書き込み
            'fnameNTPServerの書き込み(一時でもかまわないので開く)
            Dim swret As StreamWriter = New StreamWriter(fnameNTPServer)

            ' The server-list file is rewritten from scratch with every combo item, one per line,
            ' in list order.
            For iniLines = 0 To iSetup.pNTPServerList.Items.Count - 1  '繰り返し
                swret.WriteLine(iSetup.pNTPServerList.Items(iniLines))
            Next

            'ファイルクローズ
            swret.Close()
        End If

        ' Only debug output; the close reason changes no behavior.
        Select Case e.CloseReason
            Case CloseReason.ApplicationExitCall
                'Application.Exitが呼ばれてたとき
                Debug.WriteLine("■Application.Exitによる")
            Case CloseReason.FormOwnerClosing
                '所有しているフォームが閉じられようとしているとき
                Debug.WriteLine("■所有側のフォームが閉じられようとしている")
            Case CloseReason.MdiFormClosing
                'MDIの親フォームが閉じられようとしているとき
                Debug.WriteLine("■MDIの親フォームが閉じられようとしている")
            Case CloseReason.TaskManagerClosing
                'タスクマネージャで終了されているとき
                Debug.WriteLine("■タスクマネージャによる")
            Case CloseReason.UserClosing
                'ユーザーがインターフェイス上で終了させているとき
                'たとえばAlt + F4、フォームの閉じるボタン、コントロールメニューの[閉じる]メニュー
                Debug.WriteLine("■ユーザーインターフェイスによる")
            Case CloseReason.WindowsShutDown
                'Windowsがシャットダウンしているとき
                Debug.WriteLine("■OSのシャットダウンによる")
            Case CloseReason.None
                'VB2002～2008 日本語版は、
                'アプリケーションを閉じる理由がわからなかったときにここが設定される
                'VB2010 日本語版・英語版は、
                '非同期実行状態でフォームが閉じられた場合にここが設定される
                Debug.WriteLine("■未知の理由")
            Case Else
                Debug.WriteLine("■それ以外")
        End Select

    End Sub
#End Region

#Region "手動同期クリック"
    ''' <summary>
    ''' Sends a user-entered local time to the clock with no NTP step, no lead time and no wait for
    ''' a second boundary.
    ''' </summary>
    Private Sub btnManualSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManualSync.Click
        Dim dtDate_Out As DateTime          '日付変換ステージ
        Dim Result As Boolean               '日付変換リザルト

        ' The parsed text has the form '20yy/MM/dd HH:mm:ss' built from the two masked boxes, and
        ' parsing uses the current culture.
        Result = DateTime.TryParse("20" & mtxtboxDate.Text & " " & mtxtboxTime.Text, dtDate_Out)         '日付変換
        If Result Then
            'true:日付変換結果OK
            Debug.WriteLine("■入力日付変換 OK" & dtDate_Out)
            stsbarLabelProcessing.Text = "処理中"
            ' DoEvents lets the processing label repaint before nixieSync blocks the UI thread for
            ' the serial write.
            Application.DoEvents()
            ' The return value is not used here; any failure shows only in the log.
            nixieSync(False, dtDate_Out, False, "", iSetup.pSerialport.Text)
            stsbarLabelProcessing.Text = ""
        Else
            'false:日付変換errorのため終了
            rtxtLog.addtxt("エラー：日付または時間の入力に誤りがあります。", RTEnum.msgERR)
            Debug.WriteLine("■入力日付変換 NG" & dtDate_Out)
            System.Media.SystemSounds.Beep.Play()
        End If
    End Sub
#End Region

#Region "PCと同期クリック"
    ''' <summary>
    ''' Sends the PC's current time, after first setting the PC clock from the chosen server when
    ''' the NTP box is checked. Both the server and the port are taken from the setup dialog.
    ''' </summary>
    Private Sub btnAutoSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoSync.Click
        stsbarLabelProcessing.Text = "処理中"
        Application.DoEvents()
        Debug.WriteLine("■処理中")
        Threading.Thread.Sleep(5)
        'ニキシー管時計に送信
        nixieSync(True, Date.Now, chkboxNTP_On.Checked, iSetup.pNTPServerList.Text, iSetup.pSerialport.Text)
        stsbarLabelProcessing.Text = ""

    End Sub
#End Region

#Region "ニキシー管時計を同期"
    ''' <summary>
    ''' Returns True when NTPSync reported an error or the serial write threw, and False otherwise.
    ''' With argflgAuto set, the time sent is the current UTC time plus AddSecond, cut to whole
    ''' seconds, and the final CR is held back until that second arrives. Without it, the given
    ''' local time is converted to UTC and sent at once.
    ''' </summary>
    Public Function nixieSync(ByVal argflgAuto As Boolean, ByVal argDtSndDateTime As DateTime, _
                              ByVal argNTPOn As Boolean, ByVal argServerName As String, ByVal argCom As String)
        Dim flgNTP As Boolean
        Dim flgCom As Boolean

        Debug.WriteLine("■ニキシー管時計を同期")

        'ローカルタイム取得
        Dim localDatetime As DateTime = DateTime.Now
        Dim nowDatetimeUtc As DateTime         '現在時刻(グリニッジ標準時)
        Dim sendDateString As String           'ニキシー管時計に送信する時刻列
        Dim sendDatetimeUtc As DateTime        'ニキシー管時計に送信する時刻列
        Dim AddSecond As Integer        'ニキシー管時計に送信する時刻に加算する時間
        Dim Sum As Byte
        Dim lp As Integer
        Dim sndData As String
        Dim sndDataHex As String


        'ニキシー管時計へ送信する時刻を決める
        If argflgAuto = True Then
            If argNTPOn = True Then
                'NTP同期有りなら
                'ニキシー管時計へ送信する時刻を決める
                flgNTP = NTPSync(argServerName)
                ' The lead is one second right after an NTP sync and two seconds without one. It
                ' leaves room for the sentence to go out before the target second.
                AddSecond = 1
            Else
                'NTP同期なしなら
                'NTP同期をしたときと同じ時間で送信するため固定
                flgNTP = False
                AddSecond = 2
            End If
            'NTP補正された時刻を取得
            'ニキシー管時計へ送る時刻設定
            nowDatetimeUtc = TimeZoneInfo.ConvertTimeToUtc(DateTime.Now)      'ローカルタイムからグリニッジ標準時を取得
            ' Formatting to whole seconds and parsing back drops the milliseconds, so the target
            ' falls exactly on a second boundary. Example: 12:00:00.300 UTC with AddSecond 1
            ' becomes 12:00:01.000.
            sendDateString = Format(nowDatetimeUtc.AddSeconds(AddSecond), "yyyy/MM/dd HH:mm:ss")     '時刻生成
            sendDatetimeUtc = DateTime.ParseExact(sendDateString, "yyyy/MM/dd HH:mm:ss", Nothing)
        Else
            'ポインター時刻以降は無し
            localDatetime = argDtSndDateTime
            ' No lead is added here, and localDatetime is replaced so the log reports the entered
            ' time.
            sendDatetimeUtc = TimeZoneInfo.ConvertTimeToUtc(argDtSndDateTime)      'ローカルタイムからグリニッジ標準時を取得
        End If

        'NTP同期エラーだった場合に処理
        If flgNTP = False Then

            'ニキシー管時計へ送信するデータを作成
            Sum = 0                                      'ニキシー管時計へ送信するデータのチェックハッシュ設定
            ' This block runs only when flgNTP is False, which means NTP succeeded or was not
            ' used. After an NTP error nothing is sent to the clock and the function returns True.
            rtxtLog.addtxt("ニキシー管時計を同期中", RTEnum.msgMSG)
            ' The sentence carries only the UTC time (HHmmss) and the date (ddMMyy). Status 'A'
            ' and zeroed position, speed and course fill the other GPRMC fields.
            sndData = "GPRMC," & Format(sendDatetimeUtc, "HHmmss") & ",A,0000.000,N,00000.000,E,000.0,000.0," & _
                Format(sendDatetimeUtc, "ddMMyy")       'ニキシー管時計へ送信する時刻取り込み
            For lp = 1 To Len(sndData)
                ' The checksum is the XOR of every character between '$' and '*', as in NMEA
                ' sentences.
                Sum = CType(Sum Xor Asc(Mid(sndData, lp, 1)), Byte)    'チェック処理
            Next
            ' Hex prints the sum without padding, so a sum below 16 gives a single digit.
            sndDataHex = "$" & sndData & "*" & Hex(Sum)              'ハッシュ込みデータ出力

            'ニキシー管時計へ時刻を送信
            Try
                ' 4800 baud, 8 data bits, no parity and one stop bit are the usual NMEA 0183
                ' serial settings. The 8000 ms WriteTimeout bounds each Write, and a timeout
                ' surfaces as an exception caught below.
                SerialPort1.PortName = argCom
                SerialPort1.BaudRate = 4800
                SerialPort1.Parity = System.IO.Ports.Parity.None
                SerialPort1.DataBits = 8
                SerialPort1.StopBits = System.IO.Ports.StopBits.One
                SerialPort1.Handshake = Ports.Handshake.None
                SerialPort1.WriteTimeout = 8000
                Debug.WriteLine("  -Serialport:" & argCom)
                Debug.WriteLine("  -" & sndDataHex)
                SerialPort1.Open()
                ' About 60 characters, each followed by a 5 ms sleep, take at least 0.3 s, which
                ' fits inside the one- or two-second lead. For automatic sends the code then spins
                ' until UTC now reaches sendDatetimeUtc, so the closing CR goes out at that exact
                ' second.
                For lp = 1 To Len(sndDataHex)
                    'Write()メソッドは内部でWriteTimeoutを使ってblockingになっております。
                    'したがってそのblocking中の待ちは内部WriteTimeoutで行われており、
                    'timeoutの場合は内部でTimeoutExceptionとして上がってきます。
                    SerialPort1.Write(Mid(sndDataHex, lp, 1))
                    'Serial上のデータグラムタイムアウトによるデータフレームの分割を防ぐ
                    Threading.Thread.Sleep(5)
                Next

                'NTP同期が有効なら
                If argflgAuto = True Then
                    'ニキシー管時計に時刻を送信（現在時刻取得→比較→送信になるとちょっと遅れる）
                    Do While sendDatetimeUtc > TimeZoneInfo.ConvertTimeToUtc(DateTime.Now)
                    Loop
                End If

                'ニキシー管時計へ確定時刻を送信
                SerialPort1.Write(vbCr)
                ' CR and LF are written separately, with the same 5 ms gap used for the body
                ' characters.
                Threading.Thread.Sleep(5)
                SerialPort1.Write(vbLf)
                SerialPort1.Close()
                ' localDatetime was taken when nixieSync started, before any NTP adjustment; for
                ' manual sends it is the entered time.
                rtxtLog.addtxt("ニキシー管時計を" & Format(localDatetime, "yyyy/MM/dd HH:mm:ss") & "で同期しました", RTEnum.msgMSG)
            Catch ex As Exception
                'errハンドル
                rtxtLog.addtxt("エラー：" & ex.Message & " ポート：" & argCom, RTEnum.msgERR)
                ' Any exception, including a timeout or a port that cannot be opened, sets flgCom
                ' so the function returns True.
                flgCom = True
                SerialPort1.Close()
            End Try
        End If

        If flgNTP = True Or flgCom = True Then
            Return True         'NTP同期、シリアルポートエラー時
        Else
            Return False        '戻り値無しなら０
        End If
    End Function
#End Region

#Region "NTP同期クリック"
    ''' <summary>
    ''' Resolves the server, sends a client request to UDP port 123 and, when a reply of at least 48
    ''' bytes arrives, sets the PC clock from the reply's transmit timestamp. Returns True on a
    ''' socket error, timeout, short reply or SetLocalTime failure, and False on success.
    ''' </summary>
    Private Function NTPSync(ByVal argServer As String) As Boolean
        Dim Soc As UdpClient = Nothing
        Dim EP As IPEndPoint
        Dim HostEntry As Net.IPHostEntry

        Debug.WriteLine("■NTPと同期　NTPSync")
        Dim errflg As Boolean = False
        rtxtLog.addtxt("PCの時刻を同期中", RTEnum.msgMSG)
        Try
            Soc = New UdpClient       'ソケット初期化
            '指定されたホスト名またはＩＰアドレスの完全修飾ドメイン名とニックネームの一覧を格納している IPHostEntry を返します
            HostEntry = Dns.GetHostEntry(argServer)    '名前解決を行う  
            'Net.IPEndPointクラスのインスタンスの生成(ＩＰアドレスとポート番号をセット)
            'ポート番号にはNTPの標準ポート番号である123を使用
            ' The UdpClient is IPv4, so the first IPv4 address in HostEntry.AddressList is taken; a
            ' name without one keeps its first address, and under Mono Connect then fails with the
            ' SocketException caught below.
            EP = New Net.IPEndPoint(If(Array.Find(HostEntry.AddressList, Function(a) a.AddressFamily = AddressFamily.InterNetwork), HostEntry.AddressList(0)), 123)
            Debug.WriteLine("  -HostName:" & argServer & "  IPAdress:" & EP.Address.ToString())
            'タイムアウト設定
            Soc.Client.ReceiveTimeout = 8000        '8秒でタイムアウト設定
            ' Connect on UDP only fixes the default remote endpoint. The request then sets byte 0
            ' to 0x1B, meaning leap indicator 0, version 3 and mode 3 (client), and puts the
            ' current UTC time at bytes 40–47 before Send.
            Soc.Connect(EP)    'ＵＤＰクライアントにそのホストのＵＤＰポート(123)に接続を要求
            'NTPリクエストパケットのデータを生成する
            Bdata(0) = &H1B
            'OriginateTimestampはNTPに対する要求メッセージ送信時のローカルクロックでメッセージ送信時における時間を表すNTPタイムスタンプを設定
            'NTPリクエストパケットのデータを送信する
            SetDecimalSec(40, Date.UtcNow)   'UTC時間の取得
            'NTPサーバに送信パケットの送信
            'データグラムを特定のリモートホストのポートへ送信
            Soc.Send(Bdata, Bdata.Length)
            'データの受信（EPにて参照渡し)
            'サーバーが応答できないとき(SyncReceiveTimeout)：System.Net.Sockets.SocketException --> UI固まる
            Bdata = Soc.Receive(EP)         'データグラムの世界時取得
            '受信データの長さのチェック
            If Bdata.Length < 48 Then
                'リトライしようかと思ったが失敗を返す
                '（サーバーに負荷がかかってるときにリトライするとサーバー負荷が増す）
                errflg = True
                ' errflg makes nixieSync skip the serial step, so the clock is not updated after
                ' this.
                rtxtLog.addtxt("エラー：サーバーが応答しません", RTEnum.msgERR)
            Else
                'パソコンの時刻を合わせる処理
                If SetTime() Then
                    rtxtLog.addtxt("PCの時刻を同期しました", RTEnum.msgMSG)
                Else
                    ' SetLocalTime fails without the right to change the time.
                    errflg = True
                    rtxtLog.addtxt("エラー：" & New ComponentModel.Win32Exception().Message, RTEnum.msgERR)
                End If
            End If
            'UDPクライアントを閉じる
            Soc.Close()
        Catch ex As System.Net.Sockets.SocketException
            ' Only socket exceptions are caught here; other exception types propagate to the
            ' caller.
            If Soc IsNot Nothing Then Soc.Close()
            errflg = True
            rtxtLog.addtxt("エラー：" & ex.Message & " ホスト名：" & argServer, RTEnum.msgERR)
        End Try

        Return errflg

    End Function
#End Region

#Region "SetDecimalSec NTPレスポンスの構成を確認"
    ''' <summary>
    ''' Writes aday as a 64-bit NTP timestamp into Bdata(offset) to Bdata(offset+7), big-endian:
    ''' whole seconds since OriginTime in the first four bytes, then the fraction in units of 1/2^32
    ''' second.
    ''' </summary>
    Private Sub SetDecimalSec(ByVal offset As Byte, ByVal aday As Date)
        ' 　起源。全ビット0で1900年1月1日 0:00をあらわす(1900年1月1日からの秒数)
        Dim i As Integer
        Dim OriginTime As Date = #1/1/1900#

        Dim tMilSec As Decimal

        Dim tDecimalHigh4Byte As Decimal = 0
        Dim tDecimalHigh4Byte2 As Decimal = 0
        Dim tDecimalLow4Byte As Decimal = 0

        tMilSec = CDec(aday.Subtract(OriginTime).TotalMilliseconds)

        '2バイト目以降の符号なし整数の時刻を切り出す
        tDecimalHigh4Byte = Int(tMilSec / 1000)
        ' Fraction example: 500 ms gives 500 × 2^32 / 1000 = 2^31, written as the bytes 80 00 00
        ' 00.
        tDecimalLow4Byte = Int(((tMilSec Mod 1000) * CDec(2 ^ 32)) / 1000)

        '上位4バイト設定
        '　上位4バイト　：　秒数（32 bits integer）
        tDecimalHigh4Byte2 = tDecimalHigh4Byte
        For i = 3 To 0 Step -1
            ' Dividing by 256 keeps a fractional part in Decimal, but Mod 256 followed by Int
            ' still yields each byte. For 0x12345678 the loop gives 0x78, 0x56, 0x34 and 0x12,
            ' filling offsets 3 down to 0.
            Bdata(offset + i) = CType(Int(tDecimalHigh4Byte2 Mod 256), Byte)
            tDecimalHigh4Byte2 = tDecimalHigh4Byte2 / 256
        Next

        '下位4バイト設定
        '　下位4バイト　：　小数秒（0x100000000 分の 1 単位)
        tDecimalHigh4Byte2 = tDecimalLow4Byte
        For i = 7 To 4 Step -1
            Bdata(offset + i) = CType(Int(tDecimalHigh4Byte2 Mod 256), Byte)
            tDecimalHigh4Byte2 = tDecimalHigh4Byte2 / 256
        Next

    End Sub
#End Region

#Region "起点時刻に経過時間を加算した時刻を計算"
    ''' <summary>
    ''' Turns milliseconds counted from the NTP epoch into a Date, with no time-zone shift.
    ''' </summary>
    Private Function RetCalDate(ByVal msec As Decimal) As Date
        Dim BaseDate As Date
        Dim IntervalMsec As TimeSpan

        IntervalMsec = TimeSpan.FromMilliseconds(msec)

        BaseDate = #1/1/1900#
        BaseDate = BaseDate.Add(IntervalMsec)

        Return BaseDate
    End Function
#End Region

#Region "起点時刻に経過時間、タイムゾーン差を加算した時刻を計算"
    Private Function RetCalDateTZone(ByVal msec As Decimal) As Date
        Dim BaseDate As Date
        Dim IntervalMsec As TimeSpan

        'ミリ秒単位の経過時間を時刻に
        IntervalMsec = TimeSpan.FromMilliseconds(msec)

        BaseDate = #1/1/1900#
        BaseDate = BaseDate.Add(IntervalMsec)

        ' Adds the UTC offset in force now, turning the UTC reply into the local time that
        ' SetLocalTime expects. Example: an offset of +9:00 turns 03:00:00 UTC into 12:00:00.
        BaseDate = BaseDate.Add(TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now))

        Return BaseDate
    End Function
#End Region

#Region "パソコン時刻の設定"
    ''' <summary>
    ''' Sets the PC clock from the server's transmit timestamp at offset 40. The timestamp is
    ''' converted to local time because SetLocalTime takes local time. Returns False when
    ''' SetLocalTime fails.
    ''' </summary>
    Private Function SetTime() As Boolean
        '取り出した時刻の設定
        Dim dt As Date = RetCalDateTZone(GetDecimalSec(40))

        'パソコン時刻の設定
        Dim st As SYSTEMTIME
        With st
            .year = CType(dt.Year, Short)
            .month = CType(dt.Month, Short)
            ' Date.DayOfWeek counts from Sunday as 0, the same numbering SYSTEMTIME uses.
            .dayOfWeek = CType(dt.DayOfWeek, Short)
            .day = CType(dt.Day, Short)
            .hour = CType(dt.Hour, Short)
            .minute = CType(dt.Minute, Short)
            .second = CType(dt.Second, Short)
            .milliseconds = CType(dt.Millisecond, Short)
        End With
        Return SetLocalTime(st) <> 0
    End Function
#End Region

#Region "NTPのレスポンスから時刻を取り出す"
    ''' <summary>
    ''' Reads the big-endian timestamp at Bdata(offset) and returns whole milliseconds since the NTP
    ''' epoch. Example: seconds bytes giving S and fraction bytes 80 00 00 00 give S × 1000 + 500.
    ''' </summary>
    Private Function GetDecimalSec(ByVal offset As Byte) As Decimal
        Dim i As Integer
        Dim tDecimalHigh4Byte As Decimal = 0
        Dim tDecimalLow4Byte As Decimal = 0

        '上位4バイト取得
        '　上位4バイト　：　秒数（32 bits integer）
        For i = 0 To 3
            tDecimalHigh4Byte = (256 * tDecimalHigh4Byte) + Bdata(offset + i)
        Next

        '下位4バイト取得
        '　下位4バイト　：　小数秒（0x100000000 分の 1 単位)
        For i = 4 To 7
            tDecimalLow4Byte = (256 * tDecimalLow4Byte) + Bdata(offset + i)
        Next

        ' Decimal holds the 32-bit values and their products exactly, and Floor drops the part
        ' below one millisecond.
        Return Decimal.Floor((tDecimalHigh4Byte * 1000) + ((tDecimalLow4Byte * 1000) / CDec(2 ^ 32)))
    End Function
#End Region

#Region "フォームメニュー_ファイル_終了クリック"
    Private Sub menuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Close runs FormClosing, which saves the settings, before Application.Exit ends the
        ' message loop.
        Me.Close()
        Application.Exit()
    End Sub
#End Region

#Region "メニュー_設定_オプションクリック"
    Private Sub menuSetupOption_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'オプションフォームの位置を変更
        iSetup.pLocateX = Me.Left + 60
        iSetup.pLocateY = Me.Top + 60

        iSetup.ShowDialog()

        ' The status bar is updated only when the dialog reports a change.
        If iSetup.pChanged = True Then
            stsbarLabelPort.Text = iSetup.pSerialport.Text
            stsbarLabelServer.Text = iSetup.pNTPServerList.Text
        Else

        End If
    End Sub
#End Region

#Region "メニュー_設定_ログを表示クリック"
    Private Sub menuSetupLog_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'ログの表示
        LogDisplay()
    End Sub
#End Region

#Region "ログの表示"
    ''' <summary>
    ''' The window height follows the log setting: 340 with the log box visible, 235 without it.
    ''' </summary>
    Private Sub LogDisplay()
        If menuSetupLog.Checked = True Then
            rtxtLog.Visible = True
            Me.Height = 340
        Else
            rtxtLog.Visible = False
            Me.Height = 235
        End If
    End Sub
#End Region

#Region "フォームメニュー_ヘルプ_NCNSヘルプクリック"
    Private Sub menuNCNSHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'ヘルプ表示
        Help.ShowHelp(Me, helpProvider1.HelpNamespace(), HelpNavigator.Topic)
    End Sub
#End Region

#Region "フォームメニュー_ヘルプ_バージョン情報クリック"
    Private Sub menuVerInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'バージョン情報フォームの位置を変更
        iInfo.pLocateX = Me.Left + 60
        iInfo.pLocateY = Me.Top + 60

        iInfo.ShowDialog()
    End Sub
#End Region

#Region "フォームタイマー処理"
    ''' <summary>
    ''' Refreshes the date and time labels on each tick; Timer1 is started in initProcForm.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        lblNowDate.Text = DateTime.Now.ToString("yyyy/MM/dd")
        lblNowTime.Text = DateTime.Now.ToString("HH:mm:ss")
    End Sub
#End Region

#Region "メインフォームのキー処理"
    Private Sub formNCNSMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 arrives here from any focused control because KeyPreview is set in initProcForm.
        If e.KeyData = Keys.F1 Then
            'ヘルプ表示
            Help.ShowHelp(Me, helpProvider1.HelpNamespace(), HelpNavigator.Topic)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' A click that gives the box focus would leave the caret where the user clicked. The first
    ''' click after focusing moves it back to the start, and later clicks are left alone.
    ''' </summary>
    Private Sub mtxtboxDate_Click(sender As Object, e As EventArgs) Handles mtxtboxDate.Click
        If (m_isenter) Then
            m_isenter = False
            ' テキストの先頭にカーソルを移動
            mtxtboxDate.SelectionStart = 0
            ' 選択を解除
            mtxtboxDate.SelectionLength = 0
        End If
    End Sub

    Private Sub mtxtboxDate_GotFocus(sender As Object, e As EventArgs) Handles mtxtboxDate.GotFocus
        m_isenter = True
        'テキストの先頭にカーソルを移動
        mtxtboxDate.SelectionStart = 0
        '選択を解除
        mtxtboxDate.SelectionLength = 0
    End Sub
    Private Sub mtxtboxTime_Click(sender As Object, e As EventArgs) Handles mtxtboxTime.Click
        If (m_isenter) Then
            m_isenter = False
            ' テキストの先頭にカーソルを移動
            mtxtboxTime.SelectionStart = 0
            ' 選択を解除
            mtxtboxTime.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Same caret handling as the date box, sharing the m_isenter flag.
    ''' </summary>
    Private Sub mtxtboxTime_GotFocus(sender As Object, e As EventArgs) Handles mtxtboxTime.GotFocus
        m_isenter = True
        'テキストの先頭にカーソルを移動
        mtxtboxTime.SelectionStart = 0
        '選択を解除
        mtxtboxTime.SelectionLength = 0
    End Sub
End Class
