''' <summary>
''' Holds jokes grouped into named languages, each joke with a numeric ID and an adult flag, plus
''' the IDs of deleted jokes. Öffnen reads either the current format, which starts with the digit 3
''' and keeps IDs, flags and the deleted list, or an older ID-less format whose jokes get fresh keys
''' from NeuerKey. Speichern writes the current format or either older variant. WitzeHinzufügen
''' merges another collection, skipping IDs in Gelöschte and jokes that match by ID or by
''' space-normalized text. RemoveSprache and clsWitzSprache.RemoveWitz add IDs to Gelöschte so that
''' merges skip them.
''' </summary>
Public Class clsWitz
    Public Sprachen As New List(Of clsWitzSprache)
    ''' <summary>
    ''' Loaded with the German resource; converts language names for the older formats and derives
    ''' new names in AddSprache.
    ''' </summary>
    Private DeutschÜbersetzen As dllSprache.clsÜbersetzen
    ''' <summary>
    ''' Starts empty, so GetUpperBound(0) is -1 and ReDim Preserve to upper bound + 1 puts the first
    ''' ID at index 0.
    ''' </summary>
    Public Gelöschte() As Long = {}

    ''' <summary>
    ''' Any error from Öffnen, including the missing-file exception, is swallowed, leaving Sprachen
    ''' empty or partly filled.
    ''' </summary>
    Public Sub New(ByVal Datei As String, ByVal SprachenPfad As String)
        DeutschÜbersetzen = New dllSprache.clsÜbersetzen(SprachenPfad, "")
        DeutschÜbersetzen.Load("German", My.Resources.German)
        'Witze laden
        Try
            Öffnen(Datei)
        Catch
        End Try
    End Sub
    Public Sub Öffnen(ByVal Filename As String)
        'Witze laden
        If IO.File.Exists(Filename) Then
            ' The reader detects a byte order mark, such as the UTF-8 one Speichern writes, so the
            ' first Read returns the first text character.
            Dim sr As New IO.StreamReader(Filename, True)
            Try
                Dim Zeichen As String = ChrW(sr.Read)
                ' Only the current format starts with a digit, because Speichern writes 3 before
                ' the first ::: section.
                If IsNumeric(Zeichen) Then
                    Dim teiler() As String = {":::"}
                    Dim Text() As String = sr.ReadToEnd.Split(teiler, StringSplitOptions.RemoveEmptyEntries)
                    Dim teile() As String
                    Dim i As Integer
                    Dim j As Integer
                    Dim erw As Boolean
                    Dim Markierung As Integer
                    Dim Neu As Integer
                    Sprachen.Capacity = Text.Length
                    ' Parts split on ChrW(0): part 0 is the section name, then joke text and ID
                    ' alternate, so Deutsch, text, 17 gives one joke with ID 17 at indices 1 and
                    ' 2.
                    teiler(0) = ChrW(0)
                    For i = 0 To Text.GetUpperBound(0)
                        teile = Text(i).Split(teiler, StringSplitOptions.RemoveEmptyEntries)
                        ' The gelöscht section uses the same pairing with a placeholder in the
                        ' text slot; only numeric IDs are kept.
                        If teile(0) = "gelöscht" Then
                            For j = 1 To teile.GetUpperBound(0) Step 2
                                If IsNumeric(teile(j + 1)) Then
                                    ReDim Preserve Gelöschte(Gelöschte.GetUpperBound(0) + 1)
                                    Gelöschte(Gelöschte.GetUpperBound(0)) = CLng(teile(j + 1))
                                End If
                            Next
                        Else
                            Sprachen.Add(New clsWitzSprache)
                            Neu = Sprachen.Count - 1
                            ' (Length - 1) \ 2 counts the text/ID pairs, e.g. 5 parts give 2
                            ' jokes.
                            Sprachen(Neu).Witze.Capacity = (teile.Length - 1) \ 2
                            For j = 1 To teile.Length - 1 Step 2
                                teile(j) = NormalizeNewline(teile(j))
                                ' The flag follows the last ChrW(31): E marks an adult joke, and
                                ' the marker and flag are cut from the text. Text without a marker
                                ' is kept whole and is not adult.
                                Markierung = teile(j).LastIndexOf(ChrW(31))
                                If Markierung > -1 AndAlso Markierung + 1 < teile(j).Length Then
                                    erw = teile(j)(Markierung + 1) = "E"c
                                    teile(j) = teile(j).Substring(0, Markierung)
                                Else
                                    erw = False
                                End If
                                ' A non-numeric ID makes CLng throw, which leaves Öffnen after the
                                ' reader is closed.
                                Sprachen(Neu).Witze.Add(New clsEinWitz(teile(j), CLng(teile(j + 1)), erw))
                            Next
                            Sprachen(Neu).Name = teile(0)
                            Sprachen(Neu).WitzKlasse = Me
                        End If
                    Next
                Else
                    ' The format check consumed one character, so the file is reopened to read
                    ' from its start.
                    sr.Close()
                    sr = New IO.StreamReader(Filename, True)
                    Dim teiler() As String = {":::"}
                    Dim Text() As String = sr.ReadToEnd.Split(teiler, StringSplitOptions.RemoveEmptyEntries)
                    Dim i As Integer
                    Dim j As Integer
                    Dim Text2() As String
                    Sprachen.Capacity = Text.Length
                    ' Older files use line breaks as separators when the first section has no
                    ' ChrW(0), otherwise ChrW(0). Jokes get fresh keys and no adult flag.
                    If Text(0).IndexOf(ChrW(0)) = -1 Then
                        teiler(0) = Environment.NewLine
                    Else
                        teiler(0) = ChrW(0)
                    End If
                    For i = 0 To Text.GetUpperBound(0)
                        ' Sprachen(i) refers to the language just added only if Sprachen was empty
                        ' beforehand, as it is when called from the constructor.
                        Sprachen.Add(New clsWitzSprache)
                        Text2 = Text(i).Split(teiler, StringSplitOptions.RemoveEmptyEntries)
                        Sprachen(i).Witze.Capacity = Text2.Length
                        For j = 1 To Text2.GetUpperBound(0)
                            Sprachen(i).Witze.Add(New clsEinWitz(NormalizeNewline(Text2(j)), NeuerKey, False))
                        Next
                        ' RückÜbersetzen is the counterpart of the Übersetze call in the
                        ' older-format branch of Speichern.
                        Sprachen(i).Name = DeutschÜbersetzen.RückÜbersetzen(Text2(0), Text2(0))
                        Sprachen(i).WitzKlasse = Me
                    Next
                End If
            Finally
                sr.Close()
            End Try
        Else
            Throw New Exception("Witzdatei nicht vorhanden!")
        End If
    End Sub
    Public Function IndexOfSprache(ByVal Sprache As String) As Integer
        ' Compares trimmed, lower-cased names; the first match wins and -1 means absent.
        Sprache = Sprache.Trim.ToLower
        For i As Integer = 0 To Sprachen.Count - 1
            If Sprachen(i).Name.Trim.ToLower = Sprache Then Return i
        Next
        Return -1
    End Function
    Public Sub WitzeHinzufügen(ByVal Witze As clsWitz)
        Dim ZuAddierendeSprache As Integer
        Dim Überprüfen() As String
        Dim Witz As String
        Dim Existiert As Boolean
        For i As Integer = 0 To Witze.Sprachen.Count - 1
            ' An unknown language is created through AddSprache, which throws if its derived name
            ' already exists.
            ZuAddierendeSprache = IndexOfSprache(Witze.Sprachen(i).Name)
            If ZuAddierendeSprache = -1 Then
                ZuAddierendeSprache = AddSprache(Witze.Sprachen(i).Name)
                For j As Integer = 0 To Witze.Sprachen(i).Witze.Count - 1
                    ' IDs in this collection's Gelöschte are skipped, so a merge does not bring
                    ' deleted jokes back.
                    If Array.IndexOf(Of Long)(Gelöschte, Witze.Sprachen(i).Witze(j).ID) = -1 Then
                        Sprachen(ZuAddierendeSprache).AddWitz(Witze.Sprachen(i).Witze(j).Witz, Witze.Sprachen(i).Witze(j).ID, Witze.Sprachen(i).Witze(j).ErwachsenenWitz)
                    End If
                Next
            Else
                ' Überprüfen snapshots the normalized texts present before merging, so incoming
                ' jokes are compared only with those, not with each other.
                ReDim Überprüfen(Sprachen(ZuAddierendeSprache).Witze.Count - 1)
                For j As Integer = 0 To Sprachen(ZuAddierendeSprache).Witze.Count - 1
                    Überprüfen(j) = NurEinLeer(Sprachen(ZuAddierendeSprache).Witze(j).Witz.Trim.ToLower)
                Next
                For j As Integer = 0 To Witze.Sprachen(i).Witze.Count - 1
                    If Array.IndexOf(Of Long)(Gelöschte, Witze.Sprachen(i).Witze(j).ID) = -1 Then
                        Existiert = False
                        Witz = NurEinLeer(Witze.Sprachen(i).Witze(j).Witz.Trim.ToLower)
                        For k As Integer = 0 To Überprüfen.GetUpperBound(0)
                            ' A match by ID or normalized text counts as existing; then only the
                            ' adult flag can change, and only from false to true.
                            If Witze.Sprachen(i).Witze(j).ID = Sprachen(ZuAddierendeSprache).Witze(k).ID OrElse Witz = Überprüfen(k) Then
                                If Witze.Sprachen(i).Witze(j).ErwachsenenWitz Then Sprachen(ZuAddierendeSprache).Witze(k).ErwachsenenWitz = True
                                Existiert = True
                                Exit For
                            End If
                        Next
                        If Not Existiert Then
                            Sprachen(ZuAddierendeSprache).AddWitz(Witze.Sprachen(i).Witze(j).Witz, Witze.Sprachen(i).Witze(j).ID, Witze.Sprachen(i).Witze(j).ErwachsenenWitz)
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    Public Function AddSprache(ByVal Sprache As String) As Integer
        'Name der Sprache errechnen und hinzufügen
        Dim Sprachname As String = DeutschÜbersetzen.RückÜbersetzen("Sprlng" & Sprache, "Sprlng" & Sprache)
        ' Sprlng is six characters, so Substring(6) strips it, e.g. SprlngEnglish becomes English.
        If Sprachname.Length >= 6 Then Sprachname = Sprachname.Substring(6)
        If IndexOfSprache(Sprachname) <> -1 Then
            Throw New Exception("Die Sprache ist bereits vorhanden.")
        ElseIf Sprachen.Count > Integer.MaxValue Then
            Throw New Exception("Die maximale Anzahl an Sprachen ist erreicht.")
        Else
            Sprachen.Add(New clsWitzSprache)
            Sprachen(Sprachen.Count - 1).Name = Sprachname
            Sprachen(Sprachen.Count - 1).WitzKlasse = Me
            Return Sprachen.Count - 1
        End If
    End Function
    Public Sub RemoveSprache(ByVal Sprache As Integer)
        If Sprache >= 0 AndAlso Sprache < Sprachen.Count Then
            ' Every ID of the removed language goes to Gelöschte first; an out-of-range index does
            ' nothing.
            For i As Integer = 0 To Sprachen(Sprache).Witze.Count - 1
                ReDim Preserve Gelöschte(Gelöschte.GetUpperBound(0) + 1)
                Gelöschte(Gelöschte.GetUpperBound(0)) = Sprachen(Sprache).Witze(i).ID
            Next
            Sprachen.RemoveAt(Sprache)
        End If
    End Sub
    Public Sub Speichern(ByVal DateiName As String, ByVal Version As Byte)
        Try
            Using sw As New IO.StreamWriter(DateiName, False, System.Text.Encoding.UTF8)
                If Version = 3 Then
                    sw.Write("3")
                    ' After the leading 3, NewLine is ChrW(0), so each WriteLine ends with the
                    ' separator Öffnen splits on.
                    sw.NewLine = ChrW(0)
                    For i As Integer = 0 To Sprachen.Count - 1
                        sw.WriteLine(":::" & Sprachen(i).Name)
                        For j As Integer = 0 To Sprachen(i).Witze.Count - 1
                            If Sprachen(i).Witze(j).Witz.Length > 0 Then
                                Dim Erw As String
                                If Sprachen(i).Witze(j).ErwachsenenWitz Then
                                    Erw = "E"
                                Else
                                    Erw = " "
                                End If
                                ' E or a space follows ChrW(31), matching the check in Öffnen;
                                ' empty jokes are not written.
                                sw.WriteLine(Sprachen(i).Witze(j).Witz & ChrW(31) & Erw)
                                sw.WriteLine(Sprachen(i).Witze(j).ID)
                            End If
                        Next
                    Next
                    sw.WriteLine(":::gelöscht")
                    For i As Integer = 0 To Gelöschte.GetUpperBound(0)
                        ' The x fills the text slot so the gelöscht section keeps the text/ID
                        ' pairing Öffnen expects.
                        sw.WriteLine("x")
                        sw.WriteLine(Gelöschte(i))
                    Next
                Else
                    ' Older formats store no IDs, adult flags or deleted list; version 1 separates
                    ' with line breaks, others with ChrW(0).
                    Dim Trenner As String
                    If Version = 1 Then
                        Trenner = Environment.NewLine
                    Else
                        Trenner = ChrW(0)
                    End If
                    Dim WitzString As String
                    For i As Integer = 0 To Sprachen.Count - 1
                        sw.Write(":::" & DeutschÜbersetzen.Übersetze(Sprachen(i).Name) & Trenner)
                        For j As Integer = 0 To Sprachen(i).Witze.Count - 1
                            If Version = 1 Then
                                ' A line break inside a joke would split it when reloaded, so CR
                                ' is removed and LF becomes a space.
                                WitzString = Sprachen(i).Witze(j).Witz.Replace(ChrW(13), String.Empty).Replace(ChrW(10), " "c)
                            Else
                                WitzString = Sprachen(i).Witze(j).Witz
                            End If
                            sw.Write(WitzString & Trenner)
                        Next
                    Next
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Fehler: " & ex.Message)
        End Try
    End Sub
    Public Function NurEinLeer(ByVal Text As String) As String
        ' Collapses each run of spaces to one: for a, three spaces, b, Leer = 1 and Leerzeichen =
        ' 3, giving a, space, b. Tabs are untouched.
        Dim Leer As Integer = Text.IndexOf(" "c)
        Dim Leerzeichen As Integer
        Do Until Leer = -1
            'Zählen, wie viele Leerzeichen hintereinander stehen.
            Leerzeichen = 1
            For i As Integer = Leer + 1 To Text.Length - 1
                If Not Text(i) = " "c Then Exit For
                Leerzeichen += 1
            Next
            If Leerzeichen > 1 Then
                'Mehr als ein Leerzeichen gefunden
                If Leer + Leerzeichen + 1 > Text.Length Then
                    Text = Text.Substring(0, Leer + 1)
                Else
                    Text = Text.Substring(0, Leer + 1) & Text.Substring(Leer + Leerzeichen)
                End If
            End If
            Leer = Text.IndexOf(" "c, Leer + 1)
        Loop
        Return Text
    End Function

    Public Function NeuerKey() As Long
        Dim r As New Random
        Dim existiert As Boolean
        Dim K As Long
        Do
            existiert = False
            ' Product of two values from 0 to Integer.MaxValue - 1, which fits in a Long; retried
            ' while in Gelöschte or used in any language.
            K = CLng(r.Next(0, Integer.MaxValue)) * r.Next(0, Integer.MaxValue)
            If Array.IndexOf(Gelöschte, K) = -1 Then
                For i As Integer = 0 To Sprachen.Count - 1
                    If Sprachen(i).IndexOfID(K) > -1 Then
                        existiert = True
                        Exit For
                    End If
                Next
            Else
                existiert = True
            End If
        Loop Until Not existiert
        Return K
    End Function
End Class
