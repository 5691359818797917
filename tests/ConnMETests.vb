Imports ConnME

''' <summary>
''' J2: ConnME's click-to-call against the PBX stand-in on 127.0.0.1:53000 (run inside a network
''' namespace with only loopback up). J3: its PBX connection settings dialog.
''' </summary>
Public Class ConnMETests
    Implements IDisposable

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
        pbx.StandardOutput.ReadLine()
    End Sub

    ''' <summary>Ends the stand-in and returns the lines it printed.</summary>
    Private Function StopPbx() As String()
        pbx.Kill()
        Return pbx.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Sub WriteConnME(pin As String)
        Ui.WriteSettings("settingsConnME.config", "<Settings><IpAddr>127.0.0.1</IpAddr><Port>53000</Port>" &
                         "<User><Id>1001</Id><Pw>" & pin & "</Pw></User></Settings>")
    End Sub

    Private Function CallPbx() As List(Of String)
        Return Ui.Run(Sub() AppManager.Main({"ClickToCall", "0312345678"}))
    End Function

    <Fact>
    Public Sub ClickToCallReachesThePbxWithTheAddOnMedia()
        WriteConnME("1234")
        Ui.WriteSettings("settingsAddOn.config", "<SettingsAddOn><Voice>2</Voice><Image>1</Image></SettingsAddOn>")
        StartPbx("1234", 1)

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
        Assert.Equal({title & DataManager.MSG_SETTING_ERROR}, CallPbx())
        Assert.Contains("login from 1001: refused, wrong extension or PIN", StopPbx())

        WriteConnME("1234")
        StartPbx("1234", 0)
        Assert.Equal({title & DataManager.MSG_SETTION_ERROR}, CallPbx())
        StopPbx()

        Assert.Equal({title & DataManager.MSG_CONN_ERROR}, CallPbx())
    End Sub

    <Fact>
    Public Sub SecondStartOrUnreadableSettingsEnd()
        Using m As New Mutex(False, "ConnME")
            m.WaitOne()
            Assert.Equal({DataManager.MSG_TITLE & ": " & DataManager.MSG_CONNME_START_ERROR}, Ui.Run(Sub() AppManager.Main({})))
            m.ReleaseMutex()
        End Using

        Ui.WriteSettings("settingsConnME.config", "not xml")
        Assert.Equal({DataManager.MSG_TITLE_CONFIG_CONNME & ": " & DataManager.MSG_FILE_READ_ERROR}, CallPbx())
    End Sub

    <Fact>
    Public Sub SettingsDialogStartsAt53000AndSavesWhatIsTyped()
        Dim shown As String = Nothing
        Dim noPin As String = Nothing
        Dim saved As String = Nothing
        Ui.Run(Sub() AppManager.Main({}),
               Sub(f)
                   shown = String.Join("|", {"TxtIp1", "TxtPort", "TxtId", "TxtPw"}.Select(Function(n) Ui.Find(Of TextBox)(f, n).Text))
                   For Each box In {"TxtIp1=127", "TxtIp2=0", "TxtIp3=0", "TxtIp4=1", "TxtId=1001"}
                       Ui.Find(Of TextBox)(f, box.Split("="c)(0)).Text = box.Split("="c)(1)
                   Next
                   noPin = Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name
                   Ui.Find(Of TextBox)(f, "TxtPw").Text = "1234"
                   saved = Ui.Click(f, "BtnOk")
               End Sub)

        Assert.Equal("|53000||", shown)
        ' Mono reports the empty PIN on loading already, so the message is the general one there.
        Assert.Matches("^主装置通信設定: (利用電話機の暗証番号を入力してください|設定内容を確認してください)。 @TxtPw$", noPin)
        Assert.Equal("主装置通信設定: 設定は成功しました。", saved)
        Dim xml As XElement = XDocument.Load(Ui.SettingsFile("settingsConnME.config")).Root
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
                   For Each bad In {"TxtIp2=", "TxtIp3=256", "TxtPort=1024", "TxtId=", "TxtPw=123"}
                       Ui.Find(Of TextBox)(f, bad.Split("="c)(0)).Text = bad.Split("="c)(1)
                       seen.Add(Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name)
                       Ui.Click(f, "BtnReset")
                   Next
                   Ui.Find(Of TextBox)(f, "TxtId").Text = "2002"
                   Ui.Click(f, "BtnReset")
                   afterReset = Ui.Find(Of TextBox)(f, "TxtId").Text
                   Ui.Find(Of TextBox)(f, "TxtId").Text = "2002"
                   Ui.Click(f, "BtnCancel")
               End Sub)

        Assert.Equal({"TxtIp2", "TxtIp3", "TxtPort", "TxtId", "TxtPw"}.Select(Function(n) "主装置通信設定: 設定内容を確認してください。 @" & n), seen)
        Assert.Equal("1001", afterReset)
        Assert.Equal(before, File.ReadAllText(Ui.SettingsFile("settingsConnME.config")))
    End Sub
End Class
