''' <summary>
''' Migration step numbered 73 that connects to two databases, a general one and a client one, whose
''' paths come from the info object passed to init, runs a fixed sequence of SQL blocks and then
''' closes both. In the general database it removes earlier rows for company 4 and its record types
''' 8 to 13, inserts them again with the column layouts of those fixed-width records, and creates
''' and fills lookup tables for conversion tables, data types and character formats. In the client
''' database it changes AfDaten. Each block runs in its own Try, so a failing statement skips only
''' the rest of its block. Messages that pass ErrorValid are appended to Report, which ends up
''' headed "Update 73:". init must be called before update.
''' </summary>
Public Class Update73
    Inherits Update
    Dim funktionen As New quariRa.quariRa
    ''' <summary>
    ''' Stores the info object; update reads both database paths from it, so init has to run first.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' The number 73 identifies this step; update assigns the same number again before it starts
    ''' working.
    ''' </summary>
    Public Sub New()
        version = 73
    End Sub

    ''' <summary>
    ''' The blocks run in a fixed order: deletes come before the inserts that reuse their keys,
    ''' tables are created before they are filled, and layout rows follow the record types whose ids
    ''' they use. Failures inside the blocks never leave this method; they only add text to Report.
    ''' </summary>
    Public Overrides Sub update()
        version = 73
        '//////////////////////
        'Datenbank verbinden//
        '//////////////////////
        DBAllg.pfad = Info.HvDbPfadAllg
        ' The connect calls sit outside any Try, so an exception here leaves update before any SQL
        ' runs and before the closing calls at the end.
        DBAllg.verbinden()
        ' The client database is opened here too, although only the AfDaten blocks near the end
        ' use it.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()



        '////////////////////////////////
        'Alte restliche Minoldaten löschen//
        '////////////////////////////////
        Try
            ' Removing the earlier rows first keeps the inserts below from colliding with keys
            ' already present, such as company 4 or record type 8. Company rows are matched by
            ' HKFFAHvNr and record types by HKSAHKCFaNr, both with the value 4.
            DBAllg.abfrageAusführen("DELETE * FROM HKFirmenstamm WHERE HKFFAHvNr = 4;")
            DBAllg.abfrageAusführen("DELETE * FROM HKSatzArt WHERE HKSAHKCFaNr = 4;")
            ' Layout rows carry only the record type id and not the company, so they are removed
            ' by the id range 8 to 13, which are the ids the HKSatzArt inserts below assign.
            DBAllg.abfrageAusführen("DELETE * FROM HKSatzaufbau WHERE HKSHKSAID >= 8 AND HKSHKSAID <= 13;")
            ' HKCID is the conversion table number, the same 4 used by the conversion entries and
            ' the description row inserted further down.
            DBAllg.abfrageAusführen("DELETE * FROM HKFUmschluesselung WHERE HKCID = 4;")

        Catch ex As Exception
            ' Only messages that pass ErrorValid reach Report; others are dropped. In either case
            ' the statements after the failing one in this Try are skipped, so one failed delete
            ' leaves the later deletes undone.
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        '//////////////////////////
        'Minoldirekt hinzufügen//
        '//////////////////////////
        Try
            ' Master row for company 4, the number that every record type inserted below carries
            ' in its second value.
            DBAllg.abfrageAusführen("INSERT INTO HKFirmenstamm VALUES(4, 'Minol', 'Hr. Mustermann Max', '+430000000000', 'office@firma.example', 'Musterstraße 1', '1234', 'Musterstadt')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        '///////////////////////////
        'Minoldirekt Satzarten//
        '///////////////////////////
        Try
            ' Six record types, ids 8 to 13, all for company 4. The letter in each name (S, A, M,
            ' L, B, K) matches the constant first field of its layout rows; for example, type 8
            ' 'S-Satz' pairs with layout row 8/1 whose content is 'S'. The text prefix uses the
            ' same letter per row.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(8, 4, 2, 2, #12/31/2016#, 'S-Satz', 2, 6, 9, 'S-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(9, 4, 2, 2, #12/31/2016#, 'A-Satz', 2, 5, 6, 'A-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(10, 4, 2, 1, #12/31/2016#, 'M-Satz', 2, 5, 7, 'M-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(11, 4, 2, 1, #12/31/2016#, 'L-Satz', 2, 5, 13, 'L-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(12, 4, 2, 1, #12/31/2016#, 'B-Satz', 2, 5, 7, 'B-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(13, 4, 2, 1, #12/31/2016#, 'K-Satz', 2, 5, 13, 'K-', '.txt')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        '///////////////////////////
        'Minoldirekt Satzaufbauten//
        '///////////////////////////
        Try
            ' Layout rows for record type 8. The values read as record type, field number, start
            ' column and length, then a decimal count matching the description (2 for '4,2
            ' Stellen'), then a format id from HKZeichenFormate: 1 alphanumeric, 2 numeric, 3
            ' zoned amount, 5 TTMMJJ, 6 TTMMJJTTMMJJ. Each field starts where the previous one
            ' ends: 1+1=2, 2+7=9, 9+4=13, 13+14=27.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:S', 'S', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 3, 9, 4, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 4, 13, 14, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Minol- Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 5, 27, 6, 0, 5, 1, '', '', 'Abrechnungs-VON-Datum', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 6, 33, 6, 0, 5, 1, '', '', 'Abrechnungs-BIS-Datum', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 7, 39, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Kunden Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 8, 59, 6, 2, 2, 2, '', '', 'Grundanteile der Nutzeinheit', '4,2 Stellen m² Nutzfläche', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 9, 65, 8, 0, 2, 1, '', '', 'Konstante', 'Konstante: 8xNuller', '00000000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 10, 73, 27, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' Amount fields of this record use format 3, the zoned amount, and carry 4 in the
            ' thirteenth value. Only type 8 rows have a 4 there, matching conversion table 4,
            ' whose description row names the S record.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 11, 100, 9, 2, 3, 2, '', '', 'Kosten Heizung', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 12, 109, 9, 2, 3, 2, '', '', 'Mwst. Heizung', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 13, 118, 9, 2, 3, 2, '', '', 'Kosten Warmwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 14, 127, 9, 2, 3, 2, '', '', 'Mwst. Warmwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 15, 136, 9, 2, 3, 2, '', '', 'Summe netto Hausnebenkosten / Kaltwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 16, 145, 9, 2, 3, 2, '', '', 'Errechnete Mwst. Hausnebenkosten / Kaltwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 17, 154, 9, 0, 2, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 18, 163, 9, 2, 3, 2, '', '', 'Vorauszahlung Heizung', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 19, 172, 9, 2, 3, 2, '', '', 'Vorauszahlung Warmwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 20, 181, 9, 2, 3, 2, '', '', 'Vorauszahlung Hausnebenkosten', '', '', 4, '0', 0)")
            ' Rows with a table and a column in the eighth and ninth values name where the field
            ' content comes from, here Vorschreibungen.VoPoBetrag. Rows with both empty are
            ' constants or fields without a named source. The fourteenth value is '0' on most
            ' numeric fields and a blank on most text fields.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 21, 190, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Heizung', '', '', 4, '0', 0)")
            ' Each nine-column balance is followed by a one-column flag, so the balances start ten
            ' columns apart: 190, 200, 210, 220.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 22, 199, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Heizung', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 23, 200, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Warmwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 24, 209, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Warmwasser', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 25, 210, 9, 2, 3, 2, '', '', 'Saldo Hausnebenkosten', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 26, 219, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Hausnebenkosten', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 27, 220, 9, 2, 3, 2, '', '', 'Saldo Gesamtkosten', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 28, 229, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Gesamt', '', '', 0, ' ', 0)")
            ' The closing blank field runs from column 230 to 230 + 27 − 1 = 256, the last column
            ' of record type 8.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 29, 230, 27, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")

            ' Record type 9 has five fields and ends at column 25 + 20 − 1 = 44. Like types 10 and
            ' 11, it starts with the type letter, the seven-column customer number from
            ' BestandnehmerDaten and the constant '000' at column 9.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:A', 'A', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 3, 9, 3, 0, 2, 1, '', '', 'Konstante', 'Konstante: 000', '000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 4, 12, 13, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Minol- Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 5, 25, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Kunden Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")

            ' Record type 10 takes customer numbers from BestandnehmerDaten and the name and
            ' postal address from AdressStamm. Its date fields use format 5 with six columns.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:M', 'M', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 3, 9, 3, 0, 2, 1, '', '', 'Konstante', 'Konstante: 000', '000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 4, 12, 13, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Minol- Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 5, 25, 6, 0, 5, 1, '', '', 'Abrechnungs-VON-Datum', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 6, 31, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Kunden Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 7, 51, 27, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 8, 78, 25, 0, 1, 1, 'AdressStamm', 'ADRName', 'Nutzeradresse Nachname + Vorname', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 9, 103, 2, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 10, 105, 4, 0, 1, 2, 'AdressStamm', 'ADRPLZ', 'Versandanschrift: PLZ', '4-stellige PLz', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 11, 109, 21, 0, 1, 2, 'AdressStamm', 'ADROrt', 'Versandanschrift: Ort', '21 Stellen Ortsname', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 12, 130, 2, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 13, 132, 25, 0, 1, 2, 'AdressStamm', 'ADRStrasse', 'Versandanschrift: Strasse', 'Strassenname + Hausnummer', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 14, 157, 2, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' Format 6 holds two dates in one twelve-column value (TTMMJJTTMMJJ), twice the six
            ' columns of a single format 5 date.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 15, 159, 12, 0, 6, 2, '', '', 'Nutzerzeitraum/Abrechnungsperiode', 'Format: TTMMJJTTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 16, 171, 3, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 17, 174, 1, 0, 2, 2, '', '', 'Besteuerungskennzeichen', '0 = bestehende MWST-Form beibehalten ; 1 = Besteuerung privat ; 2 = Besteuerung gewerblich', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 18, 175, 3, 0, 1, 1, '', '', 'Ungenutzt (Abrechnungsart)', 'Blank', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 19, 176, 30, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' Amounts in this record use the plain numeric format 2 with two decimals rather than
            ' the zoned format 3. They carry 0 in the thirteenth value, unlike the type 8 amounts.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 20, 206, 6, 2, 2, 2, '', '', 'Grundanteile Heizung', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 21, 212, 8, 2, 2, 2, '', '', 'Vorauszahlung Heizung', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 22, 220, 6, 2, 2, 2, '', '', 'Grundanteile Warmwasser', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 23, 226, 8, 2, 2, 2, '', '', 'Vorauszahlung Warmwasser', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 24, 234, 6, 0, 2, 1, '', '', 'Grundanteile Hausnebenkosten', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 25, 240, 8, 0, 2, 1, '', '', 'Vorauszahlung Hausnebenkosten', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 26, 248, 3, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")

            ' Record type 11 takes the property postcode, place and street from ObjDaten and ends
            ' with 239 blank columns: 112 + 239 − 1 = 350.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:L', 'L', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 3, 9, 3, 0, 2, 1, '', '', 'Konstante', 'Konstante: 000', '000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 4, 12, 9, 0, 1, 1, '', '', 'Minol Liegenschaftsnummer', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 5, 21, 10, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 6, 31, 4, 0, 1, 2, 'ObjDaten', 'ObjPlz', 'Liegenschaft: PLZ', '4-stellige PLz', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 7, 35, 21, 0, 1, 2, 'ObjDaten', 'ObjOrt', 'Liegenschaft: Ort', '21 Stellen Ortsname', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 8, 56, 2, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 9, 58, 25, 0, 1, 2, 'ObjDaten', 'ObjAnschrift', 'Liegenschaft: Strasse', 'Strassenname + Hausnummer', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 10, 83, 2, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 11, 85, 12, 0, 6, 2, '', '', 'Abrechnungszeitraum', 'Format: TTMMJJTTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 12, 97, 15, 0, 1, 1, '', '', 'Ungenutzt (Hausverwaltungsnummer = ObjNummer', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(11, 13, 112, 239, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")

            ' Record types 12 and 13 are 1024 columns wide and repeat their type letter as a
            ' one-column constant at column 1024. For type 12, the blank filler at 171 with length
            ' 853 ends at column 1023.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:B', 'B', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 2, 2, 5, 0, 1, 1, '', '', 'Konstante', 'Konstant 03.04', '03.04', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 3, 7, 10, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 4, 17, 2, 0, 2, 1, '', '', 'Schlüssel Abrechnungsunternehmen', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 5, 19, 13, 0, 2, 1, '', '', '00 + Minol Liegenschaftsnummer + 0000', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 6, 32, 3, 0, 1, 1, '', '', 'Kennzeichen Währung Konstant EUR = Euro', 'Konstant EUR', 'EUR', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 7, 35, 12, 0, 6, 1, '', '', 'Abrechnungszeitraum', 'Format: TTMMJJTTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 8, 47, 3, 0, 2, 1, '', '', 'Schlüssel Brennstoff', 'lt. Schlüssel Tabelle Minol', '', 0, '0', 0)")
            ' Lengths and decimals follow the descriptions: '7,4 Stellen' gives 11 columns with 4
            ' decimals, '8,3' gives 11 with 3, and '8,2' gives 10 with 2.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 9, 50, 11, 4, 2, 1, '', '', 'Heizwert pro Brennstoffeinheit', '7,4 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 10, 61, 6, 0, 5, 2, '', '', 'Datum Anfangsbestand (OPTIONAL)', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 11, 67, 11, 3, 2, 2, '', '', 'Menge Anfangsbestand (OPTIONAL)', '8,3 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 12, 78, 10, 2, 2, 2, '', '', 'Betrag Anfangsbestand (Brutto) (OPTIONAL)', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 13, 88, 10, 2, 2, 2, '', '', 'Betrag Anfangsbestand (Netto) (OPTIONAL)', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 14, 98, 6, 0, 5, 2, '', '', 'Datum Restbestand (OPTIONAL)', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 15, 104, 11, 3, 2, 2, '', '', 'Menge Restbestand (OPTIONAL)', '8,3 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 16, 115, 10, 2, 2, 2, '', '', 'Betrag Restbestand (Brutto) (OPTIONAL)', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 17, 125, 10, 2, 2, 2, '', '', 'Betrag Anfangsbestand (Netto) (OPTIONAL)', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 18, 135, 4, 0, 2, 1, '', '', 'Warmwasser-Temperatur', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 19, 139, 31, 0, 2, 1, '', '', 'Konstante', 'Ungenutzt 0', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 20, 170, 1, 0, 2, 1, '', '', 'Brennstoffart', '1 = Brennstoffart 1 ; 2 = Brennstoffart 2', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 21, 171, 853, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 22, 1024, 1, 0, 1, 1, '', '', 'Konstante', 'Inhalt:B', 'B', 0, '', 0)")

            ' Record type 13 follows the same frame as type 12: its filler at 115 with length 909
            ' ends at column 1023, just before the closing 'K' at 1024.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:K', 'K', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 2, 2, 5, 0, 1, 1, '', '', 'Konstante', 'Konstant 03.04', '03.04', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 3, 7, 10, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            ' In type 12, field 4 has no constant; here it is fixed to '33' in the twelfth value.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 4, 17, 2, 0, 2, 1, '', '', 'Schlüssel Abrechnungsunternehmen', 'konstant: 33', '33', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 5, 19, 13, 0, 2, 1, '', '', '00 + Minol Liegenschaftsnummer + 0000', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 6, 32, 3, 0, 2, 1, '', '', 'Schlüssel Kostenbezeichnung', 'lt. Kostenarten Tabelle Minol', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 7, 35, 25, 0, 1, 1, '', '', 'Kostenbezeichnung Text', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 8, 60, 1, 0, 1, 1, '', '', 'Kennzeichen Bereich (siehe erlaubte Werte je Tabelle Kostenarten)', 'E = einheitlich entstandene Kosten HZ/WW H = Kosten nur für Heizung ; W = Kosten nur für Warmwasser ; K = Kosten nur für Kaltwasser/Kanalkosten', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 9, 61, 6, 0, 5, 1, '', '', 'Rechnungsdatum', 'Format: TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 10, 67, 11, 3, 2, 1, '', '', 'Liefermenge', '8,3 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 11, 78, 10, 2, 2, 1, '', '', 'Betrag Brutto', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 12, 88, 10, 2, 2, 1, '', '', 'Betrag Netto', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 13, 98, 12, 0, 2, 1, '', '', 'Konstante', 'Ungenutzt 0', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 14, 110, 1, 0, 2, 1, '', '', 'Brennstoffart', '1 = Brennstoffart 1 ; 2 = Brennstoffart 2', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 15, 111, 4, 0, 1, 2, '', '', 'Verwendungsgruppe/Nutzergruppe (optional)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 16, 115, 909, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 17, 1024, 1, 0, 1, 1, '', '', 'Konstante', 'Inhalt:K', 'K', 0, '', 0)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        '///////////////////////////////////////
        'evtl. neue Minoldirekt Umschlüsseltabellen//
        '///////////////////////////////////////
        Try
            ' Entries of conversion table 4, numbered 1 and 2 in the second value. Their table
            ' number matches the description row with id 4 inserted below and the 4 carried by the
            ' type 8 amount fields.
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselung VALUES(4, 1, #12/31/2016#, 'š', '', '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselung VALUES(4, 2, #12/31/2016#, '™', '', '0', -1)")

            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try



        '/////////////////////////////////////////
        'neue Tabelle HKFUmschluesselBezeichnungen//
        '/////////////////////////////////////////
        Try
            ' Table for the names of the conversion tables, keyed by HKUTID. If the table already
            ' exists, CREATE TABLE raises an error that ends this block and goes through
            ' ErrorValid like any other.
            DBAllg.abfrageAusführen("CREATE TABLE HKFUmschluesselBezeichnungen (HKUTID LONG,  HKUTBezeichnung TEXT(255), HKUTAnmerkung TEXT(255), HKUTGezonteZeichen LONG,  CONSTRAINT PrimaerSchluessel  PRIMARY KEY (HKUTID))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '///////////////////////////////////////////////////////
        'Daten in HKFUmschluesselBezeichnungen eintragen//
        '///////////////////////////////////////////////////////
        Try
            ' Ids 1 and 4 describe conversion tables; 4 is the HKCID of the entries inserted
            ' above. Both rows set HKUTGezonteZeichen to 0.
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselBezeichnungen VALUES(1, 'TECHEM Umschluesseltabelle', 'für die Satzarten: S-/A-/M-/L-Satz', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselBezeichnungen VALUES(4, 'MINOL Umschluesseltabelle', 'für die Satzart: S-Satz', 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '////////////////////////////////////////
        'neue Tabelle HKDatentypen erstellen//
        '////////////////////////////////////////
        Try
            ' Data type ids stored here are the ones HKZeichenFormate refers to in FormatDatenTyp.
            DBAllg.abfrageAusführen("CREATE TABLE HKDatentypen (DTypID LONG,  DTypName TEXT(255),  CONSTRAINT PrimaerSchluessel  PRIMARY KEY (DTypID))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '/////////////////////////////////
        'Daten in HKDatentypen eintragen//
        '/////////////////////////////////
        Try
            ' For example, format 3 (zoned amount) points to type 4 'Betrag', and formats 4 to 7
            ' point to type 3 'Datum'.
            DBAllg.abfrageAusführen("INSERT INTO HKDatentypen VALUES(1, 'Text')")
            DBAllg.abfrageAusführen("INSERT INTO HKDatentypen VALUES(2, 'Zahl')")
            DBAllg.abfrageAusführen("INSERT INTO HKDatentypen VALUES(3, 'Datum')")
            DBAllg.abfrageAusführen("INSERT INTO HKDatentypen VALUES(4, 'Betrag')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '//////////////////////////////////////
        'neue Tabelle HKZeichenFromate erstellen//
        '//////////////////////////////////////
        Try
            DBAllg.abfrageAusführen("CREATE TABLE HKZeichenFormate (FormatID LONG,  FormatDatenTyp LONG, FormatName TEXT(255), FormatDefinition TEXT(255), FormatBeschreibung MEMO,  CONSTRAINT PrimaerSchluessel  PRIMARY KEY (FormatID))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '///////////////////////////////////////////////////////////////////////////
        'Daten in HKZeichenFromate eintragen//
        '///////////////////////////////////////////////////////////////////////////
        Try
            ' These format ids are the values the layout rows carry in their sixth position: 1 for
            ' text fields, 2 for numbers, 3 for zoned amounts, and 5 and 6 for the two date forms.
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(1, 1, 'A (Alphanumerische Zeichen)', '', '')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(2, 2, 'N (Numerisch)', '', '')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(3, 4, 'gezonte Felder (Betragsfelder TECHEM)', '', 'TECHEM gezontes Feld -> Letzte Ziffer anhand Umschluesselung Liste auf Ascii-Char abändern')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(4, 3, 'ista Datumsformat', 'JJMMTT', '')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(5, 3, 'TECHEM Datumsformat', 'TTMMJJ', '')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(6, 3, 'TECHEM Datumsformat', 'TTMMJJTTMMJJ', 'TECHEM Datumsformat TTMMJJTTMMJJ (=Beginn und Anfangs-Datum)')")
            DBAllg.abfrageAusführen("INSERT INTO HKZeichenFormate VALUES(7, 3, 'Jahr 2stellig', '', '')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '///////////////////////////////////
        'Update Verrechungsdaten//
        '///////////////////////////////////
        Try
            ' Replaces a missing booking type with 0 so every AfDaten row has a value; rows that
            ' already have one keep it.
            DBMand.abfrageAusführen("UPDATE AfDaten SET [AfBuchungsArt] = 0 WHERE (AfBuchungsArt IS NULL)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        '////////////////////////////////////////
        'Update Verrechnungsdaten//
        '////////////////////////////////////////
        Try
            ' ALTER and the following UPDATE share one Try, so if the column already exists and
            ' ALTER fails, the UPDATE is skipped too. When ALTER succeeds, the new column is null
            ' in every row and the UPDATE sets them all to 0.
            DBMand.abfrageAusführen("ALTER TABLE AfDaten ADD COLUMN AfAdrNr LONG")
            DBMand.abfrageAusführen("UPDATE AfDaten SET AfAdrNr=0 WHERE AfAdrNr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try


        ' Report is still empty only when no message passed ErrorValid, so the success line is
        ' stored instead. The heading is added afterwards in both cases, giving "Update 73:"
        ' followed by a new line and either the success text or the collected errors.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 73:" & Report
        ' Both connections are closed only here, after all blocks; the caught exceptions in the
        ' blocks above do not bypass these calls.
        DBAllg.schließen()
        DBMand.schließen()
    End Sub

End Class
