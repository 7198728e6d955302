''' <summary>
''' Die Objektgrenzen einer Auswahl und, für die Saldenlisten der Sachkonten, die Bedingung der Gegenseite zu einem
''' Objekt oder Konto.
''' </summary>
Public Class AuswahlObjekte
    Private ReadOnly auswahl As Auswahl

    Friend Sub New(auswahl As Auswahl)
        Me.auswahl = auswahl
    End Sub

    ''' <summary>Die kleinste gewählte Objektnummer, 0 ohne Untergrenze.</summary>
    Public ReadOnly Property vonObjNr As Integer
        Get
            Dim liste = auswahl.Einträge()
            If liste Is Nothing OrElse liste.Any(Function(e) e(0)(0) = "") Then Return 0
            Return liste.Min(Function(e) CInt(e(0)(0)))
        End Get
    End Property

    ''' <summary>Die größte gewählte Objektnummer, 999999 ohne Obergrenze.</summary>
    Public ReadOnly Property bisObjNr As Integer
        Get
            Dim liste = auswahl.Einträge()
            If liste Is Nothing OrElse liste.Any(Function(e) e(0)(1) = "") Then Return 999999
            Return liste.Max(Function(e) CInt(e(0)(1)))
        End Get
    End Property

    ''' <summary>
    ''' " AND (" mit den Konten (SsKontoNr) der Einträge, die das Objekt schlüssel enthalten; in den Varianten Konto/Objekt
    ''' (bSaldenListeSachkonten 2, 3) mit den Objekten (SsObjNr) der Einträge, die das Konto enthalten. Die schließende
    ''' Klammer fügt der Aufrufer an.
    ''' </summary>
    Public Function ktoSelectString(schlüssel As String) As String
        Dim kontoObjekt = auswahl.bSaldenListeSachkonten = 2 OrElse auswahl.bSaldenListeSachkonten = 3
        Dim eigene = If(kontoObjekt, 1, 0)
        Dim oder As New List(Of String)
        For Each e In If(auswahl.Einträge(), New List(Of String()()))
            If Not Auswahl.Enthält(e(eigene), schlüssel) Then Continue For
            Dim b = Auswahl.Bedingung(If(kontoObjekt, "SsObjNr", "SsKontoNr"), e(1 - eigene), Not kontoObjekt)
            oder.Add("(" & If(b = "", "1 = 1", b) & ")")
        Next
        Return " AND (" & If(oder.Count = 0, "1 = 0", String.Join(" OR ", oder))
    End Function
End Class
