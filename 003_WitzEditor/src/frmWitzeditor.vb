' Lets the user edit jokes grouped by language, held in the shared Witze object, step through them
' with a track bar and save them to Joke.txt in a storage folder. On load the form first sets up
' the translator, then picks the storage folder from a "Portable" marker or SpeicherOrt.ini, then
' reads the interface language from Settings.txt or Sprache.ini, and finally loads the
' special-character sets and the jokes into the language combo. Combo index i stands for
' Witze.Sprachen(i), and track bar value v stands for joke v - 1, so the handlers reach the
' current joke through those two indices. Edits, additions and removals clear Gespeichert and
' saving sets it again, and closing asks about saving while it is false.
Imports WitzeDLL
Imports dllSprache
Imports WitzEditor.Einstellungen

Public Class frmWitzeditor

#Region "Definitionen"
    ''' <summary>
    ''' Folder prefix that "Settings.txt", "Joke.txt" and "Einstellungen/" are appended to directly,
    ''' so it must end in a slash. When empty, in portable mode, those names are relative to the
    ''' current directory.
    ''' </summary>
    Private Speicherung As String
    Private Sprachen As WitzEditor.clsSprachen
    ''' <summary>
    ''' Shared, so the loaded jokes are reachable through the class name and not only through this
    ''' instance.
    ''' </summary>
    Public Shared Witze As WitzeDLL.clsWitz
    ''' <summary>
    ''' False while the jokes in memory differ from the last save or load. Load sets it True at its
    ''' end, after filling the combo.
    ''' </summary>
    Private Gespeichert As Boolean
#End Region

    Private Sub frmWitzeditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Yes saves and then lets the form close, No closes without saving, and Cancel keeps the
        ' form open.
        If Not Gespeichert Then
            Dim Msg As DialogResult = MessageBox.Show(WitzEditor.Übersetzen.Übersetze("msgNochSpeichern"), WitzEditor.Übersetzen.Übersetze("msgWitzeditor"), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If Msg = Windows.Forms.DialogResult.Yes Then
                ' The closing event args are passed as plain EventArgs; the save handler does not
                ' use its arguments.
                cmdSpeichern_Click(sender, e)
            ElseIf Msg = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmWitzeditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Insertion runs only when the selected language has a non-empty special-character set,
        ' which the combo handler sets or clears.
        If Not WitzEditor.Sonderzeichen Is Nothing AndAlso WitzEditor.Sonderzeichen.Count > 0 Then
            SonderzeichenEinfügen(e)
        End If
    End Sub

    Private Sub frmWitzeditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = WitzeDLL.mdlWitz.WitzIcon

        Try
            WitzEditor.Übersetzen = New clsÜbersetzen(Application.StartupPath & "/Sprachen", My.Resources.German)
        Catch ex As Exception
            ' Without the translator nothing can be shown or asked, so the editor closes.
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Marking the data as saved keeps FormClosing from showing its prompt, which would
            ' need the translator that just failed.
            Me.Gespeichert = True
            Me.Close()
            Exit Sub
        End Try


        'Pfade ermitteln
        If Not IO.File.Exists("Portable") Then
            ' The "Portable" marker is checked relative to the current directory; when it exists,
            ' Speicherung is left empty further down.
            If IO.File.Exists(Application.StartupPath & "/SpeicherOrt.ini") Then
                Dim ini As New IO.StreamReader(Application.StartupPath & "/SpeicherOrt.ini")
                Dim Version As String = ini.ReadLine
                Dim Zeile As String
                Dim Gefunden As Boolean

                ' A numeric first line is required; after it the file is read as pairs of a
                ' user-name line followed by that user's storage path. For example the lines "1",
                ' the current user name and "D:/Daten/" give Speicherung "D:/Daten/". A later pair
                ' for the same user overrides an earlier one.
                If IsNumeric(Version) Then
                    While ini.Peek <> -1
                        Zeile = ini.ReadLine

                        If Zeile = Environment.UserName Then
                            ' The path is used exactly as read, so it needs its own trailing
                            ' slash.
                            Speicherung = ini.ReadLine
                            Gefunden = True
                        End If
                    End While
                End If
                ini.Close()

                ' Without a matching user entry, the per-user application data folder is used and
                ' created if it is missing.
                If Gefunden = False Then
                    Speicherung = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Fentelor & Dalravik Engineering/Karteikasten/"
                    If Not IO.Directory.Exists(Speicherung) AndAlso Not Speicherung = "" Then
                        IO.Directory.CreateDirectory(Speicherung)
                    End If
                End If
            Else
                Speicherung = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/Fentelor & Dalravik Engineering/Karteikasten/"
                If Not IO.Directory.Exists(Speicherung) AndAlso Not Speicherung = "" Then
                    IO.Directory.CreateDirectory(Speicherung)
                End If
            End If
        Else
            Speicherung = ""
        End If

        'Sprache auslesen
        Dim Einst As IO.StreamReader = Nothing
        Try
            ' Settings.txt holds a numeric version on line one, which is converted to Short and
            ' throws if it is not a number, and the language on line three. Any failure, including
            ' a missing file, falls back to Sprache.ini.
            Einst = New IO.StreamReader(Speicherung & "Settings.txt", True)
            Dim Version As Short = Einst.ReadLine
            Einst.ReadLine()
            WitzEditor.Einstellungen.mdlSprache.ProgrammSprache = Einst.ReadLine
        Catch ex As Exception
            Dim Lesen2 As IO.StreamReader = Nothing
            Try

                Lesen2 = New IO.StreamReader(Application.StartupPath & "/Sprache.ini")
                Lesen2.ReadLine()
                ' The second line of Sprache.ini is split at "=", and the part after the first "="
                ' is the language, so "Sprache=English" gives "English". A missing file or a line
                ' without "=" is ignored, and the language stays as it was.
                WitzEditor.Einstellungen.mdlSprache.ProgrammSprache = (Lesen2.ReadLine.Split("="c))(1)
            Catch
            Finally
                If Lesen2 IsNot Nothing Then Lesen2.Close()
            End Try
        Finally
            If Einst IsNot Nothing Then Einst.Close()
        End Try

        ' The language name is checked against the translator. An empty result loads nothing, so
        ' the German resource given to the constructor stays in use and "German" is recorded.
        WitzEditor.Einstellungen.mdlSprache.ProgrammSprache = WitzEditor.Übersetzen.ÜberprüfeSprache(WitzEditor.Einstellungen.mdlSprache.ProgrammSprache)

        If WitzEditor.Einstellungen.mdlSprache.ProgrammSprache <> "" Then
            WitzEditor.Übersetzen.Load(WitzEditor.Einstellungen.mdlSprache.ProgrammSprache)
        Else
            WitzEditor.Einstellungen.mdlSprache.ProgrammSprache = "German"
        End If
        ' Control texts are translated only after the final language is loaded.
        WitzEditor.Übersetzen.ÜbersetzeControl(Me)

        Try
            ' If this fails, Sprachen stays Nothing; the combo handler then catches the failed
            ' lookup and uses no special characters.
            Sprachen = New WitzEditor.clsSprachen(Speicherung & "Einstellungen/")

        Catch

        End Try
        Try
            Witze = New WitzeDLL.clsWitz(Speicherung & "Joke.txt", WitzEditor.Übersetzen.SprachenPfad)
            For i As Integer = 0 To Witze.Sprachen.Count - 1
                Dim sprache As String = WitzEditor.Übersetzen.Übersetze("Sprlng" & Witze.Sprachen(i).Name)
                ' The first six characters of the translated name are dropped for display; a
                ' result shorter than six characters is shown whole.
                If sprache.Length >= 6 Then sprache = sprache.Substring(6)
                cmbSprache.Items.Add(sprache)
            Next
            If Witze.Sprachen.Count > 0 Then
                ' Setting the index raises SelectedIndexChanged, which shows the first joke of the
                ' first language.
                cmbSprache.SelectedIndex = 0
            End If
        Catch Fehler As Exception
            MessageBox.Show(Fehler.Message, WitzEditor.Übersetzen.Übersetze("Fehler", ""), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try


        Me.Gespeichert = True
    End Sub

#Region "Scroll + Sprache"
    Private Sub cmbSprache_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSprache.SelectedIndexChanged
        ' An index of -1, for example when no language is selected, disables all editing controls.
        If cmbSprache.SelectedIndex > -1 Then
            Try
                ' Combo index i maps to Witze.Sprachen(i). If Sprachen failed to load, the
                ' lookup throws, and the language simply gets no special characters.
                WitzEditor.Sonderzeichen = Sprachen.Sprache(Sprachen.IndexOf(Witze.Sprachen(Me.cmbSprache.SelectedIndex).Name)).Sonderzeichen
            Catch
                WitzEditor.Sonderzeichen = Nothing
            End Try
            Me.cmdSpracheEntfernen.Enabled = True
            Me.cmdWitzNeu.Enabled = True

            Me.trbWitze.Minimum = 1
            ' Track bar value v maps to joke v - 1, so the Maximum is the joke count. With zero
            ' jokes the Maximum becomes 0, and the TrackBar then lowers Minimum to 0 as well. This
            ' is why Minimum is reset to 1 before each use.
            Me.trbWitze.Maximum = Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze.Count
            If Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze.Count > 0 Then
                Me.txtWitz.Enabled = True
                Me.trbWitze.Enabled = True
                Me.cmdWitzEntfernen.Enabled = True
                Me.cmdVor.Enabled = True
                Me.cmdZurück.Enabled = True

                ' Setting Value in code does not raise Scroll, so the handler is called directly
                ' to show the joke.
                Me.trbWitze.Value = 1
                trbWitze_Scroll(sender, e)
                txtWitz.Focus()
            Else
                Me.txtWitz.Enabled = False
                Me.trbWitze.Enabled = False
                Me.cmdWitzEntfernen.Enabled = False
                Me.cmdVor.Enabled = False
                Me.cmdZurück.Enabled = False
                txtWitz.Text = ""
                lblWitzNummer.Text = ""
            End If
        Else
            Me.txtWitz.Enabled = False
            Me.trbWitze.Enabled = False
            Me.cmdWitzEntfernen.Enabled = False
            Me.cmdVor.Enabled = False
            Me.cmdZurück.Enabled = False
            Me.cmdSpracheEntfernen.Enabled = False
            Me.cmdWitzNeu.Enabled = False
            txtWitz.Text = ""
            lblWitzNummer.Text = ""
            WitzEditor.Sonderzeichen = Nothing
        End If
    End Sub

    Public Sub trbWitze_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbWitze.Scroll
        ' Requires a selected language with at least one joke. Value 1 is the first joke.
        Me.txtWitz.Text = Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze(Me.trbWitze.Value - 1).Witz
        If Me.trbWitze.Value = 1 Then
            Me.cmdZurück.Enabled = False
        Else
            Me.cmdZurück.Enabled = True
        End If
        ' For example, at value 3 of Maximum 3 Vor is disabled, Zurück is enabled and the label
        ' reads "3/3".
        If Me.trbWitze.Value = Me.trbWitze.Maximum Then
            Me.cmdVor.Enabled = False
        Else
            Me.cmdVor.Enabled = True
        End If
        Me.lblWitzNummer.Text = trbWitze.Value & "/" & trbWitze.Maximum
        txtWitz.Focus()
    End Sub

    Private Sub cmdZurück_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZurück.Click
        ' Zurück is enabled only while Value is above 1, so the step stays within Minimum.
        Me.trbWitze.Value -= 1
        trbWitze_Scroll(sender, e)
    End Sub

    Private Sub cmdVor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVor.Click
        ' Vor is enabled only while Value is below Maximum.
        Me.trbWitze.Value += 1
        trbWitze_Scroll(sender, e)
    End Sub

#End Region

#Region "Editieren"
    Private Sub txtWitz_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWitz.GotFocus
        ' Remembers the box that special characters are inserted into.
        WitzEditor.AusgewählteTextBox = txtWitz
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box, and copies the text into the joke at the current track bar
    ''' position. The data is marked unsaved only when the text really changed.
    ''' </summary>
    Private Sub txtWitz_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWitz.Validated
        If Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze(Me.trbWitze.Value - 1).Witz <> Me.txtWitz.Text Then
            Gespeichert = False
            Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze(Me.trbWitze.Value - 1).Witz = Me.txtWitz.Text

        End If
    End Sub


    Private Sub cmdSpracheNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpracheNeu.Click
        Dim NeueSprache As String = InputBox(WitzEditor.Übersetzen.Übersetze("msgNeueSpracheEingeben"), WitzEditor.Übersetzen.Übersetze("msgNeueSprache"))
        ' A cancelled InputBox returns an empty string, so nothing is added.
        If NeueSprache.Trim <> "" Then
            Try
                ' AddSprache returns the index of the new language, which is used for its display
                ' name.
                Dim Neu As Integer = Witze.AddSprache(NeueSprache)
                NeueSprache = WitzEditor.Übersetzen.Übersetze("Sprlng" & Witze.Sprachen(Neu).Name)
                If NeueSprache.Length >= 6 Then NeueSprache = NeueSprache.Substring(6)
                ' Items.Add returns the new position, and selecting it loads the language. The
                ' item lands at Neu, the index of the new language in Witze.Sprachen.
                Me.cmbSprache.SelectedIndex = Me.cmbSprache.Items.Add(NeueSprache)
                Gespeichert = False
            Catch ex As Exception
                MessageBox.Show(WitzEditor.Übersetzen.Übersetze("Fehler", ex.Message), WitzEditor.Übersetzen.Übersetze("msgNeueSprache"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub cmdWitzNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWitzNeu.Click
        ' The new joke is shown by moving the track bar to the new Maximum.
        Witze.Sprachen(Me.cmbSprache.SelectedIndex).AddWitz()
        Me.txtWitz.Enabled = True
        Me.trbWitze.Enabled = True
        Me.cmdWitzEntfernen.Enabled = True
        Me.cmdVor.Enabled = True
        Me.cmdZurück.Enabled = True
        ' Minimum is reset as in the combo handler, because a language with no jokes may have left
        ' it at 0.
        Me.trbWitze.Minimum = 1
        Me.trbWitze.Maximum = Witze.Sprachen(Me.cmbSprache.SelectedIndex).Witze.Count

        Me.trbWitze.Value = Me.trbWitze.Maximum
        trbWitze_Scroll(sender, e)
        txtWitz.Focus()
        Gespeichert = False
    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        ' Writes back to the same Joke.txt that Load read. The 3 is passed on unchanged.
        Witze.Speichern(Me.Speicherung & "Joke.txt", 3)
        Gespeichert = True
    End Sub

    Private Sub cmdWitzEntfernen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdWitzEntfernen.Click
        If MessageBox.Show(WitzEditor.Übersetzen.Übersetze("msgWitzEntfernen"), WitzEditor.Übersetzen.Übersetze("msgWitzEntfernenCaption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Witze.Sprachen(Me.cmbSprache.SelectedIndex).RemoveWitz(Me.trbWitze.Value - 1)
            Gespeichert = False
            ' Maximum follows the joke count down, and at 0 the editor is emptied. For example,
            ' removing joke 2 of 3 leaves Maximum 2 at value 2, which now shows the former third
            ' joke.
            Me.trbWitze.Maximum -= 1
            If Me.trbWitze.Maximum = 0 Then
                Me.txtWitz.Enabled = False
                Me.trbWitze.Enabled = False
                Me.cmdWitzEntfernen.Enabled = False
                Me.cmdVor.Enabled = False
                Me.cmdZurück.Enabled = False
                txtWitz.Text = ""
                lblWitzNummer.Text = ""
            Else
                If Me.trbWitze.Value > Me.trbWitze.Maximum Then
                    Me.trbWitze.Value -= 1
                End If
                trbWitze_Scroll(sender, e)
            End If
        End If
    End Sub

    Private Sub cmdSpracheEntfernen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSpracheEntfernen.Click
        If MessageBox.Show(WitzEditor.Übersetzen.Übersetze("msgSpracheEntfernen"), WitzEditor.Übersetzen.Übersetze("msgSpracheEntfernenCaption"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ' x keeps the removed position so that the same slot can be selected again after the
            ' item is gone.
            Dim x As Int16 = cmbSprache.SelectedIndex
            Witze.RemoveSprache(x)
            Me.cmbSprache.Items.RemoveAt(cmbSprache.SelectedIndex)
            Gespeichert = False

            ' With no language left, the editor is emptied.
            If Witze.Sprachen.Count > 0 Then
                ' Removing the last of three languages (x = 2) leaves two items, so x becomes 1.
                ' Removing the first keeps x at 0, which selects the former second language.
                If x > cmbSprache.Items.Count - 1 Then x -= 1
                Me.cmbSprache.SelectedIndex = x
            Else
                Me.txtWitz.Enabled = False
                Me.trbWitze.Enabled = False
                Me.cmdWitzEntfernen.Enabled = False
                Me.cmdVor.Enabled = False
                Me.cmdZurück.Enabled = False
                Me.cmdSpracheEntfernen.Enabled = False
                Me.cmdWitzNeu.Enabled = False
                txtWitz.Text = ""
                lblWitzNummer.Text = ""
            End If

        End If
    End Sub
#End Region

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuchen.Click
        ' The search form is shown with this form as its owner.
        frmSuchen.Show(Me)
    End Sub
End Class
