' Stand-in for Visual Basic's Shell, for this program under Mono. The script viewer's "Open Editor"
' hands it a Windows command line whose program path is not quoted and holds spaces; Mono's Shell
' takes the text before the first space as the program and fails. This one finds the program as
' Windows does with such a line, taking the longest prefix (ending at a space) that is an existing
' file, and starts it with the rest of the line as its arguments.

Public Module ShellStandIn
    Public Function Shell(PathName As String) As Integer
        Dim cut As Integer = PathName.Length
        Do While cut > 0
            If IO.File.Exists(PathName.Substring(0, cut)) Then Exit Do
            cut = PathName.LastIndexOf(" "c, cut - 1)
        Loop
        If cut <= 0 Then Throw New IO.FileNotFoundException("No program in the command line", PathName)
        ' Mono turns the backslashes of a program's name into slashes, so env starts it by its name.
        Dim start As New ProcessStartInfo("/usr/bin/env", """" & IO.Path.GetFullPath(PathName.Substring(0, cut)) & """ " & PathName.Substring(cut).Trim) With {.UseShellExecute = False}
        Return Process.Start(start).Id
    End Function
End Module
