Imports System.ComponentModel, System.Net, System.Windows
Imports System.IO, System.IO.Ports

Public Class frmUpdateApp
    Private Sub frmUpdateApp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'lblTitle initialisation
        lblTitle.Parent = picBackground
        lblTitle.BackColor = Color.Transparent
        lblTitle.Text = Translate(lblTitle.Text, translations)

        'form title
        Me.Text = Translate(Text, translations)

        'setup for form icon
        Me.Icon = frmMain.Icon

        'add banner
        picBanner.Image = frmMain.picBanner.Image

        'start app download
        setupAppDownload()
    End Sub

    Private Sub setupAppDownload()
        Try
            'reset progress bar
            frmMain.tsProgressBar.Increment(0)
            frmMain.tsProgressBar.Minimum = 0
            frmMain.tsProgressBar.Maximum = 100
            frmMain.tsProgressBar.Value = 0

            'change over to manual function
            AddHandler web.DownloadDataCompleted, AddressOf appDownloadComplete
            AddHandler web.DownloadProgressChanged, AddressOf appDownloadProgress

            'start download
            Try
                'start download timeout timer
                frmMain.tmrDownloadTimeout.Enabled = True

                web.DownloadDataAsync(ServerAppData.downloadLink)

            Catch
                'driver download failed due to connection failure
                MsgBox(Translate("Connection Failed:", translations) & vbNewLine & vbNewLine &
                       Translate("- Check your connection and try again", translations) & vbNewLine &
                       Translate("- Download updates manually at", translations) & " www.cardprinters.example",
                       vbCritical,
                       Translate("Connection Failed", translations))

                'close driver update form
                RemoveHandler web.DownloadProgressChanged, AddressOf appDownloadProgress
                RemoveHandler web.DownloadDataCompleted, AddressOf appDownloadComplete
                Me.Close()
            End Try
        Catch ex As Exception
            Debugger.debugGenerateOutput("cmdDriverUpdate_Click :: " & ex.Message & ControlChars.NewLine & "-STACK TRACE-" & ControlChars.NewLine & ex.StackTrace)
        Finally
            'triggers debug output if allowed
            If debug = 1 Then
            End If
        End Try
    End Sub

    Private Sub appDownloadComplete(sender As Object, e As DownloadDataCompletedEventArgs)
        Try
            'check if the download wasnt cancelled any other way, save file, execute it
            If Not e.Cancelled And e.Error Is Nothing Then
                System.IO.File.WriteAllBytes(optionsFolderpath & "\SolsaTix_installer.exe", e.Result)
            End If

            'download completed, disable timeout timer and reset ticker
            frmMain.tmrDownloadTimeout.Enabled = False
            downloadTick = 0
            downloadTickPrev = 0
            downloadStrike = 0

            'download completed, go back to event based download so download process doesnt hang the app
            RemoveHandler web.DownloadProgressChanged, AddressOf appDownloadProgress
            RemoveHandler web.DownloadDataCompleted, AddressOf appDownloadComplete

            'check if the download wasnt cancelled any other way, save file, execute it
            If Not e.Cancelled And e.Error Is Nothing Then
                'set mouse cursor to waiting
                Cursor = Cursors.WaitCursor

                'setup the starup info and processs
                Dim binName As String = optionsFolderpath & "\SolsaTix_installer.exe"
                Dim updateProcess As New Process()
                updateProcess.StartInfo.FileName = binName
                updateProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal

                Try
                    'start process
                    updateProcess.Start()

                    'reset the target printers
                    savePrinterTarget("None")
                Catch ex As Win32Exception
                    MsgBox(Translate("Update Cancelled..", translations), vbCritical)
                    Me.Close()
                    Exit Sub
                End Try

                'register process
                Global_Variables.updateProcess = updateProcess

                'close this app
                Application.Exit()
            ElseIf Not e.Cancelled Then
                'the download failed, so report it
                frmMain.showConnectionFailed()
            End If

            'download completed or cancelled, clean up form
            Me.Close()
        Catch ex As Exception
            Debugger.debugGenerateOutput("driverDownloadComplete :: " & ex.Message & ControlChars.NewLine & "-STACK TRACE-" & ControlChars.NewLine & ex.StackTrace & ControlChars.NewLine & If(e.Error IsNot Nothing, e.Error.Message, ""))
        Finally
            'triggers debug output if allowed
            If debug = 1 Then
                Debugger.debugGenerateOutput(vbNewLine & vbNewLine & "Start driverDownloadComplete debug")
                Debugger.debugGenerateOutput(vbTab & "Download cancelled?: " & e.Cancelled)
                Debugger.debugGenerateOutput("End driverDownloadComplete debug")
            End If
        End Try
    End Sub

    Private Sub appDownloadProgress(sender As Object, e As DownloadProgressChangedEventArgs)
        Try
            'set the downloadtick
            downloadTick += 1

            'trace
            Trace.WriteLine("download strike: " & downloadStrike & " | download tick: " & downloadTick & " | total bytes: " & e.TotalBytesToReceive & " | bytes recieved: " & e.BytesReceived)

            'change download progress bar depending on status
            frmMain.tsProgressBar.Maximum = e.TotalBytesToReceive
            frmMain.tsProgressBar.Value = e.BytesReceived
            frmMain.tsProgressLbl.Text = Format((e.BytesReceived / e.TotalBytesToReceive) * 100, "#.00") & "%"

        Catch ex As Exception
            Debugger.debugGenerateOutput("driverDownloadProgress :: " & ex.Message & ControlChars.NewLine & "-STACK TRACE-" & ControlChars.NewLine & ex.StackTrace)
        Finally
            'triggers debug output if allowed
            If debug = 1 Then
                Debugger.debugGenerateOutput(vbNewLine & vbNewLine & "Start driverDownloadProgress debug")
                Debugger.debugGenerateOutput(vbTab & "Download tick: " & downloadTick)
                Debugger.debugGenerateOutput(vbTab & "Download progress: " & e.ProgressPercentage)
                Debugger.debugGenerateOutput(vbTab & "Total data: " & frmMain.tsProgressBar.Maximum)
                Debugger.debugGenerateOutput(vbTab & "Current data: " & frmMain.tsProgressBar.Value)
                Debugger.debugGenerateOutput("End driverDownloadProgress debug")
            End If
        End Try
    End Sub

End Class
