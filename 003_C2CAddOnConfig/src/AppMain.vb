''' <summary>
''' Opens the add-on settings dialog only while no other holder of the named mutex "C2CAddOnConfig"
''' exists; otherwise it shows the start error, and if the add-on settings file cannot be read it
''' shows the read error instead of the dialog.
''' </summary>
Public Class AppMain
    ''' <summary> 
    ''' アドオン設定起動処理 
    ''' </summary> 
    ''' <param name="cmdArgs">コマンドライン引数</param> 
    <STAThread()> _
    Public Shared Sub Main(ByVal cmdArgs() As String)
        Dim commonMgr As New DataManager()
        Dim m As System.Threading.Mutex = New System.Threading.Mutex(False, "C2CAddOnConfig")

        '多重起動チェック 
        If (m.WaitOne(0, False) = False) Then
            commonMgr.MsgBoxErr(DataManager.MSG_ADDON_START_ERROR, DataManager.MSG_TITLE_CONFIG_ADDON)
            Exit Sub
        End If

        If commonMgr.ReadFile(DataManager.FILE_ADDON) = DataManager.RET_OK Then
            Application.Run(New Form(commonMgr))
        Else
            commonMgr.MsgBoxErr(DataManager.MSG_FILE_READ_ERROR, DataManager.MSG_TITLE_CONFIG_ADDON)
        End If

        m.ReleaseMutex()
    End Sub

End Class
