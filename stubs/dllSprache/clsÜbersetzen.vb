''' <summary>
''' Replacement for the maker's separate translation library dllSprache, which is not part of this
''' repository: only the members that the suite calls. A table is text of Key=Value lines; a
''' language file is SprachenPfad/&lt;Sprache&gt;.txt in that form. Keys are found ignoring case.
''' </summary>
Public Class clsÜbersetzen
    Public SprachenPfad As String
    Private Standard As Dictionary(Of String, String)
    Private Geladen As New Dictionary(Of String, String)

    Public Sub New(ByVal SprachenPfad As String, ByVal Standard As String)
        Me.SprachenPfad = SprachenPfad
        Me.Standard = Lesen(Standard)
    End Sub

    Private Shared Function Lesen(ByVal Inhalt As String) As Dictionary(Of String, String)
        Dim Tabelle As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Zeile As String In If(Inhalt, "").Split({ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            Dim Gleich As Integer = Zeile.IndexOf("="c)
            If Gleich > 0 Then Tabelle(Zeile.Substring(0, Gleich)) = Zeile.Substring(Gleich + 1)
        Next
        Return Tabelle
    End Function

    Private Function Datei(ByVal Sprache As String) As String
        Return IO.Path.Combine(SprachenPfad, Sprache & ".txt")
    End Function

    Public Sub Load(ByVal Sprache As String)
        Load(Sprache, IO.File.ReadAllText(Datei(Sprache), System.Text.Encoding.UTF8))
    End Sub

    Public Sub Load(ByVal Sprache As String, ByVal Inhalt As String)
        Geladen = Lesen(Inhalt)
    End Sub

    ''' <summary>
    ''' The value from the loaded language, else from the standard table, else the key itself;
    ''' {0}, {1}, ... are filled with the parameters.
    ''' </summary>
    Public Function Übersetze(ByVal Key As String, ByVal ParamArray parameters() As Object) As String
        Dim Text As String = Nothing
        If Not Geladen.TryGetValue(Key, Text) AndAlso Not Standard.TryGetValue(Key, Text) Then Text = Key
        For i As Integer = 0 To parameters.Length - 1
            Text = Text.Replace("{" & i & "}", CStr(parameters(i)))
        Next
        Return Text
    End Function

    ''' <summary>
    ''' The key whose value is Text, in the loaded language first, else Standard.
    ''' </summary>
    Public Function RückÜbersetzen(ByVal Text As String, Optional ByVal Standard As String = "") As String
        For Each Tabelle As Dictionary(Of String, String) In {Geladen, Me.Standard}
            For Each Paar As KeyValuePair(Of String, String) In Tabelle
                If String.Equals(Paar.Value, Text, StringComparison.OrdinalIgnoreCase) Then Return Paar.Key
            Next
        Next
        Return Standard
    End Function

    ''' <summary>
    ''' The language name when a file for it is in SprachenPfad, else "".
    ''' </summary>
    Public Function ÜberprüfeSprache(ByVal Sprache As String) As String
        If String.IsNullOrEmpty(Sprache) OrElse Not IO.File.Exists(Datei(Sprache)) Then Return ""
        Return Sprache
    End Function

    ''' <summary>
    ''' Sets the Text of the control and of all controls inside it from their Tag: "Key", or
    ''' "a,b,Key" for Übersetze(Key, a, b). A control with no Tag keeps its text.
    ''' </summary>
    Public Sub ÜbersetzeControl(ByVal Control As Control)
        Dim Tag As String = TryCast(Control.Tag, String)
        If Not String.IsNullOrEmpty(Tag) Then
            Dim Teile() As String = Tag.Split(","c)
            Control.Text = Übersetze(Teile(Teile.Length - 1), Teile.Take(Teile.Length - 1).ToArray())
        End If
        For Each Kind As Control In Control.Controls
            ÜbersetzeControl(Kind)
        Next
    End Sub
End Class
