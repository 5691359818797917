Imports C2CAddOnDisp

''' <summary>C2CAddOnDisp asks before it hands the number on to ConnME.exe.</summary>
Public Class DispTests
    Private ReadOnly started As String

    ''' <summary>
    ''' A ConnME.exe in a folder of its own, made the current folder: C2CAddOnDisp starts it by that
    ''' bare name, and it writes the arguments it was given to a file.
    ''' </summary>
    Public Sub New()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "c2c-disp-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "ConnME.exe"), "#!/bin/sh" & vbLf & "printf '%s|' ""$@"" > started.tmp && mv started.tmp started" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(folder, "ConnME.exe")).WaitForExit()
        Environment.CurrentDirectory = folder
        started = Path.Combine(folder, "started")
    End Sub

    Private Function StartedWith() As String
        For i = 1 To 50
            If File.Exists(started) Then Return File.ReadAllText(started)
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OkStartsConnMEWithTheChosenPrefix()
        Dim question As String = Nothing
        Dim msgs = Ui.Run(Sub() AppMain.Main({"0312345678"}),
                          Sub(f)
                              question = Ui.Find(Of Label)(f, "label_dial").Text
                              Ui.Find(Of RadioButton)(f, "rb_184").Checked = True
                              Ui.Click(f, "button_ok")
                          End Sub)

        Assert.StartsWith("0312345678に電話をかけます", question)
        Assert.Empty(msgs)
        Assert.Equal("ClickToCall|1840312345678|", StartedWith())
    End Sub

    <Fact>
    Public Sub NumbersOutsideTheRulesStartNothing()
        Dim title As String = DataManager.MSG_TITLE & ": "
        Assert.Equal({title & DataManager.MSG_DIAL_ERROR}, Ui.Run(Sub() AppMain.Main({})))
        Assert.Equal({title & DataManager.MSG_DIAL_DIGIT_ERROR}, Ui.Run(Sub() AppMain.Main({New String("9"c, 33)})))

        ' 30 digits pass, but not with a prefix: the dialog stays open until Cancel.
        Dim refused As String = Nothing
        Ui.Run(Sub() AppMain.Main({New String("9"c, 30)}),
               Sub(f)
                   Ui.Find(Of RadioButton)(f, "rb_186").Checked = True
                   refused = Ui.Click(f, "button_ok")
                   Ui.Click(f, "button_cancel")
               End Sub)
        Assert.Equal(title & DataManager.MSG_DIAL_DIGIT_ERROR, refused)

        ' Prefixes are off for an extension.
        Dim prefixOn As Boolean = True
        Ui.Run(Sub() AppMain.Main({"1001"}),
               Sub(f)
                   prefixOn = Ui.Find(Of RadioButton)(f, "rb_184").Enabled Or Ui.Find(Of RadioButton)(f, "rb_186").Enabled
                   Ui.Click(f, "button_cancel")
               End Sub)
        Assert.False(prefixOn)
        Thread.Sleep(500)
        Assert.False(File.Exists(started))
    End Sub
End Class
