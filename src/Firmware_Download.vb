Option Explicit On
Imports System.Net
Imports System.Net.Sockets

Module Firmware_Download
    ' downloads selected firmware version on the download button
    Public Sub downloadFirmware()
        Try
            ' ready the progressbar
            frmMain.tsProgressBar.Increment(0)
            frmMain.tsProgressBar.Minimum = 0
            frmMain.tsProgressBar.Maximum = 100
            frmMain.tsProgressBar.Value = 0

            ' connect to the download events
            AddHandler web.DownloadDataCompleted, AddressOf firmwareDownloadComplete
            AddHandler web.DownloadProgressChanged, AddressOf firmwareDownloadProgress

            ' downloads the firmware from the web
            Try
                frmMain.tmrDownloadTimeout.Enabled = True               ' enable the timeout timer
                frmMain.toggleControls(False)                           ' turn off the update buttons
                web.DownloadDataAsync(serverData(CInt(frmMain.dgvFirmware.CurrentRow.Cells("ServerDataIndex").Value)).firmwareLink) ' download the newer version

            Catch
                frmMain.showConnectionFailed()
                frmMain.toggleControls(True)
                RemoveHandler web.DownloadProgressChanged, AddressOf firmwareDownloadProgress
                RemoveHandler web.DownloadDataCompleted, AddressOf firmwareDownloadComplete
            End Try
        Catch ex As Exception
            debugGenerateOutput("downloadFirmware :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start downloadFirmware debug")
                debugGenerateOutput(vbTab & "Target web address: " & serverData(CInt(frmMain.dgvFirmware.CurrentRow.Cells("ServerDataIndex").Value)).firmwareLink.ToString)
                debugGenerateOutput("End downloadFirmware debug")
            End If
        End Try
    End Sub

    ' file download completed upon success or failure
    Private Sub firmwareDownloadComplete(ByVal sender As Object, ByVal e As DownloadDataCompletedEventArgs)
        Try
            ' publish download data resulting in newest downloaded firmware file
            If e.Cancelled = False And e.Error Is Nothing Then
                System.IO.File.WriteAllBytes(optionsFolderpath & "/" & frmMain.dgvFirmware.CurrentRow.Cells("DriverVersion").Value & " firmware.exe", e.Result)
            End If

            ' disable the timeout timer
            frmMain.tmrDownloadTimeout.Enabled = False

            ' reset download related vars
            downloadTick = 0
            downloadTickPrev = 0
            downloadStrike = 0

            ' disconnect to the download events
            RemoveHandler web.DownloadProgressChanged, AddressOf firmwareDownloadProgress
            RemoveHandler web.DownloadDataCompleted, AddressOf firmwareDownloadComplete

            ' run the update process with the download file
            If e.Cancelled = False And e.Error Is Nothing Then
                frmMain.updateFirmware()
            ElseIf e.Cancelled = False Then
                ' the download failed, so report it and turn the update buttons back on
                frmMain.showConnectionFailed()
                frmMain.toggleControls(True)
            End If
        Catch ex As Exception
            debugGenerateOutput("downloadComplete :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace & vbNewLine & If(e.Error IsNot Nothing, e.Error.Message, ""))
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start downloadComplete debug")
                debugGenerateOutput(vbTab & "Download cancelled?: " & e.Cancelled)
                debugGenerateOutput("End downloadComplete debug")
            End If
        End Try
    End Sub

    ' updates firmware download progress on the progress bar
    Private Sub firmwareDownloadProgress(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            downloadTick += 1
            frmMain.tsProgressBar.Maximum = e.TotalBytesToReceive
            frmMain.tsProgressBar.Value = e.BytesReceived
            frmMain.tsProgressLbl.Text = Format((e.BytesReceived / e.TotalBytesToReceive) * 100, "#.00") & "%"
        Catch ex As Exception
            debugGenerateOutput("downloadProgress :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start downloadProgress debug")
                debugGenerateOutput(vbTab & "Download tick: " & downloadTick)
                debugGenerateOutput(vbTab & "Download progress: " & e.ProgressPercentage)
                debugGenerateOutput(vbTab & "Total data: " & frmMain.tsProgressBar.Maximum)
                debugGenerateOutput(vbTab & "Current data: " & frmMain.tsProgressBar.Value)
                debugGenerateOutput("End downloadProgress debug")
            End If
        End Try
    End Sub
End Module
