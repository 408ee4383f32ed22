' Stand-in for services.msc, Windows' services console: in place of its window, it prints each
' service in the service store with its state and start type.
Module Services
    Sub Main()
        For Each name In ServiceStore.Names()
            Console.WriteLine(name & vbTab & ServiceStore.GetField(name, "state") & vbTab & ServiceStore.GetField(name, "start"))
        Next
    End Sub
End Module
