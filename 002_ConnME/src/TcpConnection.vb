Imports System.Net.Sockets
Imports System.IO
Imports System.Text

''' <summary>
''' Moves Shift_JIS text over a NetworkStream owned and closed by the caller; RcvData keeps reading
''' until a whole HTTP message, header plus Content-Length body, is buffered.
''' </summary>
Public Class TcpConnection
    Implements IDisposable

    Private dataMgr As DataManager

    Public Sub New(dataMgr As DataManager)
        Me.dataMgr = dataMgr
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：データを送信する
    '   引数：[IN]送受信に用いるストリーム
    '         [IN]送信するデータ
    '   戻値：なし
    '-------------------------------------------------------------------------------
    Public Sub SendData(netStream As NetworkStream, sendMsg As String)

        'ネットワークストリームに送るデータ
        'データから送信するバイト列を取得
        Dim sendBytes As Byte() = GetEncoding().GetBytes(sendMsg)

        ' No terminator or length prefix is added; the receiver finds the end from the blank line
        ' and the Content-Length header inside sendMsg.
        netStream.Write(sendBytes, 0, sendBytes.Length)

        Console.WriteLine("次のデータを送信しました。")
        Console.WriteLine(sendMsg)

    End Sub

    '-------------------------------------------------------------------------------
    '   機能：相手からのデータを受信する
    '   引数：[IN]送受信に用いるストリーム
    '   戻値：受信したデータ
    '-------------------------------------------------------------------------------
    Public Function RcvData(netStream As NetworkStream) As String

        Dim resMsg As String = ""

        'データを受信する
        'MemoryStreamオブジェクトを作成
        Dim ms As New MemoryStream()
        ' Byte(256) has upper bound 256, so the buffer holds 257 bytes and each Read returns at
        ' most that many.
        Dim resBytes As Byte() = New Byte(256) {}

        Try
            Do
                'ネットワークストリームからデータを受信　resBytesに受信バイト列がコピーされ、受信バイト数を返す
                Dim resSize As Integer = netStream.Read(resBytes, 0, resBytes.Length)
                '受信バイト数が0のときは接続先が切断した
                If resSize = 0 Then
                    ' Reading zero bytes means the peer closed; anything already buffered in ms is
                    ' discarded and an empty string is returned, with the Finally block still
                    ' closing ms.
                    Console.WriteLine("接続先が切断しました。データを受信できませんでした。")
                    Me.dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
                    Console.ReadLine()
                    Return resMsg
                End If
                'resBytesから受信した部分のバイト列をMemoryStreamにコピー
                ms.Write(resBytes, 0, resSize)
                'すべて受信するまでループ
                '.DataAvailableプロパティや.Availableプロパティは、
                'まだ受信していないデータがある場合、Trueになる
                '分かれて届く時は、HTTPヘッダとContent-Lengthのバイト数が揃うまで待つ
            Loop While netStream.DataAvailable OrElse Not IsRcvComplete(ms.ToArray())

            'MemoryStreamから受信したデータを取得し、文字列に変換
            resMsg = GetEncoding().GetString(ms.ToArray)

        Catch ex As Exception
            ' Read errors and a non-numeric Content-Length, which makes CInt in IsRcvComplete
            ' throw, both end here with an empty result.
            Me.dataMgr.MsgBoxOk(DataManager.MSG_CONN_ERROR, DataManager.MSG_TITLE)
            resMsg = ""
        Finally
            'MemoryStreamを閉じる
            ms.Close()
            ms = Nothing

            Console.WriteLine("次のデータを受信しました。")
        End Try

        Return resMsg

    End Function

    '-------------------------------------------------------------------------------
    '   機能：受信したデータがHTTPヘッダの終わりとContent-Lengthのバイト数まで揃ったか確認する
    '   引数：[IN]受信したバイト列
    '   戻値：True:揃った、False:続きを受信する
    '-------------------------------------------------------------------------------
    Private Function IsRcvComplete(rcvBytes As Byte()) As Boolean

        Dim rcvMsg As String = GetEncoding().GetString(rcvBytes)
        ' The whole buffer is decoded on each pass; an ASCII header decodes and re-encodes to the
        ' same bytes, so character positions in it map back to byte counts.
        Dim headerEnd As Integer = rcvMsg.IndexOf(vbCrLf & vbCrLf)
        Dim lenIndex As Integer = rcvMsg.IndexOf("Content-Length: ", StringComparison.OrdinalIgnoreCase)

        'HTTPヘッダの終わりが届いていない
        If headerEnd = -1 Then
            Return False
        End If
        'Content-Lengthがなければ、HTTPヘッダまでで揃ったと判断
        If lenIndex = -1 Or lenIndex > headerEnd Then
            ' A Content-Length that appears only after the blank line belongs to the body and is
            ' ignored; without one, the message is complete at the header end.
            Return True
        End If

        lenIndex += "Content-Length: ".Length
        ' Header bytes run through the blank line (headerEnd + 4); e.g. a 100-byte header with
        ' Content-Length: 50 is complete once 150 bytes are buffered.
        Return rcvBytes.Length >= GetEncoding().GetByteCount(rcvMsg.Substring(0, headerEnd + 4)) + _
                                  CInt(rcvMsg.Substring(lenIndex, rcvMsg.IndexOf(vbCrLf, lenIndex) - lenIndex))

    End Function

    '-------------------------------------------------------------------------------
    '   機能：エンコード情報を貰う（HTTPヘッダとXMLデータで宣言するShift-JIS）
    '   引数：無し
    '   戻値：エンコード情報
    '-------------------------------------------------------------------------------
    Private Function GetEncoding() As Encoding

        ' Must stay equal to HttpHeaderManager.GetEncoding, so the Content-Length computed there
        ' equals the bytes written here.
        Return Encoding.GetEncoding("Shift_JIS")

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
