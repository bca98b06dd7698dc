Module Options_File_Managment

    'Writes a <option> to an options file
    ' Param 1: (String) Path of the option file
    ' Param 2: (String) Name of the option
    ' Param 3: (String) Value of the option
    Public Sub setOption(ByVal filepath As String, ByVal optionName As String, ByVal optionValue As String)
        ' counter starts at 1 so that, while the loop visits lineArr(counter - 1),
        ' lineArr(counter) is the line after it, which is the value line. Because counter is a
        ' Byte, a file of more than 255 lines overflows it, and the Catch then logs the error and
        ' leaves the file unchanged.
        Dim counter As Byte = 1
        Dim optionFound As Boolean = False 'Boolean
        Dim lineArr As String() 'String Array
        Try
            'If the options file doesn't exist, create it
            If Not System.IO.File.Exists(filepath) Then
                If Not System.IO.Directory.Exists(optionsFolderpath) Then 'Only if the directory doesn't exist
                    System.IO.Directory.CreateDirectory(optionsFolderpath)
                End If
                ' Close the handle at once so the StreamReader below can open the new empty file.
                System.IO.File.Create(filepath).Close()
            End If

            Dim optionsStreamReader As New System.IO.StreamReader(filepath) 'Create a new StreamReader
            ' WriteLine ends every line with a newline, so Split leaves an empty last element. A
            ' name line written by this module therefore always has a following element to hold
            ' its value.
            lineArr = Split(optionsStreamReader.ReadToEnd, vbNewLine) 'Load the contents of the StreamReader into a string array
            optionsStreamReader.Close() 'Close the StreamReader
            ' String Array Layout:
            ' [Option1]
            ' Option1Value
            ' [Option2]
            ' Option2Value
            For Each line As String In lineArr 'Loop through the array of lines
                ' Every line containing the bracketed name matches, including a value line that
                ' happens to contain it. Each match overwrites the line after it.
                If line.Contains("[" & optionName & "]") Then 'If a line contains an option
                    lineArr(counter) = optionValue 'Change the following line to the desired optionValue
                    optionFound = True 'Mark the option as already set
                End If
                counter += 1 'Increment Counter
            Next
            Dim optionsStreamWriter As System.IO.StreamWriter 'Create a new StreamWriter
            ' An existing option causes the whole file to be rewritten, while a new option is
            ' appended as a name line and a value line.
            If optionFound = True Then 'If the option is already set
                optionsStreamWriter = New System.IO.StreamWriter(filepath) 'Create a new StreamWriter and overwrite the original
                optionsStreamWriter.NewLine = vbNewLine 'End lines as Split expects them
                For Each line As String In lineArr 'Loop through an array of lines
                    optionsStreamWriter.WriteLine(line) 'Write them to the file
                Next
                optionsStreamWriter.Close() 'Close the StreamWriter
            Else 'If the option hasn't been set yet
                optionsStreamWriter = System.IO.File.AppendText(filepath) 'Create a streamwriter to add data to the file
                optionsStreamWriter.NewLine = vbNewLine 'End lines as Split expects them
                optionsStreamWriter.WriteLine("[" & optionName & "]") 'Write the option name
                optionsStreamWriter.WriteLine(optionValue) 'Write the option value
                optionsStreamWriter.Close() 'Close the StreamWriter
            End If
        Catch ex As Exception
            debugGenerateOutput("setOption :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
        Finally
            'Debugger Code
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start setOption debug")
                debugGenerateOutput(vbTab & "Filepath arg: " & filepath)
                debugGenerateOutput(vbTab & "Option name arg: " & optionName)
                debugGenerateOutput(vbTab & "Option value arg: " & optionValue)
                debugGenerateOutput(vbTab & "File read loop counter: " & counter)
                debugGenerateOutput("End setOption debug")
            End If
        End Try
    End Sub

    'Gets the value of an <option>
    ' Param 1: (String) Path to the options file
    ' Param 2: (String) Option name wished to be found
    Public Function getOption(ByVal filepath As String, ByVal optionName As String)
        Dim counter As Byte = 1
        Dim lineArr As String()
        Dim sr As System.IO.StreamReader
        Dim optionFound As Boolean = False
        Dim optionValue As String = ""

        Try
            'If the options file doesn't exist, return an empty string
            If Not System.IO.File.Exists(filepath) Then
                Return optionValue
            End If

            sr = New System.IO.StreamReader(filepath) 'Create a new StreamReader
            lineArr = Split(sr.ReadToEnd, vbNewLine) 'Load the contents of the StreamReader into a string array
            sr.Close() 'Close the StreamReader
            ' String Array Layout:
            ' [Option1]
            ' Option1Value
            ' [Option2]
            ' Option2Value
            For Each line As String In lineArr 'Loop through the array of lines
                ' If several lines match, the last match wins.
                If line.Contains("[" & optionName & "]") Then 'If a line contains the desired option
                    optionValue = lineArr(counter) 'Save the next line which contains the option value into the option
                    optionFound = True 'Mark that the option was found
                End If
                counter += 1 'Increment the counter
            Next
            If optionFound = False Then 'If the option wasn't found
                optionValue = "" 'return an empty string
            End If
            Return optionValue
        Catch ex As Exception
            debugGenerateOutput("getOption :: " & ex.Message & vbNewLine & "-STACK TRACE-" & vbNewLine & ex.StackTrace)
            Return optionValue
        Finally
            'Debugger Code
            If debug = 1 Then
                debugGenerateOutput(vbNewLine & vbNewLine & "Start getOption debug")
                debugGenerateOutput(vbTab & "Filepath arg: " & filepath)
                debugGenerateOutput(vbTab & "Option name arg: " & optionName)
                debugGenerateOutput(vbTab & "File read loop counter: " & counter)
                debugGenerateOutput("End getOption debug")
            End If
        End Try
    End Function

    'Loads all values from the options file into the appropriate variable
    Public Sub loadOptions()
        'Options File Code
        Dim optionString As String = ""
        Dim setToDefaultString As String = ""

        'Updates Enabled
        optionString = getOption(optionsFilepath, "UpdatesEnabled")
        ' Each missing option is written with its default and used at once, so after the first run
        ' every option here has a value in the file. Each setOption call reads the whole file
        ' again.
        If optionString = "" Then
            setToDefaultString = "1"
            setOption(optionsFilepath, "UpdatesEnabled", setToDefaultString)
            updateToggle = setToDefaultString
        Else
            updateToggle = optionString
        End If

        '---------------------------------------------------------------------

        'Update Interval
        optionString = getOption(optionsFilepath, "UpdateInterval")
        If optionString = "" Then
            setToDefaultString = "1"
            setOption(optionsFilepath, "UpdateInterval", setToDefaultString)
            updateInterval = Integer.Parse(setToDefaultString)
        Else
            ' Integer.Parse is not caught here, so a non-numeric stored value throws out of
            ' loadOptions.
            updateInterval = Integer.Parse(optionString)
        End If

        '---------------------------------------------------------------------

        'Debug Enabled
        optionString = getOption(optionsFilepath, "DebugEnabled")
        If optionString = "" Then
            setToDefaultString = "0"
            setOption(optionsFilepath, "DebugEnabled", setToDefaultString)
            debug = setToDefaultString
        Else
            debug = optionString
        End If

        '---------------------------------------------------------------------

        'Windows Check Time Interval
        optionString = getOption(optionsFilepath, "TimerInterval")
        If optionString = "" Then
            ' The timer interval is in milliseconds: 1800000 / 60000 = 30 minutes.
            setToDefaultString = "1800000"
            setOption(optionsFilepath, "TimerInterval", setToDefaultString)
            frmMain.tmrUpdateCheck.Interval = setToDefaultString
        Else
            frmMain.tmrUpdateCheck.Interval = optionString
        End If

        '---------------------------------------------------------------------

        'Update Date
        optionString = getOption(optionsFilepath, "UpdateDate")
        If optionString = "" Then
            ' The short date follows the current culture.
            setToDefaultString = FormatDateTime(Today, DateFormat.ShortDate)
            setOption(optionsFilepath, "UpdateDate", setToDefaultString)
            updateDate = setToDefaultString
        ElseIf optionString.Substring(0, 1) = "=" Then 'Due to an error in the build, the date is preceeded with an '=' sometimes
            optionString = optionString.Substring(1, optionString.Length - 1) 'Remove the first character of the string
            setOption(optionsFilepath, "UpdateDate", optionString) 'Rewrite the value without the '='
            updateDate = optionString
        Else
            updateDate = optionString
        End If

        '---------------------------------------------------------------------

        'Language Option
        optionString = getOption(optionsFilepath, "Language")
        If optionString = "" Then
            setToDefaultString = "English"
            setOption(optionsFilepath, "Language", setToDefaultString)
            languageOption = setToDefaultString
        Else
            languageOption = optionString
        End If

        '---------------------------------------------------------------------

        'RegisterProduct URL
        If getOption(optionsFilepath, "RegisterPrinterLink") = "" Then
            ' Only the default links are written here; neither link is loaded into a variable.
            setOption(optionsFilepath, "RegisterPrinterLink", "http://www.vendor.example/nc/support/product-registration/?R=0")
        End If

        '---------------------------------------------------------------------

        'UserGuide URL
        If getOption(optionsFilepath, "UserGuideLink") = "" Then
            setOption(optionsFilepath, "UserGuideLink", "http://www.vendor.example/support/technical-support/?R=0&L=&id=&lang=1&printerID=ns&supportOption=ns")
        End If

        '---------------------------------------------------------------------

        'Server Data URL
        optionString = getOption(optionsFilepath, "ServerDataURL")
        If optionString = "" Then
            setOption(optionsFilepath, "ServerDataURL", serverDataURL)
        Else
            serverDataURL = optionString
        End If

        '---------------------------------------------------------------------
    End Sub
End Module
