Imports C2CAddOnConfig

''' <summary>The add-on settings dialog of C2CAddOnConfig.</summary>
Public Class AddOnConfigTests
    ''' <summary>
    ''' The UI helper reports each message as its title, then ": ", then the text; this is the title
    ''' prefix of the add-on dialog.
    ''' </summary>
    Private Const TITLE As String = "アドオン設定: "

    Public Sub New()
        ' Every test starts from cleared settings, so no test sees a file saved by another.
        Ui.ClearSettings()
    End Sub

    Private Shared Function Saved(name As String) As String
        ' Single throws when the element is missing or repeated, so a check fails unless the saved
        ' file holds exactly one element of that name.
        Return XDocument.Load(Ui.SettingsFile("settingsAddOn.config")).Descendants(name).Single().Value
    End Function

    <Fact>
    Public Sub DialogSavesWhatIsChosen()
        Dim msg As String = Nothing
        Ui.Run(Sub() AppMain.Main({}),
               Sub(f)
                   For Each choice In {"RdiAddOn2", "RdiZero2", "RdiPlus2", "RdiVoice1", "RdiImage2"}
                       Ui.Find(Of RadioButton)(f, choice).Checked = True
                   Next
                   Ui.Find(Of TextBox)(f, "TxtMinDigit").Text = "10"
                   msg = Ui.Click(f, "BtnOk")
               End Sub)

        Assert.Equal(TITLE & "設定は成功しました。", msg)
        ' One is left as loaded and is expected as 0, while every chosen button is expected as 1
        ' and the typed 10 is saved as typed.
        Assert.Equal("1|10|1|0|1|1|1", String.Join("|", {"AddOn", "ToDialMinDigit", "Zero", "One", "Plus", "Voice", "Image"}.Select(AddressOf Saved)))
    End Sub

    <Fact>
    Public Sub MinimumDigitsOutside1To32AreRefused()
        Dim seen As New List(Of String)
        Dim afterReset As String = Nothing
        Ui.Run(Sub() AppMain.Main({}),
               Sub(f)
                   Dim digits As TextBox = Ui.Find(Of TextBox)(f, "TxtMinDigit")
                   ' The values cover an empty box, one below the range, one above it, and a
                   ' non-digit.
                   For Each value In {"", "0", "33", "1a"}
                       digits.Text = value
                       ' Each refusal must leave the focus on TxtMinDigit, which the name of
                       ' ActiveControl shows.
                       seen.Add(Ui.Click(f, "BtnOk") & " @" & f.ActiveControl.Name)
                   Next
                   digits.Text = "32"
                   Ui.Click(f, "BtnOk")
               End Sub)
        Assert.Equal({"", "0", "33", "1a"}.Select(Function(v) TITLE & "設定内容を確認してください。 @TxtMinDigit"), seen)
        Assert.Equal("32", Saved("ToDialMinDigit"))

        ' 元に戻す shows the saved value again, and キャンセル leaves the file as it is.
        Dim before As String = File.ReadAllText(Ui.SettingsFile("settingsAddOn.config"))
        Ui.Run(Sub() AppMain.Main({}),
               Sub(f)
                   Ui.Find(Of TextBox)(f, "TxtMinDigit").Text = "5"
                   Ui.Click(f, "BtnReset")
                   afterReset = Ui.Find(Of TextBox)(f, "TxtMinDigit").Text
                   Ui.Find(Of TextBox)(f, "TxtMinDigit").Text = "5"
                   Ui.Click(f, "BtnCancel")
               End Sub)
        Assert.Equal("32", afterReset)
        ' The file is compared as text, so Cancel must not rewrite it even with the same values.
        Assert.Equal(before, File.ReadAllText(Ui.SettingsFile("settingsAddOn.config")))
    End Sub

    <Fact>
    Public Sub SecondStartOrUnreadableSettingsEnd()
        ' Holding the mutex in the test process makes Main see a running instance.
        Using m As New Mutex(False, "C2CAddOnConfig")
            m.WaitOne()
            Assert.Equal({TITLE & DataManager.MSG_ADDON_START_ERROR}, Ui.Run(Sub() AppMain.Main({})))
            m.ReleaseMutex()
        End Using

        ' Text that is not XML makes ReadFile fail.
        Ui.WriteSettings("settingsAddOn.config", "not xml")
        Assert.Equal({TITLE & DataManager.MSG_FILE_READ_ERROR}, Ui.Run(Sub() AppMain.Main({})))
    End Sub
End Class
