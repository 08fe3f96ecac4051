<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_dsp = New System.Windows.Forms.Label
        Me.Label_run_msg = New System.Windows.Forms.Label
        Me.Button_cancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label_dsp
        '
        Me.Label_dsp.AutoSize = True
        Me.Label_dsp.Location = New System.Drawing.Point(14, 12)
        Me.Label_dsp.Name = "Label_dsp"
        Me.Label_dsp.Size = New System.Drawing.Size(41, 12)
        Me.Label_dsp.TabIndex = 0
        Me.Label_dsp.Text = "処理中"
        '
        'Label_run_msg
        '
        Me.Label_run_msg.AutoSize = True
        Me.Label_run_msg.Location = New System.Drawing.Point(14, 36)
        Me.Label_run_msg.Name = "Label_run_msg"
        Me.Label_run_msg.Size = New System.Drawing.Size(0, 12)
        Me.Label_run_msg.TabIndex = 1
        '
        'Button_cancel
        '
        Me.Button_cancel.Location = New System.Drawing.Point(300, 60)
        Me.Button_cancel.Name = "Button_cancel"
        Me.Button_cancel.Size = New System.Drawing.Size(65, 23)
        Me.Button_cancel.TabIndex = 2
        Me.Button_cancel.Text = "中止"
        Me.Button_cancel.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(380, 104)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_cancel)
        Me.Controls.Add(Me.Label_run_msg)
        Me.Controls.Add(Me.Label_dsp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "移行処理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_dsp As System.Windows.Forms.Label
    Friend WithEvents Label_run_msg As System.Windows.Forms.Label
    Friend WithEvents Button_cancel As System.Windows.Forms.Button

End Class
