<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnBackup = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnNG = New System.Windows.Forms.Button
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lbl2 = New System.Windows.Forms.Label
        Me.rbtn1_1 = New System.Windows.Forms.RadioButton
        Me.rbtn1_2 = New System.Windows.Forms.RadioButton
        Me.pnl1 = New System.Windows.Forms.Panel
        Me.pnl2 = New System.Windows.Forms.Panel
        Me.rbtn2_2 = New System.Windows.Forms.RadioButton
        Me.rbtn2_1 = New System.Windows.Forms.RadioButton
        Me.pnlSubOpt = New System.Windows.Forms.Panel
        Me.pnl1.SuspendLayout()
        Me.pnl2.SuspendLayout()
        Me.pnlSubOpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBackup
        '
        Me.btnBackup.Location = New System.Drawing.Point(21, 128)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(96, 23)
        Me.btnBackup.TabIndex = 5
        Me.btnBackup.Text = "バックアップ設定"
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(173, 128)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnNG
        '
        Me.btnNG.Location = New System.Drawing.Point(249, 128)
        Me.btnNG.Name = "btnNG"
        Me.btnNG.Size = New System.Drawing.Size(70, 23)
        Me.btnNG.TabIndex = 4
        Me.btnNG.Text = "キャンセル"
        Me.btnNG.UseVisualStyleBackColor = True
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(21, 9)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(204, 12)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Windows起動時にバックアップを実行する。"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(12, 9)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(254, 12)
        Me.lbl2.TabIndex = 0
        Me.lbl2.Text = "Windows起動時のバックアップをユーザーに確認する。"
        '
        'rbtn1_1
        '
        Me.rbtn1_1.AutoSize = True
        Me.rbtn1_1.Location = New System.Drawing.Point(14, 3)
        Me.rbtn1_1.Name = "rbtn1_1"
        Me.rbtn1_1.Size = New System.Drawing.Size(42, 16)
        Me.rbtn1_1.TabIndex = 0
        Me.rbtn1_1.TabStop = True
        Me.rbtn1_1.Text = "する"
        Me.rbtn1_1.UseVisualStyleBackColor = True
        '
        'rbtn1_2
        '
        Me.rbtn1_2.AutoSize = True
        Me.rbtn1_2.Location = New System.Drawing.Point(112, 3)
        Me.rbtn1_2.Name = "rbtn1_2"
        Me.rbtn1_2.Size = New System.Drawing.Size(52, 16)
        Me.rbtn1_2.TabIndex = 1
        Me.rbtn1_2.TabStop = True
        Me.rbtn1_2.Text = "しない"
        Me.rbtn1_2.UseVisualStyleBackColor = True
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.rbtn1_2)
        Me.pnl1.Controls.Add(Me.rbtn1_1)
        Me.pnl1.Location = New System.Drawing.Point(99, 24)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(220, 31)
        Me.pnl1.TabIndex = 1
        '
        'pnl2
        '
        Me.pnl2.Controls.Add(Me.rbtn2_2)
        Me.pnl2.Controls.Add(Me.rbtn2_1)
        Me.pnl2.Location = New System.Drawing.Point(90, 24)
        Me.pnl2.Name = "pnl2"
        Me.pnl2.Size = New System.Drawing.Size(220, 31)
        Me.pnl2.TabIndex = 1
        '
        'rbtn2_2
        '
        Me.rbtn2_2.AutoSize = True
        Me.rbtn2_2.Location = New System.Drawing.Point(112, 3)
        Me.rbtn2_2.Name = "rbtn2_2"
        Me.rbtn2_2.Size = New System.Drawing.Size(52, 16)
        Me.rbtn2_2.TabIndex = 1
        Me.rbtn2_2.TabStop = True
        Me.rbtn2_2.Text = "しない"
        Me.rbtn2_2.UseVisualStyleBackColor = True
        '
        'rbtn2_1
        '
        Me.rbtn2_1.AutoSize = True
        Me.rbtn2_1.Location = New System.Drawing.Point(14, 3)
        Me.rbtn2_1.Name = "rbtn2_1"
        Me.rbtn2_1.Size = New System.Drawing.Size(42, 16)
        Me.rbtn2_1.TabIndex = 0
        Me.rbtn2_1.TabStop = True
        Me.rbtn2_1.Text = "する"
        Me.rbtn2_1.UseVisualStyleBackColor = True
        '
        'pnlSubOpt
        '
        Me.pnlSubOpt.Controls.Add(Me.lbl2)
        Me.pnlSubOpt.Controls.Add(Me.pnl2)
        Me.pnlSubOpt.Location = New System.Drawing.Point(9, 61)
        Me.pnlSubOpt.Name = "pnlSubOpt"
        Me.pnlSubOpt.Size = New System.Drawing.Size(310, 61)
        Me.pnlSubOpt.TabIndex = 2
        '
        'frmOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 159)
        Me.Controls.Add(Me.pnlSubOpt)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.btnNG)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBackup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.Text = "Option_A-BackUp"
        Me.pnl1.ResumeLayout(False)
        Me.pnl1.PerformLayout()
        Me.pnl2.ResumeLayout(False)
        Me.pnl2.PerformLayout()
        Me.pnlSubOpt.ResumeLayout(False)
        Me.pnlSubOpt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnNG As System.Windows.Forms.Button
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents rbtn1_1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn1_2 As System.Windows.Forms.RadioButton
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents pnl2 As System.Windows.Forms.Panel
    Friend WithEvents rbtn2_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn2_1 As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSubOpt As System.Windows.Forms.Panel
End Class
