Option Explicit On
Imports System.Net.Sockets.TcpClient
Imports System.IO
Imports System.Text
Imports IWshRuntimeLibrary

''' <summary>
''' Image.FromFile throws when an icon file is missing and nothing in loadIcons catches it, so each
''' icon listed below must be present under the Icons folder of the startup path.
''' </summary>
Module File_IO

    ' load icons for context menu from "\Icons\" subdirectory
    Public Sub loadIcons()
        frmMain.ContextMenuStrip1.Items("toolUserGuide").Image = Image.FromFile(Application.StartupPath & "/Icons/User Guide.png")
        frmMain.ContextMenuStrip1.Items("toolRegisterPrinter").Image = Image.FromFile(Application.StartupPath & "/Icons/Register a Printer.png")
        frmMain.ContextMenuStrip1.Items("toolCheckUpdate").Image = Image.FromFile(Application.StartupPath & "/Icons/Check for Updates.png")
        frmMain.ContextMenuStrip1.Items("RunOnStartupToolStripMenuItem").Image = Image.FromFile(Application.StartupPath & "/Icons/Run at Startup.png")
        frmMain.ContextMenuStrip1.Items("TimedUpdatesToolStripMenuItem").Image = Image.FromFile(Application.StartupPath & "/Icons/Timed Updates.png")
        frmMain.ContextMenuStrip1.Items("ExitToolStripMenuItem").Image = Image.FromFile(Application.StartupPath & "/Icons/Exit.png")
        ' These two items are looked up by name on whichever strip owns them, not on
        ' ContextMenuStrip1.
        frmMain.SetUpdateIntervalToolStripMenuItem.Owner.Items("SetUpdateIntervalToolStripMenuItem").Image = Image.FromFile(Application.StartupPath & "/Icons/Update Timing Options.png")
        frmMain.ToolStripDummy1.Owner.Items("ToolStripDummy1").Image = Image.FromFile(Application.StartupPath & "/Icons/Tick.png")
    End Sub

    ' makes a temporary file in the options folderpath named "printer.txt" and saves the printer name instance.
    Public Sub savePrinterTarget(ByVal printerName As String)
        Dim DataFile As StreamWriter

        Const LOG_FILE As String = "printer.txt"

        Try
            ' create the data file if it isn't there
            File.Create(optionsFolderpath & "\" & LOG_FILE).Close()

            ' Passing False overwrites rather than appends, so the file holds the printer name,
            ' then the language option, then the startup path with no trailing newline, all in
            ' Unicode (UTF-16).
            DataFile = New StreamWriter(optionsFolderpath & "\" & LOG_FILE, False, Encoding.Unicode)
            DataFile.WriteLine(printerName)
            DataFile.WriteLine(languageOption)
            DataFile.Write(Application.StartupPath())
            DataFile.Close()
        Catch ex As Exception
            debugGenerateOutput("savePrinterTarget :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
            End If
        End Try
    End Sub

    ' creates a desktop shortcut to launch driver or firmware update manager
    Public Sub createAppShortcut(ByVal FilePath As String, ByVal Target As String, ByVal shortcutName As String)
        Dim WshShell As New WshShell
        Dim dllFileExists As Boolean
        Try
            ' make sure the DLL for creating the app shortcut is available
            dllFileExists = IO.File.Exists(Application.StartupPath & "\Interop.IWshRuntimeLibrary.dll")

            ' CreateShortcut only builds the shortcut object for this path; nothing is written
            ' until Save.
            Dim lnk As WshShortcut = WshShell.CreateShortcut(FilePath & "\" & shortcutName & ".lnk")

            With lnk
                .TargetPath = Target
                ' The ",0" suffix selects the first icon resource inside the target file.
                .IconLocation = Target & ",0"
                ' For a shortcut named "Updater", this becomes the translated "Launch" followed by
                ' " Updater".
                .Description = Translator.Translate("Launch", translations) & " " & shortcutName
                .Save()
            End With
        Catch ex As Exception
            debugGenerateOutput("CreateShortcut :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            ' The Finally block runs on both success and failure, so the arguments are logged
            ' either way when debug is 1.
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start CreateShortcut debug")
                debugGenerateOutput(vbTab & "Filepath arg: " & FilePath)
                debugGenerateOutput(vbTab & "Target arg: " & Target)
                debugGenerateOutput(vbTab & "Shortcut name arg: " & shortcutName)
                debugGenerateOutput(vbTab & "DLL file exists?: " & dllFileExists)
                debugGenerateOutput("End CreateShortcut debug")
            End If
        End Try
    End Sub
End Module
