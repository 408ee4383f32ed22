' Stand-in for 7-Zip's 7za.exe, copied to the program's expfile\7za.exe: it hands its arguments on
' to Debian's 7za (p7zip-full), with the backslashes of Windows paths turned to slashes, waits
' for it to end and ends with its exit code.
Module SevenZip
    Function Main(args As String()) As Integer
        Dim arguments = String.Join(" ", args.Select(Function(argument) """" & argument.Replace("\"c, "/"c) & """"))
        Using archiver = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("7za", arguments) With {.UseShellExecute = False})
            archiver.WaitForExit()
            Return archiver.ExitCode
        End Using
    End Function
End Module
