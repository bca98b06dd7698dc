' Reads printer, driver, OS and browser details, mostly from the local machine registry, and
' compares dotted version strings. The printer functions open the printer's key under the
' Print\Printers tree by printer name. The driver functions open a key under the fixed x86
' Version-3 drivers tree by driver name. Every function except compareDriverVersions runs its work
' inside Try, sends any exception with its stack trace to debugGenerateOutput, and then returns an
' empty string. Most functions declare no return type, so a caller can receive a Short from one
' path and a String from another.
Imports System
Imports Microsoft.Win32
Imports System.Text

Module Data_Functions
    ''' <summary>
    ''' Reports whether the named printer is online by testing one bit of its Attributes registry
    ''' value. It returns 0 when the bit is set and -1 (True once converted to Boolean) when it is
    ''' clear. An unknown printer leaves regLoc as Nothing, so GetValue throws and the result is an
    ''' empty string.
    ''' </summary>
    Public Function connectionCheck(ByVal printer As String)
        Dim regLoc As RegistryKey
        Dim temp As Short = 0

        Try
            regLoc = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Printers\" & printer, RegistryKeyPermissionCheck.ReadSubTree)

            temp = CShort(regLoc.GetValue("Attributes"))
            regLoc.Close()
            'Attributes in 1024 when offline
            temp = temp And 1024
            If temp > 0 Then
                temp = 0
            Else
                temp = -1
           
            End If
            Return temp
        Catch ex As Exception
            debugGenerateOutput("connectionCheck :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)

            Return ""
        Finally
            If debug = 1 Then
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns only the lowest bit of the printer's Status registry value as a Short, so the result
    ''' is 1 or 0, or an empty string on failure.
    ''' </summary>
    Public Function spoolingCheck(ByVal printer As String)
        Dim regLoc As RegistryKey
        Dim temp As Short = 0

        Try
            regLoc = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Printers\" & printer, RegistryKeyPermissionCheck.ReadSubTree)

            temp = CShort(regLoc.GetValue("Status"))
            regLoc.Close()
            'Status is 3 (ready) or 5 (connected) if ready or may be retrying transfer - 7 if connection failed due to security problem
            temp = temp And 1
            Return temp
        Catch ex As Exception
            debugGenerateOutput("spoolingCheck :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""
        Finally
            If debug = 1 Then
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the printer's Port registry value. A missing key throws and gives an empty string,
    ''' while a missing value makes GetValue return Nothing, which is returned as is.
    ''' </summary>
    Public Function getPort(ByVal printer As String)
        Dim regLoc As RegistryKey
        Dim temp As String = ""

        Try
            regLoc = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Printers\" & printer, RegistryKeyPermissionCheck.ReadSubTree)

            temp = regLoc.GetValue("Port")
            regLoc.Close()

            Return temp
        Catch ex As Exception
            debugGenerateOutput("getPort :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            If debug = 1 Then
            End If
        End Try

    End Function

    ''' <summary>
    ''' Pulls a version such as 1.2.3 out of free text by keeping digits and dots in their order. It
    ''' stops once the third non-matching character has been seen, so any numbers later in the text
    ''' are ignored. Nothing or an empty string fail the Nothing test and give an empty result.
    ''' </summary>
    Public Function getVersionNumber(ByVal version As String)
        Dim lengthOfString As Byte = Len(version)
        Dim returnNumber As String = ""
        Dim values() As Char = "".ToCharArray
        Dim rejectedCounter As Integer = 0
        Dim versionChar As Char
        Try
            If version <> Nothing Then
                values = version.ToCharArray
                For Each versionChar In values
                    If IsNumeric(versionChar) Or versionChar = "."c Then
                        returnNumber = returnNumber & versionChar
                    Else
                        rejectedCounter = rejectedCounter + 1
                    End If

                    ' Rejected characters need not be adjacent. For "v1.2 (build 5)", v is the
                    ' first reject, the space the second and ( the third, so "1.2" is returned and
                    ' 5 is never read.
                    If rejectedCounter = 3 Then
                        Return returnNumber

                    End If
                Next
            End If
            Return returnNumber
        Catch ex As Exception
            debugGenerateOutput("getVersionNumber :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            ' Finally also runs after the early Return inside the loop, so with debug at 1 every
            ' call logs its argument.
            If debug = 1 Then
                debugGenerateOutput(vbCrLf & vbCrLf & "Start getVersionNumber debug")
                debugGenerateOutput(vbTab & "Version number passed as arg: " & version)
                debugGenerateOutput("End getVersionNumber debug")

            End If
        End Try

    End Function

    ''' <summary>
    ''' Maps the platform, then the major and minor version numbers of Environment.OSVersion, to a
    ''' display label. Any combination not listed gets an Unknown label that names the branch it
    ''' fell into. For example, NT major 6 minor 2 gives "Unknown (Major=6)".
    ''' </summary>
    Public Function GetOSVersion() As String
        Try
            Select Case Environment.OSVersion.Platform
                Case PlatformID.Win32S
                    Return "Win 3.1"
                Case PlatformID.Win32Windows
                    Select Case Environment.OSVersion.Version.Minor
                        Case 0
                            Return "Win95"
                        Case 10
                            Return "Win98"
                        Case 90
                            Return "WinME"
                        Case Else
                            Return "Unknown (Platform Win 95, etc.)"
                    End Select
                Case PlatformID.Win32NT
                    Select Case Environment.OSVersion.Version.Major
                        Case 3
                            Return "NT 3.51"
                        Case 4
                            Return "NT 4.0"
                        Case 5
                            Select Case Environment.OSVersion.Version.Minor
                                Case 0
                                    Return "Win2000"
                                Case 1
                                    Return "WinXP"
                                Case 2
                                    Return "Win2003"
                                Case Else
                                    Return "Unknown (Major=5)"
                            End Select
                        Case 6
                            Select Case Environment.OSVersion.Version.Minor
                                Case 0
                                    Return "Vista/Win2008"
                                Case 1
                                    Return "Windows 7/Win2008 R2"
                                Case Else
                                    Return "Unknown (Major=6)"
                            End Select

                        Case Else
                            Return "Unknown (Platform NT)"
                    End Select
                Case PlatformID.WinCE
                    Return "Win CE"
                Case Else
                    Return "Unknown OS Platform"
            End Select

        Catch ex As Exception
            debugGenerateOutput("GetOSVersion :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            If debug = 1 Then
            End If

        End Try

    End Function

    ''' <summary>
    ''' Reads the driver's DriverVersion registry value as a byte array and decodes it as ASCII
    ''' text. A missing key or value throws, and the result is an empty string.
    ''' </summary>
    Public Function getDriverVersion(ByVal driverName As String)
        Dim regLoc As RegistryKey
        Dim tempString As String = ""

        Try
            ' Only drivers registered under this one environment and version key are found.
            regLoc = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\" & driverName, RegistryKeyPermissionCheck.ReadSubTree)
            tempString = Encoding.ASCII.GetString(regLoc.GetValue("DriverVersion"))
            regLoc.Close()

            Return tempString

        Catch ex As Exception
            debugGenerateOutput("getDriverVersion :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            If debug = 1 Then
            End If

        End Try


    End Function

    ''' <summary>
    ''' Reads the HardwareID value from the same driver key as text. A missing value gives Nothing
    ''' and a missing key gives an empty string.
    ''' </summary>
    Public Function getHardwareID(ByVal driverName As String)
        Dim regLoc As RegistryKey
        Dim tempString As String = ""

        Try
            regLoc = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Print\Environments\Windows NT x86\Drivers\Version-3\" & driverName, RegistryKeyPermissionCheck.ReadSubTree)
            tempString = CType(regLoc.GetValue("HardwareID"), String)
            regLoc.Close()

            Return tempString
        Catch ex As Exception
            debugGenerateOutput("getDeviceID :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            If debug = 1 Then
            End If

        End Try


    End Function

    ''' <summary>
    ''' Compares two dotted versions part by part with Val, from left to right, and the first
    ''' unequal pair decides. A lower installed part gives "Need to Update" and a higher one gives
    ''' "Up to Date". Only as many parts as the shorter string holds are compared, so "1.2" against
    ''' "1.2.1" counts as up to date.
    ''' </summary>
    Public Function compareDriverVersions(ByVal currentVersion As String, ByVal latestVersion As String)

        'Must parse the driver version into audmentations three may only be two, seperated by dots
        Dim installedVersionBroken() As String = Split(currentVersion, ".")
        Dim latestVersionBroken() As String = Split(latestVersion, ".")
        Dim counter As Integer = 0

        'If needs update then driver update plugin needs to be run, if upto date then no action
        Dim needsUpdate As String = ""
        ' Example: for "3.10" against "3.9", the parts 3 and 3 are equal, then 10 > 9 gives "Up to
        ' Date". For "2.0" against "2.1", the loop stops at 0 < 1 with "Need to Update". Val reads
        ' leading digits, so "10a" counts as 10.
        While counter < installedVersionBroken.Length And counter < latestVersionBroken.Length
            If Val(installedVersionBroken(counter)) < Val(latestVersionBroken(counter)) Then
                needsUpdate = "Need to Update"
                Exit While
            ElseIf Val(installedVersionBroken(counter)) > Val(latestVersionBroken(counter)) Then
                needsUpdate = "Up to Date"
                Exit While
            Else
                needsUpdate = "Up to Date"
            End If
            counter += 1
        End While
        Return needsUpdate
    End Function

    ''' <summary>
    ''' Returns the executable path from the default value of the iexplore.exe open-command key,
    ''' taken as the text between its first pair of double quotes.
    ''' </summary>
    Public Function readIEReg()
        Dim regLoc As RegistryKey
        Dim tempString As String = ""
        Dim IELink(1) As String
        Try
            regLoc = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Applications\iexplore.exe\shell\open\command", RegistryKeyPermissionCheck.ReadSubTree)
            tempString = regLoc.GetValue("")
            regLoc.Close()

            ' Example: the value "C:\Apps\browser.exe" %1 splits into an empty string,
            ' C:\Apps\browser.exe and %1, and element 1 is the path. A value with no quote has no
            ' element 1, so the exception path returns an empty string.
            IELink(1) = Split(tempString, """")(1)

            Return IELink(1)


        Catch ex As Exception
            debugGenerateOutput("readIEReg :: " & ex.Message() & vbCrLf & "-STACK TRACE-" & vbCrLf & ex.StackTrace)
            Return ""

        Finally
            ' After a failure IELink(1) is still Nothing, so this debug line shows no path.
            If debug = 1 Then
                debugGenerateOutput(vbCrLf & vbCrLf & "Start readIEReg debug")
                debugGenerateOutput(vbTab & "Broswer link from registry: " & IELink(1))

                debugGenerateOutput("End readIEReg debug")
            End If
        End Try

    End Function

End Module
