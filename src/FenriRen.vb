' Keeps a tray-resident panel for two Windows services, created from the bundled httpd.exe and
' mysqld-nt.exe and driven through sc commands. CheckService is the hub: the load handler, Timer1,
' the refresh button and the tray menu call it to query WMI. It logs state changes by comparing
' against APACHE_STATE and MYSQL_STATE, enables the matching buttons, and calls SetupNTService
' when a service is not found. APACHE_NAME and MYSQL_NAME must be set, as the load handler does,
' before any of this runs. Backups run a bundled 7za.exe and block until it exits.
Imports System.IO
Public Class FenriRen

    ''' <summary>
    ''' Service names used in every sc command and WMI query; they are empty until the load handler
    ''' fills them.
    ''' </summary>
    Public APACHE_NAME, MYSQL_NAME As String
    ''' <summary>
    ''' Last state CheckService saw for each service; a log line is written only when a new check
    ''' differs from it.
    ''' </summary>
    Public APACHE_STATE, MYSQL_STATE As Boolean
    Public isclose As Boolean = False
    ''' <summary>
    ''' Counts SetupNTService attempts, shared by both services, so service creation is tried at
    ''' most three times.
    ''' </summary>
    Public trySetup As Integer = 0
    ''' <summary>
    ''' Home page address; the load handler appends the port when the INI value is not 80, so port
    ''' 8080 adds ":8080".
    ''' </summary>
    Public myurl = "http://localhost" '主页地址

    ''' <summary>
    ''' Win32 calls that ShellProgramAndWait uses to wait for a shelled program by its process id.
    ''' </summary>
    Public Declare Function OpenProcess Lib "kernel32" _
        (ByVal dwDesiredAccess As Integer, _
        ByVal bInheritHandle As Integer, _
        ByVal dwProcessId As Integer) As IntPtr


    Public Declare Function WaitForSingleObject Lib "kernel32" _
        (ByVal hHandle As IntPtr, _
        ByVal dwMilliseconds As Integer) As Integer

    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Integer

    ''' <summary>
    ''' SYNCHRONIZE is the only access right that a wait needs; INFINITE has all bits set, so
    ''' WaitForSingleObject never times out.
    ''' </summary>
    Private Const SYNCHRONIZE = &H100000
    Private Const INFINITE = &HFFFFFFFF

    Private Sub FenriRen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close only hides the window, and the program stays in the tray. exitMenuItem sets isclose
        ' before Close so that the form really closes; a logoff or shutdown closes it too.
        If isclose = False And e.CloseReason <> CloseReason.WindowsShutDown Then '不真的退出,只是隐藏  
            e.Cancel = True
            Me.Hide()
        End If
    End Sub


    ''' <summary>
    ''' The names must be set before CheckService, which queries for these names and may create
    ''' services under them.
    ''' </summary>
    Private Sub FenriRen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        APACHE_NAME = "WELTELIO_WEB"
        MYSQL_NAME = "WELTELIO_DATA"
        CheckService()

        '读取主页地址
        Dim ApachePort As Integer
        ' The port comes from the port key in the apache section, and defaults to 80 when the file
        ' or key is absent.
        Dim INIfile = Application.StartupPath & "\expfile\init.ini"
        ApachePort = GetINI("apache", "port", "80", INIfile)
        If ApachePort <> 80 Then
            myurl = myurl & ":" & ApachePort
        End If
    End Sub


    '同步运行程序
    Private Sub ShellProgramAndWait(ByVal ProgramName As String, ByVal taskName As String, Optional ByVal doneMessage As String = "执行完成")
        '这个Sub是自定封装的
        Dim processId As Long
        Dim hProcess As IntPtr
        TextBox_status.AppendText("正在执行" & taskName & "..." & vbNewLine)
        TextBox_status.Refresh()
        ' Shell returns at once with the new process id; a zero id takes the error branch.
        processId = Shell(ProgramName, vbHide)
        If processId Then
            hProcess = OpenProcess(SYNCHRONIZE, 0, processId)
            ' This blocks the UI thread until the program exits, so the done message follows
            ' completion; the form does not repaint meanwhile, which is why the status box is
            ' refreshed above.
            WaitForSingleObject(hProcess, INFINITE)
            CloseHandle(hProcess)
            TextBox_status.AppendText(doneMessage & vbNewLine)
        Else
            TextBox_status.AppendText("执行错误:" & ProgramName & vbNewLine)
        End If
    End Sub

    Private Sub Button_startApache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_startApache.Click
        TextBox_status.AppendText("正在启动" & APACHE_NAME & "..." & vbNewLine)
        StartNTService(APACHE_NAME)
        ' Only the clicked button is disabled; the opposite button and the state flag wait for the
        ' next CheckService, from the timer or a refresh.
        Button_startApache.Enabled = False
    End Sub


    Private Sub Button_stopApache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_stopApache.Click
        TextBox_status.AppendText("正在停止" & APACHE_NAME & "..." & vbNewLine)
        StopNTService(APACHE_NAME)
        Button_stopApache.Enabled = False
    End Sub

    Private Sub Button_startMysql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_startMysql.Click
        TextBox_status.AppendText("正在启动" & MYSQL_NAME & "..." & vbNewLine)
        StartNTService(MYSQL_NAME)
        Button_startMysql.Enabled = False
    End Sub

    Private Sub Button_stopMysql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_stopMysql.Click
        TextBox_status.AppendText("正在停止" & MYSQL_NAME & "..." & vbNewLine)
        StopNTService(MYSQL_NAME)
        Button_stopMysql.Enabled = False
    End Sub

    '加载NT服务
    Public Function StartNTService(ByVal SERVER_NAME) As Boolean
        ' Errors are ignored and no value is assigned, so the Boolean result is always False.
        On Error Resume Next
        ' The startup type is set to Auto first, and the one-second pause gives that sc call time
        ' to finish before the start, since Shell does not wait.
        Shell("sc config " & SERVER_NAME & " start= Auto", vbHide)
        System.Threading.Thread.Sleep(1000)
        Shell("sc start " & SERVER_NAME, vbHide)
    End Function
    '卸载NT服务
    Public Function StopNTService(ByVal SERVER_NAME) As Boolean
        On Error Resume Next
        ' Neither sc call is waited on, so the stop and the Disabled setting run side by side;
        ' Disabled keeps the service from starting with Windows.
        Shell("sc stop " & SERVER_NAME, vbHide)
        Shell("sc config " & SERVER_NAME & " start= Disabled", vbHide)
    End Function

    '还原/创建服务
    Public Function SetupNTService(ByVal SERVER_NAME)
        On Error Resume Next
        ' The counter rises before the name is checked, so a name matching neither field still
        ' uses up an attempt without creating anything.
        If trySetup < 3 Then
            '尝试次数加1
            trySetup += 1
            If APACHE_NAME = SERVER_NAME Then
                ' binpath points into the App folder under the program's folder; sc needs the
                ' space after binpath= and start=.
                Shell("sc create " & SERVER_NAME & " binpath= """ & Application.StartupPath & "\App\Apache\bin\httpd.exe"" start= auto ", vbMinimizedFocus)
            End If
            If MYSQL_NAME = SERVER_NAME Then
                Shell("sc create " & SERVER_NAME & " binpath= """ & Application.StartupPath & "\App\MySQL\bin\mysqld-nt.exe"" start= auto ", vbMinimizedFocus)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns no value; its effects are the log lines, the button states, the state flags and the
    ''' creation of missing services.
    ''' </summary>
    Public Function CheckService() As Long
        On Error GoTo ErrHandler
        Dim objWMI As WbemScripting.SWbemLocator
        Dim objService As WbemScripting.SWbemObject
        Dim colServices As WbemScripting.SWbemObjectSet
        Dim objServices As WbemScripting.SWbemServices
        Dim ComputerName As String
        Dim WMINamespace As String
        Dim WMIClass As String
        '检查服务状态
        Dim checkTime As String
        ' One timestamp, such as [14:05:09], prefixes every line this check logs.
        checkTime = Now.ToString("[HH:mm:ss]")
        ComputerName = "."
        WMINamespace = "root\cimv2"
        WMIClass = "Win32_Service"
        Dim RecordNum As Integer
        RecordNum = 0
        '检查APACHE小旋风  
        objWMI = CreateObject("WbemScripting.SWbemLocator")
        ' "." targets the local machine.
        objServices = objWMI.ConnectServer(ComputerName, WMINamespace)
        colServices = objServices.ExecQuery _
("SELECT * FROM " & WMIClass & _
" where name='" & APACHE_NAME & "'")
        ' Service names are unique, so this loop runs once when the service exists and not at all
        ' when it does not.
        For Each objService In colServices
            RecordNum = RecordNum + 1
            If objService.State = "Running" Then
                If APACHE_STATE = False Then
                    TextBox_status.AppendText(checkTime & APACHE_NAME & "正在运行" & vbNewLine)
                End If
                APACHE_STATE = True
                Button_startApache.Enabled = False
                Button_stopApache.Enabled = True
            Else
                If APACHE_STATE = True Then
                    TextBox_status.AppendText(checkTime & APACHE_NAME & "已停止" & vbNewLine)
                End If
                APACHE_STATE = False
                Button_startApache.Enabled = True
                Button_stopApache.Enabled = False
            End If
        Next
        ' Zero rows means the service is missing, so creation is attempted; the counter ends at
        ' zero either way before the MySQL query reuses it.
        If RecordNum = 0 Then
            SetupNTService(APACHE_NAME)
        Else
            RecordNum = 0
        End If
        '检查MYSQL大旋风
        colServices = objServices.ExecQuery _
("SELECT * FROM " & WMIClass & _
" where name='" & MYSQL_NAME & "'")
        For Each objService In colServices
            RecordNum = RecordNum + 1
            If objService.State = "Running" Then
                If MYSQL_STATE = False Then
                    TextBox_status.AppendText(checkTime & MYSQL_NAME & "正在运行" & vbNewLine)
                End If
                MYSQL_STATE = True
                Button_startMysql.Enabled = False
                Button_stopMysql.Enabled = True
            Else
                If MYSQL_STATE = True Then
                    TextBox_status.AppendText(checkTime & MYSQL_NAME & "已停止" & vbNewLine)
                End If
                MYSQL_STATE = False
                Button_startMysql.Enabled = True
                Button_stopMysql.Enabled = False
            End If
        Next
        If RecordNum = 0 Then
            SetupNTService(MYSQL_NAME)
        Else
            RecordNum = 0
            Exit Function
        End If
        Exit Function
' Any WMI error jumps here and skips the rest of the check, including the MySQL part when the
' Apache part failed.
ErrHandler:
        TextBox_status.AppendText("服务不存在!")
    End Function

    Private Sub startMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startMenuItem.Click
        '启动所有服务
        StartNTService(APACHE_NAME)
        StartNTService(MYSQL_NAME)
        ' The sc calls return before the services change state, so this check may still see the
        ' old states; Timer1 picks up the change later.
        CheckService()
    End Sub

    Private Sub stopMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stopMenuItem.Click
        StopNTService(APACHE_NAME)
        StopNTService(MYSQL_NAME)
        CheckService()
    End Sub

    Private Sub exitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitMenuItem.Click
        ' This must be set before Close, or FormClosing would cancel the close and only hide the
        ' form.
        isclose = True
        Me.Close()
        Application.Exit()
    End Sub


    Private Sub showMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles showMenuItem.Click
        Me.Show()
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        '双击动作
        Me.Show()
    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        '单击动作
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A left click opens the tray menu as well, which is then moved to the cursor.
            ContextMenuStrip1.Show()
            ContextMenuStrip1.Location = MousePosition
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        CheckService()
    End Sub

    Private Sub Button_refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_refresh.Click
        ' The first check brings both flags up to the services' states (a start or stop button
        ' changes a state but not its flag); flipping them then makes the next CheckService see a
        ' change, so it logs the current state of each service again into the cleared box.
        CheckService()
        TextBox_status.Text = ""
        If MYSQL_STATE = True Then
            MYSQL_STATE = False
        Else
            MYSQL_STATE = True
        End If
        If APACHE_STATE = True Then
            APACHE_STATE = False
        Else
            APACHE_STATE = True
        End If
        CheckService()
    End Sub

    Private Sub Button_openHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_openHome.Click
        'iBOS主页
        Process.Start(myurl)
    End Sub

    Private Sub Button_backupWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_backupWeb.Click
        '备份网站文件
        Dim BackupFileTo
        ' Each backup goes into a yyyyMMdd folder with an HHmmss file name, so backups on one day
        ' share a folder and differ by time.
        BackupFileTo = Application.StartupPath & "\backup\" & Now.ToString("yyyyMMdd") & "\web\" & Now.ToString("HHmmss") & ".zip"
        ' The a command of 7za adds the www folder to the archive; every path is quoted so that
        ' spaces survive.
        ShellProgramAndWait("""" & Application.StartupPath & "\expfile\7za.exe"" a """ & BackupFileTo & """ """ & Application.StartupPath & "\www""", "网站备份", "已备份至" & BackupFileTo)
    End Sub


    Private Sub Button_backupData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_backupData.Click
        '备份数据库文件
        Dim BackupFileTo
        BackupFileTo = Application.StartupPath & "\backup\" & Now.ToString("yyyyMMdd") & "\data\" & Now.ToString("HHmmss") & ".zip"
        ' Same flow as the web backup, but the data\weltelio folder is archived under a data
        ' subfolder.
        ShellProgramAndWait("""" & Application.StartupPath & "\expfile\7za.exe"" a """ & BackupFileTo & """ """ & Application.StartupPath & "\data\weltelio""", "网站备份", "已备份至" & BackupFileTo)
    End Sub

    Private Sub Button_findUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_findUpdate.Click
        '查找升级补丁
        Process.Start("http://www.vendor.example")
    End Sub

    Private Sub Button_viewServices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_viewServices.Click
        '查找系统服务
        _CMD("services.msc")
    End Sub

    ''' <summary>
    ''' This runs CommandLine in a hidden cmd and returns its output text, or False if the process
    ''' could not be run.
    ''' </summary>
    Public Function _CMD(ByVal CommandLine As String)
        Try
            Using cmdProcess As New Process
                cmdProcess.StartInfo.FileName = "cmd.exe"
                cmdProcess.StartInfo.UseShellExecute = False
                cmdProcess.StartInfo.RedirectStandardInput = True
                cmdProcess.StartInfo.RedirectStandardOutput = True
                cmdProcess.StartInfo.RedirectStandardError = True
                cmdProcess.StartInfo.CreateNoWindow = True
                cmdProcess.Start()
                ' Lets the form handle pending messages once before the commands are fed in.
                Application.DoEvents()
                cmdProcess.StandardInput.WriteLine(CommandLine)
                ' Exit ends the cmd session so that ReadToEnd can return; without it the read
                ' would wait for a cmd that never closes.
                cmdProcess.StandardInput.WriteLine("Exit")
                Return cmdProcess.StandardOutput.ReadToEnd
            End Using
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function GetINI(ByVal Section As String, ByVal KeyName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        Dim Temp As String
        ' A 256-character buffer of spaces for the API to write into; its length is passed as
        ' nSize.
        Temp = LSet(Temp, 256)
        GetPrivateProfileString(Section, KeyName, lpDefault, Temp, Len(Temp), FileName)
        ' The API ends the value with a null character, so the text before the first null is the
        ' value; port=8080 leaves "8080", a null, then the rest of the buffer.
        GetINI = Strings.Left(Temp, InStr(Temp, Chr(0)) - 1)
    End Function

    Public Function WriteINI(ByVal Section As String, ByVal KeyName As String, ByVal Value As String, ByVal FileName As String) As Long
        ' Passes back the API's result, which is nonzero on success.
        WriteINI = WritePrivateProfileString(Section, KeyName, Value, FileName)
    End Function

    ''' <summary>
    ''' These are the Ansi entry points, and Declare without a charset modifier marshals the String
    ''' arguments as Ansi to match.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
End Class
