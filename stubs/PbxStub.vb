'-------------------------------------------------------------------------------
'   A plain stand-in for the telephone system's main unit (PBX), a device that these
'   machines lack; not the real PBX. It answers ConnME's Login (Digest authentication),
'   ClickToCall and Logout over HTTP/1.0 with XML, listens on 127.0.0.1 only, and sends the
'   ClickToCall notice back to the caller at the Port of its login.
'   Start: mono PbxStub.exe <port> <extension> <PIN> [<sessions>, default 1]
'-------------------------------------------------------------------------------
Module PbxStub

    Private Const REALM As String = "PbxStub"

    Private extension As String
    Private pin As String
    Private maxSessions As Integer = 1
    Private nonces As New List(Of String)
    'CltId -> 通知先ポート
    Private sessions As New Dictionary(Of String, Integer)
    Private lastId As Integer = 0

    Sub Main(ByVal args() As String)
        extension = args(1)
        pin = args(2)
        If args.Length > 3 Then
            maxSessions = Integer.Parse(args(3))
        End If

        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("PBX stand-in on 127.0.0.1:" & args(0) & " for extension " & extension)

        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim caller As IPAddress = CType(client.Client.RemoteEndPoint, IPEndPoint).Address
                Dim request As String = ReadMessage(stream)
                Dim noticeFor As String = Nothing
                Dim reply As String = Answer(request, noticeFor)
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(reply)
                stream.Write(bytes, 0, bytes.Length)
                client.Close()
                If noticeFor IsNot Nothing Then
                    SendNotice(caller, noticeFor)
                End If
            End Using
        Loop
    End Sub

    '要求を1つ、ヘッダとContent-Lengthのバイト数まで読む
    Private Function ReadMessage(ByVal stream As NetworkStream) As String
        Dim data As New List(Of Byte)
        Dim buf(1023) As Byte
        Dim headerEnd As Integer = -1
        Dim length As Integer = 0

        Do
            Dim n As Integer = stream.Read(buf, 0, buf.Length)
            If n = 0 Then Exit Do
            data.AddRange(buf.Take(n))
            Dim text As String = Encoding.UTF8.GetString(data.ToArray())
            If headerEnd < 0 Then
                headerEnd = text.IndexOf(vbCrLf & vbCrLf)
                Dim m As Match = Regex.Match(text, "Content-Length: *(\d+)", RegexOptions.IgnoreCase)
                If m.Success Then length = Integer.Parse(m.Groups(1).Value)
            End If
            If headerEnd >= 0 AndAlso data.Count >= Encoding.UTF8.GetByteCount(text.Substring(0, headerEnd + 4)) + length Then
                Return text
            End If
        Loop
        Return Encoding.UTF8.GetString(data.ToArray())
    End Function

    '要求に応答を返す。ClickToCallの時は通知するCltIdも返す
    Private Function Answer(ByVal request As String, ByRef noticeFor As String) As String
        Dim headerEnd As Integer = request.IndexOf(vbCrLf & vbCrLf)
        Dim header As String = request.Substring(0, Math.Max(headerEnd, 0))
        Dim doc As New XmlDocument()
        Try
            doc.LoadXml(request.Substring(headerEnd + 4))
        Catch ex As Exception
            Console.WriteLine("request not understood: " & request.Split(CChar(vbCr))(0))
            Return Reply("", "", "", "1")
        End Try

        Dim item As String = Value(doc, "ServItem")
        Dim kind As String = Value(doc, "ServKind")
        Dim cltId As String = Value(doc, "CltId")

        Select Case item
            Case "Login"
                Dim auth As Match = Regex.Match(header, "^Authorization: Digest (.*)$", RegexOptions.Multiline)
                If Not auth.Success Then
                    Console.WriteLine("login from " & extension & "?: challenge")
                    Return Challenge()
                End If
                Dim a As String = auth.Groups(1).Value.TrimEnd(CChar(vbCr))
                Dim nonce As String = Param(a, "nonce")
                ' The second hash is always built from "POST:" and the uri parameter, whatever
                ' method the request line named, whereas Digest authentication hashes the
                ' request's own method; a client that signs any other method is answered with a
                ' new challenge rather than a session.
                Dim expected As String = Md5(Md5(extension & ":" & REALM & ":" & pin) & ":" & nonce & ":" & Param(a, "nc") & ":" & _
                                             Param(a, "cnonce") & ":" & Param(a, "qop") & ":" & Md5("POST:" & Param(a, "uri")))
                ' OrElse stops at the first failed test, so a nonce is used up only when the
                ' username matches, and then whether or not the response is right. A later login
                ' with that same nonce gets a plain 401 challenge with no stale flag, where a
                ' Digest server marks a rejected old nonce with stale=true.
                If Param(a, "username") <> extension OrElse Not nonces.Remove(nonce) OrElse Param(a, "response") <> expected Then
                    Console.WriteLine("login from " & Param(a, "username") & ": refused, wrong extension or PIN")
                    Return Challenge()
                End If
                If sessions.Count >= maxSessions Then
                    Console.WriteLine("login from " & extension & ": refused, all " & maxSessions & " sessions in use")
                    Return Reply(kind, item, "", "2")
                End If
                cltId = NextId()
                sessions(cltId) = Integer.Parse(Value(doc, "Port"))
                Console.WriteLine("login from " & extension & ": CltId " & cltId & ", notices to port " & sessions(cltId))
                Return Reply(kind, item, cltId, "0")

            Case "ClickToCall"
                If Not sessions.ContainsKey(cltId) Then
                    Console.WriteLine("click-to-call refused: CltId " & cltId & " not logged in")
                    Return Reply(kind, item, cltId, "1")
                End If
                Dim media As XmlNodeList = doc.GetElementsByTagName("Tb")
                Console.WriteLine("click-to-call from " & Value(doc, "OgDial", 0) & " (kind " & Value(doc, "OgDialKind", 0) & ") to " & _
                                  Value(doc, "OgDial", 1) & " (kind " & Value(doc, "OgDialKind", 1) & "), voice " & media(0).InnerText & _
                                  ", image " & media(1).InnerText)
                noticeFor = cltId
                Return Reply(kind, item, cltId, "0")

            Case "Logout"
                If sessions.Remove(cltId) Then
                    Console.WriteLine("logout: CltId " & cltId)
                    Return Reply(kind, item, cltId, "0")
                End If
                Console.WriteLine("logout refused: CltId " & cltId & " not logged in")
                Return Reply(kind, item, cltId, "1")
        End Select

        Console.WriteLine("request not understood: " & item)
        Return Reply(kind, item, cltId, "1")
    End Function

    '通知を要求元のアドレスのログイン時のポートへ送る
    Private Sub SendNotice(ByVal address As IPAddress, ByVal cltId As String)
        Dim port As Integer = sessions(cltId)
        Dim notice As String = "<Root><MsgHead><MsgType>Notice</MsgType><ServKind>Call</ServKind><ServItem>ClickToCall</ServItem>" & _
                               "<CltId>" & cltId & "</CltId><EvtId>" & NextId() & "</EvtId><Result>0</Result></MsgHead></Root>"
        Dim body As Byte() = Encoding.UTF8.GetBytes(notice)
        Dim msg As Byte() = Encoding.UTF8.GetBytes("POST /notice HTTP/1.0" & vbCrLf & "Content-Type: application/xml" & vbCrLf & _
                                                   "Content-Length: " & body.Length & vbCrLf & vbCrLf & notice)
        Try
            Using client As New TcpClient(address.ToString(), port)
                client.ReceiveTimeout = 5000
                Dim stream As NetworkStream = client.GetStream()
                stream.Write(msg, 0, msg.Length)
                Dim buf(1023) As Byte
                Dim n As Integer = stream.Read(buf, 0, buf.Length)
                Console.WriteLine("notice to " & address.ToString() & ":" & port & ": " & Encoding.UTF8.GetString(buf, 0, n).Split(CChar(vbCr))(0))
            End Using
        Catch ex As Exception
            Console.WriteLine("notice to " & address.ToString() & ":" & port & " failed: " & ex.Message)
        End Try
    End Sub

    Private Function Challenge() As String
        Dim nonce As String = Guid.NewGuid().ToString("N")
        nonces.Add(nonce)
        Return "HTTP/1.0 401 Unauthorized" & vbCrLf & "WWW-Authenticate: Digest realm=""" & REALM & """, nonce=""" & nonce & _
               """, algorithm=MD5, qop=""auth""" & vbCrLf & vbCrLf
    End Function

    Private Function Reply(ByVal kind As String, ByVal item As String, ByVal cltId As String, ByVal result As String) As String
        Dim xml As String = "<Root><MsgHead><MsgType>Response</MsgType><ServKind>" & kind & "</ServKind><ServItem>" & item & _
                            "</ServItem><CltId>" & cltId & "</CltId><EvtId>" & NextId() & "</EvtId><Result>" & result & _
                            "</Result></MsgHead></Root>"
        Return "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: application/xml" & vbCrLf & _
               "Content-Length: " & Encoding.UTF8.GetByteCount(xml) & vbCrLf & vbCrLf & xml
    End Function

    'CltIdとEvtIdに使う通し番号
    Private Function NextId() As String
        lastId += 1
        Return lastId.ToString()
    End Function

    Private Function Value(ByVal doc As XmlDocument, ByVal name As String, Optional ByVal index As Integer = 0) As String
        Dim nodes As XmlNodeList = doc.GetElementsByTagName(name)
        If nodes.Count > index Then Return nodes(index).InnerText
        Return ""
    End Function

    'Authorization: Digest の項目の値（引用符を除く）
    Private Function Param(ByVal auth As String, ByVal key As String) As String
        Return Regex.Match(auth, "\b" & key & "=""?([^"",]*)").Groups(1).Value
    End Function

    Private Function Md5(ByVal text As String) As String
        Using h As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return String.Concat(h.ComputeHash(Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

End Module
