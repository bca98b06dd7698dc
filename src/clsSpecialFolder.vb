' Turns a shell special folder, chosen from the CSIDL enum, into its file-system path. It does
' this through a Declare of SHGetSpecialFolderPathA in shell32. GetSpecialFolderLocation converts
' the enum member to an Integer and lets the native call write the path into a StringBuilder, then
' returns that text.
Imports System
Imports System.Text
Imports System.Runtime.InteropServices

Public Class clsSpecialFolder
 
''' <summary>
''' Folder IDs sit in the low byte, and the FLAG_ members use bits inside FLAG_MASK (&amp;HFF00).
''' </summary>
Public Enum CSIDL
   ADMINTOOLS = &H30
   ALTSTARTUP = &H1D
   APPDATA = &H1A
   BITBUCKET = &HA
   CDBURN_AREA = &H3B
   COMMON_ADMINTOOLS = &H2F
   COMMON_ALTSTARTUP = &H1E
   COMMON_APPDATA = &H23
   COMMON_DESKTOPDIRECTORY = &H19
   COMMON_DOCUMENTS = &H2E
   COMMON_FAVORITES = &H1F
   COMMON_MUSIC = &H35
   COMMON_OEM_LINKS = &H3A
   COMMON_PICTURES = &H36
   COMMON_PROGRAMS = &H17
   COMMON_STARTMENU = &H16
   COMMON_STARTUP = &H18
   COMMON_TEMPLATES = &H2D
   COMMON_VIDEO = &H37
   COMPUTERSNEARME = &H3D
   CONNECTIONS = &H31
   CONTROLS = &H3
   COOKIES = &H21
   DESKTOP = &H0
   DESKTOPDIRECTORY = &H10
   DRIVES = &H11
   FAVORITES = &H6
   FLAG_CREATE = &H8000
   FLAG_DONT_VERIFY = &H4000
   FLAG_MASK = &HFF00
   FLAG_NO_ALIAS = &H1000
   FLAG_PER_USER_INIT = &H800
   FONTS = &H14
   HISTORY = &H22
   INTERNET = &H1
   INTERNET_CACHE = &H20
   LOCAL_APPDATA = &H1C
   MYDOCUMENTS = &HC
   MYMUSIC = &HD
   MYPICTURES = &H27
   MYVIDEO = &HE
   NETHOOD = &H13
   NETWORK = &H12
   PERSONAL = &H5
   PRINTERS = &H4
   PRINTHOOD = &H1B
   PROFILE = &H28
   PROGRAM_FILES = &H26
   PROGRAM_FILES_COMMON = &H2B
   PROGRAM_FILES_COMMONX86 = &H2C
   PROGRAM_FILESX86 = &H2A
   PROGRAMS = &H2
   RECENT = &H8
   RESOURCES = &H38
   RESOURCES_LOCALIZED = &H39
   SENDTO = &H9
   STARTMENU = &HB
   STARTUP = &H7
   SYSTEM = &H25
   SYSTEMX86 = &H29
   TEMPLATES = &H15
   WINDOWS = &H24
End Enum

Private Declare Function SHGetSpecialFolderPath Lib "SHELL32.DLL" _
Alias "SHGetSpecialFolderPathA" _
(ByVal hWndOwner As IntPtr, ByVal lpszPath As StringBuilder, _
ByVal nFolder As Integer, ByVal fCreate As Boolean) As Integer

Public Function GetSpecialFolderLocation(ByVal cID As CSIDL) As String
  'Common routine to call SHGetSpecialFolderPath and return its result

  Dim result As Integer
  ' A capacity of 500 characters leaves room for the native call to write the path into this
  ' buffer.
  Dim path As StringBuilder = New StringBuilder(" " , 500)

  ' fCreate is False, so a folder that does not exist is not created.
  result = SHGetSpecialFolderPath(IntPtr.Zero, path, CInt(cID), False)

  ' A zero result means the call failed. The last Win32 error only goes to trace output, and the
  ' buffer text is still returned rather than an exception being raised.
  If result = 0 Then
    System.Diagnostics.Trace.WriteLine(Marshal.GetLastWin32Error())
  End If

  Return path.ToString
End Function

End Class
