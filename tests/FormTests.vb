Imports System.IO

''' <summary>
''' Each test runs its steps through Run on the form's thread. Shared fields such as serverData and
''' optionsFolderpath carry over between tests, so tests restore what they change.
''' </summary>
Public Class FormTests
    <Fact>
    Public Sub StartListsThePrintersAndMarksTheOlderDriver()
        Run(Sub()
                Start()
                Main.checkForUpdates()
                ' The copied registry holds three printers, and the served data matches each of
                ' them, so each gets a row.
                Assert.Equal(3, Main.dgvDrivers.Rows.Count)
                Assert.Equal(3, Main.dgvFirmware.Rows.Count)
                Dim row As DataGridViewRow = SelectRow(Main.dgvDrivers, "card printer a100")
                ' Cells 2 to 4 hold the installed version, the latest version and the status.
                ' English leaves the status text unchanged.
                Assert.Equal({"1.2.0", "1.3.0", "Need to Update"}, {row.Cells(2).Value, row.Cells(3).Value, row.Cells(4).Value})
                Assert.Equal("Up to Date", SelectRow(Main.dgvDrivers, "card printer b200").Cells(4).Value)
                Assert.True(PrinterData.Single(Function(p) p.friendlyName = "card printer a100").outOfDate)
                Assert.True(PrinterData.Single(Function(p) p.friendlyName = "card printer a100").Connected)
                ' c300 still has grid rows, so being unmatched is not what marks it; its
                ' connection check returns zero.
                Assert.False(PrinterData.Single(Function(p) p.friendlyName = "card printer c300").Connected)
            End Sub)
    End Sub

    <Fact>
    Public Sub CheckWithoutTheServerSaysConnectionFailedAndEmptiesTheLists()
        Run(Sub()
                Start()
                Messages.Clear()
                ' Nothing listens on port 1, so DownloadString throws and checkForUpdates shows
                ' the message box.
                serverDataURL = "http://127.0.0.1:1/server-data.txt"
                Main.checkForUpdates()
                ' The URL is restored before the asserts, because a failing assert would skip this
                ' line and break the later tests.
                serverDataURL = ServerDataLink
                Assert.Equal({"Connection Failed"}, Messages)
                ' The grids were cleared before the download, and the early exit leaves them
                ' empty.
                Assert.Equal(0, Main.dgvDrivers.Rows.Count)
                Assert.True(Main.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub ServerDataEndingInAnEmptyLineHoldsOnlyItsProducts()
        Run(Sub()
                ' A CRLF file that ends in a newline must give exactly one product, with the
                ' trailing empty line skipped.
                Main.readServerData("SolsaTix~2.5.0~http://127.0.0.1:8731/installer.exe" & vbCrLf & "Card Printer D400~1.0~http://127.0.0.1:8731/f.exe~readme~2.0~http://127.0.0.1:8731/d.exe~notes" & vbCrLf)
                Assert.Equal("2.5.0", ServerAppData.latestVersion)
                Assert.Equal("2.0", serverData.Single.latestDriver)
                Assert.Equal(New Uri("http://127.0.0.1:8731/d.exe"), serverData.Single.driverLink)
            End Sub)
    End Sub

    <Fact>
    Public Sub DriverUpdateSavesAndRunsTheInstallerThenChecksAgain()
        Run(Sub()
                Start()
                Main.checkForUpdates()
                SelectRow(Main.dgvDrivers, "card printer a100")
                Main.cmdDriverUpdate.PerformClick()
                ' The controls are off from the click until the installer ends.
                Assert.False(Main.cmdDriverUpdate.Enabled)
                ' WaitFor keeps the message loop running, so the status timer can tick and turn
                ' the controls back on.
                Assert.True(WaitFor(Function() Main.cmdDriverUpdate.Enabled, 60))
                ' The download is saved as "<installed version> driver.exe" in the options folder,
                ' here 1.2.0.
                Assert.True(File.Exists(Path.Combine(optionsFolderpath, "1.2.0 driver.exe")))
                Assert.Contains("1.2.0 driver.exe ran for printer", File.ReadAllText(Path.Combine(optionsFolderpath, "installer.log")))
                ' The lists are filled again after the installer exits.
                Assert.Equal(3, Main.dgvDrivers.Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub FirmwareUpdateNamesThePrinterToTheInstallerItRuns()
        Run(Sub()
                Start()
                Main.checkForUpdates()
                SelectRow(Main.dgvFirmware, "card printer b200")
                Main.cmdFirmwareUpdate.PerformClick()
                Assert.False(Main.cmdFirmwareUpdate.Enabled)
                Assert.True(WaitFor(Function() Main.cmdFirmwareUpdate.Enabled, 60))
                Assert.Equal("card printer b200", File.ReadAllLines(Path.Combine(optionsFolderpath, "printer.txt")).First)
                ' The file name comes from b200's installed version, 2.0.1, and the log line shows
                ' that printer.txt named b200.
                Assert.Contains("2.0.1 firmware.exe ran for printer: card printer b200", File.ReadAllText(Path.Combine(optionsFolderpath, "installer.log")))
            End Sub)
    End Sub

    <Fact>
    Public Sub StalledDownloadIsCancelledByTheTimeout()
        Run(Sub()
                Start()
                Main.checkForUpdates()
                Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                listener.Start()
                ' The connection is accepted but never answered, so the download makes no
                ' progress.
                listener.AcceptTcpClientAsync()
                ' Replacing the first cell's Uri points this row's download at the silent
                ' listener.
                SelectRow(Main.dgvDrivers, "card printer c300").Cells(0).Value = New Uri("http://127.0.0.1:" & CType(listener.LocalEndpoint, Net.IPEndPoint).Port & "/stalled.exe")
                ' With 100 ms ticks, three strikes cancel the download in about 0.3 seconds
                ' instead of about 15.
                Main.tmrDownloadTimeout.Interval = 100
                Messages.Clear()
                Main.cmdDriverUpdate.PerformClick()
                ' Waiting for web.IsBusy to clear makes sure the cancellation has finished, not
                ' just the re-enabling of the controls.
                Assert.True(WaitFor(Function() Main.cmdDriverUpdate.Enabled And Not web.IsBusy, 30))
                Main.tmrDownloadTimeout.Interval = 5000
                listener.Stop()
                Assert.Equal({"Connection Failed"}, Messages)
                ' A cancelled download leaves no driver file behind.
                Assert.False(File.Exists(Path.Combine(optionsFolderpath, "3.1.0 driver.exe")))
            End Sub)
    End Sub

    <Fact>
    Public Sub FailedDownloadsSayConnectionFailedAndEndTheirUpdate()
        Run(Sub()
                Start()
                Main.checkForUpdates()
                ' The local server answers 404 for this path, so each download fails.
                Dim missing As New Uri("http://127.0.0.1:8731/missing.exe")
                Messages.Clear()
                SelectRow(Main.dgvDrivers, "card printer a100").Cells(0).Value = missing
                Main.cmdDriverUpdate.PerformClick()
                Assert.True(WaitFor(Function() Main.cmdDriverUpdate.Enabled, 10))
                ' The firmware row holds only the serverData index, so the link is changed in
                ' serverData at that index.
                serverData(CInt(SelectRow(Main.dgvFirmware, "card printer b200").Cells("ServerDataIndex").Value)).firmwareLink = missing
                Main.cmdFirmwareUpdate.PerformClick()
                Assert.True(WaitFor(Function() Main.cmdFirmwareUpdate.Enabled, 10))
                ServerAppData.downloadLink = missing
                SolsaTix.My.MyProject.Forms.frmUpdateApp.Show()
                ' The app-update window closes itself after its download fails.
                Assert.True(WaitFor(Function() Not Application.OpenForms.OfType(Of frmUpdateApp).Any, 10))
                ' One caption is expected for each of the three failed downloads, in order.
                Assert.Equal({"Connection Failed", "Connection Failed", "Connection Failed"}, Messages)
                ' No timeout timer may still be running after a download failed.
                Assert.False(Main.tmrDownloadTimeout.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub GuideAndRegistrationLinksOpenInTheRegisteredBrowser()
        Run(Sub()
                Start()
                Dim browserLog As String = Path.Combine(Work, "browser.log")
                Main.toolUserGuide.PerformClick()
                Assert.True(WaitFor(Function() File.Exists(browserLog), 10))
                Main.toolRegisterPrinter.PerformClick()
                ' Each opened link adds one line to browser.log, in the order the links were
                ' opened.
                Assert.True(WaitFor(Function() File.ReadAllLines(browserLog).Length = 2, 10))
                Assert.Equal({getOption(optionsFilepath, "UserGuideLink"), getOption(optionsFilepath, "RegisterPrinterLink")}, File.ReadAllLines(browserLog))
            End Sub)
    End Sub

    <Fact>
    Public Sub TimedUpdatesAndIntervalChoicesAreReadBackByLoadOptions()
        Run(Sub()
                Start()
                Dim timedBefore As Boolean = updateToggle
                Main.TimedUpdatesToolStripMenuItem.PerformClick()
                Main.Interval6ToolStripMenuItem.PerformClick()
                Assert.Equal(Not timedBefore, Main.tmrUpdateCheck.Enabled)
                Assert.NotNull(Main.Interval6ToolStripMenuItem.Image)
                Assert.Null(Main.Interval1ToolStripMenuItem.Image)
                ' The globals are reset so that the values checked next can only come from the
                ' options file.
                updateToggle = timedBefore
                updateInterval = 1
                loadOptions()
                Assert.Equal(Not timedBefore, updateToggle)
                Assert.Equal(6, updateInterval)
                ' A second click restores the original toggle and its stored option for later
                ' tests.
                Main.TimedUpdatesToolStripMenuItem.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateTimerChecksOnlyOnceTheIntervalHasPassed()
        Run(Sub()
                Start()
                updateToggle = True
                updateInterval = 1
                updateDate = Today
                ' Nothing here marks that no check has run yet.
                serverData = Nothing
                Main.tmrUpdateCheck.Interval = 50
                Main.tmrUpdateCheck.Enabled = True
                ' updateDate is today and the interval is one month, so no tick may run a check.
                Assert.False(WaitFor(Function() serverData IsNot Nothing, 0.5))
                updateDate = Today.AddMonths(-2)
                ' The file is updated too, so the stored date and the field agree before the check
                ' runs.
                setOption(optionsFilepath, "UpdateDate", FormatDateTime(updateDate, DateFormat.ShortDate))
                Assert.True(WaitFor(Function() serverData IsNot Nothing, 10))
                ' The slow interval is restored before the asserts, so a failure cannot leave the
                ' fast timer running.
                Main.tmrUpdateCheck.Interval = 1800000
                ' A check that ran moves updateDate to today and stores it.
                Assert.Equal(Today, updateDate)
                Assert.Equal(FormatDateTime(Today, DateFormat.ShortDate), getOption(optionsFilepath, "UpdateDate"))
            End Sub)
    End Sub
End Class
