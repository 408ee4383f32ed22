' Stand-in for WbemScripting, Windows' WMI scripting library (a COM library there). It answers
' the one query the form makes, SELECT * FROM Win32_Service where name='X', from the service
' store: one row with the service's State, or none when there is no such service.
Namespace WbemScripting
    Public Class SWbemLocator
        Public Function ConnectServer(Optional strServer As String = ".", Optional strNamespace As String = "") As SWbemServices
            Return New SWbemServices()
        End Function
    End Class

    Public Class SWbemServices
        Public Function ExecQuery(strQuery As String) As SWbemObjectSet
            Dim rows As New SWbemObjectSet
            Dim name = Regex.Match(strQuery, "\bname\s*=\s*'([^']+)'", RegexOptions.IgnoreCase)
            If name.Success AndAlso ServiceStore.Exists(name.Groups(1).Value) Then
                rows.Rows.Add(New SWbemObject With {.State = ServiceStore.GetField(name.Groups(1).Value, "state")})
            End If
            Return rows
        End Function
    End Class

    Public Class SWbemObjectSet
        Implements IEnumerable
        Friend ReadOnly Rows As New List(Of SWbemObject)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Rows.GetEnumerator()
        End Function
    End Class

    Public Class SWbemObject
        Public Property State As String
    End Class
End Namespace
