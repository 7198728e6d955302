Imports hvwKontenDruck
Imports Xunit

Partial Public Class KontenDruckTests
    ' The period typed with the keyboard is printed, with January as the carried-forward balance and March left out.
    <Fact>
    Public Sub KreditorenKontoauszug_GetippterZeitraum()
        ' Creditor 77 on object 12 gets three bookings: January 100 H, February 240 H and March
        ' 100 S, with journal numbers 3, 4 and 5.
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (77, 2, 7, 'Installateur')",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (12, 77, '2026-01-10 00:00:00', 1, 1, 100, 'H', 'Jänner', 3)",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (12, 77, '2026-02-02 00:00:00', 2, 1, 240, 'H', 'Februar', 4)",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbJournalNr) VALUES (12, 77, '2026-03-05 00:00:00', 3, 1, 100, 'S', 'März', 5)")
        Using frm As New frmKreditoren
            Öffnen(frm)
            ' The period typed here covers February only.
            Eintippen(frm, "inpDatumAb=01.02.2026", "inpDatumBis=28.02.2026")
            Drucken(frm)
        End Using
        Dim zeilen = Gedruckt("Kontoauszug Kreditor")
        ' Only the two period lines start with "Bewegungen", and they must come in this order.
        Assert.Equal({"BewegungenVon=01.02.2026", "BewegungenBis=28.02.2026"}, zeilen.Where(Function(z) z.StartsWith("Bewegungen")))
        ' January's 100 H becomes the carried-forward balance of -100. February's 240 credit then
        ' brings it to -340. The March debit falls outside the period and has no line.
        Assert.Equal({"0;;;;;Saldovortrag;0,00;100,00;-100,00", "0;0012;02.02.26;2;4;Februar;;240,00;-340,00"}, zeilen.Where(Function(z) z.StartsWith("0;;") OrElse z.StartsWith("0;0")))
    End Sub
End Class
