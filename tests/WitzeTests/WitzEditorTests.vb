Imports WitzEditor

Public Class WitzEditorTests
    Implements IDisposable
    ''' <summary>
    ''' Three English jokes and one Latin joke, in the "|" form that PortablerOrdner turns into the
    ''' file's separators.
    ''' </summary>
    Private Const Joke As String = ":::English|A" & ChrW(31) & " |1|B" & ChrW(31) & " |2|C" & ChrW(31) & " |3|:::Latin|Lorem" & ChrW(31) & " |4|"
    Private ReadOnly Antworten As New Queue(Of String())
    ''' <summary>
    ''' The timer ticks while a modal dialog blocks the test's call, so answers queued by Antworte
    ''' are given from inside that dialog's message loop.
    ''' </summary>
    Private WithEvents Uhr As New Timer With {.Interval = 50}

    ''' <summary>
    ''' The editor as the program starts it, the default instance, on a new portable folder, with
    ''' the lines of Einstellungen/English.spc if they are given.
    ''' </summary>
    Private Function Editor(ByVal Witze As String, ByVal ParamArray EnglishSpc() As String) As frmWitzeditor
        WitzAnzeigenTests.PortablerOrdner(Witze)
        If EnglishSpc.Length > 0 Then
            IO.Directory.CreateDirectory("Einstellungen")
            IO.File.WriteAllLines("Einstellungen/English.spc", EnglishSpc)
        End If
        ' Setting the default instance to Nothing makes the next access create a new form, so each
        ' call reads the new folder instead of reusing an earlier editor.
        Global.WitzEditor.My.MyProject.Forms.frmWitzeditor = Nothing
        Global.WitzEditor.My.MyProject.Forms.frmWitzeditor.Show()
        Return Global.WitzEditor.My.MyProject.Forms.frmWitzeditor
    End Function

    ''' <summary>
    ''' Answers the next modal dialog: the text into its text box, if given, then a click on the
    ''' button of that caption.
    ''' </summary>
    Private Sub Antworte(ByVal Knopf As String, Optional ByVal Eingabe As String = Nothing)
        Antworten.Enqueue({Knopf, Eingabe})
        Uhr.Start()
    End Sub

    Private Shared Function Alle(ByVal Control As Control) As IEnumerable(Of Control)
        ' Recursive: each child comes first, followed by all of its descendants, so controls
        ' nested in containers are found too.
        Return Control.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Alle(c)))
    End Function

    Private Sub Uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Uhr.Tick
        ' ToList copies the open forms first, because clicking a dialog's button closes it and
        ' changes Application.OpenForms during the loop.
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Only modal forms get answers, so the editor and the search window are left alone;
            ' each modal dialog takes one answer per tick.
            If Dialog.Modal AndAlso Antworten.Count > 0 Then
                Dim Antwort() As String = Antworten.Dequeue()
                ' Single throws unless the dialog has exactly one text box, so the test fails
                ' instead of typing into the wrong box.
                If Antwort(1) IsNot Nothing Then Alle(Dialog).OfType(Of TextBox).Single().Text = Antwort(1)
                ' Removing "&" lets mnemonic captions match the plain caption given to Antworte.
                Alle(Dialog).OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = Antwort(0)).PerformClick()
            End If
        Next
        If Antworten.Count = 0 Then Uhr.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
        ' Both default instances are reset so that the next test, run one after another, starts
        ' with new forms.
        Global.WitzEditor.My.MyProject.Forms.frmSuchen = Nothing
        Global.WitzEditor.My.MyProject.Forms.frmWitzeditor = Nothing
    End Sub

    ''' <summary>
    ''' Closes the editor once the waiting messages are handled, as before a user's next click: a
    ''' dialog that has just closed enables its owner again only then.
    ''' </summary>
    Private Shared Sub Zu(ByVal Form As frmWitzeditor)
        Application.DoEvents()
        Form.Close()
    End Sub

    <Fact>
    Public Sub StartsOnTheFirstJokeAndBrowses()
        Dim Form As frmWitzeditor = Editor(Joke)
        ' Names are stored in English but shown in German, the interface language.
        Assert.Equal({"Englisch", "Latein"}, Form.cmbSprache.Items.Cast(Of String)())
        Assert.Equal("A", Form.txtWitz.Text)
        Assert.Equal("1/3", Form.lblWitzNummer.Text)
        ' On the first joke the back button is disabled; on the last, the forward button is.
        Assert.False(Form.cmdZurück.Enabled)
        Form.cmdVor.PerformClick()
        Assert.Equal("B", Form.txtWitz.Text)
        Assert.True(Form.cmdZurück.Enabled)
        Form.cmdVor.PerformClick()
        Assert.Equal("C", Form.txtWitz.Text)
        Assert.Equal("3/3", Form.lblWitzNummer.Text)
        Assert.False(Form.cmdVor.Enabled)
        Form.cmdZurück.PerformClick()
        Assert.Equal("B", Form.txtWitz.Text)
        ' Switching language starts at that language's first joke, and the counter counts only its
        ' jokes.
        Form.cmbSprache.SelectedIndex = 1
        Assert.Equal("Lorem", Form.txtWitz.Text)
        Assert.Equal("1/1", Form.lblWitzNummer.Text)

        ' An editor without a joke file has no languages and a disabled joke box.
        Form = Editor(Nothing)
        Assert.Empty(Form.cmbSprache.Items)
        Assert.False(Form.txtWitz.Enabled)
    End Sub

    <Fact>
    Public Sub ShortcutsInsertSpecialCharacters()
        ' English.spc in format 2: version, two adjectives, icon, then for each character its
        ' shortcut and modifier (1 Strg, 2 Alt), so ñ is on Strg+n and ¿ on Alt+Shift+Q.
        Dim Form As frmWitzeditor = Editor(Joke, "2", "englische", "Englisches", "England", "ñ", "n", "1", "¿", "Q", "2")
        ' OnKeyDown is protected, so it is invoked through reflection, and the keys are sent to
        ' the form rather than to the text box.
        Dim Taste = Sub(Ziel As Control, Keys As Keys) GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ziel, {New KeyEventArgs(Keys)})
        Form.txtWitz.Focus()
        Form.txtWitz.SelectionStart = 1
        Taste(Form, Keys.Control Or Keys.N)
        Taste(Form, Keys.Alt Or Keys.Shift Or Keys.Q)
        ' Alt+n finds nothing because ñ is on Strg, so the keys insert ñ, then ¿, then nothing
        ' after the "A".
        Taste(Form, Keys.Alt Or Keys.N)
        Assert.Equal("Añ¿", Form.txtWitz.Text)

        Form.cmbSprache.SelectedIndex = 1
        Assert.Null(Sonderzeichen)
        ' Going back to English must restore its set before the search window opens.
        Form.cmbSprache.SelectedIndex = 0
        Form.cmdSuchen.PerformClick()
        Dim Suchen As frmSuchen = Global.WitzEditor.My.MyProject.Forms.frmSuchen
        ' Focusing the search box makes it AusgewählteTextBox, so the same shortcut now types into
        ' it.
        Suchen.txtSuchWort.Focus()
        Taste(Suchen, Keys.Control Or Keys.N)
        Assert.Equal("ñ", Suchen.txtSuchWort.Text)
    End Sub

    <Fact>
    Public Sub EditsAreKeptWhenTheTextLosesTheFocus()
        Dim Form As frmWitzeditor = Editor(Joke)
        Form.txtWitz.Focus()
        Form.txtWitz.Text = "A2"
        ' The edit is written into Witze only when txtWitz loses the focus.
        Form.cmdVor.Focus()
        Assert.Equal("A2", frmWitzeditor.Witze.Sprachen(0).Witze(0).Witz)
    End Sub

    <Fact>
    Public Sub NewLanguageIsAskedForAndStoredInEnglish()
        Dim Form As frmWitzeditor = Editor(Joke)
        ' Cancel on the name prompt adds nothing.
        Antworte("Cancel")
        Form.cmdSpracheNeu.PerformClick()
        Antworte("OK", "Latein")
        ' Latin already exists, so this second answer closes the dialog that follows the prompt,
        ' and the count stays at 2.
        Antworte("OK")
        Form.cmdSpracheNeu.PerformClick()
        Assert.Equal(2, Form.cmbSprache.Items.Count)
        Antworte("OK", "Spanisch")
        Form.cmdSpracheNeu.PerformClick()
        ' The name is shown as typed in German and stored under its English name.
        Assert.Equal("Spanisch", Form.cmbSprache.Text)
        Assert.Equal("Spanish", frmWitzeditor.Witze.Sprachen(2).Name)
        ' Every queued answer was used, so each dialog appeared as expected.
        Assert.Empty(Antworten)
    End Sub

    <Fact>
    Public Sub RemovesJokesAndLanguagesAfterYesAndAddsJokesAtTheEnd()
        Dim Form As frmWitzeditor = Editor(Joke)
        Form.cmdVor.PerformClick()
        ' "No" keeps joke B, and the "Yes" that follows removes it.
        Antworte("No")
        Form.cmdWitzEntfernen.PerformClick()
        Antworte("Yes")
        Form.cmdWitzEntfernen.PerformClick()
        Assert.Equal({"A", "C"}, frmWitzeditor.Witze.Sprachen(0).Witze.Select(Function(w) w.Witz))
        ' After B, the second of three, is removed, C is shown at 2/2.
        Assert.Equal("C", Form.txtWitz.Text)
        Assert.Equal("2/2", Form.lblWitzNummer.Text)

        ' A new joke is appended at the end: 3/3 with an empty text.
        Form.cmdWitzNeu.PerformClick()
        Assert.Equal("", Form.txtWitz.Text)
        Assert.Equal("3/3", Form.lblWitzNummer.Text)

        Antworte("Yes")
        ' Removing English leaves Latin and shows its first joke; removing the last language
        ' disables the remove button.
        Form.cmdSpracheEntfernen.PerformClick()
        Assert.Equal({"Latin"}, frmWitzeditor.Witze.Sprachen.Select(Function(w) w.Name))
        Assert.Equal("Lorem", Form.txtWitz.Text)
        Antworte("Yes")
        Form.cmdSpracheEntfernen.PerformClick()
        Assert.Empty(Form.cmbSprache.Items)
        Assert.False(Form.cmdSpracheEntfernen.Enabled)
    End Sub

    <Fact>
    Public Sub SavesVersion3ThatBothProgramsReadBack()
        Dim Form As frmWitzeditor = Editor(Joke)
        Form.cmdWitzNeu.PerformClick()
        Form.txtWitz.Text = "D"
        ' Moving the focus stores "D" before saving, as the focus change does in
        ' EditsAreKeptWhenTheTextLosesTheFocus.
        Form.cmdSpeichern.Focus()
        Form.cmdSpeichern.PerformClick()
        ' No answer is queued, so this close relies on the saved editor not asking anything.
        Zu(Form)
        Assert.StartsWith("3:::English", IO.File.ReadAllText("Joke.txt"))

        ' Substring(1) drops the version digit, because PortablerOrdner adds "3" again.
        Form = Editor(IO.File.ReadAllText("Joke.txt").Substring(1))
        Form.trbWitze.Value = 4
        ' Scroll is called directly because setting Value from code does not raise it; position 4
        ' of English is the new joke "D".
        Form.trbWitze_Scroll(Nothing, Nothing)
        Assert.Equal("D", Form.txtWitz.Text)
        ' The viewer program must read the same saved file.
        Using Anzeigen As New WitzAnzeigen.frmWitz
            Anzeigen.Show()
            Anzeigen.cmbSprache.SelectedIndex = 1
            Assert.Equal("Lorem", Anzeigen.txtWitz.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsks()
        Dim Form As frmWitzeditor = Editor(Joke)
        Form.cmdWitzNeu.PerformClick()
        Form.txtWitz.Text = "Neu"
        ' The focus change stores the edit, so the editor now has unsaved changes.
        Form.cmdVor.Focus()
        Antworte("Cancel")
        ' Cancel keeps the editor open; then Yes saves and closes.
        Zu(Form)
        Assert.True(Form.Visible)
        Antworte("Yes")
        Zu(Form)
        Assert.True(Form.IsDisposed)
        Assert.Contains("Neu", IO.File.ReadAllText("Joke.txt"))

        ' Editor(Joke) writes Joke.txt again from the constant, so the "Neu" saved above is gone.
        Form = Editor(Joke)
        Form.txtWitz.Text = "Neu"
        Form.cmdVor.Focus()
        Antworte("No")
        Zu(Form)
        Assert.True(Form.IsDisposed)
        Assert.DoesNotContain("Neu", IO.File.ReadAllText("Joke.txt"))
    End Sub

    <Fact>
    Public Sub SearchListsHitsAndLeadsToThem()
        Dim Form As frmWitzeditor = Editor(":::English|Der Hund bellt" & ChrW(31) & " |1|Die Katze und der Hund" & ChrW(31) & " |2|:::Latin|Canis, der Hund?" & ChrW(31) & " |3|Der Hund schläft" & ChrW(31) & " |4|")
        Form.cmdSuchen.PerformClick()
        Dim Suchen As frmSuchen = Global.WitzEditor.My.MyProject.Forms.frmSuchen
        Assert.Same(Form, Suchen.Owner)
        ' hund and the phrase "der hund" must occur and katze and bellt must not, ignoring case:
        ' the first English joke has bellt, the second has katze, and both Latin jokes match.
        Suchen.txtSuchWort.Text = "hund ""der hund"" -katze -bellt"
        Suchen.cmdSuchen.PerformClick()
        Assert.Equal({"Canis, der Hund?", "Der Hund schläft"}, Suchen.lstSuchen.Items.Cast(Of String)())
        ' 4 counts every joke searched across both languages.
        Assert.Equal("2 Witze gefunden, 4 durchsucht", Suchen.lblStatus.Text)
        ' Selecting a hit switches the editor's language and shows that joke at its own position.
        Suchen.lstSuchen.SelectedIndex = 1
        Assert.Equal("Latein", Form.cmbSprache.Text)
        Assert.Equal("Der Hund schläft", Form.txtWitz.Text)
        Assert.Equal("2/2", Form.lblWitzNummer.Text)

        ' A missing joke is never listed, also when no word must be found.
        frmWitzeditor.Witze.Sprachen(0).Witze.Add(Nothing)
        For Each Suche As String In {"", "-katze"}
            Suchen.txtSuchWort.Text = Suche
            Suchen.cmdSuchen.PerformClick()
            ' The button is enabled again after a search with no words and after one with only
            ' excluded words.
            Assert.True(Suchen.cmdSuchen.Enabled)
        Next
        ' "-katze" excludes only "Die Katze und der Hund", which leaves 3 of the 4 real jokes; the
        ' added Nothing is not listed.
        Assert.Equal(3, Suchen.lstSuchen.Items.Count)
    End Sub

    <Fact>
    Public Sub ReadsSpecialCharacterFilesOfFormat1And2()
        Dim Ordner As String = WitzeDLLTests.NeuerOrdner() & "/"
        IO.File.WriteAllLines(Ordner & "French.spc", {"1", "französische", "Französisches", "France", "é", "e", "É", "E"})
        ' Format 1 gives only character and shortcut pairs; format 2 adds a modifier line for
        ' each.
        IO.File.WriteAllLines(Ordner & "Spanish.spc", {"2", "spanische", "Spanisches", "Spain", "ñ", "n", "2"})
        Übersetzen = New dllSprache.clsÜbersetzen("", Global.WitzEditor.My.Resources.German)
        Einstellungen.mdlSprache.ProgrammSprache = "German"
        Dim Sprachen As New clsSprachen(Ordner)
        Assert.Equal(2, Sprachen.Count)
        Dim Französisch As clsSprache = Sprachen.Sprache(Sprachen.IndexOf("French"))
        Assert.Equal({"französische", "Französisches", "France"}, {Französisch.AdjektivE, Französisch.AdjektivEs, Französisch.Icon})
        ' Format 1 shortcuts count as Strg, so É on "E" is found at index 1.
        Assert.Equal(1, Französisch.Sonderzeichen.IndexOfShortCut("E"c, eTasten.Strg))
        Assert.Equal("É"c, Französisch.Sonderzeichen(1).Sonderzeichen)
        ' The lookup by name ignores case.
        Dim Spanisch As clsSonderzeichen = Sprachen.Sprache(Sprachen.IndexOf("spanish")).Sonderzeichen
        Assert.Equal(1, Spanisch.Count)
        Assert.Equal(0, Spanisch.IndexOfShortCut("n"c, eTasten.Alt))
        ' The "2" line puts ñ on Alt, so Strg+n finds nothing.
        Assert.Equal(-1, Spanisch.IndexOfShortCut("n"c, eTasten.Strg))

        ' A file that cannot be written is reported, and the others are still written.
        IO.Directory.CreateDirectory(Ordner & "spanish.spc")
        ' One OK closes the message about the file that cannot be written.
        Antworte("OK")
        Sprachen.Speichern()
        Assert.Empty(Antworten)
        ' French, read as format 1, is written back in format 2.
        Assert.Equal("2", IO.File.ReadAllLines(Ordner & "french.spc")(0))

        ' A folder with no .spc files still yields seven languages.
        Assert.Equal(7, New clsSprachen(WitzeDLLTests.NeuerOrdner() & "/").Count)
    End Sub

    <Fact>
    Public Sub GetWordsSplitsOnSpacesAndQuotes()
        Using Suchen As New frmSuchen
            ' Quotes group words, and a leading minus stays part of its word.
            Assert.Equal({"a", "b c", "-d"}, Suchen.GetWords("a ""b c"" -d"))
            ' A quote also splits words that have no space between them, and runs of spaces give
            ' no empty words.
            Assert.Equal({"ab", "cd", "e"}, Suchen.GetWords("ab""cd""  e"))
            ' Input of only spaces gives Nothing rather than an empty array.
            Assert.Null(Suchen.GetWords("   "))
        End Using
    End Sub
End Class
