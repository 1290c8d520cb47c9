Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formNCNSMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.btnAutoSync = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.stsStrip1 = New System.Windows.Forms.StatusStrip()
        Me.stsbarLabelPort = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsbarLabelNTP_On = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsbarLabelServer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsbarLabelDummy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsbarLabelProcessing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblNowTime = New System.Windows.Forms.Label()
        Me.lblNowDate = New System.Windows.Forms.Label()
        Me.mtxtboxDate = New System.Windows.Forms.MaskedTextBox()
        Me.mtxtboxTime = New System.Windows.Forms.MaskedTextBox()
        Me.btnManualSync = New System.Windows.Forms.Button()
        Me.chkboxNTP_On = New System.Windows.Forms.CheckBox()
        Me.lstboxCmdLine = New System.Windows.Forms.ListBox()
        Me.chkboxCmdLine = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rtxtLog = New _NCNS.extRichTextBox()
        Me.stsStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 4800
        '
        'btnAutoSync
        '
        Me.btnAutoSync.BackColor = System.Drawing.SystemColors.Control
        Me.btnAutoSync.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAutoSync.Location = New System.Drawing.Point(233, 18)
        Me.btnAutoSync.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAutoSync.Name = "btnAutoSync"
        Me.btnAutoSync.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnAutoSync.Size = New System.Drawing.Size(87, 59)
        Me.btnAutoSync.TabIndex = 7
        Me.btnAutoSync.Text = "PCと同期"
        Me.btnAutoSync.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 3, 0, 3)
        Me.MenuStrip1.Size = New System.Drawing.Size(636, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'stsStrip1
        '
        Me.stsStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsbarLabelPort, Me.stsbarLabelNTP_On, Me.stsbarLabelServer, Me.stsbarLabelDummy, Me.stsbarLabelProcessing})
        Me.stsStrip1.Location = New System.Drawing.Point(0, 279)
        Me.stsStrip1.Name = "stsStrip1"
        Me.stsStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 19, 0)
        Me.stsStrip1.Size = New System.Drawing.Size(636, 23)
        Me.stsStrip1.TabIndex = 18
        '
        'stsbarLabelPort
        '
        Me.stsbarLabelPort.AutoSize = False
        Me.stsbarLabelPort.Name = "stsbarLabelPort"
        Me.stsbarLabelPort.Size = New System.Drawing.Size(100, 18)
        Me.stsbarLabelPort.Text = "Port"
        '
        'stsbarLabelNTP_On
        '
        Me.stsbarLabelNTP_On.AutoSize = False
        Me.stsbarLabelNTP_On.Name = "stsbarLabelNTP_On"
        Me.stsbarLabelNTP_On.Size = New System.Drawing.Size(50, 18)
        Me.stsbarLabelNTP_On.Text = "NTP_On"
        Me.stsbarLabelNTP_On.Visible = False
        '
        'stsbarLabelServer
        '
        Me.stsbarLabelServer.AutoSize = False
        Me.stsbarLabelServer.Name = "stsbarLabelServer"
        Me.stsbarLabelServer.Size = New System.Drawing.Size(300, 18)
        Me.stsbarLabelServer.Text = "Server"
        Me.stsbarLabelServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsbarLabelDummy
        '
        Me.stsbarLabelDummy.AutoSize = False
        Me.stsbarLabelDummy.Name = "stsbarLabelDummy"
        Me.stsbarLabelDummy.Size = New System.Drawing.Size(150, 18)
        Me.stsbarLabelDummy.Text = "ToolStripStatusLabel1"
        '
        'stsbarLabelProcessing
        '
        Me.stsbarLabelProcessing.AutoSize = False
        Me.stsbarLabelProcessing.Name = "stsbarLabelProcessing"
        Me.stsbarLabelProcessing.Size = New System.Drawing.Size(60, 18)
        Me.stsbarLabelProcessing.Text = "処理中"
        '
        'lblNowTime
        '
        Me.lblNowTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNowTime.Location = New System.Drawing.Point(11, 42)
        Me.lblNowTime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNowTime.Name = "lblNowTime"
        Me.lblNowTime.Size = New System.Drawing.Size(146, 33)
        Me.lblNowTime.TabIndex = 30
        Me.lblNowTime.Text = "00:00:00"
        '
        'lblNowDate
        '
        Me.lblNowDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNowDate.Location = New System.Drawing.Point(14, 16)
        Me.lblNowDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNowDate.Name = "lblNowDate"
        Me.lblNowDate.Size = New System.Drawing.Size(111, 21)
        Me.lblNowDate.TabIndex = 31
        Me.lblNowDate.Text = "0000/00/00"
        '
        'mtxtboxDate
        '
        Me.mtxtboxDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mtxtboxDate.Location = New System.Drawing.Point(38, 22)
        Me.mtxtboxDate.Margin = New System.Windows.Forms.Padding(4)
        Me.mtxtboxDate.Mask = "00/00/00"
        Me.mtxtboxDate.Name = "mtxtboxDate"
        Me.mtxtboxDate.Size = New System.Drawing.Size(88, 23)
        Me.mtxtboxDate.TabIndex = 32
        '
        'mtxtboxTime
        '
        Me.mtxtboxTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mtxtboxTime.Location = New System.Drawing.Point(13, 57)
        Me.mtxtboxTime.Margin = New System.Windows.Forms.Padding(4)
        Me.mtxtboxTime.Mask = "00:00:00"
        Me.mtxtboxTime.Name = "mtxtboxTime"
        Me.mtxtboxTime.Size = New System.Drawing.Size(76, 23)
        Me.mtxtboxTime.TabIndex = 33
        Me.mtxtboxTime.Text = "000000"
        Me.mtxtboxTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnManualSync
        '
        Me.btnManualSync.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnManualSync.Location = New System.Drawing.Point(148, 18)
        Me.btnManualSync.Margin = New System.Windows.Forms.Padding(4)
        Me.btnManualSync.Name = "btnManualSync"
        Me.btnManualSync.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.btnManualSync.Size = New System.Drawing.Size(87, 59)
        Me.btnManualSync.TabIndex = 34
        Me.btnManualSync.Text = "手動同期"
        Me.btnManualSync.UseVisualStyleBackColor = True
        '
        'chkboxNTP_On
        '
        Me.chkboxNTP_On.AutoSize = True
        Me.chkboxNTP_On.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkboxNTP_On.Location = New System.Drawing.Point(17, 86)
        Me.chkboxNTP_On.Name = "chkboxNTP_On"
        Me.chkboxNTP_On.Size = New System.Drawing.Size(219, 18)
        Me.chkboxNTP_On.TabIndex = 35
        Me.chkboxNTP_On.Text = "NTPサーバーによる時刻同期を行う"
        Me.chkboxNTP_On.UseVisualStyleBackColor = True
        '
        'lstboxCmdLine
        '
        Me.lstboxCmdLine.Font = New System.Drawing.Font("ＭＳ ゴシック", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstboxCmdLine.FormattingEnabled = True
        Me.lstboxCmdLine.ItemHeight = 9
        Me.lstboxCmdLine.Location = New System.Drawing.Point(451, 253)
        Me.lstboxCmdLine.Name = "lstboxCmdLine"
        Me.lstboxCmdLine.Size = New System.Drawing.Size(73, 13)
        Me.lstboxCmdLine.TabIndex = 37
        '
        'chkboxCmdLine
        '
        Me.chkboxCmdLine.AutoSize = True
        Me.chkboxCmdLine.Font = New System.Drawing.Font("ＭＳ ゴシック", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkboxCmdLine.Location = New System.Drawing.Point(530, 253)
        Me.chkboxCmdLine.Name = "chkboxCmdLine"
        Me.chkboxCmdLine.Size = New System.Drawing.Size(69, 14)
        Me.chkboxCmdLine.TabIndex = 38
        Me.chkboxCmdLine.Text = "CheckBox1"
        Me.chkboxCmdLine.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 23)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "20"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(373, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 14)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "手動同期"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 14)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "PCと同期"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.mtxtboxDate)
        Me.Panel1.Controls.Add(Me.btnManualSync)
        Me.Panel1.Controls.Add(Me.mtxtboxTime)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(363, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(251, 120)
        Me.Panel1.TabIndex = 41
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.btnAutoSync)
        Me.Panel2.Controls.Add(Me.chkboxNTP_On)
        Me.Panel2.Controls.Add(Me.lblNowDate)
        Me.Panel2.Controls.Add(Me.lblNowTime)
        Me.Panel2.Location = New System.Drawing.Point(13, 44)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(338, 120)
        Me.Panel2.TabIndex = 42
        '
        'rtxtLog
        '
        Me.rtxtLog.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rtxtLog.Location = New System.Drawing.Point(14, 178)
        Me.rtxtLog.Name = "rtxtLog"
        Me.rtxtLog.Size = New System.Drawing.Size(241, 89)
        Me.rtxtLog.TabIndex = 36
        Me.rtxtLog.Text = ""
        '
        'formNCNSMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(636, 302)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkboxCmdLine)
        Me.Controls.Add(Me.lstboxCmdLine)
        Me.Controls.Add(Me.rtxtLog)
        Me.Controls.Add(Me.stsStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "formNCNSMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.stsStrip1.ResumeLayout(False)
        Me.stsStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents btnAutoSync As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents stsStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents stsbarLabelPort As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsbarLabelServer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsbarLabelNTP_On As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblNowTime As System.Windows.Forms.Label
    Friend WithEvents lblNowDate As System.Windows.Forms.Label
    Friend WithEvents mtxtboxDate As System.Windows.Forms.MaskedTextBox
    Friend WithEvents mtxtboxTime As System.Windows.Forms.MaskedTextBox
    Friend WithEvents btnManualSync As System.Windows.Forms.Button
    Friend WithEvents chkboxNTP_On As System.Windows.Forms.CheckBox
    Friend WithEvents rtxtLog As _NCNS.extRichTextBox
    Friend WithEvents lstboxCmdLine As System.Windows.Forms.ListBox
    Friend WithEvents chkboxCmdLine As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents stsbarLabelProcessing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsbarLabelDummy As System.Windows.Forms.ToolStripStatusLabel

End Class
