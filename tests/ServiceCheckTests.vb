<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the tray program as My.Application starts it: its main form, the default instance, shown
' over the stand-in host that these tests write into the registry.
Public Class ServiceCheckTests
    Implements IDisposable

    ' The text of each message box the program opened, in order; every box is answered at once.
    Private ReadOnly answered As New List(Of String)
    ''' <summary>
    ''' WithEvents lets Answer handle its ticks. The timer runs on the UI thread, so it also ticks
    ''' inside the loop that a message box runs while it waits for an answer.
    ''' </summary>
    Private WithEvents answerer As Timer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with mailalert at 0. Only
    ''' the tests that set it themselves, or call SetMail, turn it on.
    ''' </summary>
    Public Sub New()
        My.Settings.mailalert = 0
    End Sub

    ''' <summary>
    ''' Runs after each test. The forms are copied to a list first, because disposing a form removes
    ''' it from OpenForms while the loop would still be walking that collection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerer?.Dispose()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub

    ' Instance name=service state, as stubs/sqlserver takes them; none removes the SQL Server key.
    Private Shared Sub SetHost(ParamArray states As String())
        ' The False argument makes the delete quiet when the key is absent. The Services keys of
        ' earlier calls are never removed; they are only overwritten when a state names them
        ' again.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Microsoft SQL Server", False)
        ' With no states, the SQL Server key stays absent. NoSqlServerKeySaysSoAndCloses depends
        ' on that.
        If states.Length = 0 Then Return
        For Each state In states
            Dim name = state.Split("="c)(0)
            ' The default instance's service has the bare name MSSQLSERVER, and a named instance's
            ' service is prefixed. For example, "SQLEXPRESS=Stopped" writes
            ' Services\MSSQL$SQLEXPRESS with Status "Stopped".
            Using key = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\" + If(name = "MSSQLSERVER", name, "MSSQL$" + name))
                key.SetValue("Status", state.Split("="c)(1))
            End Using
        Next
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Microsoft SQL Server")
            ' A String array is stored as a multi-string value that holds instance names, not
            ' service names, e.g. {"MSSQLSERVER", "SQLEXPRESS"}.
            key.SetValue("InstalledInstances", states.Select(Function(s) s.Split("="c)(0)).ToArray())
        End Using
    End Sub

    ' The main form that My.Application creates at start.
    Private Shared Function CreateMainForm() As servicecheck.servicecheck
        ' OnCreateMainForm and MainForm are not public on My.MyApplication, so reflection reaches
        ' them. Invoking the method sets MainForm as program start would.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", flags).Invoke(My.Application, Nothing)
        Return GetType(My.MyApplication).GetProperty("MainForm", flags).GetValue(My.Application)
    End Function

    Private Function Start() As servicecheck.servicecheck
        ' Made once per test and enabled at once, so every later message box in the test is
        ' answered.
        If answerer Is Nothing Then answerer = New Timer With {.Interval = 50, .Enabled = True}
        Dim form = CreateMainForm()
        ' Showing the form raises its Load. DoEvents then handles the messages queued meanwhile,
        ' before the test reads the form.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Sub Answer(sender As Object, e As EventArgs) Handles answerer.Tick
        ' Message boxes are found by their form type name, and their text is read from the private
        ' msgbox_text field. Closing one ends its modal wait, so the program goes on as if the
        ' user had pressed a button.
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            answered.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    ''' <summary>
    ''' Icons are compared by a single pixel: two icons count as equal when the pixel at (8,8) of
    ''' their bitmaps has the same colour.
    ''' </summary>
    Private Shared Function Colour(icon As Drawing.Icon) As Drawing.Color
        Return icon.ToBitmap().GetPixel(8, 8)
    End Function

    ' The tray shows the icon file of that name, and the balloon text.
    Private Shared Sub AssertTray(form As servicecheck.servicecheck, icon As String, balloon As String)
        ' The expected icon is a resource embedded in the test assembly under the given name plus
        ' ".ico", e.g. "stop" loads "stop.ico".
        Assert.Equal(Colour(New Drawing.Icon(GetType(ServiceCheckTests).Assembly.GetManifestResourceStream(icon + ".ico"))), Colour(form.systray_notify.Icon))
        Assert.Equal(balloon, form.systray_notify.BalloonTipText)
    End Sub

    <Fact>
    Public Sub StartShowsEachInstanceAndTheTrayIconForTheirStates()
        ' One instance running and one stopped gives the orange icon. The default instance is
        ' labelled "Default Instance", and a named one "<name> Instance".
        SetHost("MSSQLSERVER=Running", "SQLEXPRESS=Stopped")
        Dim form = Start()
        Assert.Equal("Default Instance: Running" + vbCrLf + "SQLEXPRESS Instance: Stopped" + vbCrLf, form.Label4.Text)
        AssertTray(form, "running_orange", "One of the SQL Services is down")
        form.Close()

        ' Paused is not Running, so with Stopped beside it every service counts as down.
        SetHost("MSSQLSERVER=Stopped", "SQLEXPRESS=Paused")
        form = Start()
        AssertTray(form, "stop", "All SQL Services are down")
        form.Close()

        SetHost("MSSQLSERVER=Running", "SQLEXPRESS=Running")
        ' When all services run, the plain icon shows with an empty balloon. This third form is
        ' left open for Dispose to close.
        AssertTray(Start(), "running", "")
        ' None of the three starts opened a message box.
        Assert.Empty(answered)
    End Sub

    <Fact>
    Public Sub CheckStatusChecksAgain()
        SetHost("MSSQLSERVER=Running", "SQLEXPRESS=Running")
        Dim form = Start()
        ' The host changes after the start, so only a fresh check triggered by the menu click can
        ' show the new state.
        SetHost("MSSQLSERVER=Running", "SQLEXPRESS=Stopped")
        form.CheckStatusToolStripMenuItem.PerformClick()
        Assert.Equal("Default Instance: Running" + vbCrLf + "SQLEXPRESS Instance: Stopped" + vbCrLf, form.Label4.Text)
        AssertTray(form, "running_orange", "One of the SQL Services is down")
    End Sub

    <Fact>
    Public Sub TimerChecksAgain()
        SetHost("MSSQLSERVER=Running")
        Dim form = Start()
        SetHost("MSSQLSERVER=Stopped")
        ' A short interval makes the form's periodic check fire soon. The loop pumps messages
        ' until the label loses "Running" or five seconds pass.
        form.Timer1.Interval = 100
        Dim until = Now.AddSeconds(5)
        While form.Label4.Text.Contains("Running") And Now < until
            Application.DoEvents()
        End While
        ' If the timer never fired, the label still reads Running here and the assert fails.
        Assert.Equal("Default Instance: Stopped" + vbCrLf, form.Label4.Text)
        AssertTray(form, "stop", "All SQL Services are down")
    End Sub

    <Fact>
    Public Sub NoSqlServerKeySaysSoAndCloses()
        SetHost()
        Dim form = Start()
        ' Without the SQL Server key, exactly this one message appears, and then the form is
        ' disposed.
        Assert.Equal({"No servers could be located.  Be sure SQL Server has been properly installed."}, answered)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub TrayMenuOpensHidesAndExits()
        SetHost("MSSQLSERVER=Running")
        Dim form = Start()
        ' The form starts shown but fully transparent. Open makes it visible and opaque, Hide
        ' hides it, and Exit disposes it.
        Assert.Equal(0.0, form.Opacity)
        form.OpenToolStripMenuItem.PerformClick()
        Assert.True(form.Visible)
        Assert.Equal(1.0, form.Opacity)
        form.HideToolStripMenuItem.PerformClick()
        Assert.False(form.Visible)
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SettingsTabLoadsEditsAndSavesKeepingAnEmptyFieldsValue()
        ' Settings are set before the start so that the form's load fills the settings tab from
        ' them.
        My.Settings.mailalert = 1
        My.Settings.servername = "mail.example.test"
        My.Settings.serverport = 25
        My.Settings.recipents = "dba@example.test"
        My.Settings.from = "alerts@example.test"
        SetHost("MSSQLSERVER=Running")
        Dim form = Start()
        form.TabControl1.SelectedTab = form.TabPage2
        Assert.True(form.CheckBox1.Checked)
        ' Fields stay locked until Button1 unlocks them for editing.
        Assert.False(form.CheckBox1.Enabled)
        Assert.Equal({"mail.example.test", "25", "dba@example.test", "alerts@example.test"}, {form.TextBox1.Text, form.TextBox2.Text, form.TextBox3.Text, form.TextBox4.Text})
        Assert.True(form.TextBox1.ReadOnly)

        form.Button1.PerformClick()
        Assert.True(form.CheckBox1.Enabled)
        Assert.False(form.TextBox2.ReadOnly)
        form.CheckBox1.Checked = False
        form.TextBox1.Text = "127.0.0.1"
        ' An empty port is refused with a message. The other fields are still saved, and the port
        ' keeps its earlier value of 25.
        form.TextBox2.Text = ""
        form.TextBox3.Text = "ops@example.test"
        form.TextBox4.Text = "sql@example.test"
        form.Button2.PerformClick()
        Assert.Equal({"Please provide Mail Server Port Number", "Settings Saved"}, answered)
        Assert.Equal({"0", "127.0.0.1", "25", "ops@example.test", "sql@example.test"},
                     {CStr(My.Settings.mailalert), My.Settings.servername, CStr(My.Settings.serverport), My.Settings.recipents, My.Settings.from})
        ' After Button2 saves, the fields are locked again.
        Assert.False(form.CheckBox1.Enabled)
        Assert.True(form.TextBox2.ReadOnly)

        ' A port that is no number is refused like an empty one.
        form.Button1.PerformClick()
        form.TextBox2.Text = "2525x"
        form.Button2.PerformClick()
        ' answered keeps every box of the test, so the two boxes from the first save are skipped.
        Assert.Equal({"Please provide Mail Server Port Number", "Settings Saved"}, answered.Skip(2))
        Assert.Equal(25, My.Settings.serverport)
        Assert.True(form.TextBox2.ReadOnly)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramAndKeepsTheSettings()
        SetHost("MSSQLSERVER=Running")
        ' Ticks make the server name unique, so a value saved by an earlier run cannot satisfy the
        ' assert.
        My.Settings.servername = "mail" + Now.Ticks.ToString + ".example.test"
        Dim saved = My.Settings.servername
        Dim form = CreateMainForm()
        ' Run blocks in its message loop until the program ends, so Exit is clicked from a timer
        ' tick raised inside that loop.
        Dim exitClick As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler exitClick.Tick, Sub() form.ExitToolStripMenuItem.PerformClick()
        My.Application.Run({})
        exitClick.Dispose()
        ' Reload drops the in-memory values and reads the stored ones, so the assert passes only
        ' if the name was saved while the program ended.
        My.Settings.Reload()
        Assert.Equal(saved, My.Settings.servername)
    End Sub

    Private Shared Sub SetMail(port As Integer)
        ' Alerts are turned on and aimed at the loopback address on the given port, with two
        ' recipients in one comma-separated string.
        My.Settings.mailalert = 1
        My.Settings.servername = "127.0.0.1"
        My.Settings.serverport = port
        My.Settings.recipents = "dba@example.test,ops@example.test"
        My.Settings.from = "alerts@example.test"
    End Sub

    <Fact>
    Public Sub StartMailsAnAlertWhileAServiceIsDown()
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        ' One SMTP session, with the few replies a client needs; returns every line it was sent.
        Dim mail = Task.Run(Function()
                                Dim lines As New List(Of String)
                                Using client = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream()),
                                      writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                                    ' Each command gets 250, and QUIT gets 221. After DATA it
                                    ' answers 354 and gathers the message lines up to a lone ".".
                                    ' Those lines include the headers, which is how the Subject
                                    ' can be checked.
                                    writer.WriteLine("220 localhost")
                                    Do
                                        lines.Add(reader.ReadLine())
                                        If lines.Last() = "DATA" Then
                                            writer.WriteLine("354 go on")
                                            Do
                                                lines.Add(reader.ReadLine())
                                            Loop Until lines.Last() = "."
                                        End If
                                        writer.WriteLine(If(lines.Last() = "QUIT", "221 bye", "250 ok"))
                                    Loop Until lines.Last() = "QUIT"
                                End Using
                                Return lines
                            End Function)
        SetMail(CType(listener.LocalEndpoint, Net.IPEndPoint).Port)
        SetHost("MSSQLSERVER=Running", "SQLEXPRESS=Stopped")
        Start()
        ' Waits up to ten seconds; a result of False means no full mail session took place.
        Assert.True(mail.Wait(10000))
        listener.Stop()
        Assert.Contains("MAIL FROM:<alerts@example.test>", mail.Result)
        ' The two comma-separated recipients must arrive as two separate RCPT TO commands.
        Assert.Contains("RCPT TO:<dba@example.test>", mail.Result)
        Assert.Contains("RCPT TO:<ops@example.test>", mail.Result)
        Assert.Contains("Subject: SQL Server Services Down on " + Environment.MachineName, mail.Result)
        ' A mail that was sent opens no message box.
        Assert.Empty(answered)
    End Sub

    <Fact>
    Public Sub FailedMailShowsItsMessageAtStartAndFromCheckStatus()
        ' Binding and then stopping gives a port known to have nothing listening, so the client's
        ' connection fails.
        Dim closed As New TcpListener(Net.IPAddress.Loopback, 0)
        closed.Start()
        SetMail(CType(closed.LocalEndpoint, Net.IPEndPoint).Port)
        closed.Stop()
        SetHost("MSSQLSERVER=Stopped")
        Dim form = Start()
        ' Exactly one box appears at start, and its text begins with the exception's type name.
        Assert.StartsWith("System.Net.Mail.SmtpException", Assert.Single(answered))

        ' A service is still down, so checking again tries the mail again and shows a second
        ' failure.
        form.CheckStatusToolStripMenuItem.PerformClick()
        Assert.Equal(2, answered.Count)
        Assert.StartsWith("System.Net.Mail.SmtpException", answered(1))
    End Sub

    <Fact>
    Public Sub AboutShowsTitleAndVersionAndOkClosesIt()
        SetHost("MSSQLSERVER=Running")
        Start().AboutToolStripMenuItem.PerformClick()
        ' The menu opens the default instance that My.Forms holds, so the test reads that same
        ' form.
        Dim about = My.Forms.AboutBox1
        Assert.True(about.Visible)
        Assert.Equal("SQL Server Service Check" + vbCrLf + "Version " + My.Application.Info.Version.ToString, about.Label1.Text)
        about.OKButton.PerformClick()
        ' The About box is shown without a modal wait, so PerformClick can follow; closing such a
        ' form disposes it.
        Assert.True(about.IsDisposed)
    End Sub
End Class
