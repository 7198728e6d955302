''' <summary>
''' Löscht die Buchungen einer Journalnummer im Buchungsjahr (Objekt-/Kanzlei-, Bn-, He-, Debitoren- und
''' Kreditorenbuchungen bzw. die der Sub-Verwaltung), kennzeichnet das Journal als gelöscht und setzt zurück,
''' was auf das Journal verweist (verbuchte Abrechnungsergebnisse, verbuchte Einzugsdateien).
''' </summary>
Public Class clsAllgBuJourLoeschen
    Public Property JournalNr As Integer
    Private ReadOnly Info As hvwZwInfo.hvwZwInfo
    Private ReadOnly err As hvwAllgError.hvwAllgError
    Private ReadOnly BuJahr As Integer
    Private ReadOnly DbCon As New hvwDBCon.hvwDBConNET

    Public Sub New(info As hvwZwInfo.hvwZwInfo, err As hvwAllgError.hvwAllgError, journalNr As Integer, buJahr As Integer)
        Me.Info = info
        Me.err = err
        Me.JournalNr = journalNr
        Me.BuJahr = buJahr
        DbCon.pfad = info.HvDbPfadMand
        DbCon.isSHCheck = True
    End Sub

    ''' <summary>
    ''' subVerwaltung: nur die Buchungen der Sub-Verwaltung zum Objekt objNr. Gibt die Anzahl der gelöschten
    ''' Journalbuchungen (Objekt-/Kanzleibuchungen) zurück.
    ''' </summary>
    Public Function DeleteBuchungen(subVerwaltung As Boolean, objNr As Integer) As Integer
        If subVerwaltung Then
            Ausführen(DbCon, "DELETE FROM SubBestandnehmerBuchungen WHERE SubBbJournalNr = ? AND YEAR(SubBbDatum) = ? AND SubBbObjNr = ?", JournalNr, BuJahr, objNr)
            Return Ausführen(DbCon, "DELETE FROM SubObjKanzleiBuchungen" & BuJahr & " WHERE BuJournalNr = ? AND BuSubObjNr = ?", JournalNr, objNr)
        End If
        For Each präfix In {"Bb:BestandnehmerBuchungen", "Hb:HeBuchungen", "Db:DebitorenBuchungen", "Kb:KreditorenBuchungen"}
            Dim teil = präfix.Split(":"c)
            Ausführen(DbCon, "DELETE FROM " & teil(1) & " WHERE " & teil(0) & "JournalNr = ? AND YEAR(" & teil(0) & "Datum) = ?", JournalNr, BuJahr)
        Next
        Return Ausführen(DbCon, "DELETE FROM ObjKanzleiBuchungen" & BuJahr & " WHERE BuJournalNr = ?", JournalNr)
    End Function

    ''' <summary>
    ''' Kennzeichnet das Journal mit "Gelöscht am" und dem Löschzeitpunkt (loeschdatum, wenn nach dem 01.01.1900
    ''' angegeben, sonst jetzt).
    ''' </summary>
    Public Sub UpdateBhDaten(loeschdatum As Date)
        Dim bh = Lesen(DbCon, "SELECT BhJournalÜbSpezifikation FROM BhJahresDaten WHERE BhJahr = ? AND BhJournalNr = ?", BuJahr, JournalNr)
        If bh.Rows.Count = 0 Then Exit Sub
        Dim text = ("Gelöscht am " & Format(If(loeschdatum > #1/1/1900#, loeschdatum, Now), "dd.MM.yyyy HH:mm:ss") & " " & bh.Rows(0)(0).ToString).Trim
        Ausführen(DbCon, "UPDATE BhJahresDaten SET BhJournalÜbSpezifikation = ? WHERE BhJahr = ? AND BhJournalNr = ?", Left(text, 50), BuJahr, JournalNr)
    End Sub

    ''' <summary>
    ''' Die mit dem Journal verbuchten Abrechnungsergebnisse gelten wieder als nicht verbucht.
    ''' </summary>
    Public Sub UpdateAbrErgebnisse(journalNr As Integer, buJahr As Integer)
        Ausführen(DbCon, "UPDATE AbrErgebnisse SET AbrJournalNr = 0 WHERE AbrJournalNr = ? AND AbrJahr = ?", journalNr, buJahr)
    End Sub

    ''' <summary>
    ''' Die mit dem Journal verbuchten Einzugsdateien gelten wieder als nicht verbucht.
    ''' </summary>
    Public Sub ResetJourNrEinzugVerbuchen(journalNr As Integer, buJahr As Integer)
        Ausführen(DbCon, "UPDATE EinzugAusgabeVerbuchen SET EvJournalNrFirst = 0 WHERE EvJournalNrFirst = ?", journalNr)
        Ausführen(DbCon, "UPDATE EinzugAusgabeVerbuchen SET EvJournalNrNext = 0 WHERE EvJournalNrNext = ?", journalNr)
    End Sub

    ''' <summary>
    ''' Soll/Haben-Prüfung des Buchungsjahres nach dem Löschen; eine Differenz wird gemeldet.
    ''' </summary>
    Public Sub SHPrüfung(mitMeldung As Boolean)
        If Not mitMeldung Then Exit Sub
        Dim fkt As New quariRa.quariRa
        fkt.init(err, Info)
        fkt.SHCheck(BuJahr, "Das Löschen des Journals " & JournalNr, Info.HvDbPfadMand)
    End Sub

    Public Sub FinalizeMe()
        DbCon.schließen()
    End Sub
End Class
