''' <summary>
''' Holds three plain structures without behaviour. PrinterData holds a printer's names, versions,
''' port and flags. ServerData holds a product's latest firmware and driver versions with their
''' links and notes. AppData holds an application's name, download link and latest version.
''' </summary>
Public Class Data_Structures

    Public Structure PrinterData
        Dim friendlyName As String
        Dim firmwareVersion As String
        Dim driverVersion As String
        Dim friendlyPort As String
        Dim outOfDate As Boolean
        Dim serverDataIndex As SByte
        Dim Connected As Boolean

    End Structure
    Public Structure ServerData

        Dim productName As String
        Dim latestFirmware As String
        Dim firmwareLink As Uri
        Dim readmeLink As String
        Dim latestDriver As String
        Dim driverLink As Uri
        Dim driverReleaseNotes As String
    End Structure
    Public Structure AppData

        Dim name As String
        Dim downloadLink As Uri
        Dim latestVersion As String

    End Structure

End Class
