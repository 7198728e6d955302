Imports AuswahlObjBeBn
Imports Xunit

' Die Auswahl, wie die Druckformen sie einsetzen (Eigenschaften wie in ihren Designern, init, Eingabe, getTable), auf einem
' Datenordner aus dem Schema.
Public Class AuswahlTests
    ''' <summary>
    ''' A fresh instance, and so a fresh data folder, for each test.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadMand = ordner & "\hv01.mdb"}

    Public Sub New()
        Dim con As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        ' Each tuple is object/Be/Bn/AdrNr: 1/1/1→10, 1/2/1→10, 1/2/2→11, 2/1/1→12, 3/1/1→13,
        ' 3/2/1→14. The tests below trace their expected keys against this table.
        For Each zeile In {"1, 1, 1, 10", "1, 2, 1, 10", "1, 2, 2, 11", "2, 1, 1, 12", "3, 1, 1, 13", "3, 2, 1, 14"}
            con.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr) VALUES (" & zeile & ")")
        Next
    End Sub

    Private Function Neu(art As Auswahl.EAuswahlArt) As Auswahl
        ' Set as in the print forms' designers. The ORDER BY fixes the row order, which the array
        ' assertions compare element by element.
        Dim wahl As New Auswahl With {.AuswahlArt = art, .TabellenBezeichner = "BestandnehmerDaten", .ObjBezeichner = "BnObjNr",
                                         .BeBezeichner = "BnBeNr", .BnBezeichner = "BnBnNr", .OrderParamter = " ORDER BY BnObjNr, BnBeNr, BnBnNr"}
        wahl.init(info)
        Return wahl
    End Function

    Private Shared Sub Eingeben(wahl As Auswahl, feld As String, text As String)
        ' txtVon0/txtBis0 bound the object, txtVon1/txtBis1 the Be and txtVon2 the Bn, as the
        ' tests use them.
        wahl.Controls.Find(feld, True)(0).Text = text
    End Sub

    Private Shared Function Schlüssel(tabelle As DataTable) As String()
        ' Turns each row into an "object/Be/Bn" key, such as "1/2/2".
        Return tabelle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("BnObjNr") & "/" & r("BnBeNr") & "/" & r("BnBnNr"))).ToArray()
    End Function

    ' Bestandnehmer-Kontoauszüge: Objekte 1 bis 2, Bestandseinheit 2, jeder Bestandnehmer.
    <Fact>
    Public Sub Bereich_ObjekteBestandseinheitBestandnehmer()
        Dim wahl = Neu(Auswahl.EAuswahlArt.BestandNehmer)
        Eingeben(wahl, "txtVon0", "1")
        Eingeben(wahl, "txtBis0", "2")
        Eingeben(wahl, "txtVon1", "2")
        Eingeben(wahl, "txtBis1", "2")
        ' Objects 1 to 2 with Be 2 leave 1/2/1 and 1/2/2. Row 2/1/1 is in range by object but has
        ' Be 1.
        Assert.Equal({"1/2/1", "1/2/2"}, Schlüssel(wahl.getTable(Date.MinValue, Date.MinValue, Nothing)))
        Eingeben(wahl, "txtVon2", "2")
        ' Adding Bn 2 drops 1/2/1 and leaves only 1/2/2.
        Assert.Equal({"1/2/2"}, Schlüssel(wahl.getTable()))
    End Sub

    ' Abrechnungsergebnisse drucken: nach dem Wechsel auf objektweise Auswahl gilt die eingegebene Bestandseinheit nicht mehr.
    <Fact>
    Public Sub ObjektweiseAuswahl_LaesstBestandseinheitWeg()
        Dim wahl = Neu(Auswahl.EAuswahlArt.Heizungsbetriebsmittel)
        Eingeben(wahl, "txtVon0", "3")
        Eingeben(wahl, "txtVon1", "2")
        Eingeben(wahl, "txtBis1", "2")
        ' Object 3 with Be 2 gives only 3/2/1.
        Assert.Equal({"3/2/1"}, Schlüssel(wahl.getTable()))
        wahl.AuswahlArt = Auswahl.EAuswahlArt.Objekt
        ' The Be bounds are still typed in, yet both rows of object 3 now come back.
        Assert.Equal({"3/1/1", "3/2/1"}, Schlüssel(wahl.getTable()))
    End Sub

    ' Verständigung an den Zahlscheindruck: die Liste wird übergeben; "3/0" wählt das ganze Objekt 3 als 0er-Eintrag.
    <Fact>
    Public Sub Liste_EintraegeUndNullerObjekt()
        Dim verständigung = Neu(Auswahl.EAuswahlArt.Details)
        verständigung.setAuswahlListe(New List(Of String) From {"1/2/2", "3/0"})
        Dim zahlschein = Neu(Auswahl.EAuswahlArt.Bestandnehmer)
        ' The list goes through getAuswahlListe to a second selection of another kind, as the
        ' notice hands it to the payment slip print.
        zahlschein.setAuswahlListe(verständigung.getAuswahlListe())
        ' "1/2/2" gives that single row, and "3/0" gives every row of object 3.
        Assert.Equal({"1/2/2", "3/1/1", "3/2/1"}, Schlüssel(zahlschein.getTable()))
        Assert.True(zahlschein.b0erFlag)
        Assert.True(zahlschein.IstNullerObjekteAufZinsliste(3))
        Assert.False(zahlschein.IstNullerObjekteAufZinsliste(1))
        ' The object bounds span the list's entries: the lowest object is 1 and the highest is 3.
        Assert.Equal(1, zahlschein.auswObjekt.vonObjNr)
        Assert.Equal(3, zahlschein.auswObjekt.bisObjNr)
    End Sub

    ' Adress-Etiketten und HE-Ergebnisse: der Benutzer wählt nach Adressnummer, der Bereich gilt der Adressspalte.
    <Fact>
    Public Sub NachAdressnummer()
        Dim wahl = Neu(Auswahl.EAuswahlArt.Beauswahl)
        wahl.AuswahlNachAdrNr = True
        Dim nachAdresse = CType(wahl.Controls.Find("chkAdrNr", True)(0), CheckBox)
        nachAdresse.Checked = True
        ' Checking chkAdrNr switches the kind to EigtAuswl. Unchecking it (889) gives Be, not the
        ' Beauswahl set at the start.
        Assert.Equal(Auswahl.EAuswahlArt.EigtAuswl, wahl.AuswahlArt)
        Eingeben(wahl, "txtVon0", "11")
        Eingeben(wahl, "txtBis0", "12")
        Assert.Equal("WHERE ((AdrNr >= 11 AND AdrNr <= 12))", wahl.GetAdressListe("AdrNr", Nothing))
        wahl.ObjBezeichner = "AdrNr"
        ' With AdrNr as the object column, the range 11 to 12 matches AdrNr 11 (1/2/2) and AdrNr
        ' 12 (2/1/1).
        Assert.Equal({"1/2/2", "2/1/1"}, Schlüssel(wahl.getTable()))
        wahl.ObjBezeichner = "BnObjNr"
        ' No object number lies between 11 and 12, so both rows come from object 3 in the list
        ' passed in.
        Assert.Equal({"3/1/1", "3/2/1"}, Schlüssel(wahl.getTable(Date.MinValue, Date.MinValue, New List(Of Integer) From {3})))
        nachAdresse.Checked = False
        Assert.Equal(Auswahl.EAuswahlArt.Be, wahl.AuswahlArt)
    End Sub

    ' Eine Eingabe, die keine Nummer ist oder deren von über bis liegt, liefert Nothing statt einer Abfrage.
    <Fact>
    Public Sub UngueltigeEingabe_GibtNothing()
        Dim wahl = Neu(Auswahl.EAuswahlArt.Bestandnehmer)
        Eingeben(wahl, "txtVon0", "3")
        Eingeben(wahl, "txtBis0", "1")
        ' A from value above the to value (3 over 1) gives Nothing, and so does a to value that is
        ' not a number (900).
        Assert.Null(wahl.getTable())
        Eingeben(wahl, "txtBis0", "x")
        Assert.Null(wahl.getTable())
    End Sub

    ' Sachkontenliste: Kontonummern sind Text; ein ZusatzParameter ohne AND wird angeschlossen.
    <Fact>
    Public Sub Sachkontenliste_KontenbereichUndJahr()
        Dim con As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        ' Rows are year and account number. The account numbers are text, so the range compares
        ' them as strings.
        For Each zeile In {"2024, '2000'", "2024, '2100'", "2024, '3000'", "2023, '2100'"}
            con.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr) VALUES (" & zeile & ")")
        Next
        Dim wahl As New Auswahl With {.AuswahlArt = Auswahl.EAuswahlArt.Mandaten, .ObjBezeichner = "KontoNr", .SachkontenAlsBe = True,
                                         .SachkontenAuswahl = True, .TabellenBezeichner = "ObjKanzleiKontenstamm"}
        wahl.init(info)
        wahl.bSaldenListeSachkonten = 99
        ' Given without a leading AND; the getTable result below shows it is joined as a
        ' condition.
        wahl.ZusatzParameter = "KontoJJ = 2024"
        Eingeben(wahl, "txtVon0", "2000")
        Eingeben(wahl, "txtBis0", "2999")
        ' Of the accounts from 2000 to 2999, only 2000 and 2100 are in 2024. Account 3000 falls
        ' outside the range, and 2100 from 2023 fails the year. The keys are sorted because no
        ' OrderParamter is set.
        Assert.Equal({"2000", "2100"}, wahl.getTable(Date.MinValue, Date.MinValue, Nothing).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("KontoNr"))).OrderBy(Function(k) k).ToArray())
    End Sub

    ' Saldenlisten: die Gegenseite zu einem Objekt sind die Konten, zu einem Konto (Konto/Objekt) die Objekte.
    <Fact>
    Public Sub Saldenliste_BedingungDerGegenseite()
        Dim wahl As New Auswahl With {.AuswahlArt = Auswahl.EAuswahlArt.InnerhalbSachkonten, .ObjBezeichner = "LEER", .BeBezeichner = "KontoNr", .SachkontenAlsBe = True}
        wahl.init(info)
        ' Objects 1 to 4 go with accounts 2000 to 2999, and object 7 goes with account 4000.
        wahl.setAuswahlListe({"1-4/2000-2999", "7/4000"})
        wahl.bSaldenListeSachkonten = 1
        ' Object 3 lies within 1 to 4, so its accounts are bounded by 2000 and 2999.
        Assert.Equal(" AND ((SsKontoNr >= '2000' AND SsKontoNr <= '2999')", wahl.auswObjekt.ktoSelectString("3"))
        ' Object 5 is in no entry, so the condition is "1 = 0", which no row meets.
        Assert.Equal(" AND (1 = 0", wahl.auswObjekt.ktoSelectString("5"))
        wahl.bSaldenListeSachkonten = 2
        ' In mode 2 the argument is an account. Account 4000 leads back to object 7.
        Assert.Equal(" AND ((SsObjNr = 7)", wahl.auswObjekt.ktoSelectString("4000"))
    End Sub
End Class
