Imports System.Net
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Builds HTTP/1.0 POST headers for the configured server and, for login, turns the
''' WWW-Authenticate challenge in an earlier server reply into a Digest Authorization value using
''' the stored user id and password.
''' </summary>
Public Class HttpHeaderManager
    Implements IDisposable

    Private dataMgr As DataManager

    Public Sub New(dataMgr As DataManager)
        Me.dataMgr = dataMgr
    End Sub

    '-------------------------------------------------------------------------------
    '   機能：サーバに主装置への通信を依頼する為のHTTPヘッダを作成する
    '   引数：[IN]XMLデータ
    '         [IN]サーバに問合せるURI(20130901追加)
    '         [IN]認証データ(20130901追加)
    '   戻値：HTTPヘッダ文字列
    '-------------------------------------------------------------------------------
    Public Function CreateHttpHeader(xmlData As String, Optional subUri As String = "", Optional authData As String = "") As String

        Dim header As String = ""
        ' Content-Length counts Shift_JIS bytes, not characters, matching what
        ' TcpConnection.SendData writes with the same encoding; two full-width characters give 4,
        ' not 2.
        Dim msgLen As String = ""

        '送信XMLデータのバイト数を算出する
        '文字列のバイト数を算出
        msgLen = Me.GetEncoding().GetBytes(xmlData).Length.ToString()

        '-------------------------------------------------------------------------------
        'HTTPヘッダを付与する
        '-------------------------------------------------------------------------------
        '必須項目:POST /request<system> HTTP/1.0
        header &= "POST /request" & subUri & " HTTP/1.0" & vbCrLf
        '必須項目:HOST:<server>:<port>　サーバのＩＰとPORT
        header &= "Host: " & dataMgr.appSettings.IpAddr & ":" & dataMgr.appSettings.Port.ToString() & vbCrLf
        '必須項目(20130901追加):認証データ
        If Not (String.IsNullOrEmpty(authData)) Then
            ' Only non-empty auth data adds this line, so an empty result from CreateAuthData
            ' produces a header without Authorization.
            header &= "Authorization: " & authData & vbCrLf
        End If
        '必須項目:送信するXMLファイルの情報
        header &= "Content-Type: application/xml; charset=""Shift-JIS""" & vbCrLf
        '必須項目:送信するXMLファイルのバイト数
        header &= "Content-Length: " & msgLen & vbCrLf
        '任意項目：アプリケーション名
        header &= "User-Agent: general.Application.api" & vbCrLf

        ' The header has no trailing blank line; HttpClient.CombineReqMsg supplies it when
        ' appending the body.
        Return header

    End Function

    '-------------------------------------------------------------------------------
    '   機能：端末IDとPWから認証データを作成し、認証データ付きのHTTPヘッダを作成する
    '   引数：[IN]XMLデータ
    '         [IN]Login要求に対するサーバーの応答
    '   戻値：HTTPヘッダ文字列
    '-------------------------------------------------------------------------------
    Public Function CreateHttpHeaderAuth(xmlData As String, loginResMsg As String) As String

        '認証データを作成するにはサーバーの認証要求へ返すMD5で暗号化する必要有り
        Dim authData As String = CreateAuthData(loginResMsg)
        ' The "/login" suffix makes the request line POST /request/login, which has to stay
        ' identical to the uri hashed in getResponseData and written into the digest string.
        Return CreateHttpHeader(xmlData, "/login", authData)

    End Function

    '-------------------------------------------------------------------------------
    '   機能：METHOD(Digest認証)				method=Digest
    '         HTTP認証時ユーザーID				username="<ユーザーID>"
    '         HTTP認証時レルム					realm="<Digest認証時レルム情報>"
    '         サーバーから送信されたナンス		nonce="<Digest認証時ナンス>"
    '         パスワード暗号化方式				algorithm=<パスワード暗号方式> 原則"MD5"
    '         サーバーに送信する応答データ		response="<レスポンスデータ>"
    '         サーバーから指定されたQOP			qop=<サーバーから送信されたQOP>  原則"auth"
    '         nonce-countの略					nc=<サーバーから送信されたナンス回数>
    '                                           "<ユーザーID>":"<Digest認証時レルム>"で生成した
    '                                           パスワードをcnonce内の乱数で合成し、その後、
    '                                           ":"を連結してmethodとURIで作成した文字列を連結
    '                                           し、最後にnonceで生成したパスワードを生成し送信
    '   引数：[IN]Login要求に対するサーバーの応答
    '   戻値：認証データ文字列
    '-------------------------------------------------------------------------------
    Private Function CreateAuthData(loginResMsg As String) As String

        ' Stays empty, meaning no Authorization header, when the reply has no challenge or when
        ' realm, nonce, algorithm or qop comes out empty.
        Dim digestStr As String = ""
        Dim wwwAuthHeadVal As String
        Dim wwwAuthIndex As Integer
        Dim wwwAuthHead As String
        Dim wwwAuthCrlfIndex As Integer
        Dim realm As String
        Dim nonce As String
        Dim algorithm As String
        Dim qop As String

        '認証データを作成するには事前にサーバーから返却される "WWW-Authenticate: "にて
        'METHOD、REALM,NONCEが送信されてきたら、文字列の解析が必要
        wwwAuthIndex = loginResMsg.IndexOf("WWW-Authenticate: ")
        '認証要求がなければ認証データなし
        If wwwAuthIndex = -1 Then
            Return digestStr
        End If
        wwwAuthHeadVal = loginResMsg.Substring(wwwAuthIndex, loginResMsg.Length - wwwAuthIndex)
        wwwAuthCrlfIndex = wwwAuthHeadVal.IndexOf(vbCrLf)
        ' The value runs from after the header name to the first CRLF following it; if no CRLF
        ' follows, the negative length makes Substring throw to the caller.
        wwwAuthHead = wwwAuthHeadVal.Substring("WWW-Authenticate: ".Length, wwwAuthCrlfIndex - "WWW-Authenticate: ".Length)

        ' Worked example: for the value Digest realm="r1", nonce="n1", qop="auth" these give r1,
        ' n1 and auth, and algorithm falls back to MD5 because no algorithm= key is present.
        realm = Me.getDataValue(wwwAuthHead, "realm=")
        nonce = Me.getDataValue(wwwAuthHead, "nonce=")
        algorithm = Me.getDataValue(wwwAuthHead, "algorithm=")
        qop = Me.getDataValue(wwwAuthHead, "qop=")

        ' VB And does not short-circuit, but every operand is a plain length check; all four
        ' values are required before a digest is built.
        If Not (realm.Length = 0) And _
           Not (nonce.Length = 0) And _
           Not (algorithm.Length = 0) And _
           Not (qop.Length = 0) Then

            Dim nc As String = Nothing
            Dim cnonce As String
            Dim response As String

            ' nc and cnonce are hashed into the response and also sent in the header, so the
            ' server can recompute the same hash.
            nc = Me.getNcData(nonce)
            cnonce = Me.getCnonceData()
            response = Me.getResponseData(dataMgr.appSettings.User.Id, _
                                            dataMgr.appSettings.User.Pw, _
                                            realm, nonce, nc, cnonce, qop)

            ' username, realm, nonce, cnonce, uri and response are quoted; algorithm, qop and nc
            ' go out bare, and the uri is fixed to the login path used in the hash.
            digestStr = "Digest " & _
                        "username=""" & dataMgr.appSettings.User.Id & """, " & _
                        "realm=""" & realm & """, " & _
                        "nonce=""" & nonce & """, " & _
                        "algorithm=" & algorithm & ", " & _
                        "qop=" & qop & ", " & _
                        "nc=" & nc & ", " & _
                        "cnonce=""" & cnonce & """, " & _
                        "uri=""/request/login"", " & _
                        "response=""" & response & """"

        End If

        Return digestStr

    End Function

    '-------------------------------------------------------------------------------
    '   機能：エンコード情報を貰う（HTTPヘッダとXMLデータで宣言するShift-JIS）
    '   引数：無し
    '   戻値：エンコード情報
    '-------------------------------------------------------------------------------
    Private Function GetEncoding() As Encoding

        Return Encoding.GetEncoding("Shift_JIS")

    End Function

    '-------------------------------------------------------------------------------
    '   機能：独自のルールで記載された文字列から、項目名とセパレータで判定した文字列
    '         を取得する
    '   引数：[IN]文字列
    '         [IN]項目名
    '   戻値：文字列
    '-------------------------------------------------------------------------------
    Private Function getDataValue(data As String, key As String) As String

        Dim sValue As String
        Dim sIndex As Integer
        Dim sComma As Integer
        ' Worked example: data 'realm="x", qop="auth"' with key "realm=" is cut at its first
        ' comma, giving '"x"' (Substring(6, 9 - 6)), and quote removal then leaves x; the key is
        ' found by plain substring search.
        Dim dataValue As String = ""

        '文字列が設定されていないor長さが0なら処理終了
        If String.IsNullOrEmpty(data) Or String.IsNullOrEmpty(key) Then
            Return dataValue
        End If

        '項目の存在確認
        sIndex = data.IndexOf(key)

        '項目が見つからない場合"algorithm="に限り"MD5"をデフォルトの暗号化項目と判断
        If sIndex <> -1 Then
            '項目値の取得(項目が始まるIndexから文字列の最後まで切り抜き)
            sValue = data.Substring(sIndex, data.Length - sIndex)
            '項目値の取得(項目の最後を","と判断し、","が見つかればその手前までを抽出)
            sComma = sValue.IndexOf(",")
            '","が検知できなければその項目が最終項目と判断
            If sComma = -1 Then
                ' With no comma the value runs to the end of data, so the last item in the header
                ' needs no terminator.
                sComma = sValue.Length
            End If
            '項目値の切り出し
            dataValue = sValue.Substring(key.Length, sComma - key.Length)
        Else
            If key = "algorithm=" Then
                ' Only algorithm has a default; any other missing key returns an empty string.
                dataValue = "MD5"
            End If
        End If

        ' Every double quote is removed, not only the enclosing pair, so quoted and bare values
        ' come out alike.
        dataValue = dataValue.Replace("""", "")

        Return dataValue

    End Function

    '-------------------------------------------------------------------------------
    '   機能：(CLIENTから見た)nonce receipt countを返却する
    '   引数：[IN]nonce
    '   戻値：nonce receipt count
    '-------------------------------------------------------------------------------
    Private Function getNcData(nonce As String)

        ' The same eight-digit count is returned for every call and sent bare in the nc field.
        Return "00000001"

    End Function

    '-------------------------------------------------------------------------------
    '   機能：cnonce(16文字の英数字)を作成する
    '   引数：無し
    '   戻値：cnonce
    '-------------------------------------------------------------------------------
    Private Function getCnonceData()

        Dim charIndex As Integer
        Dim upperChar As Char
        Dim lowerChar As Char
        Dim cnonceValue As String

        Dim intValue As Integer
        Dim charKind As Integer

        Dim rdm As New Random()
        cnonceValue = ""

        For charIndex = 0 To 15
            ' Next(0, 3) yields 0, 1 or 2, choosing a digit, an upper-case letter or a lower-case
            ' letter for each of the 16 positions; e.g. kind 1 with Next(0, 26) = 2 gives Asc("A")
            ' + 2, the letter C.
            charKind = rdm.Next(0, 3)

            Select Case charKind
                Case 0
                    '0~9の整数
                    intValue = rdm.Next(0, 10)
                    cnonceValue &= intValue
                Case 1
                    '大文字アルファベット A~Z
                    upperChar = ChrW(rdm.Next(0, 26) + Asc("A"))
                    cnonceValue &= upperChar
                Case 2
                    '小文字アルファベット a~z
                    lowerChar = ChrW(rdm.Next(0, 26) + Asc("a"))
                    cnonceValue &= lowerChar
            End Select
        Next
        rdm = Nothing

        Return cnonceValue

    End Function

    '-------------------------------------------------------------------------------
    '   機能：サーバーに送信するレスポンスデータ(認証時)を返却する
    '   引数：[IN]端末ID（ログインID）
    '         [IN]端末Pass
    '         [IN]クライアントサーバー間のレルム
    '         [IN]nonce
    '         [IN]nc
    '         [IN]cnonce
    '         [IN]qop
    '   戻値：レスポンスデータ
    '   "<ユーザーID>":"<Digest認証時レルム>"で生成したパスワードをcnonce内の乱数で
    '   合成し、その後、":"を連結してmethodとURIで作成した文字列を連結し、最後にnonce
    '   で生成したパスワードを生成し送信
    '-------------------------------------------------------------------------------
    Private Function getResponseData(id As String, _
                                     pw As String, _
                                     realm As String, _
                                     nonce As String, _
                                     nc As String, _
                                     cnonce As String, _
                                     qop As String) As String

        Dim responseData As String = ""
        Dim tmp As String
        Dim digestData1 As String
        Dim digestData2 As String

        '文字列が設定されていないor長さが0なら処理終了
        If String.IsNullOrEmpty(id) Or String.IsNullOrEmpty(pw) Or String.IsNullOrEmpty(realm) Or _
           String.IsNullOrEmpty(nonce) Or String.IsNullOrEmpty(nc) Or String.IsNullOrEmpty(cnonce) Or String.IsNullOrEmpty(qop) Then
            ' Any empty input yields an empty response; CreateAuthData does not check id or
            ' password, so it would still send response="".
            Return responseData
        End If

        'Digest方式のレスポンス文字列を作成する
        tmp = id & ":" & realm & ":" & pw
        ' The first hash covers id, realm and password joined by colons; e.g. id u, realm r and
        ' password p hash the string "u:r:p".
        digestData1 = Me.getDigestData(tmp)
        '固定(PostメソッドでHTTP1.0の通信に特化しているため)
        tmp = "POST" & ":" & "/request/login"
        ' Method and uri are fixed here, so they must match the request line from
        ' CreateHttpHeaderAuth and the uri field of the digest string.
        digestData2 = Me.getDigestData(tmp)

        tmp = digestData1 & ":" & nonce & ":" & nc & ":" & cnonce & ":" & qop & ":" & digestData2
        ' The response is the MD5 of the first hash, nonce, nc, cnonce, qop and second hash joined
        ' by colons, with each hash in lower-case hex.
        responseData = Me.getDigestData(tmp)

        Return responseData

    End Function

    '-------------------------------------------------------------------------------
    '   機能：MD5で文字列のハッシュ値を求める
    '   引数：[IN]ハッシュ化する文字列
    '   戻値：ハッシュ値の16進文字列
    '-------------------------------------------------------------------------------
    Private Function getDigestData(ByVal str As String)

        Dim digestData As String = ""
        Dim MD5 As New MD5CryptoServiceProvider()
        Dim bytSrc As Byte()
        Dim bytChk As Byte()
        Dim sbChk As StringBuilder
        Dim bV As Byte

        ' Hash input is UTF-8 while request bodies are Shift_JIS; for ASCII text both give the
        ' same bytes.
        bytSrc = System.Text.Encoding.UTF8.GetBytes(str)
        bytChk = MD5.ComputeHash(bytSrc)

        sbChk = New StringBuilder()
        For Each bV In bytChk
            '16進数(小文字)
            sbChk.Append(bV.ToString("x2"))
        Next bV
        ' An MD5 hash is 16 bytes, so the result is always 32 hex characters.
        digestData = sbChk.ToString()

        sbChk = Nothing
        MD5.Dispose()
        MD5 = Nothing

        Return digestData

    End Function


#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the reference to the shared DataManager is dropped; nothing is disposed
                ' through it.
                dataMgr = Nothing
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
