''' <summary>
''' What frmWitzeditor, frmSuchen and clsSprachen share: the translation, the special characters of
''' the selected joke language and the text box that gets them.
''' </summary>
Friend Module mdlWitzEditor
    Friend Übersetzen As dllSprache.clsÜbersetzen
    Friend Sonderzeichen As clsSonderzeichen
    ''' <summary>
    ''' The text box that last got the focus: txtWitz or frmSuchen's txtSuchWort.
    ''' </summary>
    Friend AusgewählteTextBox As TextBox

    ''' <summary>
    ''' The modifier held with a shortcut, stored as a number in .spc files; format-1 files mean Strg.
    ''' </summary>
    Friend Enum eTasten
        Strg = 1
        Alt = 2
    End Enum

    ''' <summary>
    ''' When the key, with Strg or Alt held (Shift gives the capital letter), is a shortcut of
    ''' Sonderzeichen, its character replaces the selection of AusgewählteTextBox and the key goes
    ''' no further.
    ''' </summary>
    Friend Sub SonderzeichenEinfügen(ByVal e As KeyEventArgs)
        If e.Control = e.Alt OrElse AusgewählteTextBox Is Nothing Then Exit Sub
        Dim Shortcut As Char = ChrW(e.KeyCode)
        If Not e.Shift Then Shortcut = Char.ToLower(Shortcut)
        Dim Index As Integer = Sonderzeichen.IndexOfShortCut(Shortcut, If(e.Alt, eTasten.Alt, eTasten.Strg))
        If Index > -1 Then
            AusgewählteTextBox.SelectedText = Sonderzeichen(Index).Sonderzeichen
            e.SuppressKeyPress = True
        End If
    End Sub
End Module

Namespace Einstellungen
    Friend Module mdlSprache
        ''' <summary>
        ''' The interface language, "German" when no other is loaded.
        ''' </summary>
        Friend ProgrammSprache As String
    End Module
End Namespace
