Imports WitzAnzeigen

Public Class WitzAnzeigenTests
    ''' <summary>
    ''' A portable working directory holding the given Joke.txt, or none for Nothing.
    ''' </summary>
    Friend Shared Sub PortablerOrdner(ByVal Witze As String)
        Environment.CurrentDirectory = WitzeDLLTests.NeuerOrdner()
        IO.File.WriteAllText("Portable", "")
        ' The "|" signs in the test text become NUL separators, and the leading "3" matches what
        ' the editor writes when it saves (SavesVersion3ThatBothProgramsReadBack checks that
        ' prefix).
        If Witze IsNot Nothing Then IO.File.WriteAllText("Joke.txt", "3" & Witze.Replace("|", ChrW(0)))
    End Sub

    <Fact>
    Public Sub ShowsARandomJokeOfTheChosenLanguage()
        PortablerOrdner(":::English|Eins" & ChrW(31) & " |1|Zwei" & ChrW(31) & " |2|:::Latin|Drei" & ChrW(31) & " |3|:::French|")
        Using Form As New frmWitz
            Form.Show()
            Assert.Equal({"Englisch", "Latein", "Französisch"}, Form.cmbSprache.Items.Cast(Of String)())
            Assert.Equal("O&k", Form.cmdOk.Text)
            Assert.Contains(Form.txtWitz.Text, {"Eins", "Zwei"})

            Dim Gesehen As New HashSet(Of String)
            ' Fifty clicks make it very likely that both English jokes are shown, and the set must
            ' then hold exactly Eins and Zwei, never a Latin joke.
            For i As Integer = 1 To 50
                Form.cmdNächster.PerformClick()
                Gesehen.Add(Form.txtWitz.Text)
                Threading.Thread.Sleep(3)
            Next
            Assert.Equal({"Eins", "Zwei"}, Gesehen.OrderBy(Function(w) w))

            Form.cmbSprache.SelectedIndex = 1
            Assert.Equal("Drei", Form.txtWitz.Text)
            Form.cmbSprache.SelectedIndex = 2
            ' French is listed even though it has no joke, and choosing it leaves the text box
            ' empty.
            Assert.Equal("", Form.txtWitz.Text)

            Form.cmdOk.PerformClick()
            Assert.False(Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosesAtOnceWithoutJokes()
        PortablerOrdner(Nothing)
        Using Form As New frmWitz
            Form.Show()
            ' With no Joke.txt, Show may dispose the form or only hide it, and either result
            ' passes.
            Assert.True(Form.IsDisposed OrElse Not Form.Visible)
        End Using
    End Sub
End Class
