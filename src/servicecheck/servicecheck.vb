' A tray-icon form that reads SQL Server instance names from the registry, checks each instance's
' Windows service, and shows the result in the tray icon and balloon text. It can also email an
' alert when any instance's service is not running. GetServers fills a status label and sets two
' class-level flags. The load handler, the timer tick and the check-status menu item each call it
' first and then read those flags, so the flags only mean something right after GetServers
' returns. Mail settings live in My.Settings: they are shown read-only when a tab is selected,
' unlocked by one button and saved by another.
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Net.Mail
Namespace servicecheck
Public Class servicecheck
    ''' <summary>
    ''' Both are 0/1 flags that GetServers resets on every scan. Running 1 with down 0 means all
    ''' instances are up, 1 and 1 means mixed, and 0 and 1 means all are down. With 0 and 0 (no
    ''' instances, or a failure before the first one) no branch matches, and the icon and balloon
    ''' text stay as they were.
    ''' </summary>
    Dim anyRunning, anyDown As Integer
    ''' <summary>
    ''' Reads Status once and disposes the controller in Finally, even when reading fails. An
    ''' unknown service name throws out of here into the caller's Catch.
    ''' </summary>
    Public Function GetServiceStatus(ByVal strServiceName As String) As ServiceControllerStatus
        Dim sc As New ServiceController(strServiceName)
        Try
            GetServiceStatus = sc.Status
        Finally
            sc.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns display names, "Default" for the default instance and the bare name for the others.
    ''' As a side effect it rebuilds Label4 and sets the two flags.
    ''' </summary>
    Friend Function GetServers() As List(Of String)
        Dim instances As New List(Of String)
        Dim rkLocal, rkInstances As RegistryKey
        Dim strInstances() As String
        Dim strInstance As String
        'Initialize service flags
        anyRunning = 0
        ' Resetting here keeps one scan's result from leaking into the next timer tick.
        anyDown = 0
        Try
            'Get the instances key
            rkLocal = Registry.LocalMachine
            ' OpenSubKey gives Nothing when the key is absent. The next line then throws, and the
            ' Catch below handles it.
            rkInstances = rkLocal.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server")
            'Get the instances (named and default) of the sql server
            strInstances = rkInstances.GetValue("InstalledInstances")
            rkInstances.Close()
            Label4.Text = ""
            'Add instances to list

            For Each strInstance In strInstances

                ' The default instance's service is named MSSQLSERVER. Named instances run under
                ' "mssql$" plus the instance name.
                If strInstance = "MSSQLSERVER" Then

                    Label4.Text = Label4.Text + "Default Instance: " _
                        + GetServiceStatus(strInstance).ToString + vbCrLf


                    instances.Add("Default")
                    ' Only the "Running" status counts as up; Stopped, Paused or any pending state
                    ' counts as down. For example, one Running and one Stopped instance give
                    ' running 1 and down 1, which shows the orange icon.
                    If GetServiceStatus(strInstance).ToString = "Running" Then anyRunning = 1 Else anyDown = 1
                Else
                    instances.Add(strInstance)
                    Label4.Text = Label4.Text + strInstance + " Instance: " _
                        + GetServiceStatus("mssql$" + strInstance).ToString _
                        + vbCrLf
                    If GetServiceStatus("mssql$" + strInstance).ToString = "Running" Then anyRunning = 1 Else anyDown = 1
                End If
            Next

        Catch ex As Exception
            ' A failure on any single instance also lands here. The list is cleared, but the flags
            ' keep whatever the instances before the failure set.
            MessageBox.Show("No servers could be located.  Be sure SQL Server has been " + _
                "properly installed.", "Error:  Data Connection", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            instances.Clear()
            Me.Close()
        End Try
        Return instances
    End Function
    ''' <summary>
    ''' The form starts hidden and fully transparent, so only the tray icon shows until Open is
    ''' chosen.
    ''' </summary>
    Private Sub servicecheck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Visible = False
        Me.Opacity = 0.0
        ' Set before the scan so that the 0/0 case still shows an icon.
        systray_notify.Icon = My.Resources.running
        GetServers()

        If anyRunning = 1 And anyDown = 0 Then
            'continue with normal icon
            systray_notify.Icon = My.Resources.running
        ElseIf anyRunning = 1 And anyDown = 1 Then
            'change icon and notify
            systray_notify.Icon = My.Resources.running_orange
            ' Only the text is set here; nothing shows the balloon. The text stays until another
            ' branch replaces it.
            systray_notify.BalloonTipText = "One of the SQL Services is down"
        ElseIf anyRunning = 0 And anyDown = 1 Then
            systray_notify.Icon = My.Resources._stop
            systray_notify.BalloonTipText = "All SQL Services are down"
        End If

        ' A mail goes out on every check that finds a service down, not only when the state
        ' changes.
        If anyDown = 1 And My.Settings.mailalert = 1 Then
            Try
                ' Create mail client
                Dim mailClient As New SmtpClient
                ' Create mail message.
                Dim message As New MailMessage
                mailClient.Port = My.Settings.serverport
                mailClient.Host = My.Settings.servername
                message.From = New MailAddress(My.Settings.from)
                ' Adding a string to the To collection accepts a comma-separated list of
                ' addresses.
                message.To.Add(My.Settings.recipents)
                message.Subject = "SQL Server Services Down on " + System.Environment.MachineName
                message.Body = "One or more instances of SQL Server is NOT RUNNING on " + System.Environment.MachineName + " machine. Please check ASAP"

                mailClient.Send(message)
                message.Dispose()
                mailClient.Dispose()
            Catch excp As System.Exception
                ' A bad address, an unreachable host or a rejected send all end here, shown as the
                ' full exception text.
                MsgBox(excp.ToString)
            End Try
        Else
            ' Reached whenever no mail is sent, including when services are down but alerts are
            ' off.
            System.Console.WriteLine("Services are Running fine")
        End If


    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        ' Opacity must be restored too, because the load handler set it to 0 and the form would
        ' stay unseen with Visible alone.
        Me.Visible = True
        Me.Opacity = 1.0
    End Sub


    ''' <summary>
    ''' Saves the alert flag as 1 or 0, and copies each text box into its setting only when the text
    ''' box passes its check.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim port As Integer
        If CheckBox1.Checked Then
            My.Settings.mailalert = 1
        Else
            My.Settings.mailalert = 0
        End If
        ' An empty field, or a port that is no whole number, keeps its stored value. The other
        ' fields are still saved, and the confirmation and re-locking still follow.
        If TextBox1.Text = "" Then
            MsgBox("Please provide Mail Server Name", MsgBoxStyle.Exclamation)
        Else
            My.Settings.servername = TextBox1.Text
        End If

        ' "25" parses to 25. Text such as "25a" or an empty box fails, and the stored port stays
        ' unchanged.
        If Not Integer.TryParse(TextBox2.Text, port) Then
            MsgBox("Please provide Mail Server Port Number", MsgBoxStyle.Exclamation)
        Else
            My.Settings.serverport = port
        End If

        If TextBox3.Text = "" Then
            MsgBox("Please provide Recipents Details", MsgBoxStyle.Exclamation)
        Else
            My.Settings.recipents = TextBox3.Text
        End If


        If TextBox4.Text = "" Then
            MsgBox("Please provide From Address Details", MsgBoxStyle.Exclamation)
        Else
            My.Settings.from = TextBox4.Text
        End If

        MsgBox("Settings Saved", MsgBoxStyle.Information)
        CheckBox1.Enabled = False
        TextBox1.ReadOnly = True
        TextBox2.ReadOnly = True
        TextBox3.ReadOnly = True
        TextBox4.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Unlocks the alert check box and the four fields so they can be edited before saving.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        CheckBox1.Enabled = True
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        TextBox4.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Runs on every tab change. It reloads the fields from settings, which discards unsaved edits,
    ''' and locks them again. The check box is only ever set to checked here, never cleared.
    ''' </summary>
    Private Sub TabControl1_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl1.Selected
        'check if mail alert is enabled
        If My.Settings.mailalert = 1 Then
            CheckBox1.Checked = True
        End If
        CheckBox1.Enabled = False
        TextBox1.Text = My.Settings.servername
        TextBox1.ReadOnly = True
        ' The integer port is converted to text on assignment.
        TextBox2.Text = My.Settings.serverport
        TextBox2.ReadOnly = True
        TextBox3.Text = My.Settings.recipents
        TextBox3.ReadOnly = True
        TextBox4.Text = My.Settings.from
        TextBox4.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Repeats the load handler's scan, icon choice and mail alert on each tick, without hiding the
    ''' form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        GetServers()

        If anyRunning = 1 And anyDown = 0 Then
            'continue with normal icon
            systray_notify.Icon = My.Resources.running
        ElseIf anyRunning = 1 And anyDown = 1 Then
            'change icon and notify
            systray_notify.Icon = My.Resources.running_orange
            systray_notify.BalloonTipText = "One of the SQL Services is down"
        ElseIf anyRunning = 0 And anyDown = 1 Then
            systray_notify.Icon = My.Resources._stop
            systray_notify.BalloonTipText = "All SQL Services are down"
        End If

        If anyDown = 1 And My.Settings.mailalert = 1 Then
            Try
                ' Create mail client
                Dim mailClient As New SmtpClient
                ' Create mail message.
                Dim message As New MailMessage
                mailClient.Port = My.Settings.serverport
                mailClient.Host = My.Settings.servername
                message.From = New MailAddress(My.Settings.from)
                message.To.Add(My.Settings.recipents)
                message.Subject = "SQL Server Services Down on " + System.Environment.MachineName
                message.Body = "One or more instances of SQL Server is NOT RUNNING on " + System.Environment.MachineName + " machine. Please check ASAP"

                mailClient.Send(message)
                message.Dispose()
                mailClient.Dispose()
            Catch excp As System.Exception
                MsgBox(excp.ToString)
            End Try
        Else
            System.Console.WriteLine("Services are Running fine")
        End If
    End Sub

    ''' <summary>
    ''' The same scan, icon update and alert as the timer, run on demand from the tray menu.
    ''' </summary>
    Private Sub CheckStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckStatusToolStripMenuItem.Click
        GetServers()

        If anyRunning = 1 And anyDown = 0 Then
            'continue with normal icon
            systray_notify.Icon = My.Resources.running
        ElseIf anyRunning = 1 And anyDown = 1 Then
            'change icon and notify
            systray_notify.Icon = My.Resources.running_orange
            systray_notify.BalloonTipText = "One of the SQL Services is down"
        ElseIf anyRunning = 0 And anyDown = 1 Then
            systray_notify.Icon = My.Resources._stop
            systray_notify.BalloonTipText = "All SQL Services are down"
        End If

        If anyDown = 1 And My.Settings.mailalert = 1 Then
            Try
                ' Create mail client
                Dim mailClient As New SmtpClient
                ' Create mail message.
                Dim message As New MailMessage
                mailClient.Port = My.Settings.serverport
                mailClient.Host = My.Settings.servername
                message.From = New MailAddress(My.Settings.from)
                message.To.Add(My.Settings.recipents)
                message.Subject = "SQL Server Services Down on " + System.Environment.MachineName
                message.Body = "One or more instances of SQL Server is NOT RUNNING on " + System.Environment.MachineName + " machine. Please check ASAP"
                mailClient.Send(message)
                message.Dispose()
                mailClient.Dispose()
            Catch excp As System.Exception
                MsgBox(excp.ToString)
            End Try
        Else
            System.Console.WriteLine("Services are Running fine")
        End If

    End Sub

    Private Sub HideToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HideToolStripMenuItem.Click
        ' Opacity stays at 1, so a later Open only has to make the form visible again.
        Me.Visible = False
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()

    End Sub
End Class
End Namespace
