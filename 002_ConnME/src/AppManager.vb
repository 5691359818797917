''' <summary>
''' Starts ConnME in one of two modes, guarded by the named mutex "ConnME": with no arguments it
''' opens the PBX connection settings dialog, and with "ClickToCall &lt;number&gt;" it places one
''' click-to-call. The click-to-call path builds its helpers around one TcpConnection and starts an
''' HttpServer that is handed this object, so the server's thread can deliver notices to
''' RcvRequestNotc. It then runs Login, the ClickToCall Request and the Logout Request in that
''' order. Login stores the CltId and EvtId from the PBX reply in the cltId and evtId fields, and
''' Request copies them into every later message. Each exchange goes through Send, which returns the
''' Result string from the reply XML, or "" when nothing could be sent.
''' </summary>
Public Class AppManager

    '-------------------------------------------------------------------------------
    '   主装置への要求の種別
    '-------------------------------------------------------------------------------
    Public Structure RequestParam
        Public MsgType As String
        Public ServKind As String
        Public ServItem As String

        Public Sub New(msgType As String, servKind As String, servItem As String)
            Me.MsgType = msgType
            Me.ServKind = servKind
            Me.ServItem = servItem
        End Sub
    End Structure

    ''' <summary>
    ''' These are the only three requests this class sends; the tests see their ServItem values as
    ''' Login, ClickToCall and Logout.
    ''' </summary>
    Private Shared ReadOnly REQ_LOGIN As New RequestParam("Request", "Session", "Login")
    Private Shared ReadOnly REQ_LOGOUT As New RequestParam("Request", "Session", "Logout")
    Private Shared ReadOnly REQ_CLICKTOCALL As New RequestParam("Request", "Call", "ClickToCall")

    Private dataMgr As DataManager
    Private client As HttpClient
    Private headerMgr As HttpHeaderManager
    Private xmlMgr As XmlManager

    'ログイン応答で主装置から渡されるID
    Private cltId As String = ""
    ''' <summary>
    ''' Both stay "" until Login's Send fills them through ByRef, and nothing resets them
    ''' afterwards, so a request sent before Login would carry empty ids.
    ''' </summary>
    Private evtId As String = ""

    Public Sub New(dataMgr As DataManager)
        Me.dataMgr = dataMgr
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：起動処理
    '   引数：[IN]コマンドライン引数 なし:主装置通信設定、ClickToCall <電話番号>:発信
    '   戻値：なし
    '-------------------------------------------------------------------------------
    <STAThread()> _
    Public Shared Sub Main(ByVal cmdArgs() As String)
        Dim commonMgr As New DataManager()
        ' The mutex is created without ownership, and WaitOne(0) below only tests it, so a second
        ' start fails at once instead of waiting.
        Dim m As New System.Threading.Mutex(False, "ConnME")

        '多重起動チェック
        If (m.WaitOne(0, False) = False) Then
            commonMgr.MsgBoxErr(DataManager.MSG_CONNME_START_ERROR, DataManager.MSG_TITLE)
            Exit Sub
        End If

        ' OrElse and AndAlso stop early, so the add-on file is read only when there are arguments;
        ' with no arguments just the ConnME file is read before the dialog opens.
        If commonMgr.ReadFile(DataManager.FILE_CONNME) = DataManager.RET_NG OrElse _
           (cmdArgs.Length > 0 AndAlso commonMgr.ReadFile(DataManager.FILE_ADDON) = DataManager.RET_NG) Then
            commonMgr.MsgBoxErr(DataManager.MSG_FILE_READ_ERROR, DataManager.MSG_TITLE_CONFIG_CONNME)
        ElseIf cmdArgs.Length = 0 Then
            Application.Run(New Form(commonMgr))
        ElseIf cmdArgs(0) = "ClickToCall" AndAlso cmdArgs.Length > 1 Then
            ' Arguments other than ClickToCall followed by a number fall through and end without
            ' any message.
            Call New AppManager(commonMgr).ClickToCall(cmdArgs(1))
        End If

        m.ReleaseMutex()
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：主装置にログインし、クリックツーコールを依頼して通知を待ち、ログアウトする
    '   引数：[IN]発信先電話番号
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub ClickToCall(ByVal toDial As String)
        Dim dialData As New DialInfo(dataMgr)
        Dim tcpConn As New TcpConnection(dataMgr)
        Dim server As New HttpServer(dataMgr, tcpConn, Me)
        Dim result As String = ""
        Dim logoutResult As String

        ' These fields must exist before ServerStart below, because a notice handled on the server
        ' thread already uses xmlMgr.
        client = New HttpClient(dataMgr, tcpConn)
        headerMgr = New HttpHeaderManager(dataMgr)
        xmlMgr = New XmlManager(dataMgr, dialData)

        Try
            If dialData.SetDialInfo(toDial) = DataManager.RET_OK AndAlso server.ServerStart() = DataManager.RET_OK Then
                result = Login()
                ' Send returns "1" for a 401 without XML, for example a wrong PIN answered by a
                ' fresh challenge, and "2" is reported as the session error.
                If result = "0" Then
                    result = Request(xmlMgr.CreateRequestClickToCall(), REQ_CLICKTOCALL)
                    '主装置からの通知を待つ
                    server.ServerStop(False)
                    ' Logout is sent whatever the click-to-call result was, but its result counts
                    ' only when click-to-call gave "0"; for example, click-to-call "1" with logout
                    ' "0" still ends in the system error.
                    logoutResult = Request(xmlMgr.CreateRequestLogout(), REQ_LOGOUT)
                    If result = "0" Then
                        result = logoutResult
                    End If
                ElseIf result = "1" Then
                    dataMgr.MsgBoxOk(DataManager.MSG_SETTING_ERROR, DataManager.MSG_TITLE)
                    ' The result is cleared so the check at the end adds no system error after
                    ' this more specific message.
                    result = ""
                ElseIf result = "2" Then
                    dataMgr.MsgBoxOk(DataManager.MSG_SESSION_ERROR, DataManager.MSG_TITLE)
                    result = ""
                End If
            End If
        Catch ex As Exception
            result = DataManager.RET_NG
        Finally
            ' This runs on every path, even when the dial info was rejected and the server never
            ' started; the objects built on tcpConn are disposed before it.
            server.ServerStop(True)
            server.Dispose()
            client.Dispose()
            headerMgr.Dispose()
            xmlMgr.Dispose()
            tcpConn.Dispose()
        End Try

        '送信できなかった時のメッセージは表示済み
        If result <> "0" And result <> "" Then
            ' "" means a request that could not be sent or a message already shown, and "0" means
            ' success; any other result, such as "1" from ClickToCall or RET_NG from an exception,
            ' reaches this message.
            dataMgr.MsgBoxOk(DataManager.MSG_SYSTEM_ERROR, DataManager.MSG_TITLE)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：主装置からの通知を受理する（HttpServerのThreadにて処理）
    '   引数：[IN]XMLデータ
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub RcvRequestNotc(ByVal xmlData As String)
        Dim notcCltId As String = ""
        Dim notcEvtId As String = ""

        Console.WriteLine("主装置から通知を受信しました。")
        ' The ids are parsed into locals and then dropped, so a notice never changes the session's
        ' cltId and evtId; the Result is ignored as well.
        xmlMgr.AnalyzeResponse(xmlData, notcCltId, notcEvtId)
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：ログインする。主装置の認証要求に認証データを付けて送り直す
    '   引数：なし
    '   戻値：Result、送信できなかった時は""
    '-------------------------------------------------------------------------------
    Private Function Login() As String
        Dim xmlData As String = xmlMgr.CreateXmlData(xmlMgr.CreateRequestLogin(), REQ_LOGIN, "", "")
        Dim rcvMsg As String = ""

        ' The first send carries no authentication, and its reply, normally the 401 challenge, is
        ' kept in rcvMsg to build the Digest header for a second send of the same XML. Login is
        ' therefore sent twice even when the first reply is already 200.
        If client.SendRequest(headerMgr.CreateHttpHeader(xmlData), xmlData, rcvMsg) <> DataManager.RET_OK Then
            Return ""
        End If
        Return Send(headerMgr.CreateHttpHeaderAuth(xmlData, rcvMsg), xmlData, cltId, evtId)
    End Function

    '-------------------------------------------------------------------------------
    '   機能：ログイン中の要求を送信する
    '   引数：[IN]MsgBody
    '         [IN]要求の種別
    '   戻値：Result、送信できなかった時は""
    '-------------------------------------------------------------------------------
    Private Function Request(ByVal msgBody As String, ByVal reqParam As RequestParam) As String
        Dim xmlData As String = xmlMgr.CreateXmlData(msgBody, reqParam, cltId, evtId)

        ' The "" literals are passed ByRef through temporaries, so the ids in the reply are
        ' dropped and the fields keep their login values.
        Return Send(headerMgr.CreateHttpHeader(xmlData), xmlData, "", "")
    End Function

    '-------------------------------------------------------------------------------
    '   機能：要求を送信し、応答の空行より後ろのXMLデータを解析する
    '   引数：[IN]HTTPヘッダ
    '         [IN]XMLデータ
    '         [OUT]応答のCltId
    '         [OUT]応答のEvtId
    '   戻値：Result（XMLデータのない401は"1"）、送信できなかった時は""
    '-------------------------------------------------------------------------------
    Private Function Send(ByVal httpHeader As String, ByVal xmlData As String, _
                          ByRef rcvCltId As String, ByRef rcvEvtId As String) As String
        Dim rcvMsg As String = ""

        If client.SendRequest(httpHeader, xmlData, rcvMsg) <> DataManager.RET_OK Then
            Return ""
        End If
        ' InStr is 1-based and finds the first blank line, so +4 skips the CRLFCRLF: for "HTTP/1.0
        ' 200 OK" & vbCrLf & vbCrLf & "<Root>" it gives 16, and Mid from 20 yields "<Root>". With
        ' no blank line InStr gives 0, and Mid starts at 4.
        Return xmlMgr.AnalyzeResponse(Mid(rcvMsg, InStr(rcvMsg, vbCrLf & vbCrLf) + 4), rcvCltId, rcvEvtId)
    End Function

End Class
