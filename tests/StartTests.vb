' The start, with the home page address that it reads from init.ini, and the INI calls.
Public Class StartTests
    ''' <summary>
    ''' A port of 80, or no port line at all, is expected to give the address without a port.
    ''' </summary>
    <Theory>
    <InlineData("port=8080", "http://localhost:8080")>
    <InlineData("port=80", "http://localhost")>
    <InlineData("", "http://localhost")>
    Public Sub Load_creates_the_missing_services_and_reads_the_home_page_port(portLine As String, homePage As String)
        NewStore()
        Dim ini = Path.Combine(InstallFolder, "expfile", "init.ini"), workingFolder = Environment.CurrentDirectory
        File.WriteAllText(ini, "[apache]" & vbCrLf & portLine & vbCrLf)
        ' With the working folder moved to temp, a path taken relative to the working folder would
        ' miss the install folder's files.
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            Using form = Shown()
                Assert.Equal(homePage, form.myurl)
                ' New services are expected to be stored with start type "auto" in lower case and
                ' state Stopped, which ServiceStore.Create writes.
                WaitFor(Function() StateOf(Web) = "Stopped/auto" AndAlso StateOf(Data) = "Stopped/auto")
                Assert.Equal({Application.StartupPath & "\App\Apache\bin\httpd.exe", Application.StartupPath & "\App\MySQL\bin\mysqld-nt.exe"},
                             {ServiceStore.GetField(Web, "binpath"), ServiceStore.GetField(Data, "binpath")})
            End Using
        Finally
            Environment.CurrentDirectory = workingFolder
            ' Puts back port=80 so that later tests find the default file.
            File.WriteAllText(ini, "[apache]" & vbCrLf & "port=80" & vbCrLf)
        End Try
    End Sub

    <Fact>
    Public Sub Load_creates_services_three_times_at_most()
        NewStore()
        ' With trySetup preset to 2, the test expects one more creation pass only: Web gets
        ' created, and Data still does not exist a second later.
        Using form = Shown(New FenriRen With {.trySetup = 2})
            WaitFor(Function() ServiceStore.Exists(Web))
            Threading.Thread.Sleep(1000)
            Assert.False(ServiceStore.Exists(Data))
        End Using
    End Sub

    <Fact>
    Public Sub Load_logs_a_running_service_and_sets_the_buttons_to_the_states()
        NewStore("Running", "Stopped")
        Using form = Shown()
            Assert.Contains(Web & "正在运行", form.TextBox_status.Text)
            Assert.DoesNotContain(Data, form.TextBox_status.Text)
            Assert.False(form.Button_startApache.Enabled)
            Assert.True(form.Button_stopApache.Enabled)
            Assert.True(form.Button_startMysql.Enabled)
            Assert.False(form.Button_stopMysql.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WriteINI_writes_values_that_GetINI_reads_back()
        Dim ini = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ini")
        Using form As New FenriRen()
            ' A nonzero return means the write succeeded.
            Assert.NotEqual(0L, form.WriteINI("apache", "port", "8080", ini))
            form.WriteINI("mysql", "port", "3306", ini)
            ' Section and key differ only in case, so this is expected to overwrite the first
            ' value, not add a second entry.
            form.WriteINI("Apache", "Port", "8081", ini)
            Assert.Equal("8081", form.GetINI("apache", "port", "NULL", ini))
            Assert.Equal("3306", form.GetINI("MYSQL", "PORT", "NULL", ini))
            ' A missing key returns the default given.
            Assert.Equal("NULL", form.GetINI("mysql", "host", "NULL", ini))
        End Using
    End Sub
End Class
