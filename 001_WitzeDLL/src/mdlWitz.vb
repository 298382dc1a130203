' Shares the icon and language resources, and a line-break helper.
Option Strict On
Public Module mdlWitz
    Public WitzIcon As Icon = My.Resources.witzsvg
    Public German As String = My.Resources.German
    Public English As String = My.Resources.English
    Public Function NormalizeNewline(ByVal Text As String) As String
        ' Turns CRLF, lone LF and lone CR all into CRLF.
        Return Text.Replace(Chr(13) & Chr(10), Chr(10)).Replace(Chr(10), Chr(13)).Replace(Chr(13), Chr(13) & Chr(10))
    End Function
End Module
