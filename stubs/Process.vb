' Stand-in for Windows' "open with the associated application": Mono's Process.Start cannot open a document,
' so this class, in the global namespace, is found before System.Diagnostics.Process and hands the file to xdg-open.
Public Class Process
    Public Shared Sub Start(fileName As String)
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdg-open", """" & IO.Path.GetFullPath(fileName) & """") With {.UseShellExecute = False})
    End Sub
End Class
