' Appends each message and the current time to log.txt in the options folder. When debug is 2 it
' also shows the message in a critical message box.
Imports System
Imports System.IO
Imports System.IO.Directory
Module Debugger
    Public Sub debugGenerateOutput(ByVal message As String)
        Try
            Dim writer As New StreamWriter(optionsFolderpath & "/log.txt", True)
            writer.Write(message & " :: " & DateTime.Now & vbCrLf)
            writer.Close()
            If debug = 2 Then
                MsgBox(message, MsgBoxStyle.Critical, "Error")
            End If
        Catch ex As Exception
            MsgBox(Translator.Translate("Unable to write to log file! - will disable debug mode", translations) & vbCrLf & vbCrLf & ex.Message() & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, Translator.Translate("Error", translations))
            ' If the log cannot be written, a translated message box explains this and
            ' DebugEnabled is set to 0 in the options file.
            Options_File_Managment.setOption(optionsFilepath, "DebugEnabled", 0)

        End Try

    End Sub
End Module
