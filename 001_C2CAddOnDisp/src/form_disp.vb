''' <summary>
''' Confirmation form for a click-to-call dial string set in dialstr before Application.Run. On load
''' it shows the number with a confirmation prompt. It disables the 184 and 186 choices for numbers
''' of up to four characters. OK prepends the chosen prefix and rechecks the length through
''' DialInfo. On success it closes the form and starts ConnME.exe with "ClickToCall" and the quoted
''' number as arguments.
''' </summary>
Public Class form_disp

    '定数定義 
    Private Const MSG_CONFIRMATION As String = "に電話をかけます" & vbCrLf & "よろしいですか？"

    Public dialstr As String
    Dim dcsn_dial As String


    ''' <summary> 
    ''' フォームロード処理
    ''' </summary> 
    ''' <param name="sender">発生元オブジェクト</param> 
    ''' <param name="e">イベント情報</param> 
    ''' <remarks></remarks>
    Private Sub form_disp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '確認メッセージをセット 
        label_dial.Text = dialstr + MSG_CONFIRMATION
        ' For example, "1234" (4 characters) disables both prefix choices, so only the unprefixed
        ' number can be sent. "12345" leaves them enabled.
        If dialstr.Length <= DialInfo.DIGIT_EXT_MAX Then
            rb_184.Enabled = False
            rb_186.Enabled = False
        End If
    End Sub


    ''' <summary> 
    ''' OKボタンクリック処理
    ''' </summary> 
    ''' <param name="sender">発生元オブジェクト</param> 
    ''' <param name="e">イベント情報</param> 
    ''' <remarks></remarks>
    Private Sub button_ok_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles button_ok.Click

        Dim commonMgr As New DataManager()
        'DIAL情報を保持する変数の宣言 
        Dim dialData As New DialInfo(commonMgr)

        ' The prefix is prepended as text with no separator. For example, "0312345678" with rb_184
        ' checked becomes "1840312345678".
        If rb_184.Checked Then
            dcsn_dial = "184" & dialstr
        ElseIf rb_186.Checked Then
            dcsn_dial = "186" & dialstr
        Else
            dcsn_dial = dialstr
        End If

        '電話番号チェック 
        If (dialData.SetDialInfo(dcsn_dial) = DataManager.RET_OK) Then
            ' The handler keeps running after Close, so ConnME.exe is still started.
            Me.Close()
            Dim startInfo As New System.Diagnostics.ProcessStartInfo("ConnME.exe", "ClickToCall" & " " & QuoteArgument(dcsn_dial))
            startInfo.UseShellExecute = False
            startInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
            System.Diagnostics.Process.Start(startInfo)

        End If

    End Sub


    ''' <summary> 
    ''' コマンドライン引数を1つの引数として引用符で囲む
    ''' </summary> 
    ''' <param name="arg">引数</param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function QuoteArgument(ByVal arg As String) As String
        ' Escapes for the usual Windows argument rules: backslashes are doubled only when a quote
        ' or the closing quote follows. For example, a\"b becomes "a\\\"b", ab\ becomes "ab\\",
        ' and Nothing becomes "".
        Dim sb As New System.Text.StringBuilder("""")
        Dim backslashes As Integer = 0
        If arg IsNot Nothing Then
            For Each c As Char In arg
                If c = "\"c Then
                    backslashes += 1
                ElseIf c = """"c Then
                    ' Doubles the pending backslashes and adds one more, so the quote reaches
                    ' ConnME.exe as a literal character.
                    sb.Append("\"c, backslashes * 2 + 1)
                    backslashes = 0
                    sb.Append(c)
                Else
                    sb.Append("\"c, backslashes)
                    backslashes = 0
                    sb.Append(c)
                End If
            Next
        End If
        ' Trailing backslashes are doubled so they cannot escape the closing quote.
        sb.Append("\"c, backslashes * 2)
        sb.Append(""""c)
        Return sb.ToString()
    End Function


    ''' <summary> 
    ''' キャンセルボタンクリック処理
    ''' </summary> 
    ''' <param name="sender">発生元オブジェクト</param> 
    ''' <param name="e">イベント情報</param> 
    ''' <remarks></remarks>
    Private Sub button_cancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles button_cancel.Click

        '終了 
        Me.Close()
    End Sub

End Class
