Imports System.IO

''' <summary>
''' These tests call the module functions directly. Run keeps the calls that show message boxes or
''' touch the form on the form's thread.
''' </summary>
Public Class ModuleTests
    <Fact>
    Public Sub LoadOptionsWritesDefaultsThatReadBackOnTheNextStart()
        Run(Sub()
                ' Starting from an empty folder makes loadOptions write its defaults.
                UseOptions("defaults")
                loadOptions()
                Assert.Equal("1", getOption(optionsFilepath, "UpdatesEnabled"))
                ' 1800000 ms is the default 30-minute timer interval.
                Assert.Equal("1800000", getOption(optionsFilepath, "TimerInterval"))
                setOption(optionsFilepath, "UpdateInterval", "6")
                setOption(optionsFilepath, "TimerInterval", "60000")
                ' The second load must take the edited values and apply TimerInterval to
                ' tmrUpdateCheck.
                loadOptions()
                Assert.Equal(6, updateInterval)
                Assert.Equal(60000, Main.tmrUpdateCheck.Interval)
                ' No log.txt means that loading hit no error that debugGenerateOutput would
                ' record.
                Assert.False(File.Exists(Path.Combine(optionsFolderpath, "log.txt")))
            End Sub)
    End Sub

    <Fact>
    Public Sub LoadOptionsDropsTheEqualsSignBeforeTheUpdateDate()
        Run(Sub()
                UseOptions("date")
                ' A stored date with a leading "=" must be read as that date and written back
                ' without the "=".
                setOption(optionsFilepath, "UpdateDate", "=" & FormatDateTime(#1/2/2026#, DateFormat.ShortDate))
                loadOptions()
                Assert.Equal(FormatDateTime(#1/2/2026#, DateFormat.ShortDate), getOption(optionsFilepath, "UpdateDate"))
                Assert.Equal(#1/2/2026#, updateDate)
            End Sub)
    End Sub

    <Fact>
    Public Sub TranslatorReadsTheLanguageSectionAndTranslatesWordsAndForms()
        Run(Sub()
                Dim words() As String = Nothing
                ' The array holds the section from its "[English]" header to the dashed line that
                ' ends it.
                Translator.setupTranslator(words, "English")
                Assert.Equal("[English]", words.First)
                Assert.Equal("--------", words.Last)
                Assert.Equal("Connection Failed", Translator.Translate("Connection Failed", words))
                ' An unknown word returns the error text with the word inside it, not the word
                ' itself.
                Assert.Equal("ERROR UNABLE TO TRANSLATE Printer Setup - CHECK DICTONARY", Translator.Translate("Printer Setup", words))

                Dim form As New Form, button As New Button With {.Text = "Update Driver"}, panel As New Panel, inner As New Button With {.Text = "Update Driver"}
                panel.Controls.Add(inner)
                form.Controls.AddRange({button, panel})
                ' Only the form's own controls are translated, so the button inside the panel
                ' keeps its text.
                Translator.Translate(form, {"[Test]", "Update Driver~Treiber aktualisieren", "--------"})
                Assert.Equal("Treiber aktualisieren", button.Text)
                Assert.Equal("Update Driver", inner.Text)

                'a section may hold hyphenated words and blank lines, and a language may have no section
                Dim dictionary As String = Application.StartupPath & "/language.ini", shipped As String = File.ReadAllText(dictionary)
                ' The added section has a hyphenated word and a blank line before "Launch". The
                ' lookup must reach past both and stop at the dashes.
                File.AppendAllText(dictionary, vbCrLf & "[Test]" & vbCrLf & "E-mail~Courriel" & vbCrLf & vbCrLf & "Launch~Lancer" & vbCrLf & "--------" & vbCrLf)
                Try
                    Assert.Equal("Lancer", Translator.TranslateFromFile("Launch", "Test"))
                    button.Text = "Launch"
                    Translator.TranslateFromFile(form, "Test")
                    Assert.Equal("Lancer", button.Text)
                    ' With no "[Klingon]" section, the text from the earlier translation stays as
                    ' it is.
                    Translator.TranslateFromFile(form, "Klingon")
                    Assert.Equal("Lancer", button.Text)
                Finally
                    ' The shipped dictionary is written back even when an assert fails.
                    File.WriteAllText(dictionary, shipped)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' The parts are compared in order. "2.1.5" against "2.1" is equal on 2 and 1, so it is up to
    ''' date. "3.0" beats "2.9.9" on its first part alone.
    ''' </summary>
    <Theory>
    <InlineData("2.0.9", "2.1.0", "Need to Update")>
    <InlineData("2.1.5", "2.1", "Up to Date")>
    <InlineData("3.0", "2.9.9", "Up to Date")>
    Public Sub CompareDriverVersionsDecidesOnTheFirstPartThatDiffers(installed As String, latest As String, expected As String)
        Assert.Equal(expected, compareDriverVersions(installed, latest))
    End Sub

    <Fact>
    Public Sub GetVersionNumberKeepsDigitsAndDotsUntilTheThirdOtherCharacter()
        ' The "v" is dropped, "1.2" is kept, and reading stops before the "3" of "beta 3". Empty
        ' input gives an empty result.
        Assert.Equal("1.2", getVersionNumber("v1.2 beta 3"))
        Assert.Equal("", getVersionNumber(""))
    End Sub

    <Fact>
    Public Sub DebugLogAppendsAndTurnsDebugOffWhenItCannotWrite()
        Run(Sub()
                UseOptions("log")
                Translator.setupTranslator(translations, "English")
                debugGenerateOutput("first")
                debugGenerateOutput("second")
                Dim lines() As String = File.ReadAllLines(Path.Combine(optionsFolderpath, "log.txt"))
                ' Each entry is appended on its own line, starting with the message and then " ::
                ' ".
                Assert.StartsWith("first :: ", lines(0))
                Assert.StartsWith("second :: ", lines(1))

                ' Pointing the folder at a missing directory makes the log write fail.
                optionsFolderpath = Path.Combine(optionsFolderpath, "missing")
                optionsFilepath = Path.Combine(optionsFolderpath, "Options.ini")
                Messages.Clear()
                debugGenerateOutput("third")
                Assert.Equal({"Error"}, Messages)
                ' After the write fails, the message box captioned "Error" appears and
                ' DebugEnabled is stored as "0".
                Assert.Equal("0", getOption(optionsFilepath, "DebugEnabled"))
            End Sub)
    End Sub

    <Fact>
    Public Sub CreateAppShortcutSavesTheShortcutThroughTheStandIn()
        Run(Sub()
                Translator.setupTranslator(translations, "English")
                Dim folder As String = Directory.CreateDirectory(Path.Combine(Work, "Startup")).FullName
                createAppShortcut(folder, "/opt/SolsaTix/SolsaTix.exe", "SolsaTix")
                ' The shortcut is saved as "<name>.lnk" in the given folder and holds the target
                ' path.
                Assert.Equal("/opt/SolsaTix/SolsaTix.exe", File.ReadAllText(Path.Combine(folder, "SolsaTix.lnk")).Trim)
            End Sub)
    End Sub
End Class
