<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_disp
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
        Me.label_dial = New System.Windows.Forms.Label()
        Me.rb_default = New System.Windows.Forms.RadioButton()
        Me.rb_184 = New System.Windows.Forms.RadioButton()
        Me.rb_186 = New System.Windows.Forms.RadioButton()
        Me.button_ok = New System.Windows.Forms.Button()
        Me.button_cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'label_dial
        '
        Me.label_dial.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.label_dial.Location = New System.Drawing.Point(14, 13)
        Me.label_dial.Name = "label_dial"
        Me.label_dial.Size = New System.Drawing.Size(358, 66)
        Me.label_dial.TabIndex = 0
        Me.label_dial.Text = "undefined"
        '
        'rb_default
        '
        Me.rb_default.AutoSize = True
        Me.rb_default.Checked = True
        Me.rb_default.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_default.Location = New System.Drawing.Point(16, 82)
        Me.rb_default.Name = "rb_default"
        Me.rb_default.Size = New System.Drawing.Size(107, 20)
        Me.rb_default.TabIndex = 1
        Me.rb_default.TabStop = True
        Me.rb_default.Text = "そのまま発信"
        Me.rb_default.UseVisualStyleBackColor = True
        '
        'rb_184
        '
        Me.rb_184.AutoSize = True
        Me.rb_184.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_184.Location = New System.Drawing.Point(17, 108)
        Me.rb_184.Name = "rb_184"
        Me.rb_184.Size = New System.Drawing.Size(133, 20)
        Me.rb_184.TabIndex = 2
        Me.rb_184.Text = "184をつけて発信"
        Me.rb_184.UseVisualStyleBackColor = True
        '
        'rb_186
        '
        Me.rb_186.AutoSize = True
        Me.rb_186.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rb_186.Location = New System.Drawing.Point(17, 134)
        Me.rb_186.Name = "rb_186"
        Me.rb_186.Size = New System.Drawing.Size(133, 20)
        Me.rb_186.TabIndex = 3
        Me.rb_186.Text = "186をつけて発信"
        Me.rb_186.UseVisualStyleBackColor = True
        '
        'button_ok
        '
        Me.button_ok.BackColor = System.Drawing.SystemColors.Control
        Me.button_ok.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.button_ok.Location = New System.Drawing.Point(99, 175)
        Me.button_ok.Name = "button_ok"
        Me.button_ok.Size = New System.Drawing.Size(90, 29)
        Me.button_ok.TabIndex = 4
        Me.button_ok.Text = "OK"
        Me.button_ok.UseVisualStyleBackColor = False
        '
        'button_cancel
        '
        Me.button_cancel.BackColor = System.Drawing.SystemColors.Control
        Me.button_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.button_cancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.button_cancel.Location = New System.Drawing.Point(195, 175)
        Me.button_cancel.Name = "button_cancel"
        Me.button_cancel.Size = New System.Drawing.Size(90, 29)
        Me.button_cancel.TabIndex = 5
        Me.button_cancel.Text = "キャンセル"
        Me.button_cancel.UseVisualStyleBackColor = False
        '
        'form_disp
        '
        Me.AcceptButton = Me.button_ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.button_cancel
        Me.ClientSize = New System.Drawing.Size(384, 217)
        Me.Controls.Add(Me.button_cancel)
        Me.Controls.Add(Me.button_ok)
        Me.Controls.Add(Me.rb_186)
        Me.Controls.Add(Me.rb_184)
        Me.Controls.Add(Me.rb_default)
        Me.Controls.Add(Me.label_dial)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "form_disp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Click to Call"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label_dial As System.Windows.Forms.Label
    Friend WithEvents rb_default As System.Windows.Forms.RadioButton
    Friend WithEvents rb_186 As System.Windows.Forms.RadioButton
    Friend WithEvents button_ok As System.Windows.Forms.Button
    Friend WithEvents button_cancel As System.Windows.Forms.Button
    Friend WithEvents rb_184 As System.Windows.Forms.RadioButton

End Class
