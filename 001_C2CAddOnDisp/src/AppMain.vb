' Shows the click-to-call confirmation form for the dial string passed as the first command-line
' argument. A named mutex lets only one copy run at a time. The mutex is released after the form
' closes or after the argument is rejected.
Imports System.Threading

Public Class AppMain
    ''' <summary> 
    ''' アドオン主装置クリックツーコール機能起動処理 
    ''' </summary> 
    ''' <param name="cmdArgs">コマンドライン引数</param> 
    <STAThread()> _
    Public Shared Sub Main(ByVal cmdArgs() As String)
        Dim commonMgr As New DataManager()

        Dim m As System.Threading.Mutex = New System.Threading.Mutex(False, "C2CAddOnDisp")

        '多重起動チェック 
        If (m.WaitOne(0, False) = False) Then
            commonMgr.MsgBoxErr(DataManager.MSG_CONNME_START_ERROR, DataManager.MSG_TITLE)
            Exit Sub
        End If


        If (cmdArgs.Length > 0) Then

            Dim dialData As New DialInfo(commonMgr)
            ' SetDialInfo returns "0" unless the string is longer than 32 characters. In that case
            ' it has already shown its own message, so no form opens.
            If dialData.SetDialInfo(cmdArgs(0)) = "0" Then
                Dim frm As New form_disp()
                frm.dialstr = CStr(dialData.ToDial.Dial)
                Application.Run(frm)
            End If
        Else
            commonMgr.MsgBoxOk(DataManager.MSG_DIAL_ERROR, DataManager.MSG_TITLE)
        End If

        m.ReleaseMutex()
    End Sub

End Class
