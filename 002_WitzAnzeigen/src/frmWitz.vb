''' <summary>
''' Startup shows a random joke in a chosen language, and if setup fails the form closes. Load
''' creates the translator and finds the storage folder: the working directory in portable mode, a
''' per-user path from SpeicherOrt.ini, or the application-data folder. It then reads the interface
''' language from Settings.txt or the older Sprache.ini, translates the form, and fills the language
''' combo from the loaded joke collection. The Next button and combo changes share one handler,
''' which relies on Witze and the combo indexes set up by Load.
''' </summary>
Public Class frmWitz

    Dim Speicherung As String
    Dim Witze As WitzeDLL.clsWitz
    Dim Übersetzen As dllSprache.clsÜbersetzen
    Dim ProgrammSprache As String


    Private Sub frmWitz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = WitzeDLL.mdlWitz.WitzIcon
        Try
            Übersetzen = New dllSprache.clsÜbersetzen(Application.StartupPath & "/Sprachen", My.Resources.German)
        Catch ex As Exception
            ' Without the translator nothing can be shown, so the dialog closes.
            Close()
            Exit Sub
        End Try


        ' The relative name "Portable" resolves against the current working directory, and in that
        ' mode every data file is read from there because Speicherung stays empty.
        If Not IO.File.Exists("Portable") Then
            If Not IO.File.Exists(Application.StartupPath & "/SpeicherOrt.ini") Then
                Speicherung = Environment.GetFolderPath( _
            Environment.SpecialFolder.ApplicationData) + _
            "/Fentelor & Dalravik Engineering/Karteikasten/"
            Else
                Dim ini As New IO.StreamReader(Application.StartupPath & "/SpeicherOrt.ini")

                ' After a numeric first line, the loop scans for a line equal to the user name and
                ' takes the line after it as the path; a later match overwrites an earlier one.
                If IsNumeric(ini.ReadLine) Then
                    Dim Gefunden As Boolean
                    Do While ini.Peek <> -1
                        Dim Zeile As String = ini.ReadLine
                        If Zeile = Environment.UserName Then
                            Speicherung = ini.ReadLine
                            Gefunden = True
                        End If
                    Loop
                    If Not Gefunden Then
                        Speicherung = Environment.GetFolderPath( _
                        Environment.SpecialFolder.ApplicationData) + _
                        "/Fentelor & Dalravik Engineering/Karteikasten/"
                    End If

                Else
                    Speicherung = Environment.GetFolderPath( _
            Environment.SpecialFolder.ApplicationData) + _
            "/Fentelor & Dalravik Engineering/Karteikasten/"
                End If
                ini.Close()
            End If

        Else
            Speicherung = ""
        End If


        Dim datein As IO.StreamReader = Nothing
        Try
            ' Speicherung must end with a separator because it is prefixed directly. Line one must
            ' convert to Int16 and line two is skipped; a bad version line also falls through to
            ' the older file.
            datein = New IO.StreamReader(Speicherung & "Settings.txt", True)
            Dim Version As Int16 = datein.ReadLine
            datein.ReadLine()
            ProgrammSprache = datein.ReadLine
        Catch ex As Exception
            'Versuche die Spracheinstellung aus der Vorgängerversion zu laden
            Dim dateinV2 As IO.StreamReader = Nothing
            Try
                dateinV2 = New IO.StreamReader(Application.StartupPath & "/Sprache.ini")
                dateinV2.ReadLine()
                ' For a second line such as "Sprache=English", the text after the first "=" gives
                ' "English"; a line without "=" throws and is swallowed.
                ProgrammSprache = dateinV2.ReadLine.Split("=")(1)
            Catch
                'Keine Einstellung vorhanden, lasse die Variable leer
            Finally
                If dateinV2 IsNot Nothing Then dateinV2.Close()
            End Try

        Finally
            If datein IsNot Nothing Then datein.Close()
        End Try

        ' An empty result keeps the German resource given to the constructor, so only the recorded
        ' name is set.
        ProgrammSprache = Übersetzen.ÜberprüfeSprache(ProgrammSprache)
        If ProgrammSprache <> "" Then
            Übersetzen.Load(ProgrammSprache)
        Else
            ProgrammSprache = "German"
        End If

        Übersetzen.ÜbersetzeControl(Me)

        Try
            Witze = New WitzeDLL.clsWitz(Speicherung & "Joke.txt", Übersetzen.SprachenPfad)
            Dim I As Int16
            Dim Text As String

            ' Every language is listed, so combo index i maps to Sprachen(i).
            For I = 0 To Witze.Sprachen.Count - 1
                ' The first six characters of the translated language name are dropped, and
                ' shorter texts are kept whole.
                Text = Übersetzen.Übersetze("Sprlng" & Witze.Sprachen(I).Name)
                If Text.Length >= 6 Then
                    Text = Text.Substring(6)
                End If
                cmbSprache.Items.Add(Text)
            Next

            If cmbSprache.Items.Count > 0 Then
                ' Setting the index raises SelectedIndexChanged, which already shows a joke, and
                ' the call below draws again; with an empty combo that call closes the form.
                cmbSprache.SelectedIndex = 0
            End If
            Call cmdNächster_Click(sender, e)
        Catch
            Close()
        End Try

    End Sub


    Private Sub cmdNächster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNächster.Click
        ' With nothing selected, SelectedIndex is -1 and the form closes.
        Dim Sprache As Integer = cmbSprache.SelectedIndex

        If Sprache > -1 Then
            ' A language with no jokes blanks the text box instead of closing the form.
            If Witze.Sprachen(Sprache).Witze IsNot Nothing AndAlso Witze.Sprachen(Sprache).Witze.Count > 0 Then
                Dim Witze As List(Of WitzeDLL.clsEinWitz) = Me.Witze.Sprachen(Sprache).Witze
                If Witze.Count = 0 Then
                    Close()
                Else
                    Dim rnd As New Random

                    ' The upper bound of Next is exclusive. With 5 jokes, entries 0 to 4 are drawn.
                    Me.txtWitz.Text = Witze(rnd.Next(0, Witze.Count)).Witz
                    ' Resetting the selection puts the caret at the start so the new joke is not
                    ' shown highlighted.
                    txtWitz.SelectionStart = 0
                    txtWitz.SelectionLength = 0
                End If
            Else
                Me.txtWitz.Text = ""
            End If
        Else
            Close()
        End If
    End Sub

    Private Sub cmbSprache_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSprache.SelectedIndexChanged
        ' Reusing the Next handler means switching language shows a joke from that language
        ' immediately.
        Call cmdNächster_Click(sender, e)
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Close()
    End Sub
End Class
