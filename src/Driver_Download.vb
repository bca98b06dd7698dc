Option Explicit On
Imports System.Net
Imports System.Net.Sockets
Imports System.ComponentModel

Module Driver_Download
    ' downloads the driver from the server
    Public Sub downloadDriver()
        Try
            ' ready the progressbar
            frmMain.tsProgressBar.Increment(0)
            frmMain.tsProgressBar.Minimum = 0
            frmMain.tsProgressBar.Maximum = 100
            frmMain.tsProgressBar.Value = 0

            ' connect to the download events
            AddHandler web.DownloadDataCompleted, AddressOf driverDownloadComplete
            AddHandler web.DownloadProgressChanged, AddressOf driverDownloadProgress

            ' downloads the driver from the web
            Try
                frmMain.tmrDownloadTimeout.Enabled = True               ' enable the timeout timer
                frmMain.toggleControls(False)                           ' turn off the update buttons
                web.DownloadDataAsync(CType(frmMain.dgvDrivers.CurrentRow.Cells(0).Value, Uri)) ' download the newer version

            Catch
                frmMain.showConnectionFailed()
                frmMain.toggleControls(True)
                RemoveHandler web.DownloadProgressChanged, AddressOf driverDownloadProgress
                RemoveHandler web.DownloadDataCompleted, AddressOf driverDownloadComplete
            End Try
        Catch ex As Exception
            debugGenerateOutput("cmdDriverUpdate_Click :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
            End If
        End Try
    End Sub

    ' file download completed upon success or failure
    Private Sub driverDownloadComplete(ByVal sender As Object, ByVal e As DownloadDataCompletedEventArgs)
        Try
            ' publish download data resulting in newest downloaded driver file and place it in Optionfolderpath
            If e.Cancelled = False And e.Error Is Nothing Then
                System.IO.File.WriteAllBytes(optionsFolderpath & "\" & frmMain.dgvDrivers.CurrentRow.Cells(2).Value & " driver.exe", e.Result)
            End If

            ' disable the timeout timer
            frmMain.tmrDownloadTimeout.Enabled = False

            ' reset download related vars
            downloadTick = 0
            downloadTickPrev = 0
            downloadStrike = 0

            ' disconnect to the download events
            RemoveHandler web.DownloadProgressChanged, AddressOf driverDownloadProgress
            RemoveHandler web.DownloadDataCompleted, AddressOf driverDownloadComplete

            ' run the update process with the download file
            If e.Cancelled = False And e.Error Is Nothing Then
                Dim driverUpdate As String = optionsFolderpath & "\" & frmMain.dgvDrivers.CurrentRow.Cells(2).Value & " driver.exe"

                ' start the new process
                Dim updateProcess As New System.Diagnostics.Process
                updateProcess.StartInfo.FileName = driverUpdate
                updateProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal

                ' start the process, if it errors the user cancelled so the update was not run
                Try
                    updateProcess.Start()
                Catch noRun As System.ComponentModel.Win32Exception
                    MsgBox("Update Cancelled...", MsgBoxStyle.Critical)
                    frmMain.toggleControls(True)
                    Exit Sub
                End Try

                ' pass the new process to the global variable to watch
                Global_Variables.updateProcess = updateProcess

                ' enable the timer to watch the state of the running update process
                frmMain.tmrDriverUpdateStatusSync.Enabled = True
            ElseIf e.Cancelled = False Then
                ' the download failed, so report it and turn the update buttons back on
                frmMain.showConnectionFailed()
                frmMain.toggleControls(True)
            End If
        Catch ex As Exception
            debugGenerateOutput("driverDownloadComplete :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start driverDownloadComplete debug")
                debugGenerateOutput(vbTab & "Download cancelled?: " & e.Cancelled)
                debugGenerateOutput("End driverDownloadComplete debug")
            End If
        End Try
    End Sub

    ' updates driver download progress
    Private Sub driverDownloadProgress(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        Try
            downloadTick += 1
            Trace.WriteLine("download strike: " & downloadStrike & " | download tick: " & downloadTick & " | total bytes: " & e.TotalBytesToReceive & " | bytes recieved: " & e.BytesReceived)
            frmMain.tsProgressBar.Maximum = e.TotalBytesToReceive
            frmMain.tsProgressBar.Value = e.BytesReceived
            frmMain.tsProgressLbl.Text = Format((e.BytesReceived / e.TotalBytesToReceive) * 100, "#.00") & "%"
        Catch ex As Exception
            debugGenerateOutput("driverDownloadProgress :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start driverDownloadProgress debug")
                debugGenerateOutput(vbTab & "Download tick: " & downloadTick)
                debugGenerateOutput(vbTab & "Download progress: " & e.ProgressPercentage)
                debugGenerateOutput(vbTab & "Total data: " & frmMain.tsProgressBar.Maximum)
                debugGenerateOutput(vbTab & "Current data: " & frmMain.tsProgressBar.Value)
                debugGenerateOutput("End driverDownloadProgress debug")
            End If
        End Try
    End Sub
End Module
