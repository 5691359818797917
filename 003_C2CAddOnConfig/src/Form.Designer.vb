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
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.RdiAddOn1 = New System.Windows.Forms.RadioButton
        Me.RdiAddOn2 = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RdiImage2 = New System.Windows.Forms.RadioButton
        Me.RdiImage1 = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RdiVoice1 = New System.Windows.Forms.RadioButton
        Me.RdiVoice2 = New System.Windows.Forms.RadioButton
        Me.LblDigit = New System.Windows.Forms.Label
        Me.TxtMinDigit = New System.Windows.Forms.TextBox
        Me.LblImage = New System.Windows.Forms.Label
        Me.LblVoice = New System.Windows.Forms.Label
        Me.GrpFirstChar = New System.Windows.Forms.GroupBox
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.RdiPlus1 = New System.Windows.Forms.RadioButton
        Me.RdiPlus2 = New System.Windows.Forms.RadioButton
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.RdiAsterisk1 = New System.Windows.Forms.RadioButton
        Me.RdiAsterisk2 = New System.Windows.Forms.RadioButton
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.RdiSharp1 = New System.Windows.Forms.RadioButton
        Me.RdiSharp2 = New System.Windows.Forms.RadioButton
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.RdiTwo1 = New System.Windows.Forms.RadioButton
        Me.RdiTwo2 = New System.Windows.Forms.RadioButton
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.RdiOne1 = New System.Windows.Forms.RadioButton
        Me.RdiOne2 = New System.Windows.Forms.RadioButton
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.RdiZero1 = New System.Windows.Forms.RadioButton
        Me.RdiZero2 = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblPlus = New System.Windows.Forms.Label
        Me.LblAsterisk = New System.Windows.Forms.Label
        Me.LblSharp = New System.Windows.Forms.Label
        Me.LblTwo = New System.Windows.Forms.Label
        Me.LblOne = New System.Windows.Forms.Label
        Me.LblZero = New System.Windows.Forms.Label
        Me.LblMinDigit = New System.Windows.Forms.Label
        Me.LblAddOn = New System.Windows.Forms.Label
        Me.BtnReset = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GrpFirstChar.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.LblDigit)
        Me.GroupBox1.Controls.Add(Me.TxtMinDigit)
        Me.GroupBox1.Controls.Add(Me.LblImage)
        Me.GroupBox1.Controls.Add(Me.LblVoice)
        Me.GroupBox1.Controls.Add(Me.GrpFirstChar)
        Me.GroupBox1.Controls.Add(Me.LblMinDigit)
        Me.GroupBox1.Controls.Add(Me.LblAddOn)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(410, 407)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.RdiAddOn1)
        Me.Panel4.Controls.Add(Me.RdiAddOn2)
        Me.Panel4.Location = New System.Drawing.Point(175, 15)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 30)
        Me.Panel4.TabIndex = 2
        '
        'RdiAddOn1
        '
        Me.RdiAddOn1.AutoSize = True
        Me.RdiAddOn1.Location = New System.Drawing.Point(5, 8)
        Me.RdiAddOn1.Name = "RdiAddOn1"
        Me.RdiAddOn1.Size = New System.Drawing.Size(75, 16)
        Me.RdiAddOn1.TabIndex = 0
        Me.RdiAddOn1.TabStop = True
        Me.RdiAddOn1.Text = "無効にする"
        Me.RdiAddOn1.UseVisualStyleBackColor = True
        '
        'RdiAddOn2
        '
        Me.RdiAddOn2.AutoSize = True
        Me.RdiAddOn2.Location = New System.Drawing.Point(115, 8)
        Me.RdiAddOn2.Name = "RdiAddOn2"
        Me.RdiAddOn2.Size = New System.Drawing.Size(75, 16)
        Me.RdiAddOn2.TabIndex = 1
        Me.RdiAddOn2.TabStop = True
        Me.RdiAddOn2.Text = "有効にする"
        Me.RdiAddOn2.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RdiImage2)
        Me.Panel3.Controls.Add(Me.RdiImage1)
        Me.Panel3.Location = New System.Drawing.Point(175, 365)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(200, 30)
        Me.Panel3.TabIndex = 10
        '
        'RdiImage2
        '
        Me.RdiImage2.AutoSize = True
        Me.RdiImage2.Location = New System.Drawing.Point(115, 8)
        Me.RdiImage2.Name = "RdiImage2"
        Me.RdiImage2.Size = New System.Drawing.Size(65, 16)
        Me.RdiImage2.TabIndex = 1
        Me.RdiImage2.TabStop = True
        Me.RdiImage2.Text = "映像あり"
        Me.RdiImage2.UseVisualStyleBackColor = True
        '
        'RdiImage1
        '
        Me.RdiImage1.AutoSize = True
        Me.RdiImage1.Location = New System.Drawing.Point(5, 8)
        Me.RdiImage1.Name = "RdiImage1"
        Me.RdiImage1.Size = New System.Drawing.Size(66, 16)
        Me.RdiImage1.TabIndex = 0
        Me.RdiImage1.TabStop = True
        Me.RdiImage1.Text = "映像なし"
        Me.RdiImage1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RdiVoice1)
        Me.Panel2.Controls.Add(Me.RdiVoice2)
        Me.Panel2.Location = New System.Drawing.Point(175, 330)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(200, 30)
        Me.Panel2.TabIndex = 8
        '
        'RdiVoice1
        '
        Me.RdiVoice1.AutoSize = True
        Me.RdiVoice1.Location = New System.Drawing.Point(5, 8)
        Me.RdiVoice1.Name = "RdiVoice1"
        Me.RdiVoice1.Size = New System.Drawing.Size(71, 16)
        Me.RdiVoice1.TabIndex = 0
        Me.RdiVoice1.TabStop = True
        Me.RdiVoice1.Text = "通常音質"
        Me.RdiVoice1.UseVisualStyleBackColor = True
        '
        'RdiVoice2
        '
        Me.RdiVoice2.AutoSize = True
        Me.RdiVoice2.Location = New System.Drawing.Point(115, 8)
        Me.RdiVoice2.Name = "RdiVoice2"
        Me.RdiVoice2.Size = New System.Drawing.Size(59, 16)
        Me.RdiVoice2.TabIndex = 1
        Me.RdiVoice2.TabStop = True
        Me.RdiVoice2.Text = "高音質"
        Me.RdiVoice2.UseVisualStyleBackColor = True
        '
        'LblDigit
        '
        Me.LblDigit.AutoSize = True
        Me.LblDigit.Location = New System.Drawing.Point(237, 70)
        Me.LblDigit.Name = "LblDigit"
        Me.LblDigit.Size = New System.Drawing.Size(17, 12)
        Me.LblDigit.TabIndex = 5
        Me.LblDigit.Text = "桁"
        '
        'TxtMinDigit
        '
        Me.TxtMinDigit.Location = New System.Drawing.Point(180, 70)
        Me.TxtMinDigit.MaxLength = 2
        Me.TxtMinDigit.Name = "TxtMinDigit"
        Me.TxtMinDigit.Size = New System.Drawing.Size(50, 19)
        Me.TxtMinDigit.TabIndex = 4
        '
        'LblImage
        '
        Me.LblImage.AutoSize = True
        Me.LblImage.Location = New System.Drawing.Point(20, 375)
        Me.LblImage.Name = "LblImage"
        Me.LblImage.Size = New System.Drawing.Size(53, 12)
        Me.LblImage.TabIndex = 9
        Me.LblImage.Text = "映像情報"
        '
        'LblVoice
        '
        Me.LblVoice.AutoSize = True
        Me.LblVoice.Location = New System.Drawing.Point(20, 340)
        Me.LblVoice.Name = "LblVoice"
        Me.LblVoice.Size = New System.Drawing.Size(53, 12)
        Me.LblVoice.TabIndex = 7
        Me.LblVoice.Text = "音声情報"
        '
        'GrpFirstChar
        '
        Me.GrpFirstChar.Controls.Add(Me.Panel10)
        Me.GrpFirstChar.Controls.Add(Me.Panel9)
        Me.GrpFirstChar.Controls.Add(Me.Panel8)
        Me.GrpFirstChar.Controls.Add(Me.Panel7)
        Me.GrpFirstChar.Controls.Add(Me.Panel6)
        Me.GrpFirstChar.Controls.Add(Me.Panel5)
        Me.GrpFirstChar.Controls.Add(Me.Panel1)
        Me.GrpFirstChar.Controls.Add(Me.LblPlus)
        Me.GrpFirstChar.Controls.Add(Me.LblAsterisk)
        Me.GrpFirstChar.Controls.Add(Me.LblSharp)
        Me.GrpFirstChar.Controls.Add(Me.LblTwo)
        Me.GrpFirstChar.Controls.Add(Me.LblOne)
        Me.GrpFirstChar.Controls.Add(Me.LblZero)
        Me.GrpFirstChar.Location = New System.Drawing.Point(15, 105)
        Me.GrpFirstChar.Name = "GrpFirstChar"
        Me.GrpFirstChar.Size = New System.Drawing.Size(377, 215)
        Me.GrpFirstChar.TabIndex = 6
        Me.GrpFirstChar.TabStop = False
        Me.GrpFirstChar.Text = "発信先電話番号先頭文字"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.RdiPlus1)
        Me.Panel10.Controls.Add(Me.RdiPlus2)
        Me.Panel10.Location = New System.Drawing.Point(190, 170)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(180, 30)
        Me.Panel10.TabIndex = 11
        '
        'RdiPlus1
        '
        Me.RdiPlus1.AutoSize = True
        Me.RdiPlus1.Location = New System.Drawing.Point(5, 8)
        Me.RdiPlus1.Name = "RdiPlus1"
        Me.RdiPlus1.Size = New System.Drawing.Size(66, 16)
        Me.RdiPlus1.TabIndex = 0
        Me.RdiPlus1.TabStop = True
        Me.RdiPlus1.Text = "設定なし"
        Me.RdiPlus1.UseVisualStyleBackColor = True
        '
        'RdiPlus2
        '
        Me.RdiPlus2.AutoSize = True
        Me.RdiPlus2.Location = New System.Drawing.Point(95, 8)
        Me.RdiPlus2.Name = "RdiPlus2"
        Me.RdiPlus2.Size = New System.Drawing.Size(65, 16)
        Me.RdiPlus2.TabIndex = 1
        Me.RdiPlus2.TabStop = True
        Me.RdiPlus2.Text = "設定あり"
        Me.RdiPlus2.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.RdiAsterisk1)
        Me.Panel9.Controls.Add(Me.RdiAsterisk2)
        Me.Panel9.Location = New System.Drawing.Point(190, 140)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(180, 30)
        Me.Panel9.TabIndex = 9
        '
        'RdiAsterisk1
        '
        Me.RdiAsterisk1.AutoSize = True
        Me.RdiAsterisk1.Location = New System.Drawing.Point(5, 8)
        Me.RdiAsterisk1.Name = "RdiAsterisk1"
        Me.RdiAsterisk1.Size = New System.Drawing.Size(66, 16)
        Me.RdiAsterisk1.TabIndex = 0
        Me.RdiAsterisk1.TabStop = True
        Me.RdiAsterisk1.Text = "設定なし"
        Me.RdiAsterisk1.UseVisualStyleBackColor = True
        '
        'RdiAsterisk2
        '
        Me.RdiAsterisk2.AutoSize = True
        Me.RdiAsterisk2.Location = New System.Drawing.Point(95, 8)
        Me.RdiAsterisk2.Name = "RdiAsterisk2"
        Me.RdiAsterisk2.Size = New System.Drawing.Size(65, 16)
        Me.RdiAsterisk2.TabIndex = 1
        Me.RdiAsterisk2.TabStop = True
        Me.RdiAsterisk2.Text = "設定あり"
        Me.RdiAsterisk2.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.RdiSharp1)
        Me.Panel8.Controls.Add(Me.RdiSharp2)
        Me.Panel8.Location = New System.Drawing.Point(190, 110)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(180, 30)
        Me.Panel8.TabIndex = 7
        '
        'RdiSharp1
        '
        Me.RdiSharp1.AutoSize = True
        Me.RdiSharp1.Location = New System.Drawing.Point(5, 8)
        Me.RdiSharp1.Name = "RdiSharp1"
        Me.RdiSharp1.Size = New System.Drawing.Size(66, 16)
        Me.RdiSharp1.TabIndex = 0
        Me.RdiSharp1.TabStop = True
        Me.RdiSharp1.Text = "設定なし"
        Me.RdiSharp1.UseVisualStyleBackColor = True
        '
        'RdiSharp2
        '
        Me.RdiSharp2.AutoSize = True
        Me.RdiSharp2.Location = New System.Drawing.Point(95, 8)
        Me.RdiSharp2.Name = "RdiSharp2"
        Me.RdiSharp2.Size = New System.Drawing.Size(65, 16)
        Me.RdiSharp2.TabIndex = 1
        Me.RdiSharp2.TabStop = True
        Me.RdiSharp2.Text = "設定あり"
        Me.RdiSharp2.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.RdiTwo1)
        Me.Panel7.Controls.Add(Me.RdiTwo2)
        Me.Panel7.Location = New System.Drawing.Point(190, 80)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(180, 30)
        Me.Panel7.TabIndex = 5
        '
        'RdiTwo1
        '
        Me.RdiTwo1.AutoSize = True
        Me.RdiTwo1.Location = New System.Drawing.Point(5, 8)
        Me.RdiTwo1.Name = "RdiTwo1"
        Me.RdiTwo1.Size = New System.Drawing.Size(66, 16)
        Me.RdiTwo1.TabIndex = 0
        Me.RdiTwo1.TabStop = True
        Me.RdiTwo1.Text = "設定なし"
        Me.RdiTwo1.UseVisualStyleBackColor = True
        '
        'RdiTwo2
        '
        Me.RdiTwo2.AutoSize = True
        Me.RdiTwo2.Location = New System.Drawing.Point(95, 8)
        Me.RdiTwo2.Name = "RdiTwo2"
        Me.RdiTwo2.Size = New System.Drawing.Size(65, 16)
        Me.RdiTwo2.TabIndex = 1
        Me.RdiTwo2.TabStop = True
        Me.RdiTwo2.Text = "設定あり"
        Me.RdiTwo2.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.RdiOne1)
        Me.Panel6.Controls.Add(Me.RdiOne2)
        Me.Panel6.Location = New System.Drawing.Point(190, 50)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(180, 30)
        Me.Panel6.TabIndex = 3
        '
        'RdiOne1
        '
        Me.RdiOne1.AutoSize = True
        Me.RdiOne1.Location = New System.Drawing.Point(5, 8)
        Me.RdiOne1.Name = "RdiOne1"
        Me.RdiOne1.Size = New System.Drawing.Size(66, 16)
        Me.RdiOne1.TabIndex = 0
        Me.RdiOne1.TabStop = True
        Me.RdiOne1.Text = "設定なし"
        Me.RdiOne1.UseVisualStyleBackColor = True
        '
        'RdiOne2
        '
        Me.RdiOne2.AutoSize = True
        Me.RdiOne2.Location = New System.Drawing.Point(95, 8)
        Me.RdiOne2.Name = "RdiOne2"
        Me.RdiOne2.Size = New System.Drawing.Size(65, 16)
        Me.RdiOne2.TabIndex = 1
        Me.RdiOne2.TabStop = True
        Me.RdiOne2.Text = "設定あり"
        Me.RdiOne2.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.RdiZero1)
        Me.Panel5.Controls.Add(Me.RdiZero2)
        Me.Panel5.Location = New System.Drawing.Point(190, 20)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(180, 30)
        Me.Panel5.TabIndex = 1
        '
        'RdiZero1
        '
        Me.RdiZero1.AutoSize = True
        Me.RdiZero1.Location = New System.Drawing.Point(5, 8)
        Me.RdiZero1.Name = "RdiZero1"
        Me.RdiZero1.Size = New System.Drawing.Size(66, 16)
        Me.RdiZero1.TabIndex = 0
        Me.RdiZero1.TabStop = True
        Me.RdiZero1.Text = "設定なし"
        Me.RdiZero1.UseVisualStyleBackColor = True
        '
        'RdiZero2
        '
        Me.RdiZero2.AutoSize = True
        Me.RdiZero2.Location = New System.Drawing.Point(95, 8)
        Me.RdiZero2.Name = "RdiZero2"
        Me.RdiZero2.Size = New System.Drawing.Size(65, 16)
        Me.RdiZero2.TabIndex = 1
        Me.RdiZero2.TabStop = True
        Me.RdiZero2.Text = "設定あり"
        Me.RdiZero2.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(150, 221)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 43)
        Me.Panel1.TabIndex = 12
        '
        'LblPlus
        '
        Me.LblPlus.AutoSize = True
        Me.LblPlus.Location = New System.Drawing.Point(20, 180)
        Me.LblPlus.Name = "LblPlus"
        Me.LblPlus.Size = New System.Drawing.Size(151, 12)
        Me.LblPlus.TabIndex = 10
        Me.LblPlus.Text = "プラス(＋) から始まる電話番号"
        '
        'LblAsterisk
        '
        Me.LblAsterisk.AutoSize = True
        Me.LblAsterisk.Location = New System.Drawing.Point(20, 150)
        Me.LblAsterisk.Name = "LblAsterisk"
        Me.LblAsterisk.Size = New System.Drawing.Size(117, 12)
        Me.LblAsterisk.TabIndex = 8
        Me.LblAsterisk.Text = "＊ から始まる電話番号"
        '
        'LblSharp
        '
        Me.LblSharp.AutoSize = True
        Me.LblSharp.Location = New System.Drawing.Point(20, 120)
        Me.LblSharp.Name = "LblSharp"
        Me.LblSharp.Size = New System.Drawing.Size(117, 12)
        Me.LblSharp.TabIndex = 6
        Me.LblSharp.Text = "＃ から始まる電話番号"
        '
        'LblTwo
        '
        Me.LblTwo.AutoSize = True
        Me.LblTwo.Location = New System.Drawing.Point(20, 90)
        Me.LblTwo.Name = "LblTwo"
        Me.LblTwo.Size = New System.Drawing.Size(129, 12)
        Me.LblTwo.TabIndex = 4
        Me.LblTwo.Text = "2～9 から始まる電話番号"
        '
        'LblOne
        '
        Me.LblOne.AutoSize = True
        Me.LblOne.Location = New System.Drawing.Point(20, 60)
        Me.LblOne.Name = "LblOne"
        Me.LblOne.Size = New System.Drawing.Size(111, 12)
        Me.LblOne.TabIndex = 2
        Me.LblOne.Text = "1 から始まる電話番号"
        '
        'LblZero
        '
        Me.LblZero.AutoSize = True
        Me.LblZero.Location = New System.Drawing.Point(20, 30)
        Me.LblZero.Name = "LblZero"
        Me.LblZero.Size = New System.Drawing.Size(111, 12)
        Me.LblZero.TabIndex = 0
        Me.LblZero.Text = "0 から始まる電話番号"
        '
        'LblMinDigit
        '
        Me.LblMinDigit.AutoSize = True
        Me.LblMinDigit.Location = New System.Drawing.Point(20, 70)
        Me.LblMinDigit.Name = "LblMinDigit"
        Me.LblMinDigit.Size = New System.Drawing.Size(137, 12)
        Me.LblMinDigit.TabIndex = 3
        Me.LblMinDigit.Text = "発信先電話番号最小桁数"
        '
        'LblAddOn
        '
        Me.LblAddOn.AutoSize = True
        Me.LblAddOn.Location = New System.Drawing.Point(20, 25)
        Me.LblAddOn.Name = "LblAddOn"
        Me.LblAddOn.Size = New System.Drawing.Size(65, 12)
        Me.LblAddOn.TabIndex = 0
        Me.LblAddOn.Text = "アドオン管理"
        '
        'BtnReset
        '
        Me.BtnReset.Location = New System.Drawing.Point(149, 437)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.Size = New System.Drawing.Size(87, 23)
        Me.BtnReset.TabIndex = 1
        Me.BtnReset.Text = "元に戻す"
        Me.BtnReset.UseVisualStyleBackColor = True
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(242, 437)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(87, 23)
        Me.BtnOk.TabIndex = 2
        Me.BtnOk.Text = "設定"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(335, 437)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(87, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(20, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 12)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "※ブラウザの再起動が必要になります"
        '
        'Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 472)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.BtnReset)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Click to Call Add-on アドオン設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GrpFirstChar.ResumeLayout(False)
        Me.GrpFirstChar.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RdiImage2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiImage1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiVoice2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiVoice1 As System.Windows.Forms.RadioButton
    Friend WithEvents LblDigit As System.Windows.Forms.Label
    Friend WithEvents TxtMinDigit As System.Windows.Forms.TextBox
    Friend WithEvents RdiAddOn2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiAddOn1 As System.Windows.Forms.RadioButton
    Friend WithEvents LblImage As System.Windows.Forms.Label
    Friend WithEvents LblVoice As System.Windows.Forms.Label
    Friend WithEvents GrpFirstChar As System.Windows.Forms.GroupBox
    Friend WithEvents RdiPlus2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiPlus1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiAsterisk2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiAsterisk1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiSharp2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiSharp1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiTwo2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiTwo1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiOne2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiOne1 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiZero2 As System.Windows.Forms.RadioButton
    Friend WithEvents RdiZero1 As System.Windows.Forms.RadioButton
    Friend WithEvents LblPlus As System.Windows.Forms.Label
    Friend WithEvents LblAsterisk As System.Windows.Forms.Label
    Friend WithEvents LblSharp As System.Windows.Forms.Label
    Friend WithEvents LblTwo As System.Windows.Forms.Label
    Friend WithEvents LblOne As System.Windows.Forms.Label
    Friend WithEvents LblZero As System.Windows.Forms.Label
    Friend WithEvents LblMinDigit As System.Windows.Forms.Label
    Friend WithEvents LblAddOn As System.Windows.Forms.Label
    Friend WithEvents BtnReset As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
