Imports System.Net

''' <summary>
''' Holds program-wide state as public module fields that any code in the project can read or
''' change: server, printer and app data structures, translations, update-check settings, download
''' counters, the options file location and the server data address.
''' </summary>
Module Global_Variables
    'Editable data structure arrays to be passed to functions by reference
    Public serverData() As Data_Structures.ServerData
    Public PrinterData() As Data_Structures.PrinterData
    Public ServerAppData As Data_Structures.AppData
    Public translations() As String
    Public updateProcess As Process
    Public debug As Byte = 0
    Public downloadTick As UInt16 = 0
    Public downloadTickPrev As UInt16 = 0
    Public downloadStrike As Byte = 0
    Public autoUpdate As Boolean = False

    'Script defined global variables
    Public web As New WebClient
    Public updateToggle As Boolean = True
    Public updateInterval As Byte = 1 'Months between checking for updates
    Public updateSelf As Boolean = True
    Public updateDrivers As Boolean = False
    ''' <summary>
    ''' Set to the current date, without time, when the module is first used.
    ''' </summary>
    Public updateDate As Date = Today()
    Public firmwarePID As UInt16 = 0
    ''' <summary>
    ''' Built from the machine-wide common application data folder, so every user of the computer
    ''' shares one options location.
    ''' </summary>
    Public optionsFolderpath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\SolsaTix"
    Public optionsFilepath = optionsFolderpath & "\Options.ini"
    Public serverDataURL As String = "http://updates.example/support/printers/updater/server-data.txt"

    Public languageOption As String
    Public printerName As String = ""
    Public PauseToggle As Integer = 0
    Public arrayLimit As Integer = 25
    Public appVersion As String
End Module
