<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl1 = New System.Windows.Forms.Label
        Me.btnMotoRefe = New System.Windows.Forms.Button
        Me.btnMotoAdd = New System.Windows.Forms.Button
        Me.txtMoto = New System.Windows.Forms.TextBox
        Me.lstMoto = New System.Windows.Forms.ListBox
        Me.btnDel = New System.Windows.Forms.Button
        Me.txtSaki = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbtn1_2 = New System.Windows.Forms.RadioButton
        Me.rbtn1_1 = New System.Windows.Forms.RadioButton
        Me.gboxMotopath = New System.Windows.Forms.GroupBox
        Me.gboxSakipath = New System.Windows.Forms.GroupBox
        Me.btnSakiRefe = New System.Windows.Forms.Button
        Me.lbl2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnNG = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.gboxMotopath.SuspendLayout()
        Me.gboxSakipath.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.ForeColor = System.Drawing.Color.Red
        Me.lbl1.Location = New System.Drawing.Point(20, 15)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(265, 12)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "実行時にコピーしたいフォルダをリストに登録してください。"
        '
        'btnMotoRefe
        '
        Me.btnMotoRefe.Location = New System.Drawing.Point(5, 38)
        Me.btnMotoRefe.Name = "btnMotoRefe"
        Me.btnMotoRefe.Size = New System.Drawing.Size(42, 23)
        Me.btnMotoRefe.TabIndex = 1
        Me.btnMotoRefe.Text = "参照"
        Me.btnMotoRefe.UseVisualStyleBackColor = True
        '
        'btnMotoAdd
        '
        Me.btnMotoAdd.Location = New System.Drawing.Point(601, 38)
        Me.btnMotoAdd.Name = "btnMotoAdd"
        Me.btnMotoAdd.Size = New System.Drawing.Size(96, 23)
        Me.btnMotoAdd.TabIndex = 3
        Me.btnMotoAdd.Text = "リストに追加"
        Me.btnMotoAdd.UseVisualStyleBackColor = True
        '
        'txtMoto
        '
        Me.txtMoto.Location = New System.Drawing.Point(53, 40)
        Me.txtMoto.Name = "txtMoto"
        Me.txtMoto.Size = New System.Drawing.Size(542, 19)
        Me.txtMoto.TabIndex = 2
        '
        'lstMoto
        '
        Me.lstMoto.FormattingEnabled = True
        Me.lstMoto.ItemHeight = 12
        Me.lstMoto.Location = New System.Drawing.Point(53, 65)
        Me.lstMoto.Name = "lstMoto"
        Me.lstMoto.Size = New System.Drawing.Size(644, 148)
        Me.lstMoto.Sorted = True
        Me.lstMoto.TabIndex = 4
        '
        'btnDel
        '
        Me.btnDel.Location = New System.Drawing.Point(601, 219)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(96, 23)
        Me.btnDel.TabIndex = 5
        Me.btnDel.Text = "リストから削除"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'txtSaki
        '
        Me.txtSaki.Location = New System.Drawing.Point(53, 44)
        Me.txtSaki.Name = "txtSaki"
        Me.txtSaki.Size = New System.Drawing.Size(648, 19)
        Me.txtSaki.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbtn1_2)
        Me.Panel1.Controls.Add(Me.rbtn1_1)
        Me.Panel1.Location = New System.Drawing.Point(6, 72)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(411, 73)
        Me.Panel1.TabIndex = 3
        '
        'rbtn1_2
        '
        Me.rbtn1_2.AutoSize = True
        Me.rbtn1_2.Location = New System.Drawing.Point(47, 37)
        Me.rbtn1_2.Name = "rbtn1_2"
        Me.rbtn1_2.Size = New System.Drawing.Size(249, 28)
        Me.rbtn1_2.TabIndex = 1
        Me.rbtn1_2.TabStop = True
        Me.rbtn1_2.Text = "バックアップ実行時に保存先フォルダをクリアする。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（最新バックアップデータのみ保存）"
        Me.rbtn1_2.UseVisualStyleBackColor = True
        '
        'rbtn1_1
        '
        Me.rbtn1_1.AutoSize = True
        Me.rbtn1_1.Location = New System.Drawing.Point(47, 3)
        Me.rbtn1_1.Name = "rbtn1_1"
        Me.rbtn1_1.Size = New System.Drawing.Size(281, 28)
        Me.rbtn1_1.TabIndex = 0
        Me.rbtn1_1.TabStop = True
        Me.rbtn1_1.Text = "バックアップ実行時、フォルダ名に実行日時を追加する。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（全てのバックアップデータを残して保存）"
        Me.rbtn1_1.UseVisualStyleBackColor = True
        '
        'gboxMotopath
        '
        Me.gboxMotopath.Controls.Add(Me.lbl1)
        Me.gboxMotopath.Controls.Add(Me.btnMotoRefe)
        Me.gboxMotopath.Controls.Add(Me.btnMotoAdd)
        Me.gboxMotopath.Controls.Add(Me.btnDel)
        Me.gboxMotopath.Controls.Add(Me.txtMoto)
        Me.gboxMotopath.Controls.Add(Me.lstMoto)
        Me.gboxMotopath.Location = New System.Drawing.Point(12, 12)
        Me.gboxMotopath.Name = "gboxMotopath"
        Me.gboxMotopath.Size = New System.Drawing.Size(707, 251)
        Me.gboxMotopath.TabIndex = 0
        Me.gboxMotopath.TabStop = False
        Me.gboxMotopath.Text = "バックアップ元フォルダ"
        '
        'gboxSakipath
        '
        Me.gboxSakipath.Controls.Add(Me.btnSakiRefe)
        Me.gboxSakipath.Controls.Add(Me.lbl2)
        Me.gboxSakipath.Controls.Add(Me.Panel1)
        Me.gboxSakipath.Controls.Add(Me.txtSaki)
        Me.gboxSakipath.Location = New System.Drawing.Point(12, 269)
        Me.gboxSakipath.Name = "gboxSakipath"
        Me.gboxSakipath.Size = New System.Drawing.Size(707, 150)
        Me.gboxSakipath.TabIndex = 1
        Me.gboxSakipath.TabStop = False
        Me.gboxSakipath.Text = "バックアップ先フォルダ"
        '
        'btnSakiRefe
        '
        Me.btnSakiRefe.Location = New System.Drawing.Point(5, 42)
        Me.btnSakiRefe.Name = "btnSakiRefe"
        Me.btnSakiRefe.Size = New System.Drawing.Size(42, 23)
        Me.btnSakiRefe.TabIndex = 1
        Me.btnSakiRefe.Text = "参照"
        Me.btnSakiRefe.UseVisualStyleBackColor = True
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.ForeColor = System.Drawing.Color.Red
        Me.lbl2.Location = New System.Drawing.Point(20, 15)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(267, 24)
        Me.lbl2.TabIndex = 0
        Me.lbl2.Text = "コピー先フォルダを指定してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "コピー先フォルダは別ドライブを指定する必要があります。"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(554, 425)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnNG
        '
        Me.btnNG.Location = New System.Drawing.Point(635, 425)
        Me.btnNG.Name = "btnNG"
        Me.btnNG.Size = New System.Drawing.Size(75, 23)
        Me.btnNG.TabIndex = 3
        Me.btnNG.Text = "キャンセル"
        Me.btnNG.UseVisualStyleBackColor = True
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(726, 451)
        Me.Controls.Add(Me.btnNG)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gboxSakipath)
        Me.Controls.Add(Me.gboxMotopath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.Text = "バックアップ設定"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gboxMotopath.ResumeLayout(False)
        Me.gboxMotopath.PerformLayout()
        Me.gboxSakipath.ResumeLayout(False)
        Me.gboxSakipath.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents btnMotoRefe As System.Windows.Forms.Button
    Friend WithEvents btnMotoAdd As System.Windows.Forms.Button
    Friend WithEvents txtMoto As System.Windows.Forms.TextBox
    Friend WithEvents lstMoto As System.Windows.Forms.ListBox
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents txtSaki As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbtn1_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtn1_1 As System.Windows.Forms.RadioButton
    Friend WithEvents gboxMotopath As System.Windows.Forms.GroupBox
    Friend WithEvents gboxSakipath As System.Windows.Forms.GroupBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents btnSakiRefe As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnNG As System.Windows.Forms.Button
End Class
