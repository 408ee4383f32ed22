' Stand-in for Windows' service manager: the one store that sc, WbemScripting and services.msc
' share. The store is a folder (FENRIREN_SERVICES, else fenriren-services in the temp folder)
' with a folder a service and a file a field in it (binpath, start, state), so that sc stop
' (state) and sc config (start) running side by side never overwrite each other's change.
' Files and folders are written aside and renamed into place, so a reader never sees half of one.
Public Module ServiceStore
    Public Function Folder() As String
        Dim root = Environment.GetEnvironmentVariable("FENRIREN_SERVICES")
        If String.IsNullOrEmpty(root) Then root = Path.Combine(Path.GetTempPath(), "fenriren-services")
        Directory.CreateDirectory(root)
        Return root
    End Function

    Public Function Exists(name As String) As Boolean
        Return Directory.Exists(Path.Combine(Folder(), name))
    End Function

    Public Function Names() As IEnumerable(Of String)
        Return From service In Directory.GetDirectories(Folder()) Select name = Path.GetFileName(service) Where Not name.StartsWith(".")
    End Function

    Public Function GetField(name As String, field As String) As String
        Return File.ReadAllText(Path.Combine(Folder(), name, field))
    End Function

    Public Sub SetField(name As String, field As String, value As String)
        Dim target = Path.Combine(Folder(), name, field), aside = target & "." & Process.GetCurrentProcess().Id
        File.WriteAllText(aside, value)
        File.Replace(aside, target, Nothing)
    End Sub

    ''' <summary>Adds a stopped service; False when one of that name exists.</summary>
    Public Function Create(name As String, binPath As String, start As String) As Boolean
        Dim aside = Path.Combine(Folder(), "." & name & "." & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(aside)
        File.WriteAllText(Path.Combine(aside, "binpath"), binPath)
        File.WriteAllText(Path.Combine(aside, "start"), start)
        File.WriteAllText(Path.Combine(aside, "state"), "Stopped")
        Try
            Directory.Move(aside, Path.Combine(Folder(), name))
            Return True
        Catch ex As IOException
            Directory.Delete(aside, True)
            Return False
        End Try
    End Function
End Module
