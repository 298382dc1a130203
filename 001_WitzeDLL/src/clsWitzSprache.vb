''' <summary>
''' Holds one language's jokes and links back to the owning clsWitz through WitzKlasse. That owner
''' supplies fresh keys for AddWitz() and the Gelöschte list that RemoveWitz appends to. clsEinWitz
''' is the record for one joke.
''' </summary>
Public Class clsWitzSprache
    Public Name As String
    Public Witze As New List(Of clsEinWitz)
    Friend WitzKlasse As clsWitz
    ''' <summary>
    ''' Needs WitzKlasse set, as AddSprache and both loaders do.
    ''' </summary>
    Public Function AddWitz() As Integer
        ' The new joke is empty and not adult, with a key unused anywhere in the collection.
        Witze.Add(New clsEinWitz("", WitzKlasse.NeuerKey, False))
        Return Witze.Count - 1
    End Function
    Public Function IndexOfID(ByVal ID As Long) As Integer
        For i As Integer = 0 To Witze.Count - 1
            If Witze(i).ID = ID Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Adds without a duplicate check; a null text is stored as empty.
    ''' </summary>
    Public Function AddWitz(ByVal Witz As String, ByVal ID As Long, ByVal ErwachsenenWitz As Boolean) As Integer
        If Witz Is Nothing Then Witz = ""
        Witze.Add(New clsEinWitz(Witz, ID, ErwachsenenWitz))
        Return Witze.Count - 1
    End Function
    Public Function GetNichtErwachsenenWitz() As List(Of clsEinWitz)
        ' Returns the same joke objects, so changes made through the list also show in Witze.
        Dim Witzliste As New List(Of clsEinWitz)(Witze.Count)
        For i As Integer = 0 To Witze.Count - 1
            If Not Witze(i).ErwachsenenWitz Then Witzliste.Add(Witze(i))
        Next
        Return Witzliste
    End Function
    Public Sub RemoveWitz(ByVal Witz As Integer)
        If Witz >= 0 AndAlso Witz < Witze.Count Then
            ' The ID goes to the owner's Gelöschte so later merges skip it; an out-of-range index
            ' does nothing.
            ReDim Preserve WitzKlasse.Gelöschte(WitzKlasse.Gelöschte.GetUpperBound(0) + 1)
            WitzKlasse.Gelöschte(WitzKlasse.Gelöschte.GetUpperBound(0)) = Witze(Witz).ID
            Witze.RemoveAt(Witz)
        End If
    End Sub
End Class

Public Class clsEinWitz
    Public Witz As String
    Public ID As Long
    Public ErwachsenenWitz As Boolean
    Public Sub New(ByVal Witz As String, ByVal ID As Long, ByVal ErwachsenenWitz As Boolean)
        Me.Witz = Witz
        Me.ID = ID
        Me.ErwachsenenWitz = ErwachsenenWitz
    End Sub
End Class
