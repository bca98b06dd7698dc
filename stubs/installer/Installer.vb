' Stand-in for the vendor's driver, firmware and app installers, served by the update-server stand-in.
' When run it appends a line to installer.log beside itself: the file it ran as and the printer that
' printer.txt beside it names, then exits.

Module Installer
    Sub Main()
        Dim self As String = Reflection.Assembly.GetEntryAssembly().Location
        Dim folder As String = IO.Path.GetDirectoryName(self)
        Dim target As String = "(no printer.txt)"
        If IO.File.Exists(IO.Path.Combine(folder, "printer.txt")) Then target = IO.File.ReadAllLines(IO.Path.Combine(folder, "printer.txt"))(0)
        IO.File.AppendAllText(IO.Path.Combine(folder, "installer.log"), IO.Path.GetFileName(self) & " ran for printer: " & target & vbNewLine)
    End Sub
End Module
