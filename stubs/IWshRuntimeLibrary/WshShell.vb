' Stand-in for the Windows Script Host's COM library (IWshRuntimeLibrary), which these machines lack.
' It holds only what File_IO.createAppShortcut calls: Save writes the shortcut file with its target in it.

Public Class WshShell
    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
        Return New WshShortcut With {.FullName = PathLink}
    End Function
End Class

Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String
    Public Property IconLocation As String
    Public Property Description As String

    Public Sub Save()
        IO.File.WriteAllText(FullName, TargetPath & vbNewLine)
    End Sub
End Class
