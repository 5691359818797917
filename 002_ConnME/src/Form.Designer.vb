<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form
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
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblIp3 = New System.Windows.Forms.Label
        Me.LblIp2 = New System.Windows.Forms.Label
        Me.LblIp1 = New System.Windows.Forms.Label
        Me.TxtIp4 = New System.Windows.Forms.TextBox
        Me.TxtIp3 = New System.Windows.Forms.TextBox
        Me.TxtIp2 = New System.Windows.Forms.TextBox
        Me.TxtIp1 = New System.Windows.Forms.TextBox
        Me.TxtPw = New System.Windows.Forms.TextBox
        Me.TxtId = New System.Windows.Forms.TextBox
        Me.TxtPort = New System.Windows.Forms.TextBox
        Me.LblIp4 = New System.Windows.Forms.Label
        Me.LblPw = New System.Windows.Forms.Label
        Me.LblId = New System.Windows.Forms.Label
        Me.LblPort = New System.Windows.Forms.Label
        Me.LblIp = New System.Windows.Forms.Label
        Me.BtnReset = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblIp3)
        Me.GroupBox1.Controls.Add(Me.LblIp2)
        Me.GroupBox1.Controls.Add(Me.LblIp1)
        Me.GroupBox1.Controls.Add(Me.TxtIp4)
        Me.GroupBox1.Controls.Add(Me.TxtIp3)
        Me.GroupBox1.Controls.Add(Me.TxtIp2)
        Me.GroupBox1.Controls.Add(Me.TxtIp1)
        Me.GroupBox1.Controls.Add(Me.TxtPw)
        Me.GroupBox1.Controls.Add(Me.TxtId)
        Me.GroupBox1.Controls.Add(Me.TxtPort)
        Me.GroupBox1.Controls.Add(Me.LblIp4)
        Me.GroupBox1.Controls.Add(Me.LblPw)
        Me.GroupBox1.Controls.Add(Me.LblId)
        Me.GroupBox1.Controls.Add(Me.LblPort)
        Me.GroupBox1.Controls.Add(Me.LblIp)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(350, 173)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'LblIp3
        '
        Me.LblIp3.AutoSize = True
        Me.LblIp3.BackColor = System.Drawing.Color.White
        Me.LblIp3.Location = New System.Drawing.Point(283, 27)
        Me.LblIp3.Name = "LblIp3"
        Me.LblIp3.Size = New System.Drawing.Size(7, 12)
        Me.LblIp3.TabIndex = 14
        Me.LblIp3.Text = "."
        '
        'LblIp2
        '
        Me.LblIp2.AutoSize = True
        Me.LblIp2.BackColor = System.Drawing.Color.White
        Me.LblIp2.Location = New System.Drawing.Point(248, 27)
        Me.LblIp2.Name = "LblIp2"
        Me.LblIp2.Size = New System.Drawing.Size(7, 12)
        Me.LblIp2.TabIndex = 13
        Me.LblIp2.Text = "."
        '
        'LblIp1
        '
        Me.LblIp1.AutoSize = True
        Me.LblIp1.BackColor = System.Drawing.Color.White
        Me.LblIp1.Location = New System.Drawing.Point(213, 27)
        Me.LblIp1.Name = "LblIp1"
        Me.LblIp1.Size = New System.Drawing.Size(7, 12)
        Me.LblIp1.TabIndex = 12
        Me.LblIp1.Text = "."
        '
        'TxtIp4
        '
        Me.TxtIp4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIp4.Location = New System.Drawing.Point(290, 29)
        Me.TxtIp4.MaxLength = 3
        Me.TxtIp4.Name = "TxtIp4"
        Me.TxtIp4.Size = New System.Drawing.Size(28, 12)
        Me.TxtIp4.TabIndex = 8
        Me.TxtIp4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtIp3
        '
        Me.TxtIp3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIp3.Location = New System.Drawing.Point(255, 29)
        Me.TxtIp3.MaxLength = 3
        Me.TxtIp3.Name = "TxtIp3"
        Me.TxtIp3.Size = New System.Drawing.Size(28, 12)
        Me.TxtIp3.TabIndex = 7
        Me.TxtIp3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtIp2
        '
        Me.TxtIp2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIp2.Location = New System.Drawing.Point(220, 29)
        Me.TxtIp2.MaxLength = 3
        Me.TxtIp2.Name = "TxtIp2"
        Me.TxtIp2.Size = New System.Drawing.Size(28, 12)
        Me.TxtIp2.TabIndex = 6
        Me.TxtIp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtIp1
        '
        Me.TxtIp1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIp1.Location = New System.Drawing.Point(185, 29)
        Me.TxtIp1.MaxLength = 3
        Me.TxtIp1.Name = "TxtIp1"
        Me.TxtIp1.Size = New System.Drawing.Size(28, 12)
        Me.TxtIp1.TabIndex = 5
        Me.TxtIp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtPw
        '
        Me.TxtPw.Location = New System.Drawing.Point(180, 130)
        Me.TxtPw.MaxLength = 4
        Me.TxtPw.Name = "TxtPw"
        Me.TxtPw.Size = New System.Drawing.Size(142, 19)
        Me.TxtPw.TabIndex = 11
        '
        'TxtId
        '
        Me.TxtId.Location = New System.Drawing.Point(180, 95)
        Me.TxtId.MaxLength = 4
        Me.TxtId.Name = "TxtId"
        Me.TxtId.Size = New System.Drawing.Size(142, 19)
        Me.TxtId.TabIndex = 10
        '
        'TxtPort
        '
        Me.TxtPort.Location = New System.Drawing.Point(180, 60)
        Me.TxtPort.MaxLength = 5
        Me.TxtPort.Name = "TxtPort"
        Me.TxtPort.Size = New System.Drawing.Size(142, 19)
        Me.TxtPort.TabIndex = 9
        '
        'LblIp4
        '
        Me.LblIp4.BackColor = System.Drawing.Color.White
        Me.LblIp4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblIp4.Location = New System.Drawing.Point(180, 25)
        Me.LblIp4.Name = "LblIp4"
        Me.LblIp4.Size = New System.Drawing.Size(142, 19)
        Me.LblIp4.TabIndex = 4
        '
        'LblPw
        '
        Me.LblPw.AutoSize = True
        Me.LblPw.Location = New System.Drawing.Point(15, 130)
        Me.LblPw.Name = "LblPw"
        Me.LblPw.Size = New System.Drawing.Size(123, 12)
        Me.LblPw.TabIndex = 3
        Me.LblPw.Text = "利用電話機の暗証番号"
        '
        'LblId
        '
        Me.LblId.AutoSize = True
        Me.LblId.Location = New System.Drawing.Point(15, 95)
        Me.LblId.Name = "LblId"
        Me.LblId.Size = New System.Drawing.Size(123, 12)
        Me.LblId.TabIndex = 2
        Me.LblId.Text = "利用電話機の内線番号"
        '
        'LblPort
        '
        Me.LblPort.AutoSize = True
        Me.LblPort.Location = New System.Drawing.Point(15, 60)
        Me.LblPort.Name = "LblPort"
        Me.LblPort.Size = New System.Drawing.Size(117, 12)
        Me.LblPort.TabIndex = 1
        Me.LblPort.Text = "主装置ポート番号設定"
        '
        'LblIp
        '
        Me.LblIp.AutoSize = True
        Me.LblIp.Location = New System.Drawing.Point(15, 25)
        Me.LblIp.Name = "LblIp"
        Me.LblIp.Size = New System.Drawing.Size(111, 12)
        Me.LblIp.TabIndex = 0
        Me.LblIp.Text = "主装置IPアドレス設定"
        '
        'BtnReset
        '
        Me.BtnReset.Location = New System.Drawing.Point(89, 201)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.Size = New System.Drawing.Size(87, 23)
        Me.BtnReset.TabIndex = 15
        Me.BtnReset.Text = "元に戻す"
        Me.BtnReset.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(182, 201)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(87, 23)
        Me.BtnOk.TabIndex = 16
        Me.BtnOk.Text = "設定"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(275, 201)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(87, 23)
        Me.BtnCancel.TabIndex = 17
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 236)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.BtnReset)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Click to Call Add-on 主装置通信設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtPw As System.Windows.Forms.TextBox
    Friend WithEvents TxtId As System.Windows.Forms.TextBox
    Friend WithEvents TxtPort As System.Windows.Forms.TextBox
    Friend WithEvents LblIp4 As System.Windows.Forms.Label
    Friend WithEvents LblPw As System.Windows.Forms.Label
    Friend WithEvents LblId As System.Windows.Forms.Label
    Friend WithEvents LblPort As System.Windows.Forms.Label
    Friend WithEvents LblIp As System.Windows.Forms.Label
    Friend WithEvents TxtIp4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtIp3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtIp2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtIp1 As System.Windows.Forms.TextBox
    Friend WithEvents LblIp3 As System.Windows.Forms.Label
    Friend WithEvents LblIp2 As System.Windows.Forms.Label
    Friend WithEvents LblIp1 As System.Windows.Forms.Label
    Friend WithEvents BtnReset As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
