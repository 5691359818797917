Imports ConnME

''' <summary>
''' ConnME's click-to-call against the PBX stand-in on 127.0.0.1:53000 (run inside a network
''' namespace with only loopback up), and its PBX connection settings dialog.
''' </summary>
Public Class ConnMETests
    Implements IDisposable

    ''' <summary>
    ''' This is the process started by StartPbx; Dispose kills it when a test ends before StopPbx.
    ''' </summary>
    Private pbx As Process

    Public Sub New()
        Ui.ClearSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If pbx IsNot Nothing AndAlso Not pbx.HasExited Then pbx.Kill()
    End Sub

    Private Sub StartPbx(pin As String, sessions As Integer)
        pbx = Process.Start(New ProcessStartInfo("mono", "PbxStub.exe 53000 1001 " & pin & " " & sessions) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
        ' The stub prints its first line only after listener.Start, so reading that line makes the
        ' test wait until port 53000 accepts connections.
        pbx.StandardOutput.ReadLine()
    End Sub

    ''' <summary>Ends the stand-in and returns the lines it printed.</summary>
    Private Function StopPbx() As String()
        pbx.Kill()
        ' After Kill, ReadToEnd returns everything the stub printed; RemoveEmptyEntries drops the
        ' empty piece after the last LF.
        Return pbx.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Sub WriteConnME(pin As String)
        ' These settings point ConnME at port 53000 with user 1001, the extension the stub is
        ' started with.
        Ui.WriteSettings("settingsConnME.config", "<Settings><IpAddr>127.0.0.1</IpAddr><Port>53000</Port>" &
                         "<User><Id>1001</Id><Pw>" & pin & "</Pw></User></Settings>")
    End Sub

    Private Function CallPbx() As List(Of String)
        ' The call goes through Main, so the mutex check and both settings files take part, as in
        ' a real start.
        Return Ui.Run(Sub() AppManager.Main({"ClickToCall", "0312345678"}))
    End Function

    <Fact>
    Public Sub ClickToCallReachesThePbxWithTheAddOnMedia()
        WriteConnME("1234")
        Ui.WriteSettings("settingsAddOn.config", "<SettingsAddOn><Voice>2</Voice><Image>1</Image></SettingsAddOn>")
        StartPbx("1234", 1)

        ' There are no message boxes, and the stub's log shows the whole exchange: the
        ' unauthenticated Login is challenged, the Digest Login gets CltId 1 from the stub's first
        ' id, the media come from the add-on file (voice 2, image 1), ConnME's server answers the
        ' notice on port 53001 with 200, and Logout ends the session.
        Assert.Empty(CallPbx())
        Assert.Equal({"login from 1001?: challenge",
                      "login from 1001: CltId 1, notices to port 53001",
                      "click-to-call from 1001 (kind 1) to 0312345678 (kind 2), voice 2, image 1",
                      "notice to 127.0.0.1:53001: HTTP/1.0 200 OK",
                      "logout: CltId 1"}, StopPbx())
    End Sub

    <Fact>
    Public Sub RefusedLoginOrNoPbxShowsItsMessage()
        Dim title As String = DataManager.MSG_TITLE & ": "
        WriteConnME("9999")
        StartPbx("1234", 1)
        ' With PIN 9999 the stub answers the Digest Login with a new challenge, a 401 without XML,
        ' so Login gives "1" and only the setting error is shown.
        Assert.Equal({title & DataManager.MSG_SETTING_ERROR}, CallPbx())
        Assert.Contains("login from 1001: refused, wrong extension or PIN", StopPbx())

        WriteConnME("1234")
        ' With zero sessions allowed the stub answers "2", which becomes the session error.
        StartPbx("1234", 0)
        Assert.Equal({title & DataManager.MSG_SESSION_ERROR}, CallPbx())
        StopPbx()

        ' With nothing listening on 53000 the send fails, Login returns "", and the connection
        ' error is the only message.
        Assert.Equal({title & DataManager.MSG_CONN_ERROR}, CallPbx())
    End Sub

    ''' <summary>
    ''' A PBX that asks for no Digest answer, sends each reply in two pieces 300 ms apart and, after the
    ''' click-to-call, a notice without XML: the call still goes through, with no message.
    ''' </summary>
    <Fact>
    Public Sub RepliesInPiecesWithoutChallengeAndABareNoticeStillCall()
        WriteConnME("1234")
        Dim seen As New List(Of String)
        ' The test listens on 53000 itself, so no stub runs in this test.
        Dim listener As New TcpListener(IPAddress.Loopback, 53000)
        listener.Start()
        Dim fake As New Thread(
            Sub()
                Dim buf(4095) As Byte
                Try
                    Do
                        Using client As TcpClient = listener.AcceptTcpClient()
                            Dim stream As NetworkStream = client.GetStream()
                            ' A single Read is taken as the whole request, and only its ServItem
                            ' is recorded.
                            Dim item As String = Regex.Match(Encoding.UTF8.GetString(buf, 0, stream.Read(buf, 0, buf.Length)), "<ServItem>(\w+)<").Groups(1).Value
                            seen.Add(item)
                            Dim xml As String = "<Root><MsgHead><CltId>5</CltId><EvtId>6</EvtId><Result>0</Result></MsgHead></Root>"
                            ' xml.Length and head.Length serve as byte counts because every
                            ' character here is ASCII.
                            Dim head As String = "HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & xml.Length & vbCrLf & vbCrLf
                            stream.Write(Encoding.UTF8.GetBytes(head), 0, head.Length)
                            ' The pause splits the reply, so ConnME must keep reading up to
                            ' Content-Length rather than stop at the first piece.
                            Thread.Sleep(300)
                            stream.Write(Encoding.UTF8.GetBytes(xml), 0, xml.Length)
                            If item = "ClickToCall" Then
                                Using notice As New TcpClient("127.0.0.1", 53001)
                                    Dim bare As Byte() = Encoding.UTF8.GetBytes("POST /notice HTTP/1.0" & vbCrLf & vbCrLf)
                                    notice.GetStream().Write(bare, 0, bare.Length)
                                    seen.Add("notice: " & Encoding.UTF8.GetString(buf, 0, notice.GetStream().Read(buf, 0, buf.Length)))
                                End Using
                            End If
                        End Using
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        fake.Start()

        Dim msgs As List(Of String) = CallPbx()
        ' Stopping the listener makes AcceptTcpClient throw a SocketException, which ends the
        ' background thread.
        listener.Stop()
        Assert.Empty(msgs)
        ' Login appears twice because ConnME sends it twice even when the first reply is 200 with
        ' no challenge.
        Assert.Equal({"Login", "Login", "ClickToCall", "notice: HTTP/1.0 200 OK", "Logout"}, seen)
    End Sub

    <Fact>
    Public Sub SecondStartOrUnreadableSettingsEnd()
        Using m As New Mutex(False, "ConnME")
            m.WaitOne()
            Assert.Equal({DataManager.MSG_TITLE & ": " & DataManager.MSG_CONNME_START_ERROR}, Ui.Run(Sub() AppManager.Main({})))
            m.ReleaseMutex()
        End Using

        Ui.WriteSettings("settingsConnME.config", "not xml")
        ' CallPbx passes arguments, but the unreadable ConnME file is still reported under the
        ' ConnME settings title.
        Assert.Equal({DataManager.MSG_TITLE_CONFIG_CONNME & ": " & DataManager.MSG_FILE_READ_ERROR}, CallPbx())
    End Sub

    <Fact>
    Public Sub SettingsDialogStartsAt53000AndSavesWhatIsTyped()
        Dim shown As String = Nothing
        Dim untouched As String = Nothing
        Dim noPin As String = Nothing
        Dim saved As String = Nothing
        Ui.Run(Sub() AppManager.Main({}),
               Sub(f)
                   ' On cleared settings the port box alone has a value, 53000.
                   shown = String.Join("|", {"TxtIp1", "TxtPort", "TxtId", "TxtPw"}.Select(Function(n) Ui.Find(Of TextBox)(f, n).Text))
                   untouched = Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name
                   For Each box In {"TxtIp1=127", "TxtIp2=0", "TxtIp3=0", "TxtIp4=1", "TxtId=1001"}
                       Ui.Find(Of TextBox)(f, box.Split("="c)(0)).Text = box.Split("="c)(1)
                   Next
                   noPin = Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name
                   Ui.Find(Of TextBox)(f, "TxtPw").Text = "1234"
                   saved = Ui.Click(f, "BtnOk")
               End Sub)

        Assert.Equal("|53000||", shown)
        ' The IP boxes that nobody entered are checked on OK too.
        Assert.Equal("主装置通信設定: 設定内容を確認してください。 @TxtIp1", untouched)
        ' Mono reports the empty PIN on loading already, so the message is the general one there.
        Assert.Matches("^主装置通信設定: (利用電話機の暗証番号を入力してください|設定内容を確認してください)。 @TxtPw$", noPin)
        Assert.Equal("主装置通信設定: 設定は成功しました。", saved)
        Dim xml As XElement = XDocument.Load(Ui.SettingsFile("settingsConnME.config")).Root
        ' The four IP boxes are saved together as one dotted address.
        Assert.Equal("127.0.0.1|53000|1001|1234", String.Join("|", {xml.Element("IpAddr"), xml.Element("Port"),
                     xml.Element("User").Element("Id"), xml.Element("User").Element("Pw")}.Select(Function(e) e.Value)))
    End Sub

    <Fact>
    Public Sub SettingsDialogRefusesBadValuesAndResetsAndCancels()
        WriteConnME("1234")
        Dim before As String = File.ReadAllText(Ui.SettingsFile("settingsConnME.config"))
        Dim seen As New List(Of String)
        Dim afterReset As String = Nothing
        Ui.Run(Sub() AppManager.Main({}),
               Sub(f)
                   ' BtnReset after each click reloads the saved values, so every check sees
                   ' exactly one bad box; 1024 as a port and the three-digit PIN 123 must be
                   ' refused too.
                   For Each bad In {"TxtIp2=", "TxtIp3=256", "TxtIp4=1a", "TxtPort=1024", "TxtPort=53a", "TxtId=", "TxtPw=123"}
                       Ui.Find(Of TextBox)(f, bad.Split("="c)(0)).Text = bad.Split("="c)(1)
                       seen.Add(Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name)
                       Ui.Click(f, "BtnReset")
                   Next
                   Ui.Find(Of TextBox)(f, "TxtId").Text = "2002"
                   Ui.Click(f, "BtnReset")
                   ' Reset shows the value from the file, 1001, and not the 2002 that was typed.
                   afterReset = Ui.Find(Of TextBox)(f, "TxtId").Text
                   Ui.Find(Of TextBox)(f, "TxtId").Text = "2002"
                   Ui.Click(f, "BtnCancel")
               End Sub)

        Assert.Equal({"TxtIp2", "TxtIp3", "TxtIp4", "TxtPort", "TxtPort", "TxtId", "TxtPw"}.Select(Function(n) "主装置通信設定: 設定内容を確認してください。 @" & n), seen)
        Assert.Equal("1001", afterReset)
        ' Cancel must leave the file exactly as it was written.
        Assert.Equal(before, File.ReadAllText(Ui.SettingsFile("settingsConnME.config")))
    End Sub
End Class
