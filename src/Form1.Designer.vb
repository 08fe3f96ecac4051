<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Button_run = New System.Windows.Forms.Button
        Me.saki_fold_id = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button_end = New System.Windows.Forms.Button
        Me.Label_date = New System.Windows.Forms.Label
        Me.Label_saki_name = New System.Windows.Forms.Label
        Me.RadioButton_yp = New System.Windows.Forms.RadioButton
        Me.RadioButton_eb = New System.Windows.Forms.RadioButton
        Me.RadioButton_ep = New System.Windows.Forms.RadioButton
        Me.GroupBox_sel = New System.Windows.Forms.GroupBox
        Me.GroupBox_iko = New System.Windows.Forms.GroupBox
        Me.RadioButton_iko_r = New System.Windows.Forms.RadioButton
        Me.RadioButton_iko_w = New System.Windows.Forms.RadioButton
        Me.RadioButton_iko_wr = New System.Windows.Forms.RadioButton
        Me.Label_moto_password = New System.Windows.Forms.Label
        Me.moto_password = New System.Windows.Forms.TextBox
        Me.Label_moto_fold_id = New System.Windows.Forms.Label
        Me.moto_fold_id = New System.Windows.Forms.TextBox
        Me.Button_moto_file_id = New System.Windows.Forms.Button
        Me.Label_moto_csv_fold_id = New System.Windows.Forms.Label
        Me.moto_csv_fold_id = New System.Windows.Forms.TextBox
        Me.Button_moto_csv_id = New System.Windows.Forms.Button
        Me.GroupBox_inp = New System.Windows.Forms.GroupBox
        Me.GroupBox_sel.SuspendLayout()
        Me.GroupBox_iko.SuspendLayout()
        Me.GroupBox_inp.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_run
        '
        Me.Button_run.Location = New System.Drawing.Point(482, 228)
        Me.Button_run.Name = "Button_run"
        Me.Button_run.Size = New System.Drawing.Size(87, 23)
        Me.Button_run.TabIndex = 3
        Me.Button_run.Text = "実行"
        Me.Button_run.UseVisualStyleBackColor = True
        '
        'saki_fold_id
        '
        Me.saki_fold_id.Location = New System.Drawing.Point(120, 37)
        Me.saki_fold_id.MaxLength = 256
        Me.saki_fold_id.Name = "saki_fold_id"
        Me.saki_fold_id.Size = New System.Drawing.Size(365, 19)
        Me.saki_fold_id.TabIndex = 7
        Me.saki_fold_id.TabStop = False
        Me.saki_fold_id.Text = "C:\ゆうプリR"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "ゆうプリＲ"
        '
        'Button_end
        '
        Me.Button_end.Location = New System.Drawing.Point(14, 228)
        Me.Button_end.Name = "Button_end"
        Me.Button_end.Size = New System.Drawing.Size(65, 23)
        Me.Button_end.TabIndex = 4
        Me.Button_end.Text = "戻る"
        Me.Button_end.UseVisualStyleBackColor = True
        '
        'Label_date
        '
        Me.Label_date.AutoSize = True
        Me.Label_date.Location = New System.Drawing.Point(448, 9)
        Me.Label_date.Name = "Label_date"
        Me.Label_date.Size = New System.Drawing.Size(29, 12)
        Me.Label_date.TabIndex = 8
        Me.Label_date.Text = "日付"
        Me.Label_date.Visible = False
        '
        'Label_saki_name
        '
        Me.Label_saki_name.AutoSize = True
        Me.Label_saki_name.Location = New System.Drawing.Point(121, 19)
        Me.Label_saki_name.Name = "Label_saki_name"
        Me.Label_saki_name.Size = New System.Drawing.Size(91, 12)
        Me.Label_saki_name.TabIndex = 5
        Me.Label_saki_name.Text = "会員名　ＰＣ＿ＩＤ"
        '
        'RadioButton_yp
        '
        Me.RadioButton_yp.AutoSize = True
        Me.RadioButton_yp.Location = New System.Drawing.Point(24, 12)
        Me.RadioButton_yp.Name = "RadioButton_yp"
        Me.RadioButton_yp.Size = New System.Drawing.Size(56, 16)
        Me.RadioButton_yp.TabIndex = 0
        Me.RadioButton_yp.TabStop = True
        Me.RadioButton_yp.Text = "ゆうプリ"
        Me.RadioButton_yp.UseVisualStyleBackColor = True
        '
        'RadioButton_eb
        '
        Me.RadioButton_eb.AutoSize = True
        Me.RadioButton_eb.Location = New System.Drawing.Point(112, 12)
        Me.RadioButton_eb.Name = "RadioButton_eb"
        Me.RadioButton_eb.Size = New System.Drawing.Size(112, 16)
        Me.RadioButton_eb.TabIndex = 1
        Me.RadioButton_eb.TabStop = True
        Me.RadioButton_eb.Text = "e－発行Business"
        Me.RadioButton_eb.UseVisualStyleBackColor = True
        '
        'RadioButton_ep
        '
        Me.RadioButton_ep.AutoSize = True
        Me.RadioButton_ep.Location = New System.Drawing.Point(252, 12)
        Me.RadioButton_ep.Name = "RadioButton_ep"
        Me.RadioButton_ep.Size = New System.Drawing.Size(122, 16)
        Me.RadioButton_ep.TabIndex = 2
        Me.RadioButton_ep.TabStop = True
        Me.RadioButton_ep.Text = "e-発行Professional"
        Me.RadioButton_ep.UseVisualStyleBackColor = True
        '
        'GroupBox_sel
        '
        Me.GroupBox_sel.Controls.Add(Me.RadioButton_ep)
        Me.GroupBox_sel.Controls.Add(Me.RadioButton_eb)
        Me.GroupBox_sel.Controls.Add(Me.RadioButton_yp)
        Me.GroupBox_sel.Location = New System.Drawing.Point(19, 186)
        Me.GroupBox_sel.Name = "GroupBox_sel"
        Me.GroupBox_sel.Size = New System.Drawing.Size(395, 32)
        Me.GroupBox_sel.TabIndex = 2
        Me.GroupBox_sel.TabStop = False
        Me.GroupBox_sel.Text = "選択"
        '
        'GroupBox_iko
        '
        Me.GroupBox_iko.Controls.Add(Me.RadioButton_iko_r)
        Me.GroupBox_iko.Controls.Add(Me.RadioButton_iko_w)
        Me.GroupBox_iko.Controls.Add(Me.RadioButton_iko_wr)
        Me.GroupBox_iko.Location = New System.Drawing.Point(19, 65)
        Me.GroupBox_iko.Name = "GroupBox_iko"
        Me.GroupBox_iko.Size = New System.Drawing.Size(466, 32)
        Me.GroupBox_iko.TabIndex = 0
        Me.GroupBox_iko.TabStop = False
        Me.GroupBox_iko.Text = "移行方法選択"
        '
        'RadioButton_iko_r
        '
        Me.RadioButton_iko_r.AutoSize = True
        Me.RadioButton_iko_r.Location = New System.Drawing.Point(345, 12)
        Me.RadioButton_iko_r.Name = "RadioButton_iko_r"
        Me.RadioButton_iko_r.Size = New System.Drawing.Size(98, 16)
        Me.RadioButton_iko_r.TabIndex = 2
        Me.RadioButton_iko_r.TabStop = True
        Me.RadioButton_iko_r.Text = "ゆうプリRへ取込"
        Me.RadioButton_iko_r.UseVisualStyleBackColor = True
        '
        'RadioButton_iko_w
        '
        Me.RadioButton_iko_w.AutoSize = True
        Me.RadioButton_iko_w.Location = New System.Drawing.Point(220, 12)
        Me.RadioButton_iko_w.Name = "RadioButton_iko_w"
        Me.RadioButton_iko_w.Size = New System.Drawing.Size(101, 16)
        Me.RadioButton_iko_w.TabIndex = 1
        Me.RadioButton_iko_w.TabStop = True
        Me.RadioButton_iko_w.Text = "移行元から出力"
        Me.RadioButton_iko_w.UseVisualStyleBackColor = True
        '
        'RadioButton_iko_wr
        '
        Me.RadioButton_iko_wr.AutoSize = True
        Me.RadioButton_iko_wr.Location = New System.Drawing.Point(24, 12)
        Me.RadioButton_iko_wr.Name = "RadioButton_iko_wr"
        Me.RadioButton_iko_wr.Size = New System.Drawing.Size(176, 16)
        Me.RadioButton_iko_wr.TabIndex = 0
        Me.RadioButton_iko_wr.TabStop = True
        Me.RadioButton_iko_wr.Text = "移行元からゆうプリRへ直接移行"
        Me.RadioButton_iko_wr.UseVisualStyleBackColor = True
        '
        'Label_moto_password
        '
        Me.Label_moto_password.AutoSize = True
        Me.Label_moto_password.Location = New System.Drawing.Point(6, 38)
        Me.Label_moto_password.Name = "Label_moto_password"
        Me.Label_moto_password.Size = New System.Drawing.Size(52, 12)
        Me.Label_moto_password.TabIndex = 6
        Me.Label_moto_password.Text = "パスワード"
        '
        'moto_password
        '
        Me.moto_password.Location = New System.Drawing.Point(100, 36)
        Me.moto_password.MaxLength = 256
        Me.moto_password.Name = "moto_password"
        Me.moto_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.moto_password.Size = New System.Drawing.Size(199, 19)
        Me.moto_password.TabIndex = 2
        Me.moto_password.Text = "password"
        '
        'Label_moto_fold_id
        '
        Me.Label_moto_fold_id.AutoSize = True
        Me.Label_moto_fold_id.Location = New System.Drawing.Point(7, 17)
        Me.Label_moto_fold_id.Name = "Label_moto_fold_id"
        Me.Label_moto_fold_id.Size = New System.Drawing.Size(41, 12)
        Me.Label_moto_fold_id.TabIndex = 5
        Me.Label_moto_fold_id.Text = "移行元"
        '
        'moto_fold_id
        '
        Me.moto_fold_id.Location = New System.Drawing.Point(100, 14)
        Me.moto_fold_id.MaxLength = 256
        Me.moto_fold_id.Name = "moto_fold_id"
        Me.moto_fold_id.Size = New System.Drawing.Size(366, 19)
        Me.moto_fold_id.TabIndex = 0
        Me.moto_fold_id.Text = "C:\ゆうパックプリント\V4.1\Database\userdata.mdb"
        '
        'Button_moto_file_id
        '
        Me.Button_moto_file_id.Location = New System.Drawing.Point(466, 12)
        Me.Button_moto_file_id.Name = "Button_moto_file_id"
        Me.Button_moto_file_id.Size = New System.Drawing.Size(75, 23)
        Me.Button_moto_file_id.TabIndex = 1
        Me.Button_moto_file_id.Text = "参照"
        Me.Button_moto_file_id.UseVisualStyleBackColor = True
        '
        'Label_moto_csv_fold_id
        '
        Me.Label_moto_csv_fold_id.AutoSize = True
        Me.Label_moto_csv_fold_id.Location = New System.Drawing.Point(7, 59)
        Me.Label_moto_csv_fold_id.Name = "Label_moto_csv_fold_id"
        Me.Label_moto_csv_fold_id.Size = New System.Drawing.Size(76, 12)
        Me.Label_moto_csv_fold_id.TabIndex = 7
        Me.Label_moto_csv_fold_id.Text = "出力先フォルダ"
        '
        'moto_csv_fold_id
        '
        Me.moto_csv_fold_id.Location = New System.Drawing.Point(100, 56)
        Me.moto_csv_fold_id.MaxLength = 256
        Me.moto_csv_fold_id.Name = "moto_csv_fold_id"
        Me.moto_csv_fold_id.Size = New System.Drawing.Size(366, 19)
        Me.moto_csv_fold_id.TabIndex = 3
        Me.moto_csv_fold_id.Text = "C:\ゆうパックプリント\V4.1\Database"
        '
        'Button_moto_csv_id
        '
        Me.Button_moto_csv_id.Location = New System.Drawing.Point(466, 54)
        Me.Button_moto_csv_id.Name = "Button_moto_csv_id"
        Me.Button_moto_csv_id.Size = New System.Drawing.Size(75, 23)
        Me.Button_moto_csv_id.TabIndex = 4
        Me.Button_moto_csv_id.Text = "参照"
        Me.Button_moto_csv_id.UseVisualStyleBackColor = True
        '
        'GroupBox_inp
        '
        Me.GroupBox_inp.Controls.Add(Me.Button_moto_csv_id)
        Me.GroupBox_inp.Controls.Add(Me.moto_csv_fold_id)
        Me.GroupBox_inp.Controls.Add(Me.Label_moto_csv_fold_id)
        Me.GroupBox_inp.Controls.Add(Me.Button_moto_file_id)
        Me.GroupBox_inp.Controls.Add(Me.moto_fold_id)
        Me.GroupBox_inp.Controls.Add(Me.Label_moto_fold_id)
        Me.GroupBox_inp.Controls.Add(Me.moto_password)
        Me.GroupBox_inp.Controls.Add(Me.Label_moto_password)
        Me.GroupBox_inp.Location = New System.Drawing.Point(19, 101)
        Me.GroupBox_inp.Name = "GroupBox_inp"
        Me.GroupBox_inp.Size = New System.Drawing.Size(550, 83)
        Me.GroupBox_inp.TabIndex = 1
        Me.GroupBox_inp.TabStop = False
        Me.GroupBox_inp.Text = "指定"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(591, 258)
        Me.Controls.Add(Me.GroupBox_inp)
        Me.Controls.Add(Me.GroupBox_iko)
        Me.Controls.Add(Me.GroupBox_sel)
        Me.Controls.Add(Me.Label_saki_name)
        Me.Controls.Add(Me.Label_date)
        Me.Controls.Add(Me.Button_end)
        Me.Controls.Add(Me.saki_fold_id)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button_run)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ゆうプリＲ"
        Me.GroupBox_sel.ResumeLayout(False)
        Me.GroupBox_sel.PerformLayout()
        Me.GroupBox_iko.ResumeLayout(False)
        Me.GroupBox_iko.PerformLayout()
        Me.GroupBox_inp.ResumeLayout(False)
        Me.GroupBox_inp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_run As System.Windows.Forms.Button
    Friend WithEvents saki_fold_id As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_end As System.Windows.Forms.Button
    Friend WithEvents Label_date As System.Windows.Forms.Label
    Friend WithEvents Label_saki_name As System.Windows.Forms.Label
    Friend WithEvents RadioButton_yp As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_eb As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ep As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox_sel As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_iko As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_iko_r As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_iko_w As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_iko_wr As System.Windows.Forms.RadioButton
    Friend WithEvents Label_moto_password As System.Windows.Forms.Label
    Friend WithEvents moto_password As System.Windows.Forms.TextBox
    Friend WithEvents Label_moto_fold_id As System.Windows.Forms.Label
    Friend WithEvents moto_fold_id As System.Windows.Forms.TextBox
    Friend WithEvents Button_moto_file_id As System.Windows.Forms.Button
    Friend WithEvents Label_moto_csv_fold_id As System.Windows.Forms.Label
    Friend WithEvents moto_csv_fold_id As System.Windows.Forms.TextBox
    Friend WithEvents Button_moto_csv_id As System.Windows.Forms.Button
    Friend WithEvents GroupBox_inp As System.Windows.Forms.GroupBox

End Class
