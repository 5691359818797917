''' <summary>
''' Key-press filters: each sets Handled, suppressing the key, unless it is a digit or Backspace;
''' the dial variant also lets # and * through.
''' </summary>
Public Class FormControl

    '数値入力制限処理
    Public Sub NumericInputCtrl(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub

    'ダイヤル入力制限処理
    Public Sub DialInputCtrl(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> ControlChars.Back _
        And e.KeyChar <> "#" And e.KeyChar <> "*" Then
            e.Handled = True
        End If
    End Sub

End Class
