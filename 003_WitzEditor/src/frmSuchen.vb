''' <summary>
''' Searches every joke of every language in the main editor's collection and lists the matches.
''' GetWords splits the query into words, with quoted phrases kept together. cmdSuchen_Click keeps a
''' joke if it contains each plain word and none of the words that start with "-", ignoring case
''' under the current culture. Each match's position is saved in SuchErgebniss so that selecting a
''' list entry makes the editor jump to that joke.
''' </summary>
Public Class frmSuchen
    Private SuchErgebniss() As String

    Private Sub cmdSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuchen.Click
        Dim j As Long
        Dim Durchsucht As Long
        Dim z As Long

        Dim Gefunden As Long

        Dim arrSuchen() As String

        Dim SuchWort As String

        ' Form.Validate validates the editor's active control before its jokes are read.
        frmWitzeditor.Validate()
        arrSuchen = GetWords(txtSuchWort.Text)

        lstSuchen.Items.Clear()


        ' Application.DoEvents below lets clicks through mid-search, so the button stays disabled
        ' until the loops finish.
        cmdSuchen.Enabled = False

        ' Slot 0 is never filled, so list item k pairs with entry k+1.
        ReDim SuchErgebniss(0)

        lstSuchen.BeginUpdate()
        With frmWitzeditor.Witze
            If Not .Sprachen Is Nothing Then
                For z = 0 To .Sprachen.Count - 1
                    If Not .Sprachen(z).Witze Is Nothing Then
                        For j = 0 To .Sprachen(z).Witze.Count - 1
                            ' GetWords returns Nothing for an empty or blank query, so every
                            ' non-null joke is then listed.
                            If Not arrSuchen Is Nothing Then
                                For Each SuchWort In arrSuchen
                                    ' GetWords never returns an empty word, so taking the first
                                    ' character is safe here.
                                    If SuchWort.Substring(0, 1) = "-" Then
                                        SuchWort = SuchWort.Substring(1)
                                        If .Sprachen(z).Witze(j) Is Nothing OrElse .Sprachen(z).Witze(j).Witz.IndexOf(SuchWort, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                                            ' An absent excluded word skips straight to the next
                                            ' search word, bypassing the inclusion check below.
                                            Continue For
                                        Else
                                            GoTo NextWitz
                                        End If
                                    End If
                                    If .Sprachen(z).Witze(j) Is Nothing OrElse .Sprachen(z).Witze(j).Witz.IndexOf(SuchWort, StringComparison.CurrentCultureIgnoreCase) = -1 Then
                                        GoTo NextWitz
                                    End If
                                Next
                            End If
                            ' Reached when no words restrict the search, so a missing joke is
                            ' still skipped.
                            If .Sprachen(z).Witze(j) Is Nothing Then GoTo NextWitz
                            ' CR is dropped and LF becomes a space, so each joke fits on one list
                            ' line.
                            lstSuchen.Items.Add(.Sprachen(z).Witze(j).Witz.Replace(Chr(13), "").Replace(Chr(10), " "))
                            ReDim Preserve SuchErgebniss(SuchErgebniss.GetUpperBound(0) + 1)
                            ' The language's combo index and the joke's track bar value are joined
                            ' by Chr(0), e.g. Sprachen(2).Witze(4) gives "2" & Chr(0) & "5".
                            SuchErgebniss(SuchErgebniss.GetUpperBound(0)) = z & Chr(0) & j + 1
                            Gefunden += 1
NextWitz:
                            ' Skipped jokes are counted too, so the total is all jokes examined.
                            Durchsucht += 1
                            lblStatus.Text = Übersetzen.Übersetze("Status", Gefunden, Durchsucht)
                            Application.DoEvents()
                        Next
                    End If
                Next
            End If
        End With
        cmdSuchen.Enabled = True
        lstSuchen.EndUpdate()
    End Sub
    ''' <summary>
    ''' Splits on spaces outside quotes; a quote flushes the current word and toggles quoting, and
    ''' is never kept. For example, Hund "kleine Katze" -Maus gives Hund, kleine Katze and -Maus.
    ''' </summary>
    Public Function GetWords(ByVal Text As String) As String()
        Dim InKlammer As Boolean
        Dim CurrentWord As String = ""
        Dim Position As Long

        Dim arrWords() As String
        Dim WortNr As Long = -1
        For Position = 0 To Text.Length - 1
            If (Text.Substring(Position, 1) = " " And InKlammer = False) Or Text.Substring(Position, 1) = """" Then
                If Text.Substring(Position, 1) = """" Then
                    InKlammer = Not InKlammer
                    If Not CurrentWord = "" Then
                        WortNr += 1
                        ReDim Preserve arrWords(WortNr)
                        arrWords(WortNr) = CurrentWord
                        CurrentWord = ""
                    End If
                End If
                If Text.Substring(Position, 1) = " " And InKlammer = False Then
                    If Not CurrentWord = "" Then
                        WortNr += 1
                        ReDim Preserve arrWords(WortNr)
                        arrWords(WortNr) = CurrentWord
                        CurrentWord = ""
                    End If
                End If
            Else
                CurrentWord &= Text.Substring(Position, 1)
            End If
        Next
        If Not CurrentWord = "" Then
            WortNr += 1
            ReDim Preserve arrWords(WortNr)
            arrWords(WortNr) = CurrentWord
        End If
        Return arrWords
    End Function

    Private Sub lstSuchen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSuchen.SelectedIndexChanged
        ' A cleared selection gives SelectedIndex -1, so slot 0 is read as Nothing; the empty
        ' Catch ignores this and any other failure.
        Try
            ' The language is stored as its combo index and the joke as its slider value.
            frmWitzeditor.cmbSprache.SelectedIndex = SuchErgebniss(lstSuchen.SelectedIndex + 1).Substring(0, SuchErgebniss(lstSuchen.SelectedIndex + 1).IndexOf(Chr(0)))
            frmWitzeditor.trbWitze.Value = SuchErgebniss(lstSuchen.SelectedIndex + 1).Substring(SuchErgebniss(lstSuchen.SelectedIndex + 1).IndexOf(Chr(0)) + 1)
            ' Setting Value in code does not raise Scroll, so the handler is called directly to
            ' show the joke.
            frmWitzeditor.trbWitze_Scroll(sender, e)
            lstSuchen.Focus()
        Catch
        End Try
    End Sub

    Private Sub frmSuchen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Special-character insertion runs only when at least one special character is defined.
        If Not Sonderzeichen Is Nothing Then
            If Sonderzeichen.Count > 0 Then
                SonderzeichenEinfügen(e)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Translates the form's controls when the form loads.
    ''' </summary>
    Private Sub frmSuchen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Übersetzen.ÜbersetzeControl(Me)
    End Sub

    Private Sub txtSuchWort_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSuchWort.GotFocus
        ' Marks the search box as the current text box.
        AusgewählteTextBox = txtSuchWort
    End Sub
End Class
