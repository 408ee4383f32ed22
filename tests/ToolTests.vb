Imports System.IO.Compression
Imports System.Reflection
Imports System.Text.RegularExpressions

' The backups with 7-Zip, and _CMD with the services console through cmd.
Public Class ToolTests
    <Theory>
    <InlineData("Button_backupWeb", "www", "web")>
    <InlineData("Button_backupData", "data/weltelio", "data")>
    Public Sub Backup_button_archives_its_folder_before_it_logs_the_archive(button As String, folder As String, kind As String)
        NewStore()
        Directory.CreateDirectory(Path.Combine(InstallFolder, folder))
        File.WriteAllText(Path.Combine(InstallFolder, folder, kind & ".txt"), kind)
        Using form = Shown()
            CType(form.Controls.Find(button, True)(0), Button).PerformClick()
            ' Takes the path after the last 已备份至 (backed up to) in the status. Backslashes become
            ' slashes so the pattern below holds for either separator.
            Dim archive = Regex.Match(form.TextBox_status.Text, "已备份至(.+?)\r?\n?$").Groups(1).Value.Replace("\"c, "/"c)
            ' The expected layout is backup, then an eight-digit folder, then the kind, then a
            ' six-digit .zip name.
            Assert.Matches("/backup/\d{8}/" & kind & "/\d{6}\.zip$", archive)
            Using zip = ZipFile.OpenRead(archive)
                ' Entries are prefixed with the folder's last segment, for example
                ' weltelio/data.txt.
                Assert.Contains(zip.Entries, Function(entry) entry.FullName = Path.GetFileName(folder) & "/" & kind & ".txt")
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Backup_waits_for_an_archiver_that_runs_over_a_minute()
        Using form = Shown()
            Dim watch = Stopwatch.StartNew()
            ' Runs the private ShellProgramAndWait through reflection on a 70-second sleep. Taking
            ' 69 seconds or more shows the wait is not cut off at one minute.
            GetType(FenriRen).GetMethod("ShellProgramAndWait", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {"sleep 70", "网站备份", "已备份"})
            Assert.True(watch.Elapsed.TotalSeconds >= 69, watch.Elapsed.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub CMD_of_services_msc_lists_the_services_with_their_states()
        NewStore("Running")
        Using form = Shown()
            ' Only Web was given, so the test waits for the form to create Data, which
            ' ServiceStore.Create stores as Stopped.
            WaitFor(Function() ServiceStore.Exists(Data))
            ' The command goes through the cmd stub to the services stub, which prints name, state
            ' and start type separated by tabs.
            Dim output As String = form._CMD("services.msc")
            Assert.Contains(Web & vbTab & "Running", output)
            Assert.Contains(Data & vbTab & "Stopped", output)
            form.Button_viewServices.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub CMD_returns_False_when_cmd_cannot_be_started()
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        ' With PATH pointing nowhere, the cmd program cannot be found.
        Environment.SetEnvironmentVariable("PATH", "/nonexistent")
        Try
            Using form As New FenriRen()
                ' Equal(Of Object) compares _CMD's result as an object, so it must be exactly the
                ' Boolean False.
                Assert.Equal(Of Object)(False, form._CMD("services.msc"))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub
End Class
