''' <summary>
''' Raises the schema to version 19 in both databases. In DBMand it adds columns to Vorschreibungen,
''' AllgPostenDaten and BestandnehmerDaten and creates ObjDatenbank. In DBAllg it creates
''' AllgWaehrung and Uebersetzungstabelle and seeds one row into Uebersetzungstabelle. update takes
''' both paths from the settings object that init stored, connects, runs the statements in order and
''' closes both connections, with errors 3380 and 3010 skipping only the failing statement.
''' </summary>
Public Class Update19
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub


    Public Sub New()
        Me.version = 19 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub
    Public Overrides Sub update()
        Me.version = 19

        On Error GoTo Err_

        ' The paths must be set before verbinden is called on each database.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' Three columns are added to Vorschreibungen: a code of up to three characters, a Currency
        ' amount and a date.
        DBMand.abfrageAusführen("alter table Vorschreibungen add column VoPoFremdWKz Text(3)")
        DBMand.abfrageAusführen("alter table Vorschreibungen add column VoPoFremdWBetrag Currency")
        DBMand.abfrageAusführen("alter table Vorschreibungen add column VoPoFremdWAenderDatum Date")
        DBMand.abfrageAusführen("alter table AllgPostenDaten add column PoBezeichnung2 Text(25)")
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnZahlungsziel Long")
        ' ObjDatenbank is keyed on ObjHeObjNr and ObjBankNr, so one object can hold several bank
        ' rows, each with its own ObjBankNr. ObjSwiftCode is limited to three characters.
        DBMand.abfrageAusführen("Create table ObjDatenbank (ObjHeObjNr LONG, ObjBankNr LONG, ObjSwiftCode Text(3), ObjMiKontoNr Text(30), ObjMikoBezeich Text(50), ObjMikoKurzbez Text(50), ObjMikoBankltz Text(50), CONSTRAINT  PrimaerSchluessel primary key (ObjHeObjNr, ObjBankNr))")

        ' AllgWaehrung goes into DBAllg, not DBMand. Its key is Waehrungscode plus AenderDatum, so
        ' each code can have one row per date, with EuroinFremd and FremdinEuro stored as Double.
        DBAllg.abfrageAusführen("Create table AllgWaehrung (Waehrungscode Text(3), AenderDatum date, EuroinFremd Double, FremdinEuro Double, Laenderkennzeichen Text(50), WaehrungscodeBezeichnung Text(50), WID Long, CONSTRAINT  PrimaerSchluessel primary key (Waehrungscode, AenderDatum))")
        ' After the form number, name and TRSprache, the table holds 27 groups of four fields
        ' each: Nummer, SubNr, Bezeichnung and Text. The key is TRFormular alone, so each form
        ' number has exactly one row whatever its TRSprache. Every joined literal starts with a
        ' comma, so the pieces concatenate into one column list.
        DBAllg.abfrageAusführen("Create table Uebersetzungstabelle (TRFormular Long, TRFormularBezeichnung Text(50), TRSprache Text(3), TRFeld1Nummer Long, TRFeld1SubNr Long, TRFeld1Bezeichnung Text(50), TRFeld1Text Text(50), TRFeld2Nummer Long, TRFeld2SubNr Long, TRFeld2Bezeichnung Text(50), TRFeld2Text Text(50), TRFeld3Nummer Long, TRFeld3SubNr Long, TRFeld3Bezeichnung Text(50), TRFeld3Text Text(50), TRFeld4Nummer Long, TRFeld4SubNr Long, TRFeld4Bezeichnung Text(50), TRFeld4Text Text(50), TRFeld5Nummer Long, TRFeld5SubNr Long, TRFeld5Bezeichnung Text(50), TRFeld5Text Text(50), TRFeld6Nummer Long, TRFeld6SubNr Long, TRFeld6Bezeichnung Text(50), TRFeld6Text Text(50), TRFeld7Nummer Long, TRFeld7SubNr Long, TRFeld7Bezeichnung Text(50), TRFeld7Text Text(50), TRFeld8Nummer Long, TRFeld8SubNr Long, TRFeld8Bezeichnung Text(50), TRFeld8Text Text(50)" _
            & ", TRFeld9Nummer Long, TRFeld9SubNr Long, TRFeld9Bezeichnung Text(50), TRFeld9Text Text(50), TRFeld10Nummer Long, TRFeld10SubNr Long, TRFeld10Bezeichnung Text(50), TRFeld10Text Text(50), TRFeld11Nummer Long, TRFeld11SubNr Long, TRFeld11Bezeichnung Text(50), TRFeld11Text Text(50),  TRFeld12Nummer Long, TRFeld12SubNr Long, TRFeld12Bezeichnung Text(50), TRFeld12Text Text(50),  TRFeld13Nummer Long, TRFeld13SubNr Long, TRFeld13Bezeichnung Text(50), TRFeld13Text Text(50),  TRFeld14Nummer Long, TRFeld14SubNr Long, TRFeld14Bezeichnung Text(50), TRFeld14Text Text(50),  TRFeld15Nummer Long, TRFeld15SubNr Long, TRFeld15Bezeichnung Text(50), TRFeld15Text Text(50),  TRFeld16Nummer Long, TRFeld16SubNr Long, TRFeld16Bezeichnung Text(50), TRFeld16Text Text(50)" _
            & ",  TRFeld17Nummer Long, TRFeld17SubNr Long, TRFeld17Bezeichnung Text(50), TRFeld17Text Text(50),  TRFeld18Nummer Long, TRFeld18SubNr Long, TRFeld18Bezeichnung Text(50), TRFeld18Text Text(50),  TRFeld19Nummer Long, TRFeld19SubNr Long, TRFeld19Bezeichnung Text(50), TRFeld19Text Text(50),  TRFeld20Nummer Long, TRFeld20SubNr Long, TRFeld20Bezeichnung Text(50), TRFeld20Text Text(50),  TRFeld21Nummer Long, TRFeld21SubNr Long, TRFeld21Bezeichnung Text(50), TRFeld21Text Text(50),  TRFeld22Nummer Long, TRFeld22SubNr Long, TRFeld22Bezeichnung Text(50), TRFeld22Text Text(50)" _
            & ",  TRFeld23Nummer Long, TRFeld23SubNr Long, TRFeld23Bezeichnung Text(50), TRFeld23Text Text(50),  TRFeld24Nummer Long, TRFeld24SubNr Long, TRFeld24Bezeichnung Text(50), TRFeld24Text Text(50),  TRFeld25Nummer Long, TRFeld25SubNr Long, TRFeld25Bezeichnung Text(50), TRFeld25Text Text(50),  TRFeld26Nummer Long, TRFeld26SubNr Long, TRFeld26Bezeichnung Text(50), TRFeld26Text Text(50),  TRFeld27Nummer Long, TRFeld27SubNr Long, TRFeld27Bezeichnung Text(50), TRFeld27Text Text(50), CONSTRAINT  PrimaerSchluessel primary key (TRFormular))")
        ' Seeds form 1 with language 'A'. The 109 listed columns match the 109 values: three
        ' header values, 26 full groups, and only Nummer and SubNr of group 27, whose Bezeichnung
        ' and Text stay Null. Each group repeats one string in both Bezeichnung and Text. For
        ' example, group 6 is 5/0 'Zahlungsart', and groups 7 to 12 carry 5/1 to 5/6. If the
        ' CREATE above failed with a skipped code, this INSERT still runs. Because TRFormular is
        ' the key, a second run cannot add another form-1 row.
        DBAllg.abfrageAusführen("INSERT INTO Uebersetzungstabelle (TRFormular, TRFormularBezeichnung, TRSprache, TRFeld1Nummer, TRFeld1SubNr, TRFeld1Bezeichnung, TRFeld1Text, TRFeld2Nummer, TRFeld2SubNr, TRFeld2Bezeichnung, TRFeld2Text, TRFeld3Nummer, TRFeld3SubNr, TRFeld3Bezeichnung, TRFeld3Text, TRFeld4Nummer, TRFeld4SubNr, TRFeld4Bezeichnung, TRFeld4Text, TRFeld5Nummer, TRFeld5SubNr, TRFeld5Bezeichnung, TRFeld5Text, TRFeld6Nummer, TRFeld6SubNr, TRFeld6Bezeichnung, TRFeld6Text, TRFeld7Nummer, TRFeld7SubNr, TRFeld7Bezeichnung, TRFeld7Text, TRFeld8Nummer, TRFeld8SubNr, TRFeld8Bezeichnung, TRFeld8Text " _
            & ", TRFeld9Nummer, TRFeld9SubNr, TRFeld9Bezeichnung, TRFeld9Text, TRFeld10Nummer, TRFeld10SubNr, TRFeld10Bezeichnung, TRFeld10Text, TRFeld11Nummer, TRFeld11SubNr, TRFeld11Bezeichnung, TRFeld11Text, TRFeld12Nummer, TRFeld12SubNr, TRFeld12Bezeichnung, TRFeld12Text, TRFeld13Nummer, TRFeld13SubNr, TRFeld13Bezeichnung, TRFeld13Text, TRFeld14Nummer, TRFeld14SubNr, TRFeld14Bezeichnung, TRFeld14Text, TRFeld15Nummer, TRFeld15SubNr, TRFeld15Bezeichnung, TRFeld15Text, TRFeld16Nummer, TRFeld16SubNr, TRFeld16Bezeichnung, TRFeld16Text" _
            & ", TRFeld17Nummer, TRFeld17SubNr, TRFeld17Bezeichnung, TRFeld17Text, TRFeld18Nummer, TRFeld18SubNr, TRFeld18Bezeichnung, TRFeld18Text, TRFeld19Nummer, TRFeld19SubNr, TRFeld19Bezeichnung, TRFeld19Text, TRFeld20Nummer, TRFeld20SubNr, TRFeld20Bezeichnung, TRFeld20Text, TRFeld21Nummer, TRFeld21SubNr, TRFeld21Bezeichnung, TRFeld21Text, TRFeld22Nummer, TRFeld22SubNr, TRFeld22Bezeichnung, TRFeld22Text " _
            & ", TRFeld23Nummer, TRFeld23SubNr, TRFeld23Bezeichnung, TRFeld23Text, TRFeld24Nummer, TRFeld24SubNr, TRFeld24Bezeichnung, TRFeld24Text, TRFeld25Nummer, TRFeld25SubNr, TRFeld25Bezeichnung, TRFeld25Text, TRFeld26Nummer, TRFeld26SubNr, TRFeld26Bezeichnung, TRFeld26Text,TRFeld27Nummer, TRFeld27SubNr) VALUES(1, 'Verständigung A4', 'A', 1, 0, 'Vorschreibung-Verständigung', 'Vorschreibung-Verständigung', " _
            & " 1, 1, 'Wohnbeitrag', 'Wohnbeitrag', 2, 0, 'vertreten durch', 'vertreten durch', 3, 0, 'Bank', 'Bank', 4, 0, 'Mieter', 'Mieter', 5, 0, 'Zahlungsart', 'Zahlungsart', 5, 1, 'Keine Defintion', 'Keine Defintion', 5, 2, 'Zahlschein', 'Zahlschein', 5, 3, 'Dauerauftrag', 'Dauerauftrag', 5, 4, 'Personalbüro', 'Personalbüro', 5, 5, 'Einzug', 'Einzug', 5, 6, 'Überweisung', 'Überweisung', 6, 0, 'EDV-Nr.', 'EDV-Nr.', 7, 0, 'Datum(Rechnungsdatum)', 'Datum(Rechnungsdatum)', 8, 0, 'Lieferdatum', 'Lieferdatum', 9, 0, 'Fälligkeitsdatum', 'Fälligkeitsdatum', 10, 0, 'Seite', 'Seite', 11, 0, 'Anzahl Kopie', 'Anzahl Kopie', 12, 0, 'Entgelt', 'Entgelt', 13, 0, 'Netto', 'Netto', 14" _
            & " , 0, 'MWST%', 'MWST%', 15, 0, 'MWST-Betrag','MWST-Betrag', 16, 0, 'Brutto', 'Brutto', 17, 0, 'Gesamt', 'Gesamt', 18, 0, 'Schl.Bez.', 'Schl.Bez.', 19, 0, 'Schlüssel', 'Schlüssel',20,0)")
        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 19"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                ' Any error other than 3380 or 3010 is reported and both connections are closed.
                ' The method then ends, so statements after the failing one are not run.
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
