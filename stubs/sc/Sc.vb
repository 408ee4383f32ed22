' Stand-in for Windows' sc, the service control program, on the service store (ServiceStore in
' WbemScripting.dll). It keeps each service's record and state; it does not run the service's
' program. Options are written as in Windows: "start= auto", the name and its value apart.
Module Sc
    Function Main(args As String()) As Integer
        Dim verb = args(0).ToLowerInvariant(), name = args(1)
        Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 2 To args.Length - 2 Step 2
            options(args(i).TrimEnd("="c)) = args(i + 1)
        Next
        If verb = "create" Then
            If Not ServiceStore.Create(name, If(options.ContainsKey("binpath"), options("binpath"), ""), If(options.ContainsKey("start"), options("start"), "demand")) Then
                Return Fail(verb, 1073, "The specified service already exists.")
            End If
        ElseIf Not ServiceStore.Exists(name) Then
            Return Fail(verb, 1060, "The specified service does not exist as an installed service.")
        ElseIf verb = "config" AndAlso options.ContainsKey("start") Then
            ServiceStore.SetField(name, "start", options("start"))
        ElseIf verb = "start" Then
            If ServiceStore.GetField(name, "start").Equals("disabled", StringComparison.OrdinalIgnoreCase) Then
                Return Fail(verb, 1058, "The service cannot be started, because it is disabled.")
            End If
            ServiceStore.SetField(name, "state", "Running")
        ElseIf verb = "stop" Then
            ServiceStore.SetField(name, "state", "Stopped")
        Else
            Return Fail(verb, 87, "The parameter is incorrect.")
        End If
        Console.WriteLine("[SC] " & verb & " SUCCESS")
        Return 0
    End Function

    Private Function Fail(verb As String, code As Integer, message As String) As Integer
        Console.WriteLine("[SC] " & verb & " FAILED " & code & ":" & vbNewLine & message)
        Return code
    End Function
End Module
