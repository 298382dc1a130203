Imports WitzeDLL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class WitzeDLLTests
    ''' <summary>
    ''' Each call makes a new empty folder under the temp path; the tests do not delete it.
    ''' </summary>
    Friend Shared Function NeuerOrdner() As String
        Dim Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Ordner)
        Return Ordner
    End Function

    <Fact>
    Public Sub Version3KeepsIDsAdultFlagAndDeletedList()
        Dim Datei As String = IO.Path.Combine(NeuerOrdner(), "Joke.txt")
        Dim Witze As New clsWitz(Datei, "")
        Dim Sprache As clsWitzSprache = Witze.Sprachen(Witze.AddSprache("English"))
        ' A joke spanning several lines must keep its CrLf through a save and a read.
        Sprache.AddWitz("Zeile 1" & vbCrLf & "Zeile 2", 11, True)
        Sprache.AddWitz("Zwei", 22, False)
        Sprache.AddWitz("Weg", 33, False)
        ' Removing "Weg" records its ID 33 as deleted, and that list is saved along with the
        ' jokes.
        Sprache.RemoveWitz(2)
        Witze.Speichern(Datei, 3)

        Dim Gelesen As New clsWitz(Datei, "")
        Assert.Equal("English", Gelesen.Sprachen.Single().Name)
        Dim Liste As List(Of clsEinWitz) = Gelesen.Sprachen(0).Witze
        Assert.Equal({"Zeile 1" & vbCrLf & "Zeile 2", "Zwei"}, Liste.Select(Function(w) w.Witz))
        Assert.Equal({11L, 22L}, Liste.Select(Function(w) w.ID))
        Assert.Equal({True, False}, Liste.Select(Function(w) w.ErwachsenenWitz))
        Assert.Equal({33L}, Gelesen.Gelöschte)
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub OldFormatsGiveEnglishNamesAndSaveAgain(ByVal Version As Byte)
        ' Version 1 separates entries with newlines and version 2 with NUL, and neither has a
        ' leading version digit.
        Dim Trenner As String = If(Version = 1, Environment.NewLine, ChrW(0))
        Dim Inhalt As String = ":::Englisch" & Trenner & "Witz a" & Trenner & "Witz b" & Trenner & ":::Latein" & Trenner & "Witz c" & Trenner
        Dim Datei As String = IO.Path.Combine(NeuerOrdner(), "Joke.txt")
        IO.File.WriteAllText(Datei, Inhalt)

        Dim Witze As New clsWitz(Datei, "")
        ' German names in the old file are read as English ones; saving in the old version writes
        ' them back in German, so the content matches byte for byte.
        Assert.Equal({"English", "Latin"}, Witze.Sprachen.Select(Function(s) s.Name))
        Assert.Equal({"Witz a", "Witz b"}, Witze.Sprachen(0).Witze.Select(Function(w) w.Witz))
        Witze.Speichern(Datei, Version)
        Assert.Equal(Inhalt, IO.File.ReadAllText(Datei))

        ' A language read from an old file belongs to its collection like any other.
        Witze.Sprachen(1).RemoveWitz(0)
        Assert.Equal(0, Witze.Sprachen(1).AddWitz())
        Assert.Single(Witze.Gelöschte)
    End Sub

    <Fact>
    Public Sub MergeSkipsDeletedAndKnownJokesAndRaisesAdultFlag()
        Dim Ordner As String = NeuerOrdner()
        Dim Witze As New clsWitz(IO.Path.Combine(Ordner, "a"), "")
        Dim Englisch As clsWitzSprache = Witze.Sprachen(Witze.AddSprache("English"))
        ' The double space is deliberate: the other collection's " alter witz " must count as this
        ' joke despite case and spacing, so it is not added, but its adult flag is taken over.
        Englisch.AddWitz("Alter  Witz", 1, False)
        Englisch.AddWitz("Gelöscht", 2, False)
        ' ID 2 is now deleted, so the other collection's joke with ID 2 is skipped.
        Englisch.RemoveWitz(1)

        Dim Andere As New clsWitz(IO.Path.Combine(Ordner, "b"), "")
        Dim AndereEnglisch As clsWitzSprache = Andere.Sprachen(Andere.AddSprache("English"))
        AndereEnglisch.AddWitz(" alter witz ", 7, True)
        AndereEnglisch.AddWitz("Gelöscht", 2, False)
        ' This text is unknown but its ID 1 is, so it is skipped as well, which leaves only "Neu"
        ' as a new English joke.
        AndereEnglisch.AddWitz("Anderer Text, gleiche ID", 1, False)
        AndereEnglisch.AddWitz("Neu", 3, False)
        ' French is unknown here, so it comes over as a new language.
        Andere.Sprachen(Andere.AddSprache("French")).AddWitz("Nouveau", 4, False)

        Witze.WitzeHinzufügen(Andere)
        Assert.Equal({"English", "French"}, Witze.Sprachen.Select(Function(s) s.Name))
        Assert.Equal({"Alter  Witz", "Neu"}, Englisch.Witze.Select(Function(w) w.Witz))
        Assert.True(Englisch.Witze(0).ErwachsenenWitz)
        Assert.Equal("Nouveau", Witze.Sprachen(1).Witze.Single().Witz)
    End Sub

    <Fact>
    Public Sub AddAndRemoveLanguagesAndJokes()
        Dim Witze As New clsWitz(IO.Path.Combine(NeuerOrdner(), "Joke.txt"), "")
        Assert.Equal(0, Witze.AddSprache("Englisch"))
        Assert.Equal("English", Witze.Sprachen(0).Name)
        ' Adding the same name again in another case throws.
        Assert.ThrowsAny(Of Exception)(Function() Witze.AddSprache("english"))
        Assert.Equal(1, Witze.AddSprache("Klingonisch"))
        ' An unknown name is kept as given, and the lookup ignores case and surrounding spaces.
        Assert.Equal(1, Witze.IndexOfSprache(" klingonisch "))

        Witze.Sprachen(0).AddWitz("a", 5, False)
        Witze.Sprachen(0).AddWitz("b", 6, False)
        Witze.Sprachen(1).AddWitz("c", 7, False)
        ' An index past the end is ignored; then removing index 1 deletes ID 6.
        Witze.Sprachen(0).RemoveWitz(5)
        Witze.Sprachen(0).RemoveWitz(1)
        ' Removing a language records its jokes' IDs (7), and a second call with no index 1
        ' changes nothing.
        Witze.RemoveSprache(1)
        Witze.RemoveSprache(1)
        Assert.Equal({"English"}, Witze.Sprachen.Select(Function(s) s.Name))
        Assert.Equal({6L, 7L}, Witze.Gelöschte)
    End Sub

    <Fact>
    Public Sub NeuerKeyIsNeitherInUseNorDeleted()
        Dim Witze As New clsWitz(IO.Path.Combine(NeuerOrdner(), "Joke.txt"), "")
        Dim Sprache As clsWitzSprache = Witze.Sprachen(Witze.AddSprache("English"))
        ' Twenty generated IDs; after one is removed, the nineteen in use plus the deleted one
        ' must be twenty distinct values.
        For i As Integer = 1 To 20
            Sprache.AddWitz()
        Next
        Sprache.RemoveWitz(0)
        Dim Keys As New List(Of Long)(Sprache.Witze.Select(Function(w) w.ID))
        Keys.AddRange(Witze.Gelöschte)
        Assert.Equal(20, Keys.Distinct().Count())
    End Sub

    <Fact>
    Public Sub SpeicherungPfadeReadsOldFormatAndVersion3()
        Dim Programm As String = NeuerOrdner()
        Dim Ordner As String = IO.Path.Combine(Programm, "Daten")
        Dim Ini As String = IO.Path.Combine(Programm, "SpeicherOrt.ini")
        ' The folder after the current user's name is the one picked; the other user's entry must
        ' survive a save.
        IO.File.WriteAllLines(Ini, {"3", "a@b.c", "", "Jemand", "/anderswo", Environment.UserName, Ordner})

        Dim Pfade As New clsSpeicherungPfade(False, Programm, IO.Path.Combine(Programm, "Standard"))
        ' A trailing "/" is added, and the folder is created.
        Assert.Equal(Ordner & "/", Pfade.Speicherungen)
        Assert.True(IO.Directory.Exists(Ordner))
        Pfade.Speichern()
        Assert.Equal({"3", "a@b.c", "", "Jemand", "/anderswo", Environment.UserName, Ordner & "/"}, IO.File.ReadAllLines(Ini))

        ' In portable mode the program folder itself is used.
        Assert.Equal(Programm & "/", New clsSpeicherungPfade(True, Programm, "").Speicherungen)

        ' The old format has no version number and three lines a record; the joke file comes
        ' along from the record's third line.
        Dim Alt As String = IO.Path.Combine(Programm, "Alt")
        IO.Directory.CreateDirectory(Alt)
        IO.File.WriteAllText(IO.Path.Combine(Alt, "Joke.txt"), "3")
        ' The current user's record ends with Alt, so Alt's Joke.txt is copied into the chosen
        ' folder.
        IO.File.WriteAllLines(Ini, {"Speicherorte", "Jemand", "/anderswo/", "/alt/", Environment.UserName, Ordner & "/", Alt & "/"})
        Assert.Equal(Ordner & "/", New clsSpeicherungPfade(False, Programm, IO.Path.Combine(Programm, "Standard")).Speicherungen)
        Assert.True(IO.File.Exists(IO.Path.Combine(Ordner, "Joke.txt")))
    End Sub

    <Fact>
    Public Sub TextHelpers()
        ' A lone LF and a lone CR each become CrLf, and an existing CrLf stays single.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c" & vbCrLf & "d", NormalizeNewline("a" & vbLf & "b" & vbCr & "c" & vbCrLf & "d"))
        Dim Witze As New clsWitz("", "")
        ' Runs of spaces shrink to one space, a trailing space is kept, and tabs are left alone.
        Assert.Equal("a b c ", Witze.NurEinLeer("a   b c  "))
        Assert.Equal("a" & vbTab & vbTab & "b", Witze.NurEinLeer("a" & vbTab & vbTab & "b"))
    End Sub
End Class
