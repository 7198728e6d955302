Imports prileVex

''' <summary>
''' Verbucht die Zahlungseingänge (Zahlscheine, Einzüge) über die Buchungsarten des Direktbuchens: je Zahlung die Haben-Buchung
''' auf das Bestandnehmerkonto, die BN-Sammelbuchung auf das Sammelkonto des Objekts und die Gegenbuchung im Soll, alles in einem
''' Zahlungseingangs-Journal (Journalart 20).
''' </summary>
Friend Module ZahleingangBuchen

    ''' <summary>
    ''' Creates a payment-receipt journal and then posts each payment of a Bestandnehmer as three
    ''' consecutive bookings in it. JournalAnlegen is called first: it fetches the next journal
    ''' number for the year, stores the journal row with kind 20 and the given text, and returns the
    ''' number. BnZahlungBuchen is then called once per payment with the same journal number and a
    ''' counter passed by reference. Schreiben raises that counter before each booking, so placement
    ''' numbers run on across payments: from 0, the first payment gets 1, 2, 3 and the second gets
    ''' 4, 5, 6. Tabelle supplies each target table's columns without rows.
    ''' </summary>
    Friend Function JournalAnlegen(jahr As Integer, spezifikation As String) As Integer
        Dim nr As Integer = DbHandler.GetNextJournalnummer(jahr)
        Dim bh As DataRow = Tabelle("BhJahresDaten").NewRow
        bh("BhJahr") = jahr
        bh("BhJournalNr") = nr
        bh("BhBuletzteAusgabeAuswahlDatum") = #12/30/1899#
        bh("BhBuAusgabeNr") = 0
        bh("BhJournalArt") = 20
        bh("BhJournaldatum") = Today
        bh("BhJournalÜbSpezifikation") = spezifikation
        DbHandler.NeueJournalnummerErfolgreich(bh)
        Return nr
    End Function

    ''' <summary>
    ''' Die Zahlung bucht am Bestandnehmer mit ihrem eigenen Datum, Sammel- und Gegenbuchung mit dem Buchungsdatum; plazNr zählt mit.
    ''' </summary>
    Friend Sub BnZahlungBuchen(journalNr As Integer, ByRef plazNr As Integer, objNr As Integer, beNr As Integer, bnNr As Integer, betrag As Decimal,
                               zahlDatum As Date, buDatum As Date, belegNr As Integer, text As String, gegKontoNr As String, gegObjNr As Integer)
        Dim bn As New BestandnehmerKonto(objNr, beNr, bnNr)
        Dim sammel As ISammelBuchung = New BnEinzelBuchung().ErstelleSammelbuchung()
        Dim sammelKonto As New SachKonto(objNr, sammel.GetSammelkontoNummer(New Objekt(objNr)), buDatum.Year)
        ' The counter account and the collective account are both taken for the year of the
        ' booking date, as is the year-suffixed Kanzlei table, so a payment dated in an earlier
        ' year still lands in the booking year.
        Dim gegKonto As New SachKonto(gegObjNr, gegKontoNr, buDatum.Year)
        ' The booking on the Bestandnehmer account uses kind 3 and the payment's own date; the
        ' other two bookings use buDatum.
        Schreiben(New BnEinzelBuchung, "BestandnehmerBuchungen", bn, 3, "H", betrag, zahlDatum, belegNr, text, gegKontoNr, journalNr, plazNr)
        ' The collective account number and the booking kind and text come from the collective
        ' booking that BnEinzelBuchung creates, resolved for the payment's object.
        Schreiben(New ObjKanzleiEinzelBuchung, "ObjKanzleiBuchungen" & buDatum.Year, sammelKonto, sammel.Art, "H", betrag, buDatum, belegNr, sammel.Text1, gegKontoNr, journalNr, plazNr)
        ' The debit side names the Bestandnehmer account number as its counter account, so the
        ' credit and the debit amounts balance.
        Schreiben(New ObjKanzleiEinzelBuchung, "ObjKanzleiBuchungen" & buDatum.Year, gegKonto, BuchungsKennzeichen.SachkontoGegen, "S", betrag, buDatum, belegNr, text, bn.JBuKontoNummer, journalNr, plazNr)
    End Sub

    Private Sub Schreiben(art As IAllgBuchung, tabellenName As String, konto As IKonto, buArt As Integer, sh As String, betrag As Decimal, datum As Date, belegNr As Integer,
                          text As String, gegKontoNr As String, journalNr As Integer, ByRef plazNr As Integer)
        ' Incrementing before the record is built means the first booking of a fresh counter gets
        ' placement 1, not 0.
        plazNr += 1
        art.BuchungsTable = Tabelle(tabellenName)
        ' The sign follows the flag: "H" gives +1, and any other value, here "S", gives -1.
        art.ErstelleBuchungsDatensatz(New Buchung With {.Konto = konto, .BuchungsDatum = datum, .BelegNummer = belegNr, .Buchungsnummer = konto.GeneriereNeueBuchungsNummer(),
            .BuchungsBetrag = betrag, .SollHabenKennzeichen = sh, .SollHabenVorzeichen = If(sh = "H", 1, -1), .BuchungsText1 = text, .GegenKontonummer = gegKontoNr,
            .JournalNummer = journalNr, .JournalPlatzierungsNummer = plazNr, .BuchungsArt = buArt})
    End Sub

    Private Function Tabelle(name As String) As DataTable
        ' The condition 1 = 0 matches no row, so only the table's structure comes back, as a
        ' target for new records.
        Return DbModelller._dbModel.DbMandant.GetDatenAsDataTable("SELECT * FROM " & name & " WHERE 1 = 0")
    End Function

End Module
