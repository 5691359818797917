Imports System.Net.Sockets
Imports System.IO
Imports System.Net
Imports System.Threading

''' <summary>
''' Accepts one client on the host's first IPv4 address at DataManager.MYPORT on a worker thread,
''' answers with a bare 200 status line and passes the XML body of the request to AppManager.
''' </summary>
Public Class HttpServer
    Implements IDisposable

    Private dataMgr As DataManager
    Private tcpConn As TcpConnection
    Private appMgr As AppManager

    Private listener As TcpListener = Nothing

    Private threadServer As Thread

    Public Sub New(dataMgr As DataManager, tcpConn As TcpConnection, appMgr As AppManager)

        Me.dataMgr = dataMgr
        Me.tcpConn = tcpConn
        Me.appMgr = appMgr

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：PCをWebサーバーとして機能させる為の待ち受け処理を開始する
    '   引数：なし
    '   戻値：処理結果 0:成功、1:失敗
    '-------------------------------------------------------------------------------
    Public Function ServerStart()

        Dim ret As String = "1"

        Try
            ret = Me.ListenerStart()

            ' The worker thread is created only after the listener has started, because RcvRequest
            ' uses listener at once without a check.
            If ret = "0" Then
                'スレッドの作成
                threadServer = New Thread(New ThreadStart(AddressOf RcvRequest))
                'スレッドの開始
                threadServer.Start()
                ret = "0"
            End If
        Catch ex As System.Threading.ThreadStateException
            ' Each failure here, including a thread that cannot start, shows the socket error box
            ' and returns "1".
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As System.OutOfMemoryException
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As Exception
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        End Try

        Return ret

    End Function

    '-------------------------------------------------------------------------------
    '   機能：PCをWebサーバーとして機能させる為の待ち受け処理を停止する
    '   引数：[IN]終了時かどうか
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub ServerStop(isExit As Boolean)

        Dim isFinish As Boolean = False

        If Not (Me.threadServer Is Nothing) Then
            If isExit = False Then
                ' A normal stop waits up to 3 seconds (1000 * 3 ms) for the worker; at exit it
                ' waits 1 ms. A thread still blocked, typically in AcceptTcpClient, is then
                ' aborted.
                isFinish = Me.threadServer.Join(1000 * 3)
            Else
                isFinish = Me.threadServer.Join(1)
            End If

            If isFinish = False Then
                threadServer.Abort()
            End If
            threadServer = Nothing
        End If

        ' Runs even when no thread was started; ListenerStop tolerates a listener that is already
        ' Nothing, so repeated calls do nothing further.
        Me.ListenerStop()

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：要求待機用のListenerを作成する
    '   引数：なし
    '   戻値：処理結果 0:成功、1:失敗
    '-------------------------------------------------------------------------------
    Private Function ListenerStart() As String

        Dim ret As String = "1"

        Try

            Dim hostName As String
            Dim addrList() As System.Net.IPAddress
            Dim ipStr As String
            Dim i As Integer
            Dim ip As IPAddress

            hostName = Dns.GetHostName()
            addrList = Dns.GetHostEntry(hostName).AddressList

            'IPアドレスを取得する
            ipStr = ""
            ' Only the first IPv4 entry is used; with none, ipStr stays empty, IPAddress.Parse
            ' throws a FormatException and the general catch returns "1".
            For i = 0 To addrList.Length - 1
                If (addrList(i).AddressFamily = AddressFamily.InterNetwork) Then
                    ipStr &= addrList(i).ToString()
                    Exit For
                End If
            Next

            ip = IPAddress.Parse(ipStr)

            ' Binding to that specific address rather than Any means clients must reach this host
            ' through it.
            Me.listener = New TcpListener(ip, DataManager.MYPORT)
            Me.listener.Start()
            Console.WriteLine("リスナを開始しました。")

            ret = "0"

        Catch ex As SocketException
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As Exception
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        End Try

        Return ret

    End Function

    '-------------------------------------------------------------------------------
    '   機能：要求待機用Listenerを閉じる
    '   引数：なし
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub ListenerStop()

        If Not (Me.listener Is Nothing) Then
            Me.listener.Stop()                 'リスナを閉じる
            Me.listener = Nothing
        End If

        Console.WriteLine("リスナを終了しました。")
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：クライアントからの要求を待受、要求を受理する。
    '         Threadにて処理
    '   引数：なし
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub RcvRequest()
        ' These stay empty if receiving throws, so the code after the Try then calls DivideResMsg
        ' and RcvRequestNotc with empty strings; after an abort the ThreadAbortException is raised
        ' again at the end of its catch and that code is skipped.
        Dim rcvMsg As String = ""
        Dim resMsg As String = ""
        Dim httpHeader As String = ""
        Dim xmlData As String = ""
        Dim client As TcpClient = Nothing
        Dim stream As NetworkStream = Nothing

        Try

            ' There is no loop: each thread run accepts at most one connection, so a further
            ' request needs another ServerStart.
            client = Me.listener.AcceptTcpClient()      '接続要求があるまで待機
            Console.WriteLine("クライアントと接続しました。")

            'NetworkStreamの取得
            stream = client.GetStream()

            'クライアントから送られたデータを受信する
            rcvMsg = Me.tcpConn.RcvData(stream)

            ' This status line, with no CRLF or headers, is sent as soon as the request arrives,
            ' before the body is parsed or processed.
            resMsg = "HTTP/1.0 200 OK"

            'クライアントにデータを送信する
            'クライアントが閉じられていたり、データの送信中に切断されたときは例外が発生
            Me.tcpConn.SendData(stream, resMsg)

        Catch ex As ThreadAbortException
            'Threadの解放
        Catch ex As InvalidOperationException
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
        Catch ex As SocketException
            dataMgr.MsgBoxOk(DataManager.MSG_SOCKET_ERROR, DataManager.MSG_TITLE)
        Finally
            If Not (stream Is Nothing) Then
                stream.Close()
            End If
            If Not (client Is Nothing) Then
                client.Close()                         'TcpClientを閉じる
            End If
            Console.WriteLine("クライアントと切断しました。")
        End Try

        'クライアントから送られたメッセージを、HTTPヘッダーとXMLデータ等の文字列に分ける
        DivideResMsg(rcvMsg, httpHeader, xmlData)

        '要求を受理（要求された内容の処理を開始）
        Me.appMgr.RcvRequestNotc(xmlData)

        Console.ReadLine()

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：クライアントから受信したメッセージをHTTPヘッダ部とXMLデータ部に分ける
    '   引数：[IN]受信したメッセージ
    '         [OUT]HTTPヘッダー文字列
    '         [OUT]XMLデータ等の文字列
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub DivideResMsg(rcvMsg As String, ByRef httpHeader As String, ByRef xmlData As String)

        Dim splitPos As Integer

        ' The body must begin with '<' right after the blank line. Example: "H" + CRLF + CRLF +
        ' "<a/>" (9 characters) gives splitPos 1, httpHeader "H", and xmlData from index 5 with
        ' length 9 - 1 - 4 = 4, i.e. "<a/>".
        splitPos = rcvMsg.IndexOf(vbCrLf & vbCrLf & "<")
        'XMLデータがなければ分けない（XMLデータは空のまま）
        If splitPos = -1 Then
            ' Both ByRef outputs keep their incoming values; RcvRequest passes empty strings, so
            ' the request body is handed on as empty.
            Exit Sub
        End If

        httpHeader = rcvMsg.Substring(0, splitPos)
        xmlData = rcvMsg.Substring(splitPos + 4, rcvMsg.Length - httpHeader.Length - 4)

    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only references are cleared; the listener and worker thread are released by
                ' ServerStop, not here.
                Me.dataMgr = Nothing
                Me.tcpConn = Nothing
                Me.appMgr = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
