' Stand-in for Windows' rundll32.exe (a host program that can't be had here). For
' "url.dll,FileProtocolHandler <file>", as modGenerale.ApriFile runs it, it hands the file to the
' desktop's default program through xdg-open.
Module Rundll32

    Sub Main(ByVal args() As String)
        If args.Length < 2 OrElse Not args(0).EndsWith("FileProtocolHandler", StringComparison.OrdinalIgnoreCase) Then Exit Sub
        Dim file As String = String.Join(" ", args, 1, args.Length - 1).Replace("\", "/")
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdg-open", """" & file & """") With {.UseShellExecute = False})
    End Sub

End Module
