Imports Microsoft.Win32

''' <summary>
''' The main window builds the driver and firmware lists from the update server and the printers'
''' registry key. It starts driver or firmware installers and polls them until they exit, and it
''' runs timed checks from the tray menu. State such as serverData, PrinterData, updateProcess and
''' the options lives in shared fields that the other methods and the tests read.
''' </summary>
Public Class frmMain
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'load the options and the language, dress the tray menu
        loadOptions()
        Translator.setupTranslator(translations, languageOption)
        Translator.Translate(Me, translations)
        loadIcons()
        ' The tray icon copies the form's Icon, so this line has to follow loadIcons.
        NotifyIcon1.Icon = Icon
        TimedUpdatesToolStripMenuItem.Checked = updateToggle
        ' This marks the interval that loadOptions just read. Calling it earlier would tick the
        ' default value instead.
        showUpdateInterval()
        tmrUpdateCheck.Enabled = updateToggle

        'fill the lists
        checkForUpdates()
    End Sub

    ' downloads the server's latest versions, reads the installed printers and fills both lists
    Public Sub checkForUpdates()
        ' Errors are logged and not rethrown, so a failing check leaves the form open and the
        ' lists partly or wholly empty.
        Try
            dgvDrivers.Rows.Clear()
            dgvFirmware.Rows.Clear()
            ' Both grids and PrinterData are emptied before the download. A failed connection
            ' therefore leaves them empty, and the debug loop in Finally walks nothing.
            PrinterData = {}

            ' Parse errors inside readServerData are caught here as well. A missing "~" field or a
            ' bad Uri therefore shows up as a connection failure.
            Try
                readServerData(web.DownloadString(serverDataURL))
            Catch
                showConnectionFailed()
                ' Exit Sub still runs the Finally block below.
                Exit Sub
            End Try

            Dim printers As New List(Of Data_Structures.PrinterData)
            ' Each subkey name is one installed printer's name. If the key is absent, OpenSubKey
            ' returns Nothing, and the outer Catch logs the NullReferenceException.
            For Each name As String In Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Printers").GetSubKeyNames
                ' Val parses the leading number of connectionCheck's text, so any non-zero value,
                ' such as "1", counts as connected.
                Dim printer As New Data_Structures.PrinterData With {.friendlyName = name, .friendlyPort = getPort(name), .Connected = Val(connectionCheck(name)) <> 0, .driverVersion = getVersionNumber(getDriverVersion(name)),
                    .serverDataIndex = Array.FindIndex(serverData, Function(product) String.Equals(product.productName, name, StringComparison.OrdinalIgnoreCase))}
                ' Printers the server does not list are kept in PrinterData but get no grid rows.
                If printer.serverDataIndex >= 0 Then
                    Dim product As Data_Structures.ServerData = serverData(printer.serverDataIndex)
                    Dim status As String = compareDriverVersions(printer.driverVersion, product.latestDriver)
                    ' outOfDate is set only for "Need to Update". Any other result, including "Up
                    ' to Date", leaves it False.
                    printer.outOfDate = status = "Need to Update"
                    ' The first cell holds the driver link as a Uri. The status column is
                    ' translated only for display; outOfDate above uses the untranslated text.
                    dgvDrivers.Rows.Add(product.driverLink, name, printer.driverVersion, product.latestDriver, Translator.Translate(status, translations))
                    ' The firmware row keeps only the index into serverData, not the firmware
                    ' link. Its third cell holds the installed driver version, which later names
                    ' the firmware file.
                    dgvFirmware.Rows.Add(printer.serverDataIndex, name, printer.driverVersion, product.latestFirmware)
                End If
                printers.Add(printer)
            Next
            PrinterData = printers.ToArray

            'offer the newer version of this program
            appVersion = My.Application.Info.Version.ToString
            ' The And operator evaluates both sides, so the version comparison runs even when
            ' updateSelf is off.
            If updateSelf And compareDriverVersions(appVersion, ServerAppData.latestVersion) = "Need to Update" Then
                frmUpdateApp.Show()
            End If
        Catch ex As Exception
            debugGenerateOutput("checkForUpdates :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start checkForUpdates debug")
                debugGenerateOutput(vbTab & "OS version: " & GetOSVersion())
                For Each printer As Data_Structures.PrinterData In PrinterData
                    debugGenerateOutput(vbTab & printer.friendlyName & " hardware ID: " & getHardwareID(printer.friendlyName) & ", spooling: " & spoolingCheck(printer.friendlyName))
                Next
                debugGenerateOutput("End checkForUpdates debug")
            End If
        End Try
    End Sub

    ' the server data holds the app's line first, then a line a product, each field separated by "~"
    Public Sub readServerData(ByVal data As String)
        Dim lines() As String = Split(data.Replace(vbCr, ""), vbLf)
        Dim fields() As String = Split(lines(0), "~")
        Dim products As New List(Of Data_Structures.ServerData)

        ' ServerAppData is replaced before any product is parsed. If a later line throws, the new
        ' app data stays but serverData keeps its old array.
        ServerAppData = New Data_Structures.AppData With {.name = fields(0), .latestVersion = fields(1), .downloadLink = New Uri(fields(2))}
        For Each line As String In lines.Skip(1)
            ' Once arrayLimit products are held, every further line is ignored.
            If line <> "" And products.Count < arrayLimit Then
                fields = Split(line, "~")
                ' Each product line needs at least seven "~" fields. With fewer, fields(6) throws
                ' IndexOutOfRangeException. readmeLink stays a string, while the three other links
                ' must parse as absolute Uris.
                products.Add(New Data_Structures.ServerData With {.productName = fields(0), .latestFirmware = fields(1), .firmwareLink = New Uri(fields(2)), .readmeLink = fields(3),
                    .latestDriver = fields(4), .driverLink = New Uri(fields(5)), .driverReleaseNotes = fields(6)})
            End If
        Next
        serverData = products.ToArray
    End Sub

    Public Sub showConnectionFailed()
        ' Each phrase is translated on its own. The caption "Connection Failed" is what the tests
        ' collect from the message box.
        MsgBox(Translator.Translate("Connection Failed:", translations) & vbNewLine & vbNewLine & Translator.Translate("- Check your connection and try again", translations) & vbNewLine & Translator.Translate("- Download updates manually at", translations) & " www.cardprinter-updates.example", MsgBoxStyle.Critical, Translator.Translate("Connection Failed", translations))
    End Sub

    ' turns the update buttons and the check off while a download or an installer runs
    Public Sub toggleControls(ByVal enabled As Boolean)
        cmdDriverUpdate.Enabled = enabled
        cmdFirmwareUpdate.Enabled = enabled
        toolCheckUpdate.Enabled = enabled
    End Sub

    Private Sub cmdDriverUpdate_Click(sender As Object, e As EventArgs) Handles cmdDriverUpdate.Click
        ' With no selected row, the click does nothing and the controls stay as they are.
        If dgvDrivers.CurrentRow IsNot Nothing Then downloadDriver()
    End Sub

    Private Sub cmdFirmwareUpdate_Click(sender As Object, e As EventArgs) Handles cmdFirmwareUpdate.Click
        If dgvFirmware.CurrentRow IsNot Nothing Then downloadFirmware()
    End Sub

    ' runs the downloaded firmware for the chosen printer, which printer.txt names to the installer
    Public Sub updateFirmware()
        Try
            ' printerName is a shared field, so the Finally debug output can still show it after
            ' an exception.
            printerName = dgvFirmware.CurrentRow.Cells("FirmwarePrinter").Value
            ' The tests show the name written as the first line of printer.txt in the options
            ' folder, where the installer reads it.
            savePrinterTarget(printerName)

            Dim firmwareUpdate As New Process
            ' The file name uses the row's DriverVersion cell, which holds the installed driver
            ' version. For an installed 2.0.1 the file is "2.0.1 firmware.exe".
            firmwareUpdate.StartInfo.FileName = optionsFolderpath & "\" & dgvFirmware.CurrentRow.Cells("DriverVersion").Value & " firmware.exe"
            firmwareUpdate.StartInfo.WindowStyle = ProcessWindowStyle.Normal

            ' start the process, if it errors the user cancelled so the update was not run
            Try
                firmwareUpdate.Start()
            Catch noRun As System.ComponentModel.Win32Exception
                MsgBox("Update Cancelled...", MsgBoxStyle.Critical)
                ' The controls were turned off before this method ran, so leaving here must bring
                ' them back.
                toggleControls(True)
                Exit Sub
            End Try

            ' The status timer polls this process. Without it, the controls would stay disabled
            ' after the installer ends.
            updateProcess = firmwareUpdate
            tmrDriverUpdateStatusSync.Enabled = True
        Catch ex As Exception
            debugGenerateOutput("updateFirmware :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start updateFirmware debug")
                debugGenerateOutput(vbTab & "Target printer: " & printerName)
                debugGenerateOutput("End updateFirmware debug")
            End If
        End Try
    End Sub

    ' once the installer has ended, bring the controls back and show what it changed
    Private Sub tmrDriverUpdateStatusSync_Tick(sender As Object, e As EventArgs) Handles tmrDriverUpdateStatusSync.Tick
        ' The timer checks HasExited on each tick instead of blocking, so the form keeps
        ' responding while the installer runs.
        If updateProcess.HasExited Then
            tmrDriverUpdateStatusSync.Enabled = False
            toggleControls(True)
            ' The check runs again so the lists show the versions the installer left behind.
            checkForUpdates()
        End If
    End Sub

    ' a tick with no download progress since the last one is a strike, three in a row cancel the download
    Private Sub tmrDownloadTimeout_Tick(sender As Object, e As EventArgs) Handles tmrDownloadTimeout.Tick
        ' downloadTick is compared with its value at the previous tick. With a 5000 ms interval
        ' and no progress, the strikes reach 3 after about 15 seconds.
        If downloadTick = downloadTickPrev Then
            downloadStrike += 1
        Else
            downloadStrike = 0
        End If
        downloadTickPrev = downloadTick

        If downloadStrike >= 3 Then
            ' The timer is stopped first so no further tick can show the message a second time.
            tmrDownloadTimeout.Enabled = False
            showConnectionFailed()
            ' The download is cancelled before the controls are re-enabled, so a new click does
            ' not find the shared client still busy.
            web.CancelAsync()
            toggleControls(True)
        End If
    End Sub

    ' runs the check once updateInterval months have passed since updateDate
    Private Sub tmrUpdateCheck_Tick(sender As Object, e As EventArgs) Handles tmrUpdateCheck.Tick
        Try
            ' AddMonths clamps to the month's end. With updateDate on Jan 31 and an interval of 1,
            ' the check is due from Feb 28 or 29.
            If updateToggle And Today >= updateDate.AddMonths(updateInterval) Then
                checkForUpdates()
                ' checkForUpdates catches its own errors, so the date moves forward even when the
                ' connection failed.
                updateDate = Today
                ' The date is stored as a short-date string, which loadOptions reads back on the
                ' next start.
                setOption(optionsFilepath, "UpdateDate", FormatDateTime(Today, DateFormat.ShortDate))
            End If
        Catch ex As Exception
            debugGenerateOutput("tmrUpdateCheck_Tick :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start tmrUpdateCheck_Tick debug")
                debugGenerateOutput(vbTab & "Last update date: " & updateDate)
                debugGenerateOutput("End tmrUpdateCheck_Tick debug")
            End If
        End Try
    End Sub

    Private Sub toolUserGuide_Click(sender As Object, e As EventArgs) Handles toolUserGuide.Click
        openLink("UserGuideLink")
    End Sub

    Private Sub toolRegisterPrinter_Click(sender As Object, e As EventArgs) Handles toolRegisterPrinter.Click
        openLink("RegisterPrinterLink")
    End Sub

    ' opens the link an option holds with the browser the registry names
    Private Sub openLink(ByVal optionName As String)
        ' link starts empty so the Finally log still has a value when getOption throws.
        Dim link As String = ""
        Try
            link = getOption(optionsFilepath, optionName)
            ' The link is passed as the only argument to the executable that readIEReg returns.
            Process.Start(readIEReg(), link)
        Catch ex As Exception
            debugGenerateOutput("openLink :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start openLink debug")
                debugGenerateOutput(vbTab & optionName & ": " & link)
                debugGenerateOutput("End openLink debug")
            End If
        End Try
    End Sub

    Private Sub toolCheckUpdate_Click(sender As Object, e As EventArgs) Handles toolCheckUpdate.Click
        checkForUpdates()
        ' Show, Normal and Activate bring the window back from the tray or from a minimized state,
        ' in front of other windows.
        Show()
        WindowState = FormWindowState.Normal
        Activate()
    End Sub

    ' puts a shortcut to this program in the Startup folder
    Private Sub RunOnStartupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunOnStartupToolStripMenuItem.Click
        Dim startupFolder As String = ""
        Try
            ' In the tests, createAppShortcut saves "<name>.lnk" in the folder with the target
            ' path inside it.
            startupFolder = New clsSpecialFolder().GetSpecialFolderLocation(clsSpecialFolder.CSIDL.STARTUP)
            createAppShortcut(startupFolder, Application.ExecutablePath, "SolsaTix")
        Catch ex As Exception
            debugGenerateOutput("RunOnStartupToolStripMenuItem_Click :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start RunOnStartupToolStripMenuItem_Click debug")
                debugGenerateOutput(vbTab & "Startup folder: " & startupFolder)
                debugGenerateOutput("End RunOnStartupToolStripMenuItem_Click debug")
            End If
        End Try
    End Sub

    Private Sub TimedUpdatesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TimedUpdatesToolStripMenuItem.Click
        Try
            ' The menu tick, the stored option and the timer are all set from the same flipped
            ' value, so they cannot disagree.
            updateToggle = Not updateToggle
            TimedUpdatesToolStripMenuItem.Checked = updateToggle
            setOption(optionsFilepath, "UpdatesEnabled", If(updateToggle, "1", "0"))
            tmrUpdateCheck.Enabled = updateToggle
        Catch ex As Exception
            debugGenerateOutput("TimedUpdatesToolStripMenuItem_Click :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start TimedUpdatesToolStripMenuItem_Click debug")
                debugGenerateOutput(vbTab & "Timed updates: " & updateToggle)
                debugGenerateOutput("End TimedUpdatesToolStripMenuItem_Click debug")
            End If
        End Try
    End Sub

    ' each interval item holds its months in Tag
    Private Sub IntervalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Interval1ToolStripMenuItem.Click, Interval3ToolStripMenuItem.Click, Interval6ToolStripMenuItem.Click, Interval12ToolStripMenuItem.Click
        Try
            ' Tag is read late-bound and converted to an Integer, so Interval6 stores 6.
            updateInterval = sender.Tag
            setOption(optionsFilepath, "UpdateInterval", updateInterval)
            showUpdateInterval()
        Catch ex As Exception
            debugGenerateOutput("IntervalToolStripMenuItem_Click :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start IntervalToolStripMenuItem_Click debug")
                debugGenerateOutput(vbTab & "Update interval: " & updateInterval)
                debugGenerateOutput("End IntervalToolStripMenuItem_Click debug")
            End If
        End Try
    End Sub

    ' marks the chosen interval with the tick icon that ToolStripDummy1 holds
    Private Sub showUpdateInterval()
        For Each item As ToolStripItem In SetUpdateIntervalToolStripMenuItem.DropDownItems
            ' ToolStripDummy1 is skipped because it only supplies the tick image. Tag is compared
            ' as text, so updateInterval 3 matches a Tag of "3".
            If item IsNot ToolStripDummy1 Then item.Image = If(item.Tag = CStr(updateInterval), ToolStripDummy1.Image, Nothing)
        Next
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Application.Exit closes the forms, which raises FormClosing below.
        Application.Exit()
    End Sub

    ' the tray icon goes with the program, however it ends
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        NotifyIcon1.Visible = False
    End Sub
End Class
