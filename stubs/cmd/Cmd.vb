' Stand-in for Windows' cmd.exe: reads lines from standard input and runs each as a program
' (found on PATH) with its arguments, the program writing to this one's output, until a line
' Exit, in any case, or the end of the input.
Module Cmd
    Sub Main()
        Do
            Dim line = Console.ReadLine()?.Trim()
            If line Is Nothing OrElse line.Equals("exit", StringComparison.OrdinalIgnoreCase) Then Exit Do
            If line = "" Then Continue Do
            Dim program = line.Split(" "c)(0)
            Try
                Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo(program, line.Substring(program.Length).Trim()) With {.UseShellExecute = False}).WaitForExit()
            Catch ex As ComponentModel.Win32Exception
                Console.WriteLine("'" & program & "' is not recognized as an internal or external command.")
            End Try
        Loop
    End Sub
End Module
