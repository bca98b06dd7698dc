Public Class Translator

    ''' <summary>
    ''' Reads the language dictionary and installs the array to translations array
    ''' </summary>
    ''' <param name="translations">The current translations array to be overwritten</param>
    ''' <param name="languageoption">the language option string</param>
    ''' <remarks></remarks>
    Public Shared Sub setupTranslator(ByRef translations() As String, ByVal languageoption As String)

        ' The dictionary is decoded as UTF-7, so it must be saved in that encoding for its text to
        ' read back unchanged.
        Dim stream As New IO.StreamReader(Application.StartupPath & "\language.ini", System.Text.Encoding.UTF7)

        Dim counter As Integer = 0
        Dim position As Integer = 0
        Dim readstring As String = stream.ReadToEnd
        ' Lines are split on CR LF only, so a file with bare LF endings arrives as one single
        ' line.
        Dim builderarray() As String = Split(readstring, vbNewLine)
        Dim readline As String
        stream.Close()
        stream.Dispose()

        ' Indices 0 to 512 give 513 slots, the most lines one section can fill here.
        ReDim translations(512)

        ' This leaves counter on the index of the section header. If no header matches, counter
        ' equals the line count and the loop below copies nothing.
        For Each intstring As String In builderarray
            If intstring.Contains("[" & languageoption & "]") Then
                Exit For
            End If
            counter += 1
        Next

        While counter <= builderarray.GetUpperBound(0)

            readline = builderarray(counter)

            If readline = "--------" Then
                translations(position) = builderarray(counter)
                ' This trims the array to position + 1 entries, keeping the separator as the
                ' last one. Without a separator the array stays at 513 slots, with the unused ones
                ' left as Nothing.
                ReDim Preserve translations(position)
                Exit While
            Else
                ' The header line itself is copied first, into slot 0.
                translations(position) = builderarray(counter)
                position += 1
            End If

            counter += 1
        End While
    End Sub

    Public Shared Sub Translate(ByVal target As Control, ByVal translations() As String)

        'splitting variables
        Dim word As String
        Dim com As Object

        If translations.Length < 1 Then
            'translations has not been setup
            Exit Sub
        End If

        Dim splitvar(1) As String

        ' Only direct children are visited. Controls nested inside panels or group boxes keep
        ' their text.
        For Each com In target.Controls

            If Not com.Text = "" Then

                ' Every entry is checked even after a match, so a later entry whose original
                ' equals the new text translates it again.
                For Each word In translations

                    splitvar = Split(word, "~")

                    If splitvar(0) = com.Text Then
                        com.Text = splitvar(1)
                    End If

                Next

            End If
        Next
    End Sub

    ''' <summary>
    ''' Translate a single word in the array
    ''' </summary>
    ''' <param name="word">The word to be translated</param>
    ''' <param name="translations">The current translations array</param>
    ''' <returns>A string containg the translated text</returns>
    ''' <remarks></remarks>
    Public Shared Function Translate(ByVal word As String, ByVal translations() As String)

        Dim tempword As String
        Dim splitvar(1) As String

        If translations.Length < 1 Then
            'translations has not been setup
            Return ""
        End If

        For Each tempword In translations
            splitvar = Split(tempword, "~")

            If splitvar(0) = word Then
                Return splitvar(1)
            End If
        Next

        Return "ERROR UNABLE TO TRANSLATE " & word & " - CHECK DICTONARY"
    End Function

    ''' <summary>
    ''' Translate an entire container automatically
    ''' </summary>
    ''' <param name="target">The container to be translated</param>
    ''' <param name="languageOption">The Language option that will be translated from</param>
    ''' <remarks></remarks>
    Public Shared Sub TranslateFromFile(ByVal target As Control, ByVal languageOption As String)

        Dim counter As Integer = 0
        Dim stream As IO.StreamReader
        Dim builderarray() As String
        Dim position As Integer = 0
        Dim translated(1) As String
        Dim commands As Control
        Dim languagearray() As String
        Dim word As String

        builderarray = Nothing
        stream = New IO.StreamReader(Application.StartupPath & "\language.ini", System.Text.Encoding.UTF7)

        builderarray = Split(stream.ReadToEnd, vbNewLine)

        stream.Close()

        For Each parse As String In builderarray
            ' The counter is raised before the test, so it stops on the line after the header and
            ' the header is not copied.
            counter += 1

            If parse.Contains("[" & languageOption & "]") Then
                Exit For
            End If
        Next

        ReDim languagearray(builderarray.Count)

        ' The section ends at the "--------" line, or at the end of the file.
        While counter <= builderarray.GetUpperBound(0) AndAlso builderarray(counter) <> "--------"

            languagearray(position) = builderarray(counter)

            counter += 1
            position += 1

        End While

        ' This grows the array by one slot. Slots past the copied lines stay Nothing.
        ReDim Preserve languagearray(languagearray.Count)

        For Each commands In target.Controls

            If Not commands.Text = "" Then

                For Each word In languagearray

                    translated = Split(word, "~")

                    If translated(0) = commands.Text Then
                        commands.Text = translated(1)
                    End If

                Next

            End If
        Next


    End Sub

    ''' <summary>
    ''' Translate an word from a command, automatically!
    ''' </summary>
    ''' <param name="word">The word to be translated</param>
    ''' <param name="languageOption">The language option that will be translated</param>
    ''' <returns>The translated text!</returns>
    ''' <remarks></remarks>
    Public Shared Function TranslateFromFile(ByVal word As String, ByVal languageOption As String)

        Dim counter As Integer = 0
        Dim stream As IO.StreamReader
        Dim builderarray() As String
        Dim position As Integer = 0
        Dim translated(1) As String
        Dim languagearray() As String

        builderarray = Nothing
        ' The file is read again on every call, so edits to it show up without a restart.
        stream = New IO.StreamReader(Application.StartupPath & "\language.ini", System.Text.Encoding.UTF7)

        builderarray = Split(stream.ReadToEnd, vbNewLine)

        stream.Close()

        For Each parse As String In builderarray
            counter += 1

            If parse.Contains("[" & languageOption & "]") Then
                Exit For
            End If
        Next

        ReDim languagearray(builderarray.Count)

        While counter <= builderarray.GetUpperBound(0) AndAlso builderarray(counter) <> "--------"

            languagearray(position) = builderarray(counter)

            counter += 1
            position += 1

        End While

        ReDim Preserve languagearray(languagearray.Count)

        For Each languagerec As String In languagearray
            If Split(languagerec, "~")(0) = word Then
                Return Split(languagerec, "~")(1)
            End If
        Next

        Return "ERROR UNABLE TO TRANSLATE " & word & " - CHECK DICTONARY"

    End Function

End Class
