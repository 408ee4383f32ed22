<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the install folder (the tests' output folder, which is the form's
''' Application.StartupPath), a service store of each test's own, and the form shown.
''' </summary>
Friend Module Support
    Public Const Web = "WELTELIO_WEB", Data = "WELTELIO_DATA"
    Public ReadOnly InstallFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>
    ''' Points sc, WbemScripting and services.msc at a new service store, holding each service
    ''' whose state is given, with that state and the start type.
    ''' </summary>
    Public Sub NewStore(Optional webState As String = Nothing, Optional dataState As String = Nothing, Optional start As String = "Auto")
        Environment.SetEnvironmentVariable("FENRIREN_SERVICES", Path.Combine(Path.GetTempPath(), "fenriren-test-" & Guid.NewGuid().ToString("N")))
        For Each service In {(Web, webState), (Data, dataState)}.Where(Function(s) s.Item2 IsNot Nothing)
            ServiceStore.Create(service.Item1, "", start)
            ServiceStore.SetField(service.Item1, "state", service.Item2)
        Next
    End Sub

    ''' <summary>A service's state and start type, as "Running/Auto".</summary>
    Public Function StateOf(name As String) As String
        Return If(ServiceStore.Exists(name), ServiceStore.GetField(name, "state") & "/" & ServiceStore.GetField(name, "start"), "")
    End Function

    Public Function Shown(Optional form As FenriRen = Nothing) As FenriRen
        form = If(form, New FenriRen())
        Dim thrown As Exception = Nothing
        Dim record As Threading.ThreadExceptionEventHandler = Sub(sender, e) thrown = e.Exception
        AddHandler Application.ThreadException, record
        form.Show()
        RemoveHandler Application.ThreadException, record
        Assert.Null(thrown)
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
