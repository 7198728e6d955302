'Namespace definieren

Option Strict On

Imports Microsoft.VisualBasic
Imports System.Collections.Generic

''' <summary>
''' Maps integer codes to fixed display texts in six lookup tables. All tables are filled once in
''' the constructor, and each getter turns an unknown code into a fallback text instead of throwing.
''' </summary>
Public Class clsAllgDictionaryFelder

#Region "Hier wird über Dictonary folgende HV-Work Daten abgelegt:"
    ' - BeArtText
    ' - VorschriebArtText (Anzeige im Obj-Modul - BN Fenster) -> Zahlscheine, Dauerauftrag
    ' - BeTypusText
    ' - BeWertstypusText
    ' - PoVarPostenText (Offene Posten)
#End Region

    'Eigentumsart BestandsEinheit
    Private BeArtText As New Dictionary(Of Integer, String)
    'Eigentumsart Bestandseinheit - Abkürzung
    Private BeArtTextAbkuerzungen As New Dictionary(Of Integer, String)
    'Vorschreibart - Zusatzinformation du den Auszeichnungsoptionen (Zahlscheine, Dauerauftrag)
    Private VorschrArtText As New Dictionary(Of Integer, String)
    'Eigentumstypus (Eigentümer, Mieter, ev. Hauptbestand, UMieter, Eig.o. Eig.m)
    Private BeTypusText As New Dictionary(Of Integer, String)
    'Wertsicherungstypus (Tol-Punkte, Richtwert, Index)
    Private BeWertsText As New Dictionary(Of Integer, String)
    'OP Postentypus - über Shift F7 OP anzeige. Im VZ-fenster im Vorschreib Posten enthalten
    Private PoVarPostenText As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Each Set method fills its table with Dictionary.Add, which throws on a duplicate key. The
    ''' methods are private and called only here, so each table is filled exactly once per instance.
    ''' </summary>
    Public Sub New()
        SetBeArtText()
        SetBeArtTextAbkuerzungen()
        SetVorschrArtText()
        SetBeTypusText()
        SetBeWertsText()
        SetPoVarPostenText()
    End Sub
    ''' <summary>
    ''' Each key is taken from BeArtText.Count before the Add, so the texts get consecutive keys 0
    ''' to 16 in the order written. Inserting or removing a line shifts every later key. The 99
    ''' entry uses an explicit key and must stay after the counted entries: at that point Count is
    ''' 17, so it cannot collide.
    ''' </summary>
    Private Sub SetBeArtText()
        ' 0
        BeArtText.Add(BeArtText.Count, "Wohnung")
        ' 1
        BeArtText.Add(BeArtText.Count, "Lokal")
        ' 2
        BeArtText.Add(BeArtText.Count, "Garage")
        ' 3
        BeArtText.Add(BeArtText.Count, "Abstellplatz")
        ' 4
        BeArtText.Add(BeArtText.Count, "Sonst.Einheit")
        ' 5
        BeArtText.Add(BeArtText.Count, "Garconiere")
        ' 6
        BeArtText.Add(BeArtText.Count, "Startwohnung")
        ' 7
        BeArtText.Add(BeArtText.Count, "Wohnplatz")
        ' 8
        BeArtText.Add(BeArtText.Count, "Büro")
        ' 9
        BeArtText.Add(BeArtText.Count, "Ordination")
        'NEUES EINHEITENART
        ' 10
        BeArtText.Add(BeArtText.Count, "Garage beheizt")
        ' 11
        BeArtText.Add(BeArtText.Count, "Garage nicht beheizt")
        ' 12
        BeArtText.Add(BeArtText.Count, "Einstellplatz überdacht")
        ' 13
        BeArtText.Add(BeArtText.Count, "Einstellplatz nicht überdacht")
        ' 14
        BeArtText.Add(BeArtText.Count, "Magazin")
        ' 15
        BeArtText.Add(BeArtText.Count, "Lager")
        ' 16
        BeArtText.Add(BeArtText.Count, "Halle")
        ' Wird momentan nicht angezeigt:
        BeArtText.Add(99, "INAKTIVE BESTANDSEINHEIT")
    End Sub

    ''' <summary>
    ''' An unknown code returns an empty string. For example, 17 gives "", while 99 gives the
    ''' inactive-unit text.
    ''' </summary>
    Public Function GetBeArtText(ByVal BeArtIndex As Integer) As String
        If Not BeArtText.ContainsKey(BeArtIndex) Then Return ""
        Return BeArtText.Item(BeArtIndex)
    End Function

    ''' <summary>
    ''' Keys here are written out explicitly and must match the BeArtText keys 0 to 16 by hand.
    ''' There is no abbreviation for 99, so GetBeArtTextAbkuerzungen(99) returns "".
    ''' </summary>
    Private Sub SetBeArtTextAbkuerzungen()
        ' 0
        BeArtTextAbkuerzungen.Add(0, "W")
        ' 1
        BeArtTextAbkuerzungen.Add(1, "L")
        ' 2
        BeArtTextAbkuerzungen.Add(2, "G")
        ' 3
        BeArtTextAbkuerzungen.Add(3, "A")
        ' 4
        BeArtTextAbkuerzungen.Add(4, "S")
        ' 5
        BeArtTextAbkuerzungen.Add(5, "Ga")
        ' 6
        BeArtTextAbkuerzungen.Add(6, "St")
        ' 7
        BeArtTextAbkuerzungen.Add(7, "Wp")
        ' 8
        BeArtTextAbkuerzungen.Add(8, "Bü")
        ' 9
        BeArtTextAbkuerzungen.Add(9, "Or")

        'NEUES EINHEITENART
        ' 10
        BeArtTextAbkuerzungen.Add(10, "Gb")
        ' 11
        BeArtTextAbkuerzungen.Add(11, "Gn")
        ' 12
        BeArtTextAbkuerzungen.Add(12, "Eü")
        ' 13
        BeArtTextAbkuerzungen.Add(13, "En")
        ' 14
        BeArtTextAbkuerzungen.Add(14, "M")
        ' 15
        BeArtTextAbkuerzungen.Add(15, "La")
        ' 16
        BeArtTextAbkuerzungen.Add(16, "Ha")

    End Sub

    Public Function GetBeArtTextAbkuerzungen(ByVal BeArtIndex As Integer) As String
        If Not BeArtTextAbkuerzungen.ContainsKey(BeArtIndex) Then Return ""
        Return BeArtTextAbkuerzungen.Item(BeArtIndex)
    End Function

    Private Sub SetVorschrArtText()
        ' Code 0 maps to an empty string, so GetVorschrArtText returns "" both for 0 and for any
        ' unknown code. A caller cannot tell these two cases apart.
        VorschrArtText.Add(0, "")

        'Umbenennung wegen Zahlscheinen (weniger missverständlich!)
        VorschrArtText.Add(1, "Zahlschein")

        VorschrArtText.Add(2, "Dauerauftr")
        VorschrArtText.Add(3, "Pers.büro")
        VorschrArtText.Add(4, "Einzug")
    End Sub

    Public Function GetVorschrArtText(ByVal BnVorschreibArtSymbol As Integer) As String
        If Not VorschrArtText.ContainsKey(BnVorschreibArtSymbol) Then Return ""
        Return VorschrArtText.Item(BnVorschreibArtSymbol)
    End Function

    Private Sub SetBeTypusText()
        BeTypusText.Add(0, "Mieter")
        BeTypusText.Add(1, "Eigentum")
        BeTypusText.Add(2, "HB")
        BeTypusText.Add(3, "UMieter")
        BeTypusText.Add(4, "Eig.o")
        BeTypusText.Add(5, "Eig.m")
        BeTypusText.Add(6, "Pacht")
    End Sub

    Public Function GetBeTypusText(ByVal BeTypus As Integer) As String
        If Not BeTypusText.ContainsKey(BeTypus) Then Return ""
        Return BeTypusText.Item(BeTypus)
    End Function

    Private Sub SetBeWertsText()
        ' Every Wertsicherung text starts with this prefix, so callers get the full label
        ' including "Werts. Variante: ".
        Dim sBasisText As String = "Werts. Variante: "

        BeWertsText.Add(0, sBasisText & "keine Wertsicherung")
        BeWertsText.Add(1, sBasisText & "Index wertgesicherter Miete")
        BeWertsText.Add(2, sBasisText & "Kat-Mietz.angehoben")
        BeWertsText.Add(3, sBasisText & "150 % Kat-Mietzins")
        BeWertsText.Add(4, sBasisText & "2/3 Kat-Mietzins")
        BeWertsText.Add(5, sBasisText & "Kat-Mietz.(nicht angeh.)")
        BeWertsText.Add(6, sBasisText & "derzeit keine Funktion")

        BeWertsText.Add(7, sBasisText & "Richtwert")
        BeWertsText.Add(8, sBasisText & "Tol-Punkte")
        BeWertsText.Add(9, sBasisText & "Wertsicherung m. Nachverr")
    End Sub

    Public Function GetBeWertsText(ByVal BeWertsTypus As Integer) As String
        ' Unlike most getters here, an unknown code falls back to entry 0 rather than "". For
        ' example, 12 returns "Werts. Variante: keine Wertsicherung".
        If Not BeWertsText.ContainsKey(BeWertsTypus) Then Return BeWertsText.Item(0)
        Return BeWertsText.Item(BeWertsTypus)
    End Function

    'Neue Begriffe für den OP-Postentypus
    Private Sub SetPoVarPostenText()
        ' Keys 0 to 22 are filled with no gaps. Keys 2 to 10 become "J01" to "J09", 11 to 13
        ' become "J10" to "J12", 14 to 16 become "Q01" to "Q03", and 17 to 22 become "H01" to
        ' "H06".
        PoVarPostenText.Add(0, "")
        PoVarPostenText.Add(1, "var")
        For i As Integer = 2 To 10
            PoVarPostenText.Add(i, "J0" & (i - 1).ToString)
        Next
        ' No leading zero is added here because i - 1 already has two digits. For example, i = 11
        ' gives "J10".
        For i As Integer = 11 To 13
            PoVarPostenText.Add(i, "J" & (i - 1).ToString)
        Next
        For i As Integer = 14 To 16
            PoVarPostenText.Add(i, "Q0" & (i - 13).ToString)
        Next
        For i As Integer = 17 To 22
            PoVarPostenText.Add(i, "H0" & (i - 16).ToString)
        Next

    End Sub

    Public Function GetPoVarPostenText(ByVal PoVarKz As Integer) As String
        ' An unknown code falls back to entry 0, which is "", so codes such as 23 or -1 display as
        ' empty.
        If Not PoVarPostenText.ContainsKey(PoVarKz) Then Return PoVarPostenText.Item(0)
        Return PoVarPostenText.Item(PoVarKz)
    End Function

    ''' <summary>
    ''' Reverse lookup from text to code by a linear scan. Text that is not present returns 0, and
    ''' "" also returns 0 because entry 0 holds "". String.Equals is case-sensitive, so "j01" yields
    ''' 0, not 2.
    ''' </summary>
    Public Function GetVarPostenKz(ByVal PoVarKzText As String) As Integer
        Dim intKz As Integer

        If Not PoVarPostenText.ContainsValue(PoVarKzText) Then
            intKz = 0
        Else
            For Each kvp As KeyValuePair(Of Integer, String) In PoVarPostenText
                If kvp.Value.Equals(PoVarKzText) Then
                    intKz = kvp.Key
                    Exit For
                End If
            Next
        End If
        Return intKz
    End Function
    ''' <summary>
    ''' Builds the same texts arithmetically instead of reading PoVarPostenText. For 0 to 22 the
    ''' results match GetPoVarPostenText; for example, 5 gives "J" &amp; "04", i.e. "J04". Outside
    ''' that range it returns "???", whereas the dictionary getter returns "".
    ''' </summary>
    Public Function PoVarKzBilden(ByVal PoVarKz As Integer) As String
        ' Bewohnungsvariable
        If PoVarKz = 0 Then
            Return ""
        ElseIf PoVarKz = 1 Then
            Return "var"
        ElseIf PoVarKz >= 2 And PoVarKz <= 13 Then
            Return "J" & (PoVarKz - 1).ToString("00")
        ElseIf PoVarKz >= 14 And PoVarKz <= 16 Then
            Return "Q0" & (PoVarKz - 13).ToString
        ElseIf PoVarKz >= 17 And PoVarKz <= 22 Then
            Return "H0" & (PoVarKz - 16).ToString
        Else
            Return "???"
        End If
    End Function

End Class 'clsDictionaryFelder
