<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a program's start on a thread of its own and drives the forms it opens from WinForms
''' timers on that thread, as a user would: each message box is recorded as "title: text" and
''' closed, each other form is handed once to act.
''' </summary>
Public Class Ui
    Private ReadOnly act As Action(Of Form)
    Private ReadOnly handled As New List(Of Form)
    Private ReadOnly messages As New List(Of String)
    Private failure As Exception
    <ThreadStatic> Private Shared current As Ui

    Private Sub New(act As Action(Of Form))
        Me.act = act
    End Sub

    Public Shared Function Run(start As Action, Optional act As Action(Of Form) = Nothing) As List(Of String)
        Dim ui As New Ui(act)
        Dim t As New Thread(Sub() ui.RunHere(start))
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "the program did not end")
        If ui.failure IsNot Nothing Then Throw New Exception(ui.failure.Message, ui.failure)
        Return ui.messages
    End Function

    Private Sub RunHere(start As Action)
        current = Me
        ' Two timers: a timer does not tick again while its own handler runs, and the clicks of
        ' act show their message boxes from inside the first one.
        Using forms As New System.Windows.Forms.Timer With {.Interval = 100},
              boxes As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler forms.Tick, Sub() Handle(False)
            AddHandler boxes.Tick, Sub() Handle(True)
            forms.Start()
            boxes.Start()
            Try
                start()
            Catch ex As Exception
                failure = ex
            End Try
        End Using
    End Sub

    Private Sub Handle(messageBoxes As Boolean)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Dim isBox As Boolean = f.GetType().Name = "MessageBoxForm"
            If isBox <> messageBoxes OrElse f.InvokeRequired OrElse handled.Contains(f) OrElse Not f.Visible Then Continue For
            handled.Add(f)
            If isBox Then
                messages.Add(f.Text & ": " & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            ElseIf act IsNot Nothing Then
                Try
                    act(f)
                Catch ex As Exception
                    failure = ex
                    f.Close()
                End Try
            End If
        Next
    End Sub

    ''' <summary>Clicks a button inside act and returns the message that the click showed, if any.</summary>
    Public Shared Function Click(f As Form, button As String) As String
        Dim before As Integer = current.messages.Count
        Find(Of Button)(f, button).PerformClick()
        Return String.Join(vbLf, current.messages.Skip(before))
    End Function

    Public Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>The settings file's path, in the folder that XDG_CONFIG_HOME points at.</summary>
    Public Shared Function SettingsFile(name As String) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ClickToCallAddOn", name)
    End Function

    Public Shared Sub WriteSettings(name As String, xml As String)
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile(name)))
        File.WriteAllText(SettingsFile(name), xml)
    End Sub

    Public Shared Sub ClearSettings()
        For Each name In {"settingsConnME.config", "settingsAddOn.config"}
            If File.Exists(SettingsFile(name)) Then File.Delete(SettingsFile(name))
        Next
    End Sub
End Class
