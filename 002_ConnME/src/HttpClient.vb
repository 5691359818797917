Imports System.Net.Sockets
Imports System.IO

''' <summary>
''' Opens a fresh TCP connection to the configured server for each request, sends header and body as
''' one message and returns the reply text; byte handling is left to the shared TcpConnection.
''' </summary>
Public Class HttpClient
    Implements IDisposable

    Private dataMgr As DataManager
    Private tcpConn As TcpConnection

    Public Sub New(dataMgr As DataManager, tcpConn As TcpConnection)
        Me.dataMgr = dataMgr
        Me.tcpConn = tcpConn
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：サーバに主装置への通信を依頼する為のHTTPヘッダと、処理に必要な情報を
    '         組み込んだXMLデータを含んだリクエストメッセージを送信する
    '   引数：[IN]HTTPヘッダ
    '         [IN]XMLデータ
    '         [OUT]送信したリクエストに対する応答メッセージ
    '   戻値：処理結果 0:成功、1:失敗
    '-------------------------------------------------------------------------------
    Public Function SendRequest(httpHeader As String, xmlData As String, ByRef rcvMsg As String) As String

        ' Starts as the failure code so every exception path returns "1" without further work;
        ' results are the strings "0" and "1", not Booleans.
        Dim ret As String = "1"

        Dim client As TcpClient = Nothing
        Dim stream As NetworkStream = Nothing

        Try
            'サーバーにTCP接続する
            client = New TcpClient(dataMgr.appSettings.IpAddr, dataMgr.appSettings.Port)
            Console.WriteLine("サーバーと接続しました。")

            'NetworkStreamを取得する
            stream = client.GetStream()

            'リクエストメッセージを送信する
            Dim reqMsg As String = CombineReqMsg(httpHeader, xmlData)
            tcpConn.SendData(stream, reqMsg)

            'サーバから送られたデータを受信する
            rcvMsg = tcpConn.RcvData(stream)

            ' Reached only if connect, send and receive all returned; RcvData catches its own
            ' errors and returns an empty string, so "0" can come with an empty rcvMsg.
            ret = "0"

        Catch ex As ObjectDisposedException
            ' All four catches show the same message box and set the same code.
            dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As InvalidOperationException
            dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As SocketException
            'ネットワークエラー
            dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Catch ex As Exception
            '例外・エラー
            dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
            ret = "1"
        Finally
            ' Runs on success and failure; either object is still Nothing when the constructor or
            ' GetStream threw, hence the checks.
            If Not (stream Is Nothing) Then
                stream.Close()
            End If
            If Not (client Is Nothing) Then
                client.Close()
                client = Nothing
            End If
            Console.WriteLine("サーバーと切断しました。")
        End Try

        Return ret

    End Function

    '-------------------------------------------------------------------------------
    '   機能：HTTPヘッダに必要な情報を組み込んだXMLデータを付与し、
    '         リクエスト文字列を作成する
    '   引数：[IN]HTTPヘッダ
    '         [IN]XMLデータ
    '   戻値：リクエスト文字列
    '-------------------------------------------------------------------------------
    Private Function CombineReqMsg(httpHeader As String, xmlData As String)

        ' CreateHttpHeader ends its last line with CRLF, so this extra CRLF forms the blank line
        ' that separates the header from the XML body.
        Return httpHeader & vbCrLf & xmlData

    End Function


#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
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
