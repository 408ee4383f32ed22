Imports System.Reflection

' The start and stop buttons, Refresh, the timer, the tray menu and icon, closing to the tray.
Public Class ServiceTests
    ''' <summary>
    ''' Checks the four buttons in the order web start, web stop, data start, data stop: each start
    ''' button is expected enabled only when its service is not running. For example, webRunning
    ''' True and dataRunning False expect {False, True, True, False}.
    ''' </summary>
    Private Shared Sub AssertButtons(form As FenriRen, webRunning As Boolean, dataRunning As Boolean)
        Assert.Equal({Not webRunning, webRunning, Not dataRunning, dataRunning},
                     {form.Button_startApache.Enabled, form.Button_stopApache.Enabled, form.Button_startMysql.Enabled, form.Button_stopMysql.Enabled})
    End Sub

    <Fact>
    Public Sub Start_buttons_start_services_that_a_stop_left_disabled()
        ' Both services are stopped with start type Disabled, which is how a stop is expected to
        ' leave them.
        NewStore("Stopped", "Stopped", "Disabled")
        ' sc refuses to start a disabled service and exits with 1058. Redirecting its output keeps
        ' the FAILED message out of the test log.
        Using sc = Process.Start(New ProcessStartInfo("sc", "start " & Web) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            sc.WaitForExit()
            Assert.NotEqual(0, sc.ExitCode)
        End Using
        ' The refused start must leave the state and start type as they were.
        Assert.Equal("Stopped/Disabled", StateOf(Web))
        Using form = Shown()
            form.Button_startApache.PerformClick()
            form.Button_startMysql.PerformClick()
            ' The start buttons are expected to set the start type back to Auto as well as start
            ' the service. StateOf compares case-sensitively, so the text must be "Running/Auto"
            ' exactly.
            WaitFor(Function() StateOf(Web) = "Running/Auto" AndAlso StateOf(Data) = "Running/Auto")
            form.Button_refresh.PerformClick()
            ' After Refresh, no 正在启动 (starting) line may be left over from the clicks.
            Assert.DoesNotContain("正在启动", form.TextBox_status.Text)
            Assert.Contains(Web & "正在运行", form.TextBox_status.Text)
            Assert.Contains(Data & "正在运行", form.TextBox_status.Text)
            AssertButtons(form, True, True)
        End Using
    End Sub

    <Fact>
    Public Sub Stop_buttons_leave_services_stopped_and_disabled()
        NewStore("Running", "Running")
        Using form = Shown()
            form.Button_stopApache.PerformClick()
            form.Button_stopMysql.PerformClick()
            WaitFor(Function() StateOf(Web) = "Stopped/Disabled" AndAlso StateOf(Data) = "Stopped/Disabled")
            form.Button_refresh.PerformClick()
            ' One 已停止 (stopped) line per service, so exactly two.
            Assert.Equal(2, form.TextBox_status.Lines.Count(Function(line) line.EndsWith("已停止")))
            AssertButtons(form, False, False)
        End Using
    End Sub

    <Fact>
    Public Sub Timer_logs_a_change_of_state_once()
        NewStore("Stopped", "Stopped")
        Using form = Shown()
            ' At 100 ms the timer polls the store about ten times in the one-second wait below.
            form.Timer1.Interval = 100
            ' The state is changed in the store directly, outside the form, so only the timer can
            ' notice it.
            ServiceStore.SetField(Web, "state", "Running")
            WaitFor(Function() form.TextBox_status.Text.Contains(Web & "正在运行"))
            Dim ticks = Now.AddSeconds(1)
            WaitFor(Function() Now > ticks)
            ' Ten or so ticks after the change, Web must still appear on one status line only.
            Assert.Single(form.TextBox_status.Lines, Function(line) line.Contains(Web))
            AssertButtons(form, True, False)
        End Using
    End Sub

    <Fact>
    Public Sub Failed_query_logs_that_the_service_is_missing_and_leaves_the_buttons()
        ' Path.GetTempFileName creates a file, so the store path names a file.
        ' Directory.CreateDirectory in ServiceStore.Folder then throws IOException, and every
        ' query fails.
        Environment.SetEnvironmentVariable("FENRIREN_SERVICES", Path.GetTempFileName())
        Using form = Shown()
            Assert.EndsWith("服务不存在!", form.TextBox_status.Text)
            ' `And` evaluates all four operands, so every button must be left enabled.
            Assert.True(form.Button_startApache.Enabled And form.Button_stopApache.Enabled And form.Button_startMysql.Enabled And form.Button_stopMysql.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Tray_menu_and_icon_control_the_services_and_the_window()
        NewStore("Stopped", "Stopped")
        ' Not in a Using block, because the exit item at the end is expected to dispose the form
        ' itself.
        Dim form = Shown()
        form.startMenuItem.PerformClick()
        WaitFor(Function() StateOf(Web) = "Running/Auto" AndAlso StateOf(Data) = "Running/Auto")
        form.stopMenuItem.PerformClick()
        WaitFor(Function() StateOf(Web) = "Stopped/Disabled" AndAlso StateOf(Data) = "Stopped/Disabled")

        form.Close()
        ' Closing the window is expected to hide it to the tray, leaving it neither visible nor
        ' disposed.
        Assert.False(form.Visible Or form.IsDisposed)
        Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        ' OnFormClosing is protected, so it is called by reflection to simulate a Windows
        ' shutdown, which the form must not cancel.
        GetType(Form).GetMethod("OnFormClosing", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {shutdown})
        Assert.False(shutdown.Cancel)
        form.showMenuItem.PerformClick()
        Assert.True(form.Visible)
        form.Hide()
        ' NotifyIcon's events cannot be raised from outside, so its non-public OnMouse methods are
        ' invoked with one left click at 0,0.
        Dim raise = Function(name As String) GetType(NotifyIcon).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
        raise("OnMouseDoubleClick")
        Assert.True(form.Visible)
        raise("OnMouseClick")
        Assert.True(form.ContextMenuStrip1.Visible)

        form.exitMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub
End Class
