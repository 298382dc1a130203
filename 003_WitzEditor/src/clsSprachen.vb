''' <summary>
''' Holds the editor's languages as a growable array, each with a lowercase English key, two
''' adjective forms, an icon name and a list of special characters bound to a shortcut key and
''' modifier. The constructor loads every .spc file from the given folder, then adds those from the
''' StandardSprachen folder under the application path not yet present, and falls back to seven
''' built-in languages when nothing loaded. Speichern clears the folder's .spc files and rewrites
''' each entry, except entries identical to their standard file. A .spc file holds a version line,
''' both adjectives, the icon, then two lines per character in version 1 or three in version 2.
''' </summary>
Friend Class clsSprachen


    ''' <summary>
    ''' Nothing while empty; every add grows it by one with ReDim Preserve, and Count treats Nothing
    ''' as zero.
    ''' </summary>
    Friend Sprache() As clsSprache

    ''' <summary>
    ''' Speichern joins this path directly to the file name, so it needs a trailing separator for
    ''' written files to land inside the folder.
    ''' </summary>
    Friend Ordner As String

    Public ReadOnly Property Count() As Int16
        Get
            If Sprache Is Nothing Then
                Return 0
            Else
                Return Sprache.Length
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the existing entry when Name already matches a key case-insensitively, so repeated
    ''' calls never add duplicates for the same key.
    ''' </summary>
    Public Function AddSprache(ByVal Name As String) As clsSprache
        If IndexOf(Name) = -1 Then
            ' Back-translation maps a possibly translated name to its key; a result such as
            ' SprlngFrench becomes french once the six-character prefix is cut.
            Dim EnglishName As String = Übersetzen.RückÜbersetzen("Sprlng" & Name)
            If EnglishName.Length >= 6 Then EnglishName = EnglishName.Substring(6)

            ' An empty back-translation makes the raw Name argument the key instead.
            If EnglishName <> "" Then
                ' The derived key may differ from Name and already exist, in which case that entry
                ' is returned.
                If IndexOf(EnglishName) = -1 Then
                    ' The bound Count gives Count+1 elements; afterwards Count is the new length,
                    ' so Count-1 is the new slot.
                    ReDim Preserve Sprache(Count)
                    Sprache(Count - 1) = New clsSprache
                    Sprache(Count - 1).EnglishName = EnglishName.ToLower

                    ' Default adjectives come from the display Name: a Name of Deutsch gives
                    ' deutsche and Deutsches.
                    Sprache(Count - 1).AdjektivE = Sprache(Count - 1).Name.Trim(" "c).ToLower & "e"
                    Sprache(Count - 1).AdjektivEs = Sprache(Count - 1).Name.Trim(" "c).Substring(0, 1).ToUpper & Sprache(Count - 1).Name.Trim(" "c).Substring(1).ToLower & "es"


                    Return Sprache(Count - 1)
                Else
                    Return Sprache(IndexOf(EnglishName))
                End If
            Else
                ReDim Preserve Sprache(Count)
                Sprache(Count - 1) = New clsSprache
                Sprache(Count - 1).EnglishName = Name.ToLower

                Sprache(Count - 1).AdjektivE = Sprache(Count - 1).Name.Trim(" "c).ToLower & "e"

                ' An empty argument gets an empty AdjektivEs, since the capitalised form needs a
                ' first character.
                If Name <> "" Then
                    Sprache(Count - 1).AdjektivEs = Sprache(Count - 1).Name.Trim(" "c).Substring(0, 1).ToUpper & Sprache(Count - 1).Name.Trim(" "c).Substring(1).ToLower & "es"
                Else
                    Sprache(Count - 1).AdjektivEs = ""
                End If


                Return Sprache(Count - 1)
            End If
        Else
            Return Sprache(IndexOf(Name))
        End If
    End Function

    ''' <summary>
    ''' Shifts later entries down one and shrinks the array; with Count 3 and Index 0, slots 1 and 2
    ''' move to 0 and 1 and the bound becomes 1. Removing the only entry leaves an empty array, for
    ''' which Count is 0.
    ''' </summary>
    Public Sub DeleteSprache(ByVal Index As Int16)
        If Index < Count Then
            For i As Int16 = Index To Count - 2
                Sprache(i) = Sprache(i + 1)
            Next
            ReDim Preserve Sprache(Count - 2)
        End If
    End Sub

    ''' <summary>
    ''' Case-insensitive match on the key; -1 when absent.
    ''' </summary>
    Public Function IndexOf(ByVal EnglishName As String) As Int16
        For i As Int16 = 0 To Count - 1
            If Sprache(i).EnglishName.ToLower = EnglishName.ToLower Then Return i
        Next
        Return -1
    End Function

    Public Sub Speichern()
        Try
            Dim sr As IO.StreamReader
            Dim Version As String
            Dim sw As IO.StreamWriter
            IO.Directory.CreateDirectory(Ordner)
            ' Old files are deleted first so removed languages vanish; a file that cannot be
            ' deleted is skipped silently.
            For Each Datei As String In IO.Directory.GetFiles(Ordner, "*.spc", IO.SearchOption.TopDirectoryOnly)
                Try
                    IO.File.Delete(Datei)
                Catch
                End Try
            Next Datei

            sw = Nothing
            Dim i As Int16

            For i = 0 To Count - 1

                ' An entry with a standard file is compared line by line; any difference jumps to
                ' Erstellen to write it out.
                If IO.File.Exists(Application.StartupPath & "/StandardSprachen/" & Sprache(i).EnglishName & ".spc") Then
                    sr = New IO.StreamReader(Application.StartupPath & "/StandardSprachen/" & Sprache(i).EnglishName & ".spc", System.Text.Encoding.UTF8, True)

                    ' The version decides whether each character has a modifier line.
                    Version = sr.ReadLine

                    If sr.ReadLine <> Sprache(i).aAdjektivE Then GoTo Erstellen

                    If sr.ReadLine <> Sprache(i).aAdjektivEs Then GoTo Erstellen

                    If sr.ReadLine <> Sprache(i).Icon Then GoTo Erstellen

                    Dim ii As Int16 = 0
                    While sr.Peek <> -1

                        ' A standard file with more characters than the entry also forces a
                        ' rewrite.
                        If ii >= Sprache(i).Sonderzeichen.Count Then GoTo Erstellen

                        If sr.ReadLine <> Sprache(i).Sonderzeichen(ii).Sonderzeichen Then GoTo Erstellen

                        If sr.ReadLine <> Sprache(i).Sonderzeichen(ii).Shortcut Then GoTo Erstellen

                        If CInt(Version) >= 2 Then
                            If sr.ReadLine <> Sprache(i).Sonderzeichen(ii).Control Then GoTo Erstellen
                        Else
                            ' Version 1 files carry no modifier, so they match only when the entry
                            ' uses Strg, the same default the constructor assigns when reading
                            ' them.
                            If Sprache(i).Sonderzeichen(ii).Control <> eTasten.Strg Then GoTo Erstellen
                        End If

                        ii += 1
                    End While
                    sr.Close()
                    ' Only an exact match with equal character counts skips writing; the entry
                    ' then reloads from the standard folder. Fewer characters in the file fall
                    ' through to Erstellen.
                    If Sprache(i).Sonderzeichen.Count = ii Then Continue For
                End If
Erstellen:
                If sr IsNot Nothing Then sr.Close()

                Try
                    ' Overwrites in UTF-8 and always writes format version 2.
                    sw = New IO.StreamWriter(Ordner & Sprache(i).EnglishName & ".spc", False, System.Text.Encoding.UTF8)

                    sw.WriteLine(2)
                    sw.WriteLine(Sprache(i).aAdjektivE)
                    sw.WriteLine(Sprache(i).aAdjektivEs)
                    sw.WriteLine(Sprache(i).Icon)

                    Dim ii As Int16

                    For ii = 0 To Sprache(i).Sonderzeichen.Count - 1
                        sw.WriteLine(Sprache(i).Sonderzeichen(ii).Sonderzeichen)
                        sw.WriteLine(Sprache(i).Sonderzeichen(ii).Shortcut)
                        sw.WriteLine(Sprache(i).Sonderzeichen(ii).Control)
                    Next
                Catch ex As Exception
                    ' A failure for one language is reported and the loop moves on to the next.
                    MessageBox.Show(Übersetzen.Übersetze("Fehler", ex.Message), Übersetzen.Übersetze("msgWitzeditor"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    If sw IsNot Nothing Then sw.Close()
                End Try
            Next
        Catch ex As Exception
            MessageBox.Show(Übersetzen.Übersetze("Fehler", ex.Message), Übersetzen.Übersetze("msgWitzeditor"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The user folder is read before the standard folder, so a user file overrides a standard file
    ''' with the same name.
    ''' </summary>
    Public Sub New(ByVal Ordner As String)
        Me.Ordner = Ordner


        Dim s As IO.StreamReader = Nothing
        Sprache = Nothing

        IO.Directory.CreateDirectory(Ordner)

        Dim sp As clsSprache
        Dim Version As String

        For Each Datei As String In IO.Directory.GetFiles(Ordner, "*.spc", IO.SearchOption.TopDirectoryOnly)
            Try
                ' The file name is passed through AddSprache, so it may be mapped via
                ' back-translation or reuse an existing entry.
                sp = AddSprache(IO.Path.GetFileNameWithoutExtension(Datei))
                s = New IO.StreamReader(Datei, System.Text.Encoding.UTF8, True)
                Version = s.ReadLine
                sp.AdjektivE = s.ReadLine
                sp.AdjektivEs = s.ReadLine
                sp.Icon = s.ReadLine

                While s.Peek <> -1
                    If (CInt(Version) >= 2) Then
                        ' Arguments are read left to right: character, shortcut, then modifier
                        ' line.
                        sp.Sonderzeichen.Add(s.ReadLine, s.ReadLine, CType(s.ReadLine, eTasten))
                    Else
                        sp.Sonderzeichen.Add(s.ReadLine, s.ReadLine, eTasten.Strg)
                    End If
                End While
            Catch ex As Exception
            Finally
                If s IsNot Nothing Then s.Close()
            End Try
        Next

        If IO.Directory.Exists(Application.StartupPath & "/StandardSprachen/") Then
            For Each Datei As String In IO.Directory.GetFiles(Application.StartupPath & "/StandardSprachen/", "*.spc", IO.SearchOption.TopDirectoryOnly)
                Try
                    ' Standard languages are loaded only when no user file already supplied that
                    ' key.
                    If Me.IndexOf(IO.Path.GetFileNameWithoutExtension(Datei)) = -1 Then
                        sp = AddSprache(IO.Path.GetFileNameWithoutExtension(Datei))
                        s = New IO.StreamReader(Datei, System.Text.Encoding.UTF8, True)
                        Version = s.ReadLine
                        sp.AdjektivE = s.ReadLine
                        sp.AdjektivEs = s.ReadLine
                        sp.Icon = s.ReadLine

                        While s.Peek <> -1
                            If (CInt(Version) >= 2) Then
                                sp.Sonderzeichen.Add(s.ReadLine, s.ReadLine, CType(s.ReadLine, eTasten))
                            Else
                                sp.Sonderzeichen.Add(s.ReadLine, s.ReadLine, eTasten.Strg)
                            End If
                        End While
                    End If
                Catch ex As Exception
                Finally
                    If s IsNot Nothing Then s.Close()
                End Try
            Next
        End If

        ' Defaults apply only when both folders yielded nothing; Latin has no icon.
        If Count = 0 Then
            AddSprache("English").Icon = "England"
            AddSprache("French").Icon = "France"
            AddSprache("Latin").Icon = ""
            AddSprache("Turkish").Icon = "Turkey"
            AddSprache("Spanish").Icon = "Spain"
            AddSprache("Italian").Icon = "Italy"
            AddSprache("German").Icon = "Germany"
        End If

    End Sub

    ''' <summary>
    ''' Each entry is copied through clsSprache.Clone, so the copy's list can change without
    ''' touching this one. With Count 0 the copy gets an empty array, whose Count is also 0.
    ''' </summary>
    Public Function Clone() As clsSprachen
        Dim Cln As New clsSprachen

        Cln.Ordner = Ordner

        ReDim Cln.Sprache(Count - 1)

        For i As Int16 = 0 To Count - 1
            Cln.Sprache(i) = Sprache(i).Clone
        Next i

        Return Cln
    End Function

End Class

'Die Sprache beinhaltet verschiedene Worte und wird für das Auslesen von Sonderzeichen benötigt
Friend Class clsSprache
    ''' <summary>
    ''' EnglishName is the lookup key and the .spc file name; the a-prefixed fields are the stored
    ''' adjective values that Speichern writes and compares.
    ''' </summary>
    Friend EnglishName As String
    Friend aAdjektivE, aAdjektivEs As String
    Friend Icon As String

    Friend Sonderzeichen As New clsSonderzeichen

    ''' <summary>
    ''' Translates Sprlng plus the key and drops the six-character prefix; when the translation
    ''' yields the key unchanged and the program language is German or English, the first letter is
    ''' capitalised, e.g. french becomes French.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Dim n As String = Übersetzen.Übersetze("Sprlng" & EnglishName)
            If n.Length >= 6 Then n = n.Substring(6)
            If (n = EnglishName) AndAlso n.Length > 0 Then
                If (Einstellungen.mdlSprache.ProgrammSprache.ToLower = "german" OrElse Einstellungen.mdlSprache.ProgrammSprache.ToLower = "english") Then n = Char.ToUpper(n(0)) & n.Substring(1)
            End If
            Return n
        End Get
    End Property

    ''' <summary>
    ''' The stored adjective is returned only under a German or Bavarian interface; other languages
    ''' get the display Name.
    ''' </summary>
    Public Property AdjektivE() As String
        Get
            If (Einstellungen.mdlSprache.ProgrammSprache.ToLower = "german" OrElse Einstellungen.mdlSprache.ProgrammSprache.ToLower = "bavarian") Then
                Return aAdjektivE
            Else
                Return Name
            End If
        End Get
        Set(ByVal value As String)
            aAdjektivE = value
        End Set
    End Property

    Public Property AdjektivEs() As String
        Get
            If (Einstellungen.mdlSprache.ProgrammSprache.ToLower = "german" OrElse Einstellungen.mdlSprache.ProgrammSprache.ToLower = "bavarian") Then
                Return aAdjektivEs
            Else
                Return Name
            End If
        End Get
        Set(ByVal value As String)
            aAdjektivEs = value
        End Set
    End Property

    Public Function Clone() As clsSprache
        Dim Cln As New clsSprache

        Cln.EnglishName = EnglishName
        Cln.aAdjektivE = aAdjektivE
        Cln.aAdjektivEs = aAdjektivEs
        Cln.Icon = Icon

        ' The character list is cloned separately so the copy does not share the list object.
        Cln.Sonderzeichen = Sonderzeichen.Clone

        Return Cln
    End Function
End Class

Friend Class clsSonderzeichen
    ''' <summary>
    ''' Nothing until the first Add and again after Clear; Count treats Nothing as zero.
    ''' </summary>
    Dim sSonderzeichen() As clsEinSonderzeichen

    Default Public Property Sonderzeichen(ByVal Index As Int16) As clsEinSonderzeichen
        Get
            Return sSonderzeichen(Index)
        End Get
        Set(ByVal value As clsEinSonderzeichen)
            sSonderzeichen(Index) = value
        End Set
    End Property

    Public ReadOnly Property Count() As Int16
        Get
            If sSonderzeichen Is Nothing Then
                Return 0
            Else
                Return sSonderzeichen.Length
            End If
        End Get
    End Property

    ''' <summary>
    ''' Appends without checking for duplicate characters or shortcuts, and always returns True.
    ''' </summary>
    Public Function Add(ByVal Sonderzeichen As Char, ByVal Shortcut As Char, ByVal Control As eTasten) As Boolean
        ReDim Preserve sSonderzeichen(Count)
        sSonderzeichen(Count - 1) = New clsEinSonderzeichen
        sSonderzeichen(Count - 1).Sonderzeichen = Sonderzeichen
        sSonderzeichen(Count - 1).Shortcut = Shortcut
        sSonderzeichen(Count - 1).Control = Control

        Return True
    End Function

    ''' <summary>
    ''' Needs at least one element; removing the last one leaves an empty array.
    ''' </summary>
    Public Sub Remove(ByVal Index As Int16)
        For i As Int16 = Index To sSonderzeichen.Length - 2
            sSonderzeichen(i) = sSonderzeichen(i + 1)
        Next

        ReDim Preserve sSonderzeichen(sSonderzeichen.Length - 2)
    End Sub

    Public Sub Clear()
        sSonderzeichen = Nothing
    End Sub

    Public Function IndexOfSonderzeichen(ByVal Sonderzeichen As Char) As Integer
        For i As Integer = 0 To Count - 1
            If Sonderzeichen = sSonderzeichen(i).Sonderzeichen Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Both shortcut and modifier must match, so one letter can map to different characters under
    ''' different modifiers.
    ''' </summary>
    Public Function IndexOfShortCut(ByVal Shortcut As Char, ByVal Control As eTasten) As Integer
        For i As Integer = 0 To Count - 1
            If Shortcut = sSonderzeichen(i).Shortcut AndAlso Control = sSonderzeichen(i).Control Then Return i
        Next

        Return -1
    End Function

    Public Function Clone() As clsSonderzeichen
        Dim cSonderzeichen As New clsSonderzeichen

        If sSonderzeichen IsNot Nothing Then
            ' Array.Clone is shallow: the new array holds the same clsEinSonderzeichen objects, so
            ' field changes show in both lists while Add, Remove or the setter affect only one.
            cSonderzeichen.sSonderzeichen = sSonderzeichen.Clone
        End If

        Return cSonderzeichen
    End Function
End Class

''' <summary>
''' One special character, the key that inserts it and the modifier that must be held with that key.
''' </summary>
Friend Class clsEinSonderzeichen
    Friend Sonderzeichen As Char
    Friend Shortcut As Char
    Friend Control As eTasten
End Class
