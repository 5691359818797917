''' <summary>
''' Edits the Click to Call add-on settings held by the shared DataManager and writes them to the
''' add-on file. On load it copies the manager's settings into a buffer, and the Get methods show
''' each numeric flag as a checked radio button. OK does the reverse through the Set methods, then
''' hands the buffer back to the manager, writes the file, reports the outcome and closes. The
''' minimum-digit box is checked whenever it changes and when it loses focus, and the result is kept
''' in a flag that OK reads instead of checking again. Cancel closes without writing anything.
''' </summary>
Public Class Form
#Region "定数・変数"
#Region "定数"
    Private Const HELP_ADDON As String = _
        "Click to Call Add-on を有効にするか無効にするかを選択してください。"

    Private Const HELP_MINDIGIT As String = _
        "ハイパーリンク設定の対象とする発信先電話番号の最小桁数（1～32桁）を入力してください。" & vbNewLine & _
        "内線を対象にする場合は1～4桁、内線を対象にしない場合は5桁以上を入力してください。"

    Private Const HELP_FIRSTCHAR As String = _
        "ハイパーリンク設定の対象とする発信先電話番号の先頭文字を設定してください。"

    Private Const HELP_VOICE As String = _
        "発信時に使用する音質を選択してください。"

    Private Const HELP_IMAGE As String = _
        "発信時に映像を利用するかしないかを選択してください。"

    Private Const MSG_WRITEFILE_OK As String = _
        "設定は成功しました。"

    Private Const MSG_WRITEFILE_NG As String = _
        "設定は失敗しました。"

    Private Const ERROR_NONE As String = _
        ""

    Private Const ERROR_INPUT As String = _
        "値を入力してください。"

    Private Const ERROR_OUTSIDE As String = _
        "値が範囲外です。"

    Private Const ERROR_SETTING As String = _
        "設定内容を確認してください。"

    ''' <summary>
    ''' Inclusive bounds for the minimum digit count, so ChkInputMinDigit accepts 1 and 32 and
    ''' rejects 0 and 33.
    ''' </summary>
    Private Const MINDIGIT_MIN As Integer = 1
    Private Const MINDIGIT_MAX As Integer = 32
#End Region

#Region "変数"
    Private dataMgr As DataManager
    Private frmCtrl As FormControl
    ''' <summary>
    ''' Working copy of the add-on settings. Only SaveData writes to it, and only OK calls SaveData.
    ''' </summary>
    Private appSettingsBuf As SettingsAddOn
    ''' <summary>
    ''' Result of the latest minimum-digit check. While it is True, OK shows an error and saves
    ''' nothing.
    ''' </summary>
    Private isMinDigitErr As Boolean
#End Region
#End Region

#Region "初期処理"
    Public Sub New(ByVal dataMgr As DataManager)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.dataMgr = dataMgr
    End Sub
#End Region

#Region "フォームコントロール"
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared before DispData so a valid stored value does not block OK. Putting the stored
        ' value into the text box raises TextChanged, which checks it again whenever the text
        ' changes.
        Me.isMinDigitErr = False
        Me.frmCtrl = New FormControl
        Call SetHelp()

        ' Taken before DispData because every Get method reads from this buffer.
        Me.appSettingsBuf = Me.dataMgr.appSettingsAddOn
        Call DispData()
    End Sub

    Private Sub BtnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReset.Click
        ' Reloads from the buffer. Nothing changes the buffer before OK, so the controls go back
        ' to the values shown when the form opened.
        Call DispData()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Uses isMinDigitErr from the TextChanged and Validating checks rather than checking
        ' again. On error the user sees the message, focus moves to the digit box and nothing is
        ' saved.
        If Me.ChkInput() Then
            Call SetFocus()
            Exit Sub
        End If

        Call SaveData()
        ' The manager gets the buffer before WriteFile so that the file it writes holds the edited
        ' values.
        Me.dataMgr.appSettingsAddOn = Me.appSettingsBuf
        If Me.dataMgr.WriteFile(DataManager.FILE_ADDON) = DataManager.RET_OK Then
            Call dataMgr.MsgBoxOk(MSG_WRITEFILE_OK, DataManager.MSG_TITLE_CONFIG_ADDON)
        Else
            Call dataMgr.MsgBoxErr(MSG_WRITEFILE_NG, DataManager.MSG_TITLE_CONFIG_ADDON)
        End If
        ' The form also closes after a failed write, so the edits are not left on screen for
        ' another attempt.
        Call Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Call Me.Close()
    End Sub

    Private Sub TxtMinDigit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMinDigit.KeyPress
        ' FormControl filters keystrokes before they reach the text. ChkInputMinDigit enforces the
        ' range separately.
        Call Me.frmCtrl.NumericInputCtrl(e)
    End Sub

    Private Sub TxtMinDigit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMinDigit.TextChanged
        ' Checking on every change keeps the error icon and flag current while the user types.
        ' Validating repeats the check when focus leaves.
        Call Me.ChkInputMinDigit()
    End Sub

    Private Sub TxtMinDigit_Validating(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMinDigit.Validating
        Call Me.ChkInputMinDigit()
    End Sub

    Private Sub SetHelp()
        Me.ToolTip.SetToolTip(Me.LblAddOn, HELP_ADDON)
        Me.ToolTip.SetToolTip(Me.RdiAddOn1, HELP_ADDON)
        Me.ToolTip.SetToolTip(Me.RdiAddOn2, HELP_ADDON)
        Me.ToolTip.SetToolTip(Me.LblMinDigit, HELP_MINDIGIT)
        Me.ToolTip.SetToolTip(Me.TxtMinDigit, HELP_MINDIGIT)
        Me.ToolTip.SetToolTip(Me.LblDigit, HELP_MINDIGIT)
        Me.ToolTip.SetToolTip(Me.GrpFirstChar, HELP_FIRSTCHAR)

        Me.ToolTip.SetToolTip(Me.LblZero, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiZero1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiZero2, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.LblOne, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiOne1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiOne2, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.LblTwo, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiTwo1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiTwo2, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.LblSharp, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiSharp1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiSharp2, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.LblAsterisk, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiAsterisk1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiAsterisk2, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.LblPlus, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiPlus1, HELP_FIRSTCHAR)
        Me.ToolTip.SetToolTip(Me.RdiPlus2, HELP_FIRSTCHAR)

        Me.ToolTip.SetToolTip(Me.LblVoice, HELP_VOICE)
        Me.ToolTip.SetToolTip(Me.RdiVoice1, HELP_VOICE)
        Me.ToolTip.SetToolTip(Me.RdiVoice2, HELP_VOICE)
        Me.ToolTip.SetToolTip(Me.LblImage, HELP_IMAGE)
        Me.ToolTip.SetToolTip(Me.RdiImage1, HELP_IMAGE)
        Me.ToolTip.SetToolTip(Me.RdiImage2, HELP_IMAGE)
    End Sub
#End Region

    ''' <summary>
    ''' Copies each buffered setting into its controls. Both Load and Reset use it.
    ''' </summary>
    Private Sub DispData()
        Call Me.GetAddOn()
        Me.TxtMinDigit.Text = Me.appSettingsBuf.ToDialMinDigit
        Call Me.GetFirstChar()
        Call Me.GetVoice()
        Call Me.GetImage()
    End Sub

    Private Sub SaveData()
        Call Me.SetAddOn()
        ' The text is stored as typed. It has already passed ChkInputMinDigit, because OK stops
        ' earlier while the error flag is set.
        Me.appSettingsBuf.ToDialMinDigit = Me.TxtMinDigit.Text
        Call Me.SetFirstChar()
        Call Me.SetVoice()
        Call Me.SetImage()
    End Sub

    Private Sub GetAddOn()
        ' Any value other than 0 selects the second button, and SetAddOn then saves that as 1. For
        ' example, a stored 5 shows as the second option and is written back as 1.
        If Me.appSettingsBuf.AddOn = 0 Then
            Me.RdiAddOn1.Checked = True
        Else
            Me.RdiAddOn2.Checked = True
        End If
    End Sub

    Private Sub SetAddOn()
        If Me.RdiAddOn1.Checked Then
            Me.appSettingsBuf.AddOn = 0
        Else
            Me.appSettingsBuf.AddOn = 1
        End If
    End Sub

    Private Sub GetFirstChar()
        ' Each of the six leading characters has its own pair of buttons. A value of 0 checks the
        ' first button and any other value checks the second.
        If Me.appSettingsBuf.ToDialFirstChar.Zero = 0 Then
            Me.RdiZero1.Checked = True
        Else
            Me.RdiZero2.Checked = True
        End If

        If Me.appSettingsBuf.ToDialFirstChar.One = 0 Then
            Me.RdiOne1.Checked = True
        Else
            Me.RdiOne2.Checked = True
        End If

        If Me.appSettingsBuf.ToDialFirstChar.Two = 0 Then
            Me.RdiTwo1.Checked = True
        Else
            Me.RdiTwo2.Checked = True
        End If

        If Me.appSettingsBuf.ToDialFirstChar.Sharp = 0 Then
            Me.RdiSharp1.Checked = True
        Else
            Me.RdiSharp2.Checked = True
        End If

        If Me.appSettingsBuf.ToDialFirstChar.Asterisk = 0 Then
            Me.RdiAsterisk1.Checked = True
        Else
            Me.RdiAsterisk2.Checked = True
        End If

        If Me.appSettingsBuf.ToDialFirstChar.Plus = 0 Then
            Me.RdiPlus1.Checked = True
        Else
            Me.RdiPlus2.Checked = True
        End If
    End Sub

    Private Sub SetFirstChar()
        ' Edits a local variable and stores it back at the end, so the buffer is updated whether
        ' FirstCharInfo is a value type or a reference type.
        Dim f As SettingsAddOn.FirstCharInfo = Me.appSettingsBuf.ToDialFirstChar

        If Me.RdiZero1.Checked Then
            f.Zero = 0
        Else
            f.Zero = 1
        End If

        If Me.RdiOne1.Checked Then
            f.One = 0
        Else
            f.One = 1
        End If

        If Me.RdiTwo1.Checked Then
            f.Two = 0
        Else
            f.Two = 1
        End If

        If Me.RdiSharp1.Checked Then
            f.Sharp = 0
        Else
            f.Sharp = 1
        End If

        If Me.RdiAsterisk1.Checked Then
            f.Asterisk = 0
        Else
            f.Asterisk = 1
        End If

        If Me.RdiPlus1.Checked Then
            f.Plus = 0
        Else
            f.Plus = 1
        End If

        Me.appSettingsBuf.ToDialFirstChar = f
    End Sub

    Private Sub GetVoice()
        ' Voice uses 1 and 2 rather than 0 and 1. A value of 1 checks the first button and
        ' anything else checks the second, so a stored 0 is shown and saved as 2.
        If Me.appSettingsBuf.Voice = 1 Then
            Me.RdiVoice1.Checked = True
        Else
            Me.RdiVoice2.Checked = True
        End If
    End Sub

    Private Sub SetVoice()
        ' Mirrors GetVoice: the first button writes 1 and the second writes 2.
        If Me.RdiVoice1.Checked Then
            Me.appSettingsBuf.Voice = 1
        Else
            Me.appSettingsBuf.Voice = 2
        End If
    End Sub

    Private Sub GetImage()
        ' Image uses 0 for the first button, like AddOn, and any other value becomes 1 on save.
        If Me.appSettingsBuf.Image = 0 Then
            Me.RdiImage1.Checked = True
        Else
            Me.RdiImage2.Checked = True
        End If
    End Sub

    Private Sub SetImage()
        If Me.RdiImage1.Checked Then
            Me.appSettingsBuf.Image = 0
        Else
            Me.appSettingsBuf.Image = 1
        End If
    End Sub

#Region "入力チェック"
    ''' <summary>
    ''' Returns True when the minimum-digit value is invalid, after telling the user to review the
    ''' settings. Only this value is checked, because DispData leaves one button checked in every
    ''' radio pair.
    ''' </summary>
    Private Function ChkInput()
        Dim isErr As Boolean = False

        If Me.isMinDigitErr Then
            Call Me.dataMgr.MsgBoxErr(ERROR_SETTING, DataManager.MSG_TITLE_CONFIG_ADDON)
            isErr = True
        End If
        Return isErr
    End Function

    ''' <summary>
    ''' Moves focus to the digit box only for the minimum-digit error, which is the one error
    ''' ChkInput reports.
    ''' </summary>
    Private Sub SetFocus()
        If Me.isMinDigitErr Then
            Me.TxtMinDigit.Focus()
        End If
    End Sub

    Private Sub ChkInputMinDigit()
        Dim minDigit As Integer

        ' Text made only of spaces counts as empty and gets the input-required message, not the
        ' out-of-range one.
        If Len(Me.TxtMinDigit.Text.Trim) = 0 Then
            Me.ErrorProvider.SetError(Me.LblDigit, ERROR_INPUT)
            Me.isMinDigitErr = True
        Else
            ' Integer.TryParse reads the untrimmed text, and only a number from 1 to 32 passes. With
            ' MaxLength 2, for example, "0", "33" and pasted text such as "1a" are all flagged as out
            ' of range.
            If Not Integer.TryParse(Me.TxtMinDigit.Text, minDigit) OrElse MINDIGIT_MIN > minDigit Or minDigit > MINDIGIT_MAX Then
                Me.ErrorProvider.SetError(Me.LblDigit, ERROR_OUTSIDE)
                Me.isMinDigitErr = True
            Else
                Me.ErrorProvider.SetError(Me.LblDigit, ERROR_NONE)
                Me.isMinDigitErr = False
            End If
        End If
    End Sub
#End Region
End Class
