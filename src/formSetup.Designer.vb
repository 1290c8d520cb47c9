<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formSetup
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
    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbboxNTPServerList = New System.Windows.Forms.ComboBox()
        Me.cmbboxSerialport = New System.Windows.Forms.ComboBox()
        Me.txtboxSerialport = New System.Windows.Forms.TextBox()
        Me.txtboxNTPServerList = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmbboxNTPServerList
        '
        Me.cmbboxNTPServerList.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbboxNTPServerList.FormattingEnabled = True
        Me.cmbboxNTPServerList.Location = New System.Drawing.Point(288, 37)
        Me.cmbboxNTPServerList.Name = "cmbboxNTPServerList"
        Me.cmbboxNTPServerList.Size = New System.Drawing.Size(185, 23)
        Me.cmbboxNTPServerList.TabIndex = 5
        '
        'cmbboxSerialport
        '
        Me.cmbboxSerialport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbboxSerialport.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbboxSerialport.FormattingEnabled = True
        Me.cmbboxSerialport.Location = New System.Drawing.Point(99, 37)
        Me.cmbboxSerialport.Name = "cmbboxSerialport"
        Me.cmbboxSerialport.Size = New System.Drawing.Size(69, 23)
        Me.cmbboxSerialport.Sorted = True
        Me.cmbboxSerialport.TabIndex = 4
        '
        'txtboxSerialport
        '
        Me.txtboxSerialport.BackColor = System.Drawing.SystemColors.Control
        Me.txtboxSerialport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtboxSerialport.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtboxSerialport.Location = New System.Drawing.Point(9, 40)
        Me.txtboxSerialport.Name = "txtboxSerialport"
        Me.txtboxSerialport.Size = New System.Drawing.Size(84, 15)
        Me.txtboxSerialport.TabIndex = 6
        Me.txtboxSerialport.Text = "シリアルポート"
        '
        'txtboxNTPServerList
        '
        Me.txtboxNTPServerList.BackColor = System.Drawing.SystemColors.Control
        Me.txtboxNTPServerList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtboxNTPServerList.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtboxNTPServerList.Location = New System.Drawing.Point(198, 40)
        Me.txtboxNTPServerList.Name = "txtboxNTPServerList"
        Me.txtboxNTPServerList.Size = New System.Drawing.Size(84, 15)
        Me.txtboxNTPServerList.TabIndex = 7
        Me.txtboxNTPServerList.Text = "NTPサーバー"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(277, 85)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 28)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(392, 85)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 28)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'formSetup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 138)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtboxNTPServerList)
        Me.Controls.Add(Me.txtboxSerialport)
        Me.Controls.Add(Me.cmbboxNTPServerList)
        Me.Controls.Add(Me.cmbboxSerialport)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbboxNTPServerList As System.Windows.Forms.ComboBox
    Friend WithEvents cmbboxSerialport As System.Windows.Forms.ComboBox
    Friend WithEvents txtboxSerialport As System.Windows.Forms.TextBox
    Friend WithEvents txtboxNTPServerList As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
