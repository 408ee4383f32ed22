<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the install folder (the tests' output folder, which is the form's
''' Application.StartupPath), a service store of each test's own, and the form shown.
''' </summary>
Friend Module Support
    Public Const Web = "WELTELIO_WEB", Data = "WELTELIO_DATA"
    Public ReadOnly InstallFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Points sc, WbemScripting and services.msc at a new, empty service store.</summary>
    Public Sub NewStore()
        Environment.SetEnvironmentVariable("FENRIREN_SERVICES", Path.Combine(Path.GetTempPath(), "fenriren-test-" & Guid.NewGuid().ToString("N")))
    End Sub

    Public Sub AddService(name As String, state As String, start As String)
        ServiceStore.Create(name, "", start)
        ServiceStore.SetField(name, "state", state)
    End Sub

    ''' <summary>A service's state and start type, as "Running/Auto".</summary>
    Public Function StateOf(name As String) As String
        Return If(ServiceStore.Exists(name), ServiceStore.GetField(name, "state") & "/" & ServiceStore.GetField(name, "start"), "")
    End Function

    Public Function Shown(Optional form As FenriRen = Nothing) As FenriRen
        form = If(form, New FenriRen())
        form.Show()
        Return form
    End Function

    ''' <summary>Pumps the form's messages until the condition holds; fails after 20 seconds.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(20)
        Do Until condition()
            Assert.True(Now < deadline, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub
End Module
