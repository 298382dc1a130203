''' <summary>
''' Works out the folder where the current user's data lives and keeps a table of users and their
''' folders. In non-portable mode the constructor reads SpeicherOrt.ini from the program folder. It
''' understands the current layout (version line, Email, a skipped line, then user/folder pairs) and
''' older ones. It falls back to StandardPfad when the user is not listed and creates the folder if
''' needed. Portable mode uses the program folder. Speichern rewrites the ini in the current layout,
''' with Speicherungen written for the current user.
''' </summary>
Public Class clsSpeicherungPfade
    Friend Email As String = String.Empty
    ''' <summary>
    ''' Benutzer and Ordner are parallel lists: entry i of Ordner belongs to user i, and Speichern
    ''' walks both by that shared index.
    ''' </summary>
    Friend Benutzer As New List(Of String)
    Friend Ordner As New List(Of String)
    Private Portable As Boolean
    Public Speicherungen As String
    Private ProgrammPfad As String

    Public Sub New(ByVal Portable As Boolean, ByVal ProgrammPfad As String, ByVal StandardPfad As String)
        Me.Portable = Portable
        Me.ProgrammPfad = ProgrammPfad

        If Not Portable Then
            'Speicherorte laden
            Dim benutzerfunden As Boolean = False
            Try
                If IO.File.Exists(ProgrammPfad & "/SpeicherOrt.ini") Then
                    Using sr As New IO.StreamReader(ProgrammPfad & "/SpeicherOrt.ini")
                        Dim Version As Integer
                        ' A first line that is not an integer skips all parsing, so the user
                        ' counts as not found and StandardPfad is used.
                        If Integer.TryParse(sr.ReadLine, Version) Then
                            If Version >= 3 Then
                                Email = sr.ReadLine
                                sr.ReadLine() 'Abonnieren
                            End If
                            Do Until sr.Peek = -1
                                Benutzer.Add(sr.ReadLine)
                                Ordner.Add(sr.ReadLine)
                                ' If a user name occurs more than once, the last matching pair
                                ' wins.
                                If Benutzer(Benutzer.Count - 1) = Environment.UserName Then
                                    Speicherungen = Ordner(Ordner.Count - 1)
                                    benutzerfunden = True
                                End If
                            Loop
                        Else
                            Dim SpeicherungenNeu As String = ""
                            ' Versions 1 and 2 hold one folder plus a second path for the current
                            ' user. Version 0 holds user, folder and second-path triples, and the
                            ' second path of other users is read and dropped.
                            If Version <> 0 Then
                                Benutzer.Add(Environment.UserName)
                                Ordner.Add(sr.ReadLine)
                                Speicherungen = Ordner(Ordner.Count - 1)
                                SpeicherungenNeu = sr.ReadLine
                                benutzerfunden = True
                            Else
                                Do Until sr.Peek = -1
                                    Benutzer.Add(sr.ReadLine)
                                    Ordner.Add(sr.ReadLine)
                                    If Benutzer(Benutzer.Count - 1) = Environment.UserName Then
                                        Speicherungen = Ordner(Ordner.Count - 1)
                                        SpeicherungenNeu = sr.ReadLine
                                        benutzerfunden = True
                                    Else
                                        sr.ReadLine()
                                    End If
                                Loop
                            End If
                            Try
                                ' Joke.txt is copied from the second path into the user's folder,
                                ' overwriting any existing copy; any failure is ignored.
                                IO.File.Copy(SpeicherungenNeu & "Joke.txt", Speicherungen & "Joke.txt", True)
                            Catch
                            End Try
                        End If
                    End Using
                End If
            Catch
            End Try

            ' Read errors are swallowed above, so a user found before a failure keeps that folder.
            ' Otherwise the current user gets StandardPfad and a new table entry for Speichern.
            If Not benutzerfunden Then
                Speicherungen = StandardPfad
                Benutzer.Add(Environment.UserName)
                Ordner.Add(Speicherungen)
            End If

            If Not IO.Directory.Exists(Speicherungen) Then
                Try
                    IO.Directory.CreateDirectory(Speicherungen)
                Catch
                    ' If the chosen folder cannot be created, StandardPfad is tried; a second
                    ' failure is ignored.
                    Speicherungen = StandardPfad
                    Try
                        IO.Directory.CreateDirectory(Speicherungen)
                    Catch
                    End Try
                End Try
            End If
        Else
            Speicherungen = ProgrammPfad & "/"
        End If
        ' An empty or bare-slash result falls back to the program folder.
        If Speicherungen Is Nothing OrElse Speicherungen = "" OrElse Speicherungen = "/" Then Speicherungen = ProgrammPfad
        ' With the next step, C:\Witze becomes C:/Witze/.
        Speicherungen = Speicherungen.Replace("\"c, "/"c)
        If Not Speicherungen.EndsWith("/") Then
            Speicherungen &= "/"
        End If
    End Sub
    Public Sub Speichern()
        'Speicherorte speichern
        If Not Portable Then
            Try
                Using sw As New IO.StreamWriter(ProgrammPfad & "/SpeicherOrt.ini", False)
                    ' Always writes the version-3 layout, so older files are converted on save;
                    ' the empty line fills the slot the reader skips after Email.
                    sw.WriteLine(3)
                    sw.WriteLine(Email)
                    sw.WriteLine("")
                    For i As Integer = 0 To Ordner.Count - 1
                        sw.WriteLine(Benutzer(i))
                        If Benutzer(i) = Environment.UserName Then
                            sw.WriteLine(Speicherungen)
                        Else
                            sw.WriteLine(Ordner(i))
                        End If

                    Next
                End Using
            Catch ex As Exception
                ' Errors are shown to the user, as in clsWitz.Speichern.
                MessageBox.Show("Fehler: " & ex.Message)
            End Try
        End If
    End Sub
End Class
