' Does the column handler host's part: the column's caption, then each named file's column text.
Module Program
    Sub Main(ByVal files As String())
        Dim app As New Cylevex.FileProperty.Application()
        Console.WriteLine(app.GetTitle())
        For Each file As String In files
            Console.WriteLine(file & ": " & app.GetPropertyValue(file))
        Next
    End Sub
End Module
