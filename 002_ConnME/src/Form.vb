''' <summary>
''' A settings dialog that edits a connection target (an IP address split over four octet boxes and
''' a port) and a user (extension ID and four-digit PIN), working on the Settings held by the
''' DataManager passed to the constructor. Load prepares the error flags and the octet box array,
''' attaches tooltips, takes dataMgr.appSettings into appSettingsBuf and fills the boxes. Each box
''' re-validates itself on TextChanged and Validating, which keeps one error flag per field and an
''' ErrorProvider mark up to date. OK rechecks everything and focuses the first bad field, or stores
''' the boxes into the buffer, hands it back to dataMgr, writes it with WriteFile and closes. Cancel
''' closes without writing.
''' </summary>
Public Class Form

#Region "定数＆変数宣言"

    ''' <summary>
    ''' SetHelp attaches these texts as tooltips to both the label and the box of each field; the
    ''' ranges they state match IP_MIN/IP_MAX, PORT_MIN/PORT_MAX and PW_DIGIT below, so change them
    ''' together.
    ''' </summary>
    Private Const HELP_IP As String = "ユーザデータ「1-9-3 主装置IPアドレス表示」で表示される主装置のIPアドレス（0.0.0.0～255.255.255.255）を入力してください。"
    Private Const HELP_PORT As String = "システムデータ「12-91 APIポート番号設定」に設定されている番号（1025～65535）を入力してください。" & vbCrLf & "必要がない場合は、初期値（53000）からの変更はしないでください。"
    Private Const HELP_ID As String = "利用電話機の内線番号（0～9、*、#（最大4桁））を入力してください。"
    Private Const HELP_PW As String = "ユーザデータ「1-9-2 電話機暗証番号設定」に設定されている利用電話機の暗証番号（0000～9999）を入力してください。"

    Private Const MSG_WRITEFILE_OK As String = "設定は成功しました。"
    Private Const MSG_WRITEFILE_NG As String = "設定は失敗しました。"

    ''' <summary>
    ''' Passed to ErrorProvider.SetError to remove a field's error mark once its value passes.
    ''' </summary>
    Private Const ERROR_NONE As String = ""
    Private Const ERROR_INPUT As String = "値を入力してください。"
    Private Const ERROR_OUTSIDE As String = "値が範囲外です。"
    Private Const ERROR_DIGIT As String = "桁数が異なります。"
    Private Const ERROR_IDPW As String = "利用電話機の内線番号と暗証番号を入力してください。"
    Private Const ERROR_ID As String = "利用電話機の内線番号を入力してください。"
    Private Const ERROR_PW As String = "利用電話機の暗証番号を入力してください。"
    Private Const ERROR_SETTING As String = "設定内容を確認してください。"

    ''' <summary>
    ''' Bounds are inclusive: each octet accepts 0 to 255 and the port 1025 to 65535.
    ''' </summary>
    Private Const IP_MIN As Integer = 0
    Private Const IP_MAX As Integer = 255
    Private Const PORT_MIN As Integer = 1025
    Private Const PORT_MAX As Integer = 65535
    Private Const PW_DIGIT As Integer = 4

    Private dataMgr As DataManager
    Private frmCtrl As FormControl

    ''' <summary>
    ''' Working buffer: filled from dataMgr.appSettings on load, overwritten from the boxes by
    ''' SaveData, then assigned back to dataMgr.appSettings before the file is written.
    ''' </summary>
    Private appSettingsBuf As Settings
    ''' <summary>
    ''' Index 0 to 3 maps to the octet boxes left to right, so the checks and conversions can loop
    ''' by index.
    ''' </summary>
    Private txt_Ip() As TextBox
    ''' <summary>
    ''' One flag per octet, True when that box holds an invalid value; written by ChkInputIp and
    ''' read by ChkIpInputErr and SetFocus.
    ''' </summary>
    Private isIpErr() As Boolean
    Private isPortErr As Boolean
    Private isIdErr As Boolean
    Private isPwErr As Boolean

#End Region

    Public Sub New(ByVal dataMgr As DataManager)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        Me.dataMgr = dataMgr
    End Sub

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flags, frmCtrl and txt_Ip must exist before DispData, because setting a box's Text
        ' there raises TextChanged, whose handlers index isIpErr and txt_Ip.
        ReDim isIpErr(3) : isIpErr(0) = False : isIpErr(1) = False : isIpErr(2) = False : isIpErr(3) = False
        isPortErr = False : isIdErr = False : isPwErr = False

        frmCtrl = New FormControl()

        ReDim txt_Ip(3)
        txt_Ip(0) = TxtIp1
        txt_Ip(1) = TxtIp2
        txt_Ip(2) = TxtIp3
        txt_Ip(3) = TxtIp4

        SetHelp()

        ' The buffer has to be set before DispData, which reads every field from it.
        appSettingsBuf = dataMgr.appSettings

        DispData()
    End Sub

    ''' <summary>
    ''' リセットボタンクリックイベント<br/>設定ファイルの値を表示します
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub BtnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReset.Click
        ' Redisplays appSettingsBuf, which still holds the values taken at load because SaveData
        ' runs only on the OK path that closes the form. An octet missing from the stored address
        ' leaves its box as the user last typed it.
        DispData()
    End Sub

    ''' <summary>
    ''' OKボタンクリックイベント<br/>入力された設定値をファイルに書込みます
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' ChkInput returns True when there is a problem; the form then stays open with focus on
        ' the first bad field.
        If ChkInput() Then
            SetFocus()
            Exit Sub
        End If

        ' SaveData must run first so dataMgr receives the edited values rather than the loaded
        ' ones.
        SaveData()
        dataMgr.appSettings = appSettingsBuf
        ' Any result other than RET_OK shows the failure message; the form closes in both cases.
        If dataMgr.WriteFile(DataManager.FILE_CONNME) = DataManager.RET_OK Then
            dataMgr.MsgBoxOk(MSG_WRITEFILE_OK, DataManager.MSG_TITLE_CONFIG_CONNME)
        Else
            dataMgr.MsgBoxErr(MSG_WRITEFILE_NG, DataManager.MSG_TITLE_CONFIG_CONNME)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセルボタンクリックイベント<br/>フォームを閉じます
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' キープレスイベント（数値のみ入力）
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TxtIp1_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp1.KeyPress
        ' The handler takes the wider EventArgs type through delegate relaxation; the object
        ' passed on is the KeyPressEventArgs raised by the box.
        frmCtrl.NumericInputCtrl(e)
    End Sub
    Private Sub TxtIp2_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp2.KeyPress
        frmCtrl.NumericInputCtrl(e)
    End Sub
    Private Sub TxtIp3_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp3.KeyPress
        frmCtrl.NumericInputCtrl(e)
    End Sub
    Private Sub TxtIp4_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp4.KeyPress
        frmCtrl.NumericInputCtrl(e)
    End Sub
    Private Sub TxtPort_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPort.KeyPress
        frmCtrl.NumericInputCtrl(e)
    End Sub

    ''' <summary>
    ''' キープレスイベント（数値と*と#のみ入力）
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TxtId_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtId.KeyPress
        frmCtrl.DialInputCtrl(e)
    End Sub

    ''' <summary>
    ''' キープレスイベント（数値のみ入力）
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TxtPw_KeyPress(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPw.KeyPress
        frmCtrl.NumericInputCtrl(e)
    End Sub

    ''' <summary>
    ''' IPアドレス１テキストボックス変更イベント
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TxtIp1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp1.TextChanged
        ' TextChanged rechecks on every edit so the error mark follows typing; the same checks run
        ' again from Validating and from ChkInput.
        ChkInputIp(0)
    End Sub
    Private Sub TxtIp2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp2.TextChanged
        ChkInputIp(1)
    End Sub
    Private Sub TxtIp3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp3.TextChanged
        ChkInputIp(2)
    End Sub
    Private Sub TxtIp4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp4.TextChanged
        ChkInputIp(3)
    End Sub
    Private Sub TxtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPort.TextChanged
        ChkInputPort()
    End Sub
    Private Sub TxtId_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtId.TextChanged
        ChkInputId()
    End Sub
    Private Sub TxtPw_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPw.TextChanged
        ChkInputPw()
    End Sub

    ''' <summary>
    ''' IPアドレス１テキストボックスフォーカス離脱イベント
    ''' </summary>
    ''' <param name="sender">システム設定</param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub TxtIp1_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp1.Validating
        ' The parameter is plain EventArgs and Cancel is never set, so focus can leave a box even
        ' while it is invalid; the check only updates the flag and the mark.
        ChkInputIp(0)
    End Sub
    Private Sub TxtIp2_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp2.Validating
        ChkInputIp(1)
    End Sub
    Private Sub TxtIp3_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp3.Validating
        ChkInputIp(2)
    End Sub
    Private Sub TxtIp4_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIp4.Validating
        ChkInputIp(3)
    End Sub
    Private Sub TxtPort_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPort.Validating
        ChkInputPort()
    End Sub
    Private Sub TxtId_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtId.Validating
        ChkInputId()
    End Sub
    Private Sub TxtPw_Validating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPw.Validating
        ChkInputPw()
    End Sub

    ''' <summary>
    ''' ヘルプをセットするメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetHelp()
        ' The main IP label, the four octet labels and the four octet boxes all share one help
        ' text.
        ToolTip.SetToolTip(LblIp, HELP_IP)
        ToolTip.SetToolTip(LblIp1, HELP_IP)
        ToolTip.SetToolTip(LblIp2, HELP_IP)
        ToolTip.SetToolTip(LblIp3, HELP_IP)
        ToolTip.SetToolTip(LblIp4, HELP_IP)
        ToolTip.SetToolTip(TxtIp1, HELP_IP)
        ToolTip.SetToolTip(TxtIp2, HELP_IP)
        ToolTip.SetToolTip(TxtIp3, HELP_IP)
        ToolTip.SetToolTip(TxtIp4, HELP_IP)
        ToolTip.SetToolTip(LblPort, HELP_PORT)
        ToolTip.SetToolTip(TxtPort, HELP_PORT)
        ToolTip.SetToolTip(LblId, HELP_ID)
        ToolTip.SetToolTip(TxtId, HELP_ID)
        ToolTip.SetToolTip(LblPw, HELP_PW)
        ToolTip.SetToolTip(TxtPw, HELP_PW)
    End Sub

    ''' <summary>
    ''' 設定ファイルのデータをテキストボックスに表示するメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispData()
        ' The array always has four elements; octets missing from the stored address are Nothing,
        ' e.g. "192.168.1" gives Nothing in element 3, and that box is left unchanged.
        Dim ipParts() As String = ChgIpAddrStrToArray(appSettingsBuf.IpAddr)
        For i = 0 To 3
            If ChkNullOrEmpty(ipParts(i)) = False Then
                ' Parsing drops leading zeros, e.g. "010" shows as 10; a part that is not an
                ' integer makes Integer.Parse throw.
                txt_Ip(i).Text = Integer.Parse(ipParts(i))
            End If
        Next

        TxtPort.Text = appSettingsBuf.Port
        TxtId.Text = appSettingsBuf.User.Id
        TxtPw.Text = appSettingsBuf.User.Pw
    End Sub

    ''' <summary>
    ''' テキストボックスのデータを設定ファイルに保存するメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveData()
        ' Four elements, indexes 0 to 3, one per octet box.
        Dim ipParts(3) As String
        Dim userInfo As Settings.UserInfo

        For i = 0 To 3
            ipParts(i) = txt_Ip(i).Text
        Next
        appSettingsBuf.IpAddr = ChgIpAddrArrayToStr(ipParts)
        appSettingsBuf.Port = TxtPort.Text

        ' Reading User into a local, editing it and assigning it back makes the change reach
        ' appSettingsBuf even if UserInfo is a structure.
        userInfo = appSettingsBuf.User
        userInfo.Id = TxtId.Text
        userInfo.Pw = TxtPw.Text
        appSettingsBuf.User = userInfo
    End Sub

    ''' <summary>
    ''' テキストボックスの値を確認するメソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChkInput()
        ' True means a problem was found and the caller must not save.
        Dim ret As Boolean = False

        ' The flags come from the TextChanged and Validating checks. An IP box that DispData left
        ' empty and nobody entered was never checked, so the four IP boxes are checked here again.
        ' The empty checks below cover Id and PIN boxes whose checks never ran.
        For i = 0 To 3
            ChkInputIp(i)
        Next
        ' Flag errors take precedence and give one general message; the empty-field branches run
        ' only when every flag is clear.
        If (ChkIpInputErr(isIpErr) = True) Or (isPortErr = True) Or (isIdErr = True) Or (isPwErr = True) Then
            dataMgr.MsgBoxErr(ERROR_SETTING, DataManager.MSG_TITLE_CONFIG_CONNME)
            ret = True
        ElseIf Len(TxtId.Text.Trim) = 0 Then
            If Len(TxtPw.Text.Trim) = 0 Then
                dataMgr.MsgBoxErr(ERROR_IDPW, DataManager.MSG_TITLE_CONFIG_CONNME)
                ' Setting the flags here lets SetFocus pick the empty box even though its own
                ' check never ran.
                isIdErr = True
                isPwErr = True
                ret = True
            Else
                dataMgr.MsgBoxErr(ERROR_ID, DataManager.MSG_TITLE_CONFIG_CONNME)
                isIdErr = True
                ret = True
            End If
        ElseIf Len(TxtPw.Text.Trim) = 0 Then
            dataMgr.MsgBoxErr(ERROR_PW, DataManager.MSG_TITLE_CONFIG_CONNME)
            isPwErr = True
            ret = True
        Else
            ret = False
        End If

        Return ret
    End Function

    ''' <summary>
    ''' フォーカスをセットするメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFocus()
        ' Priority is the first bad octet from the left, then port, then ID; the final branch
        ' assumes the PIN, since ChkInput returns True only after some flag is set.
        If ChkIpInputErr(isIpErr) = True Then
            For i = 0 To 3
                If isIpErr(i) = True Then
                    txt_Ip(i).Focus()
                    Exit For
                End If
            Next
        ElseIf isPortErr = True Then
            TxtPort.Focus()
        ElseIf isIdErr = True Then
            TxtId.Focus()
        Else
            TxtPw.Focus()
        End If
    End Sub

    ''' <summary>
    ''' IPアドレスのテキストボックス入力チェックを行うメソッド
    ''' </summary>
    ''' <param name="index">IPアドレスのindex</param>
    ''' <remarks></remarks>
    Private Sub ChkInputIp(ByVal index As Integer)
        Dim value As Integer

        ' All four octets share the single error mark on LblIp4, so its message is from the last
        ' octet found bad.
        If Len(txt_Ip(index).Text.Trim) = 0 Then
            ErrorProvider.SetError(LblIp4, ERROR_INPUT)
            isIpErr(index) = True
        ElseIf Not Integer.TryParse(txt_Ip(index).Text, value) OrElse (IP_MIN > value) Or (value > IP_MAX) Then
            ' Text that is not a number, such as pasted letters, counts as out of range.
            ErrorProvider.SetError(LblIp4, ERROR_OUTSIDE)
            isIpErr(index) = True
        Else
            isIpErr(index) = False
        End If

        ' The mark clears only when all four octets pass; e.g. with box 1 bad, fixing box 2 leaves
        ' the mark showing its earlier message.
        If ChkIpInputErr(isIpErr) = False Then
            ErrorProvider.SetError(LblIp4, ERROR_NONE)
        End If
    End Sub

    ''' <summary>
    ''' ポートのテキストボックス入力チェックを行うメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChkInputPort()
        Dim value As Integer

        If Len(TxtPort.Text.Trim) = 0 Then
            ErrorProvider.SetError(TxtPort, ERROR_INPUT)
            isPortErr = True
        ElseIf Not Integer.TryParse(TxtPort.Text, value) OrElse (PORT_MIN > value) Or (value > PORT_MAX) Then
            ErrorProvider.SetError(TxtPort, ERROR_OUTSIDE)
            isPortErr = True
        Else
            ErrorProvider.SetError(TxtPort, ERROR_NONE)
            isPortErr = False
        End If
    End Sub

    ''' <summary>
    ''' 内線番号のテキストボックス入力チェックを行うメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChkInputId()
        ' Only emptiness is checked here; length and characters are not, so "12345" passes this
        ' check.
        If Len(TxtId.Text.Trim) = 0 Then
            ErrorProvider.SetError(TxtId, ERROR_INPUT)
            isIdErr = True
        Else
            ErrorProvider.SetError(TxtId, ERROR_NONE)
            isIdErr = False
        End If
    End Sub

    ''' <summary>
    ''' 暗証番号のテキストボックス入力チェックを行うメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChkInputPw()
        ' Length is counted after Trim, e.g. " 123 " counts 3 and gets the digit error, while
        ' "1234" passes; the characters themselves are not checked here.
        If Len(TxtPw.Text.Trim) = 0 Then
            ErrorProvider.SetError(TxtPw, ERROR_INPUT)
            isPwErr = True
        ElseIf Len(TxtPw.Text.Trim) <> PW_DIGIT Then
            ErrorProvider.SetError(TxtPw, ERROR_DIGIT)
            isPwErr = True
        Else
            ErrorProvider.SetError(TxtPw, ERROR_NONE)
            isPwErr = False
        End If
    End Sub

    ''' <summary>
    ''' IPアドレス（文字列）を.ごとに配列にするメソッド
    ''' </summary>
    ''' <param name="ip">IPアドレス（文字列）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChgIpAddrStrToArray(ByVal ip As String) As String()
        Dim tmp As String
        Dim pos As Integer
        Dim ret(3) As String

        ' Nothing yields four Nothing elements. Each pass takes the text up to the next dot; when
        ' no dot remains the rest fills the current element and the others stay Nothing, e.g.
        ' "10.0" gives "10", "0", Nothing, Nothing. With more than three dots the fourth element
        ' stops at the fourth dot and the rest is dropped, e.g. "1.2.3.4.5" gives element 3 "4".
        If ip IsNot Nothing Then
            tmp = ip
            For i = 0 To 3
                pos = tmp.IndexOf(".")
                If pos <> -1 Then
                    ret(i) = tmp.Substring(0, pos)
                    tmp = tmp.Substring(pos + 1)
                Else
                    ret(i) = tmp
                    Exit For
                End If
            Next
        End If
        Return ret
    End Function

    ''' <summary>
    ''' IPアドレス（配列）を.を繋げた文字列にするメソッド
    ''' </summary>
    ''' <param name="ip">IPアドレス（配列）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChgIpAddrArrayToStr(ByVal ip() As String) As String
        Dim ret As String = ""

        ' Always writes exactly three dots; Nothing elements concatenate as empty text.
        For i = 0 To 2
            ret &= ip(i)
            ret &= "."
        Next

        ret &= ip(3)

        Return ret
    End Function

    ''' <summary>
    ''' IPアドレスに入力誤りがあるかチェックするメソッド
    ''' </summary>
    ''' <param name="errFlag">IPアドレス分のエラーフラグ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChkIpInputErr(ByVal errFlag() As Boolean)
        ' Reads exactly four flags, so the array must have at least four elements.
        Dim ret As Boolean = False

        For i = 0 To 3
            If errFlag(i) = True Then
                ret = True
                Exit For
            End If
        Next

        Return ret
    End Function

    ''' <summary>
    ''' 引数がNullまたはLength<=0の場合にTrueを返す
    ''' </summary>
    ''' <param name="prm">チェックする値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChkNullOrEmpty(ByVal prm As String) As Boolean
        ' True for Nothing or a zero-length string.
        Dim ret As Boolean = False

        ' DispData uses this to skip octets that ChgIpAddrStrToArray left as Nothing.
        If prm Is Nothing Then
            ret = True
        ElseIf prm.Length <= 0 Then
            ret = True
        End If

        Return ret
    End Function
End Class
