Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the tests' steps on one thread with a Windows Forms message loop, as the program runs them, against the
' stand-ins in stubs/: a copy of the printers' registry store with the browser registered, and the update server.
Friend Module Fixture
    Friend ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
    Friend ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "SolsaTix.Tests." & Process.GetCurrentProcess.Id)).FullName
    Friend Const ServerDataLink As String = "http://127.0.0.1:8731/server-data.txt"
    Friend ReadOnly Messages As New List(Of String)
    Private ReadOnly steps As New Concurrent.BlockingCollection(Of Action)

    Sub New()
        'Application.StartupPath is the test host's folder here: the program's files go beside it
        For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.*", SearchOption.AllDirectories).Where(Function(f) f.EndsWith("language.ini") Or f.Contains("Icons"))
            Dim target As String = Application.StartupPath & file.Substring(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c).Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            IO.File.Copy(file, target, True)
        Next

        Dim registry As String = Path.Combine(Work, "registry")
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Stubs, "registry"), registry)
        IO.File.Copy(Path.Combine(Stubs, "browser", "browser"), Path.Combine(Work, "browser"))
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", registry)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\Applications\iexplore.exe\shell\open\command").SetValue("", """" & Path.Combine(Work, "browser") & """ %1")

        Dim server As Process = Process.Start(New ProcessStartInfo("python3", "-m http.server 8731 --bind 127.0.0.1 --directory """ & Path.Combine(Stubs, "update-server") & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() server.Kill()
        For tries As Integer = 1 To 50
            Try
                Using New Net.WebClient().OpenRead(ServerDataLink)
                End Using
                Exit For
            Catch
                Thread.Sleep(100)
            End Try
        Next

        Dim ui As New Thread(AddressOf Pump)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
    End Sub

    Private Sub Pump()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        'closes each message box the program shows, keeping its caption
        Dim closer As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                                        Messages.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        For Each stepToRun As Action In steps.GetConsumingEnumerable
            stepToRun()
        Next
    End Sub

    ' runs a test's steps on the program's thread
    Friend Sub Run(ByVal testSteps As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            steps.Add(Sub()
                          Try
                              testSteps()
                          Catch ex As Exception
                              failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                          Finally
                              done.Set()
                          End Try
                      End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ' lets the message loop run until the condition holds or the time is up
    Friend Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition() And Now < deadline
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Friend ReadOnly Property Main As frmMain
        Get
            Return SolsaTix.My.MyProject.Forms.frmMain
        End Get
    End Property

    ' a new options folder for the test
    Friend Sub UseOptions(ByVal name As String)
        optionsFolderpath = Directory.CreateDirectory(Path.Combine(Work, name)).FullName
        optionsFilepath = Path.Combine(optionsFolderpath, "Options.ini")
    End Sub

    ' starts the program as My.Application does, its check pointed at the update server stand-in
    Friend Sub Start()
        UseOptions("main")
        If Main.Visible Then Exit Sub
        setOption(optionsFilepath, "ServerDataURL", ServerDataLink)
        Main.Show()
    End Sub

    Friend Function SelectRow(ByVal grid As DataGridView, ByVal printer As String) As DataGridViewRow
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = printer)
        grid.CurrentCell = row.Cells(1)
        Return row
    End Function
End Module
