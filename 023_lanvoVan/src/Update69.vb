''' <summary>
''' Defines schema update 69, which creates and seeds the tables describing fixed-width record
''' layouts for Heizkosten data exchange with external firms, then extends the mandant data to feed
''' those layouts. After init has stored the info object, update connects the general and the
''' mandant database. It creates the firm, record type, field layout and character mapping tables in
''' the general one and fills them, then adds BestandnehmerDaten columns and two path settings in
''' the mandant one. Each group of statements has its own Try, so a failure skips only the rest of
''' that group, and Report collects the messages ErrorValid accepts.
''' </summary>
Public Class Update69
    Inherits Update

    ''' <summary>
    ''' Used only to get the document base path for the two AllgEinstellungen rows near the end.
    ''' </summary>
    Dim funktionen As New quariRa.quariRa

    ''' <summary>
    ''' update reads both database paths and the mandant number from Info, so this has to be called
    ''' with the target's info before update runs.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        ' Sets the version this update reports through the base class; update assigns the same
        ' value again before doing any work.
        version = 69
    End Sub

    Public Overrides Sub update()
        version = 69

        ' The general database receives the four HK catalog tables and all their seed rows below.
        DBAllg.pfad = Info.HvDbPfadAllg
        ' Both connects sit outside every Try, so if either fails the exception leaves update
        ' before any table is touched and the Report summary at the end is not built.
        DBAllg.verbinden()

        ' The mandant database receives only the per-mandant part: the ObjHZLieferanten table, the
        ' new BestandnehmerDaten columns, the default for one of them and the two path settings.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' Hier jeweils das Durchführungsprotokoll aktualisieren
        Try
            ' Firm table keyed by HKFFAHvNr; the numbers seeded into it are the values
            ' HKSatzArt.HKSAHKCFaNr uses. When the table already exists, the CREATE throws and
            ' only ErrorValid decides whether that shows up in Report.
            DBAllg.abfrageAusführen("CREATE TABLE HKFirmenstamm (HKFFAHvNr LONG, " & _
                    " HKFFAHvName TEXT(255), HKFFAHvAnsprechPartner TEXT(255), " & _
                    " HKFFAHvTelNr TEXT(255), HKFMail TEXT(255), " & _
                    " HKFFAHvAnschrift TEXT(255), HKFFAHvPlz TEXT(10), HKFFAHvOrt TEXT(255), " & _
                    " CONSTRAINT PrimaerSchluessel " & _
                    " PRIMARY KEY (HKFFAHvNr))")
        Catch ex As Exception
            ' Only messages ErrorValid accepts are appended, so an empty Report at the end means
            ' that no accepted error occurred, not that every statement ran.
            If ErrorValid(ex.Message) Then
                ' Each message is framed by blank lines so that several failures read as separate
                ' paragraphs in Report.
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' One row per record kind and firm. Because HKSAGueltigAb is part of the key, the same
            ' HKSANr can be added again for the same firm with a later validity date without a key
            ' clash.
            DBAllg.abfrageAusführen("CREATE TABLE HKSatzArt (HKSANr LONG, HKSAHKCFaNr LONG, " & _
                    " HKSAVarFix LONG, HKSASendRecieve LONG, HKSAGueltigAb DATE, " & _
                    " HKSABezeichnung TEXT(255), HKSAKeyKundenID LONG, HKSAKeyAnlageID LONG, " & _
                    " HKSAKeyAbnehmerID LONG, HKSADateiNameSpez TEXT(255), HKSADateiFormat TEXT(255), " & _
                    " CONSTRAINT PrimaerSchluessel " & _
                    " PRIMARY KEY (HKSANr, HKSAHKCFaNr, HKSAGueltigAb))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Field layout per record type: HKSHKSAID holds the HKSANr values, HKSFeldId numbers
            ' fields inside a type, and HKSZeichenposBeginn with HKSLen gives a 1-based slice of
            ' the line. The seed rows insert without column lists, so their value order must stay
            ' the column order declared here.
            DBAllg.abfrageAusführen("CREATE TABLE HKSatzaufbau (HKSHKSAID LONG, HKSFeldId LONG, HKSZeichenposBeginn LONG, " & _
                    " HKSLen LONG, HKSKommaStellen LONG, HKSFormat LONG, " & _
                    " HKSFeldDefinition LONG , HKSDbTabellenname TEXT(255), HKSDbSpaltenname TEXT(255), " & _
                    " HKSInhalt TEXT(255), HKSBemerkungen MEMO, HKSFixerText TEXT(255), HKSHKCID LONG, " & _
                    " HKSAuffuellzeichen TEXT(10), HKSReserveFeld BIT, " & _
                    " CONSTRAINT Primaerschluessel PRIMARY KEY (HKSHKSAID, HKSFeldId))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' HKCID groups the mapping rows and HKCFortlNr orders them within a group; the groups
            ' seeded below, 1 and 4, are the same numbers the layout rows put into HKSHKCID.
            DBAllg.abfrageAusführen("CREATE TABLE HKFUmschluesselung (HKCID LONG, HKCFortlNr LONG, HKCGueltigAb DATE, " & _
                    " HKCAscii TEXT(5), HKCEbc TEXT(5), HKCBedeutung LONG, HKCVorzeichen LONG, " & _
                    " CONSTRAINT PrimaerSchluessel " & _
                    " PRIMARY KEY (HKCID, HKCFortlNr, HKCGueltigAb))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Links a mandant object number to a firm number from the general HKFirmenstamm. The
            ' begin date is part of the key, so one object can hold several periods with the same
            ' firm, but not two starting on the same day.
            DBMand.abfrageAusführen("CREATE TABLE ObjHZLieferanten (ObjHZObjNr LONG, ObjHKFFAHvNr LONG, ObjHzBeginnDatum DATE, " & _
                    " ObjHzEndeDatum DATE, ObjHzErstAnlage LONG, " & _
                    " CONSTRAINT PrimaerSchluessel " & _
                    " PRIMARY KEY (ObjHZObjNr, ObjHKFFAHvNr, ObjHzBeginnDatum))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Values follow the HKFirmenstamm column order: number, name, contact, phone, mail,
            ' street address, postal code, town. Firms 1 to 3 are added here; firm 4 has its own
            ' Try further down, so a duplicate key here does not stop it.
            DBAllg.abfrageAusführen("INSERT INTO HKFirmenstamm VALUES(1, 'Techem', 'Max Muster DW 6041', '05125349', 'max.muster@techem.example', 'St. Bartlmä 2a', '6020', 'Innsbruck')")
            DBAllg.abfrageAusführen("INSERT INTO HKFirmenstamm VALUES(2, 'ista', 'Erika Beispiel DW 223', '050230230', 'erika.beispiel@ista.example', 'Leopold-Böhm-Straße 12', '1030', 'Wien')")
            DBAllg.abfrageAusführen("INSERT INTO HKFirmenstamm VALUES(3, 'Wien Energie', 'externe IT-Abteilung Hr. Probst', '01400438681', 'office@wienenergie.at', 'Thomas-Klestil-Platz 14', '1030', 'Wien')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Types 1 to 4 belong to firm 1 and share one validity date. The values are HKSANr,
            ' firm, HKSAVarFix, HKSASendRecieve, validity, label, three key values, file name part
            ' and extension; for S the keys 6 and 9 equal layout 1's unit-number and
            ' Abnehmernummer field ids.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(1, 1, 2, 2, #12/31/2016#, " & _
                        "'S-Satz', 2, 6, 9, 'S-Kundennummer', '.txt')")
            ' For the A type the key values 5 and 6 equal the field ids of layout 2's two
            ' ordering-term fields, which read the new BestandnehmerDaten text columns.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(2, 1, 2, 2, #12/31/2016#, " & _
                        "'A-Satz', 2, 5, 6, 'A-', '.txt')")

            ' M and L keep 5 as the middle key and change the last to 7 and 13, which in layouts 3
            ' and 4 are again the fields reading the customer ordering-term column;
            ' HKSASendRecieve is 1 for these two instead of 2.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(3, 1, 2, 1, #12/31/2016#, " & _
                        "'M-Satz', 2, 5, 7, 'M-', '.txt')")

            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(4, 1, 2, 1, #12/31/2016#, " & _
                        "'L-Satz', 2, 5, 13, 'L-', '.txt')")
            ' Ista

            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(5, 2, 2, 1, #12/31/2016#, " & _
                        "'Abnehmer-Daten', -1, 2, 3, 'Dat_an_ista_Abnehmer', '.txt')")
            ' A key value of -1 stands where the type has no such field. Type 5 points at fields 2
            ' and 3 of layout 5, its Anlage and Abnehmer numbers, while type 6 keeps only field 2,
            ' its Anlagenummer.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(6, 2, 2, 1, #12/31/2016#, " & _
                            "'Anlage-Daten', -1, 2, -1, 'Dat_an_ista_Anlage', '.txt')")

            ' Type 7 is the only firm-2 type with HKSASendRecieve 2; its keys 11 and 12 are the
            ' layout-7 fields that read BnHKAnlageNr and BnHKAbnehmerNr.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(7, 2, 2, 2, #12/31/2016#, " & _
                     "'Heiz-/Wasserkosten Aufteilung', -1, 11, 12, 'Dat_von_ista_Heizung', '.txt')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Layout 1 starts here. Each row gives layout, field id, start, length, decimals,
            ' HKSFormat, HKSFeldDefinition, source table, source column, label, remark, fixed
            ' text, HKSHKCID, pad character and reserve flag. Field 1 is one character wide with a
            ' fixed text of one letter, so every line of this layout begins with that letter.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:S', 'S', 1, '', 0)")
            DBAllg.abfrageAusführen("")
            ' A field's start is the previous start plus its length; changing any length means
            ' shifting every later start. Field 3 starts at 8 with length 2, so field 4 starts at
            ' 10, and field 4's length 3 puts field 5 at 13.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 3, 8, 2, 0, 2, 3, '', '', 'Rechenzentrumsnummer', '', '', 1, '0', 0)")
            ' Reserve rows set the last value to 1 and name a blank as pad character, while
            ' numeric fields name '0'.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 4, 10, 3, 0, 1, 1, '', '', 'Reserve', '', '', 1, ' ', 1)")
            ' Rows that name a table and column tie the field to a stored value, here BnObjNr of
            ' BestandnehmerDaten; rows with both left empty name no source column at all.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 5, 13, 9, 0, 2, 1, 'BestandnehmerDaten', 'BnObjNr', 'Bezirksauftragsnummer', 'Techem Ordnungsbegriff = Objektnummer', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 6, 22, 5, 0, 2, 1, '', '', 'Nr. der Nutzeinheit', 'Techem Ordnungsbegriff', '', 1, '0', 0)")
            ' Both period dates of this layout use HKSFormat 5 with length 6, the same code and
            ' width that later layouts describe in their remarks as TTMMJJ.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 7, 27, 6, 0, 5, 1, 'BestandnehmerDaten', 'BnBezugsDatum', 'Wohnzeitraum-Anfang', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 8, 33, 6, 0, 5, 1, 'BestandnehmerDaten', 'BnAuszugsDatum', 'Wohnzeitraum-Ende', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 9, 39, 20, 0, 1, 2, 'BestandseinheitsDaten', 'BeArt', 'Abnehmernummer', '', '', 1, ' ', 0)")
            ' Decimals count inside the width: length 6 with 2 decimals leaves 4 digits before
            ' them, the split other rows spell out as '4,2 Stellen'.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 10, 59, 6, 2, 2, 2, '', '', 'Grundanteile Heizung', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 11, 65, 8, 1, 2, 2, '', '', 'Verbrauchseinheiten Heizung', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 12, 73, 8, 2, 2, 2, '', '', 'Verbrauchseinheiten Zähler Heizung', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 13, 81, 6, 2, 2, 2, '', '', 'Grundanteile Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 14, 87, 5, 1, 2, 2, '', '', 'Verbrauchseinheiten Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 15, 92, 8, 2, 2, 2, '', '', 'Verbrauchseinheiten Zähler Warmwasser', '', '', 1, '0', 0)")
            ' From here the money fields use length 9, 2 decimals and HKSFormat 3 and tile the
            ' line in steps of 9: 100, 109, 118 and so on up to 190.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 16, 100, 9, 2, 3, 2, '', '', 'Summe netto Heizung', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 17, 109, 9, 2, 3, 2, '', '', 'Errechnete Mwst. Heizung', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 18, 118, 9, 2, 3, 2, '', '', 'Summe netto Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 19, 127, 9, 2, 3, 2, '', '', 'Errechnete Mwst. Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 20, 136, 9, 2, 3, 2, '', '', 'Summe netto Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 21, 145, 9, 2, 3, 2, '', '', 'Errechnete Mwst. Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 22, 154, 9, 2, 3, 2, '', '', 'Absolute Nettobeträge Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 23, 163, 9, 2, 3, 2, '', '', 'Vorauszahlung Heizung oder gesamt', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 24, 172, 9, 2, 3, 2, '', '', 'Vorauszahlung Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 25, 181, 9, 2, 3, 2, '', '', 'Vorauszahlung Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            ' Both saldo fields read VoPoBetrag from Vorschreibungen, and each is followed by a
            ' one-character flag field at the next free position, 199 after 190 plus 9.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 26, 190, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Heizung', '', '', 1, '0', 0)")
            ' Flag fields use format 1 and a blank pad like the text fields, not the '0' pad of
            ' the amounts.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 27, 199, 1, 0, 1, 2, '', '', 'Kennzeichen für Saldo Heizung', '', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 28, 200, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 29, 209, 1, 0, 1, 2, '', '', 'Kennzeichen für Saldo Warmwasser', '', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 30, 210, 9, 2, 3, 2, '', '', 'Saldo Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 31, 219, 1, 0, 1, 2, '', '', 'Kennzeichen für Saldo Hausnebenkosten / Kaltwasser', '', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 32, 220, 9, 2, 3, 2, '', '', 'Saldo gesamt', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 33, 229, 1, 0, 1, 2, '', '', 'Kennzeichen für Saldo gesamt', '', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 34, 230, 1, 0, 1, 2, '', '', 'Kennzeichen Geschäftsfall', '', '', 1, '0', 0)")
            ' Five reserve characters from 231 close the gap up to the first new-prepayment field
            ' at 236.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 35, 231, 5, 0, 1, 1, '', '', 'Reserve', '', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 36, 236, 6, 0, 3, 2, '', '', 'Neue Vorauszahlung Heizung oder gesamt', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 37, 242, 6, 0, 3, 2, '', '', 'Neue Vorauszahlung Warmwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 38, 248, 6, 0, 3, 2, '', '', 'Neue Vorauszahlung Hausnebenkosten / Kaltwasser', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 39, 254, 1, 0, 1, 1, '', '', 'Reserve', '', '', 1, ' ', 1)")
            ' The last two fields carry the carriage return and line feed characters as fixed text
            ' at positions 255 and 256, so a layout-1 line is 256 characters including its line
            ' break.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 40, 255, 1, 0, 1, 1, '', '', 'Systemfeld', '', '" & vbCr & "', 1, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(1, 41, 256, 1, 0, 1, 1, '', '', 'Systemfeld', '', '" & vbLf & "', 1, '', 0)")
            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(2, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:A', 'A', 1, '', 0)")
            DBAllg.abfrageAusführen("")
            ' Layout 2 ends at position 44 (start 25 plus length 20, minus one), much shorter than
            ' layout 1. Its ordering fields read BestandnehmerDaten columns that only exist once
            ' the ALTER TABLE block further down has run.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(2, 3, 9, 2, 0, 2, 3, 'BestandnehmerDaten', 'BnHKTechemRechenzentrumsnummer', 'Rechenzentrumsnummer', '', '', 1, '0', 0)")
            ' A one-digit numeric field reading the LONG column added last in the mandant block;
            ' the UPDATE after that block gives rows that were there before the change the value
            ' 0.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(2, 4, 11, 1, 0, 2, 1, 'BestandnehmerDaten', 'BnHKTechemMieteEigentum', 'KZ Miete/Eigentum', '1=Mieter ; 2=Eigentümer', '', 1, '0', 0)")
            ' The digit plan in the remark adds up to the field length: 2 + 2 + 4 + 5 = 13.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(2, 5, 12, 13, 0, 2, 1, 'BestandnehmerDaten', 'BnHKTechemOrdnungsbegriff', 'Techem-Ordnungsbegriff', 'mit 2 führenden Nullern beginnend und baut sich wie folgt auf: 00 + 2-stellige Bezirksnummer + 4-stellige Liegenschaftsnummer + 5-stellige Nutzeinheit-Nummer', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(2, 6, 25, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKTechemKundenOrdnungsbegriff', 'Kundenordnungsbegirff', 'Wohnungs-/Abnehmer- oder Mietkontennummer des Nutzers', '', 1, ' ', 0)")
            ' ================================================================================================== '

            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:M', 'M', 1, '', 0)")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 3, 9, 2, 0, 2, 3, 'BestandnehmerDaten', 'BnHKTechemRechenzentrumsnummer', 'Rechenzentrumsnummer', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 4, 11, 1, 0, 2, 1, '', '', 'Konstante', 'Inhalt: 0', '0', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 5, 12, 13, 0, 2, 1, 'BestandnehmerDaten', 'BnHKTechemOrdnungsbegriff', 'Techem-Ordnungsbegriff', 'Stelle 12-13: 00 + 14-19: Objektnummer + 20-24: Wohnungsnummer', '', 1, '0', 0)")
            ' This date uses HKSFormat 4 and its remark gives JJMMTT; the two JJMMTT dates of
            ' layout 5 use 4 as well, while the dates described as TTMMJJ elsewhere use 5.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 6, 25, 6, 0, 4, 1, '', '', 'Beginn des Abrechnungszeitraumes oder Einzugsdatum im Abrechnungszeitraum', 'Format: JJMMTT ; bei Nutzerwechsel immer das Einzugsdatum des Nutzers !', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 7, 31, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKTechemKundenOrdnungsbegriff', 'Kunden-Ordnungsbegriff', '', '', 1, ' ', 0)")
            ' A 27-character reserve block covers positions 51 to 77, between the customer key and
            ' the name at 78.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 8, 51, 27, 0, 1, 1, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' Name, postal code, town and street of this layout are read from AdressStamm
            ' (ADRName, ADRPLZ, ADROrt, ADRStrasse).
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 9, 78, 25, 0, 1, 1, 'AdressStamm', 'ADRName', 'Nutzername', '', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 10, 103, 2, 0, 1, 1, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' The postal code slice is 105 to 108, four characters, so a stored ADRPLZ value
            ' longer than that does not fit the field.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 11, 105, 4, 0, 1, 2, 'AdressStamm', 'ADRPLZ', 'Versandanschrift: PLZ', '4-stellige PLz', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 12, 109, 21, 0, 1, 2, 'AdressStamm', 'ADROrt', 'Versandanschrift: Ort', '21 Stellen Ortsname', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 13, 130, 2, 0, 1, 2, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 14, 132, 25, 0, 1, 2, 'AdressStamm', 'ADRStrasse', 'Versandanschrift: Strasse', 'Strassenname, Leerstelle, Hausnummer', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 15, 157, 2, 0, 1, 2, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' Format 6 with length 12 holds two six-digit dates one after the other, begin then
            ' end, as the TTMMJJTTMMJJ pattern in the remark shows.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 16, 159, 12, 0, 6, 2, '', '', 'Wohnzeitraum im Abrechnungszeitraum', 'Format: TTMMJJTTMMJJ (Beginn+Ende-Datum) ; wenn kein Nutzerwechsel erfolgt ist, muss dieses Feld den Abrechnungszeitraum beinhalten', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 17, 171, 1, 0, 2, 1, 'BestandnehmerDaten', 'BnHKTechemMieteEigentum', 'Kz Miete/Eigentum', '0=dabei belassen wie derzeit bei TECHEM gespeichert ; 1=MIETER ; 2=EIGENTÜMER', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 18, 172, 1, 0, 2, 1, '', '', 'Kennzeichen', 'Inhalt: 0', '0', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 19, 173, 1, 0, 2, 1, '', '', 'Kennzeichen', 'Inhalt: 0', '0', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 20, 174, 1, 0, 2, 2, '', '', 'Kennzeichen Geschäftsfall', 'leer = belassen wie derzeit bei TECHEM gespeichert ; 0=vorherige Werte löschen ; 1=regelbesteuert ; 2=unecht befreit', '', 1, ' ', 0)")
            ' Reads BnMwstProzent into a one-character field whose remark allows only the codes 0,
            ' 1 and 2.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 21, 175, 1, 0, 2, 2, 'BestandnehmerDaten', 'BnMwstProzent', 'Kennzeichen Mwst.', '0=belassen wie derzeit bei TECHEM gespeichert ; 1=Nettoabrechnung ; 2=Bruttoabrechnung', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 22, 176, 1, 0, 2, 1, '', '', 'Kennzeichen', 'Inhalt: 0', '0', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 23, 177, 1, 0, 1, 1, '', '', 'Kennzeichen', 'Inhalt: blank', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 24, 178, 1, 0, 1, 1, '', '', 'Kennzeichen', 'Inhalt: blank', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 25, 179, 1, 0, 1, 1, '', '', 'Kennzeichen', 'Inhalt: blank', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 26, 180, 1, 0, 1, 1, '', '', 'Kennzeichen', 'Inhalt: blank', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 27, 181, 17, 0, 1, 1, '', '', 'Reserve', 'Inhalt: blank', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 28, 198, 8, 0, 2, 1, '', '', 'Konstante', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 29, 206, 6, 2, 2, 2, '', '', 'Grundanteile Heizung', '4,2 Stellen: m² beheizbare Wohn-/Nutzfläche', '', 1, '0', 0)")
            ' The prepayment fields of layouts 3 and 4 read VoPoBetrag; width 8 with 2 decimals is
            ' the '6,2 Stellen' of the remark.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 30, 212, 8, 2, 2, 2, 'Vorschreibungen', 'VoPoBetrag', 'Vorauszahlung Heizung oder Gesamt-Vorauszahlung', '6,2 Stellen für Heizung und Warmwasser', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 31, 220, 6, 2, 2, 2, '', '', 'Grundanteile Warmwasser', '4,2 Stellen', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 32, 226, 8, 2, 2, 2, 'Vorschreibungen', 'VoPoBetrag', 'Vorauszahlung Warmwasser', '6,2 Stellen', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 33, 234, 6, 0, 2, 1, '', '', 'Grundanteile Sonstiges', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 34, 240, 8, 0, 2, 1, '', '', 'Vorauszahlung / Hausneben-/Kaltwasserkosten', 'Inhalt: 0 ; wird bei TECHEM nicht automatisch übernommen. Nur informativ!', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 35, 248, 8, 2, 2, 2, '', '', 'Gesamt-Pauschale Heizung', '6,2 Stellen', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 36, 256, 8, 2, 2, 2, '', '', 'Gesamt-Pauschale Warmwasser', '6,2 Stellen', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 37, 264, 8, 0, 2, 1, '', '', 'Pauschale Sonstiges', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 38, 272, 8, 0, 2, 1, '', '', 'Pauschale Kaltwasser', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 39, 280, 8, 0, 2, 1, '', '', 'Nachzahlung Vorjahr', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 40, 288, 8, 0, 2, 1, '', '', 'Guthaben Vorjahr', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 41, 296, 8, 0, 2, 1, '', '', 'Auslagen-Betrag', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 42, 304, 8, 0, 2, 1, '', '', 'Betrag', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(3, 43, 312, 39, 0, 1, 1, '', '', 'Reserve', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' ================================================================================================== '

            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:L', 'L', 1, '', 0)")
            DBAllg.abfrageAusführen("")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 3, 9, 2, 0, 2, 3, 'BestandnehmerDaten', 'BnHKTechemRechenzentrumsnummer', 'Rechenzentrumsnummer', '', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 4, 11, 1, 0, 2, 1, '', '', 'Konstante', 'Inhalt: 0', '0', 1, '0', 1)")
            ' Same source column as layout 3 field 5, but only 9 wide here, the remark's 2 + 6 + 1
            ' digits.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 5, 12, 9, 0, 2, 1, 'BestandnehmerDaten', 'BnHKTechemOrdnungsbegriff', 'Techem-Ordnungsbegriff', 'Stelle 12-13: 00 + 14-19: Objektnummer + 20=0', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 6, 21, 10, 0, 2, 1, '', '', 'Gesperrter Bereich', 'Inhalt: 0', '', 1, '0', 1)")
            ' Postal code, town and street come from AdressStamm as in layout 3, but at positions
            ' 31, 35 and 58.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 7, 31, 4, 0, 1, 1, 'AdressStamm', 'ADRPLZ', 'Liegenschaftsanschrift: PLZ', '4-stellige PLz', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 8, 35, 21, 0, 1, 1, 'AdressStamm', 'ADROrt', 'Liegenschaftsanschrift: Ort', '21 Stellen Ortsname', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 9, 56, 2, 0, 1, 1, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 10, 58, 25, 0, 1, 2, 'AdressStamm', 'ADRStrasse', 'Liegenschaftsanschrift: Strasse', 'Strassenname, Leerstelle, Hausnummer', '', 1, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 11, 83, 2, 0, 1, 2, '', '', 'Konstante', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' The same 12-character two-date form as layout 3 field 16, here covering the whole
            ' accounting period.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 12, 85, 12, 0, 6, 1, '', '', 'Abrechnungszeitraum', 'Format: TTMMJJTTMMJJ (Beginn+Ende-Datum) ; komplette Abrechnungsperiode (keine Rechnungslegungsperioden von zB Fernwärmerechnungen)', '', 1, '0', 0)")
            ' The customer ordering-term column also feeds layout 3 with width 20; here only 15
            ' characters are available, so a longer value fits layout 3 but not this slice.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 13, 97, 15, 0, 1, 2, 'BestandnehmerDaten', 'BnHKTechemKundenOrdnungsbegriff', 'Objektnummer', 'Ordnungsbegriff des Kunden', '', 1, '0', 0)")
            ' An 83-character blank reserve spans positions 112 to 194, right up to the next field
            ' at 195.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 14, 112, 83, 0, 1, 2, '', '', 'Inhalt: blanks', '', '', 1, ' ', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 15, 195, 2, 0, 2, 3, '', '', 'Bezeichnung der Grundanteile Feld13', 'Verarbeitung nur nach Absprache', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 16, 197, 2, 0, 2, 2, '', '', 'Konstante', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 17, 199, 8, 2, 2, 2, '', '', 'Grundanteile Heizung', '6,2 Stellen ; Summe der Liegenschaft', '', 1, '0', 0)")
            ' Width 9 with 2 decimals, one more than the per-unit prepayment of layout 3, leaves
            ' seven digits before the decimals, the '7,2 Stellen' of the remark.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 18, 207, 9, 2, 2, 2, 'Vorschreibungen', 'VoPoBetrag', 'Vorauszahlung Heizung oder Gesamt-Vorauszahlung', '7,2 Stellen ; Summe M-Satz Feld25', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 19, 216, 2, 0, 2, 3, '', '', 'Bezeichnung der Grundanteile Feld16', 'Verarbeitung nur nach Absprache', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 20, 218, 2, 0, 2, 2, '', '', 'Konstante', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 21, 220, 8, 2, 2, 2, '', '', 'Grundanteile Warmwasser', '6,2 Stellen ; Summe der Liegenschaft', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 22, 228, 9, 2, 2, 2, 'Vorschreibungen', 'VoPoBetrag', 'Vorauszahlung Warmwasser', '7,2 Stellen ; Summe M-Satz Feld27', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 23, 237, 2, 0, 2, 1, '', '', 'Konstante', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 24, 239, 8, 0, 2, 1, '', '', 'Grundanteile Sonstiges', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 25, 247, 9, 0, 2, 1, '', '', 'Vorauszahlung Sonstiges', 'Inhalt: 0', '', 1, '0', 1)")
            ' The one-character constant sits at 256, directly after the 9-wide field from 247,
            ' and its fixed text '0' fills it.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 26, 256, 1, 0, 2, 2, '', '', 'Konstante', 'Inhalt: 0', '0', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 27, 257, 8, 2, 2, 2, '', '', 'Gesamt-Pauschale Heizung', '6,2 Stellen ; Summe M-Satz Feld30', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 28, 265, 1, 0, 2, 2, '', '', 'Konstante', 'Inhalt: 0', '0', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 29, 266, 8, 2, 2, 2, '', '', 'Gesamt-Pauschale Warmwasser', '6,2 Stellen ; Summe M-Satz Feld31', '', 1, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 30, 274, 9, 0, 2, 1, '', '', 'Pauschale Sonstiges', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 31, 283, 9, 0, 2, 1, '', '', 'Pauschale Kaltwasser', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 32, 292, 9, 0, 2, 1, '', '', 'Nachzahlung Vorjahr', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 33, 301, 9, 0, 2, 1, '', '', 'Guthaben Vorjahr', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 34, 310, 2, 0, 2, 1, '', '', 'Bezeichnungen Auslagen', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 35, 312, 9, 0, 2, 1, '', '', 'Betrag Auslagen', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 36, 321, 2, 0, 2, 1, '', '', 'Bezeichnungen Auslagen', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 37, 323, 9, 0, 2, 1, '', '', 'Betrag', 'Inhalt: 0', '', 1, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(4, 38, 332, 19, 0, 1, 1, '', '', 'Reserve', 'Inhalt: blanks', '', 1, ' ', 1)")
            ' ================================================================================================== '

            ' ================================================================================================== '
            ' Ista
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 1, 1, 2, 0, 2, 1, '', '', 'Satzart', '01=Abnehmersatz', '01', 0, '', 0)")
            ' The label and remark are joined across source lines into one SQL string; the value
            ' order does not change.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 2, 3, 10, 0, 1, 1, '', '', 'ista Anlagenummer', " & _
                            "'wenn möglich, sonst Leerzeichen', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 3, 13, 4, 0, 2, 1, '', '', 'ista Abnehmernummer', " & _
                        "'wenn möglich, sonst Leerzeichen', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 4, 17, 16, 0, 1, 1, '', '', 'Hausverwaltungsbestandsnummer', " & _
                       "'wenn möglich, sonst Leerzeichen', '', 0, ' ', 0)")
            ' The name from AdressStamm is 30 characters wide here, against 25 in layouts 3 and
            ' 10.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 5, 33, 30, 0, 2, 1, 'AdressStamm', 'ADRName', 'Abnehmername', '', '', 0, ' ', 0)")
            ' Seven characters with 2 decimals leave five digits before the decimals.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 6, 63, 7, 2, 2, 1, '', '', 'Beheizbare Nutzfläche (m²)', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 7, 70, 7, 2, 2, 1, '', '', 'Sonst. Festkostenant.', '(nur nach Absprache', '', 0, '0', 0)")
            ' The same BnBezugsDatum column feeds layout 1 with HKSFormat 5, so one stored date is
            ' laid out under two different format codes depending on the layout.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 8, 77, 6, 0, 4, 1, 'BestandnehmerDaten', 'BnBezugsDatum', 'Abnehmer Einzugsdatum', 'FORMAT: JJMMTT', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 9, 83, 6, 0, 4, 1, 'BestandnehmerDaten', 'BnAuszugsDatum', 'Abnehmer Auszugsdatum', 'FORMAT: JJMMTT', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 10, 89, 9, 2, 2, 1, '', '', 'Abnehmer Akontozahlung Heizung', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 11, 98, 9, 2, 2, 1, '', '', 'Abnehmer Akontozahlung Wasser', '', '', 0, '0', 0)")
            ' The last reserve field runs from 107 for 14 characters, so a layout-5 line ends at
            ' position 120.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(5, 12, 107, 14, 0, 1, 1, '', '', 'Abnehmer Akontozahlung Wasser', '', '', 0, ' ', 1)")
            ' Layout 6 is a 72-character summary line ending at 72 (59 plus 14, minus one), with a
            ' fixed two-character code of its own.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 1, 1, 2, 0, 2, 1, '', '', 'Satzart', '09=Anlagensatz', '09', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 2, 3, 10, 0, 1, 1, '', '', 'ista Anlagenummer', " & _
                        "'wenn möglich, sonst Leerzeichen', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 3, 13, 8, 0, 2, 1, '', '', 'Summe der Abnehmersätze der Anlage'" & _
                  ", '', '', 0, '0', 0)")
            ' The summary fields are wider than the per-unit fields they add up: area 12 against
            ' 7, prepayments 14 against 9, all with 2 decimals.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 4, 21, 12, 2, 2, 1, '', '', 'Add.-Summe Beheizbare Nutzfläche', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 5, 33, 12, 2, 2, 1, '', '', 'Add.-Summe Sonst. Festkostenanteile'" & _
                         ", '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 6, 45, 14, 2, 2, 1, '', '', 'Add.-Summe Akonto Heizung', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(6, 7, 59, 14, 2, 2, 1, '', '', 'Add.-Summe Akonto Wasser', '', '', 0, '0', 0)")
            ' Layout 7 opens with a two-character field whose remark lists several codes; unlike
            ' layouts 5 and 6, it has no fixed text for that field.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 1, 1, 2, 0, 2, 1, '', '', 'Satzart', '01 - Heizung ; 02 - Warmwasser ; " & _
            "03 - Kaltwasser ; 05/06/07 - Objektsummen Heizung/Warm-/Kaltwasser', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 2, 3, 16, 0, 1, 1, '', '', 'Hausverwaltungsbestandsnummer beim Kunden'," & _
                      " 'rechtsbündig: ', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 3, 19, 1, 0, 1, 1, '', '', 'G=Gutschrift ; N=Nachzahlung', '', '', 0, ' ', 0)")
            ' The saldo reads VoPoBetrag and the VAT-rate field two places further reads
            ' VoPoMwstProzent, both from Vorschreibungen.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 4, 20, 8, 2, 2, 1, 'Vorschreibungen', 'VoPoBetrag', 'Saldo der Wohneinheit', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 5, 28, 7, 2, 2, 1, '', '', 'Mwst. der Wohneinheit', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 6, 35, 2, 0, 2, 1, 'Vorschreibungen', 'VoPoMwstProzent', 'Mwst.-Satz (in %)', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 7, 37, 6, 2, 2, 1, '', '', 'Verbrauchseinheiten (Striche, m" & ChrW(&HB3) & " etc.)', " & _
                     "'', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 8, 43, 6, 0, 2, 1, '', '', 'Reserve', '', '', 0, '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 9, 49, 8, 2, 2, 1, '', '', 'Akontovorschlag netto für nächste Abrechnungsper. " & _
            "(auf Wunsch)', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 10, 57, 13, 0, 1, 1, '', '', 'Auffuellung1', '', '', 0, ' ', 1)")
            ' Fields 11 and 12 are the key fields named by record type 7 and read BnHKAnlageNr and
            ' BnHKAbnehmerNr, two of the columns added in the mandant block.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 11, 69, 6, 0, 2, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Anlagenummer ista', " & _
            "'', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 12, 75, 4, 0, 2, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Wohnraumnummer ista', " & _
                        "'', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 13, 79, 2, 0, 7, 1, '', '', 'Abrechnungsjahr', '', '', 0, '0', 0)")
            ' The last filler starts at 80 and is 41 wide, so a layout-7 line ends at 120 like
            ' layout 5.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(7, 14, 80, 41, 0, 1, 1, '', '', 'Auffuellung2', '', '', 0, ' ', 1)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Group 1 holds the rows that layouts 1 to 4 point to through HKSHKCID 1; HKCFortlNr
            ' numbers them inside the group and HKCVorzeichen is 1 on one row and -1 on the other.
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselung VALUES(1, 1, #12/31/2016#, 'Ù', '?', '0', 1)")
            DBAllg.abfrageAusführen("INSERT INTO HKFUmschluesselung VALUES(1, 2, #12/31/2016#, 'Æ', '!', '0', -1)")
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

        Try
            ' Adds the columns the layouts name as sources. All seven run in one Try, so if one
            ' already exists, the ones after it are skipped; a partly applied earlier run
            ' therefore leaves the later columns missing.
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKKundenNr TEXT(255)")
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKAnlageNr TEXT(255)")
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKAbnehmerNr TEXT(255)")

            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKTechemOrdnungsbegriff TEXT(255)")
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKTechemKundenOrdnungsbegriff TEXT(255)")
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKTechemRechenzentrumsnummer TEXT(255)")
            ' The only LONG among the new columns; the UPDATE in the next block needs it to exist.
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnHKTechemMieteEigentum LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Rows that existed before the column was added hold NULL in it; this sets them to 0,
            ' the value the layout-3 remark gives for keeping what is stored. Rows that already
            ' have a value are left alone.
            DBMand.abfrageAusführen("UPDATE BestandnehmerDaten SET BnHKTechemMieteEigentum = 0 WHERE BnHKTechemMieteEigentum IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Setting 403 is the base path, the mandant number and a fixed Heizkosten\Export\
            ' tail, with no separator added between path and number. Single quotes in the path are
            ' doubled so they stay inside the SQL literal. A base path C:\Dok\ and mandant 3 give
            ' C:\Dok\3\Heizkosten\Export\.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr,AllgEinstWert,AllgEinstText) " & _
            "VALUES(403, '" & Replace(funktionen.getDokPath, "'", "''") & Info.MandantNummer.ToString & "\Heizkosten\Export\', 'Pfad für Heizkosten-Abrechnungsdateien - Export')")

            ' Setting 404 is built the same way with an Import tail; as it shares the Try with
            ' 403, it is skipped whenever the insert for 403 fails.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr,AllgEinstWert,AllgEinstText) " & _
            "VALUES(404, '" & Replace(funktionen.getDokPath, "'", "''") & Info.MandantNummer.ToString & "\Heizkosten\Import\', 'Pfad für Heizkosten-Abrechnungsdateien - Import')")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                ' From this block on, a message is appended after a single line break and without
                ' the trailing blank lines, so these messages follow each other directly in
                ' Report.
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try
        ' Minol
        Try
            ' Firm 4 has its own Try, apart from the first three, so it is still added when those
            ' rows already exist.
            DBAllg.abfrageAusführen("INSERT INTO HKFirmenstamm VALUES(4, 'Minol', 'Hr. Lang Peter', '+436624500300', 'office@minol.at', 'Robinigstraße 13', '5020', 'Salzburg')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        Try
            ' Types 8 to 13 belong to firm 4. Types 8 to 11 repeat the label, flags and key values
            ' of types 1 to 4, and 12 and 13 add the B and K types.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(8, 4, 2, 2, #12/31/2016#, " & _
                    "'S-Satz', 2, 6, 9, 'S-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(9, 4, 2, 2, #12/31/2016#, " & _
                    "'A-Satz', 2, 5, 6, 'A-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(10, 4, 2, 1, #12/31/2016#, " & _
                   "'M-Satz', 2, 5, 7, 'M-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(11, 4, 2, 1, #12/31/2016#, " & _
                    "'L-Satz', 2, 5, 13, 'L-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(12, 4, 2, 1, #12/31/2016#, " & _
                      "'B-Satz', 2, 5, 7, 'B-', '.txt')")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzArt VALUES(13, 4, 2, 1, #12/31/2016#, " & _
                 "'K-Satz', 2, 5, 13, 'K-', '.txt')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        Try
            ' Layout 8 keeps most of layout 1's money positions (100, 109 and so on up to 229) but
            ' reads its keys from BnHKKundenNr, BnHKAnlageNr and BnHKAbnehmerNr. Its reserve flag
            ' is 0 on every row, constants included.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:S', 'S', 0, '', 0)")
            ' Customer number: 7 wide, numeric and zero padded; the same source column and the
            ' slice 2 to 8 recur in layouts 9, 10 and 11.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 3, 9, 4, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 4, 13, 14, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Minol- Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            ' The period's begin and end are two separate six-character format-5 fields here, not
            ' one twelve-character format-6 field as in layout 10.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 5, 27, 6, 0, 5, 1, '', '', 'Abrechnungs-VON-Datum', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 6, 33, 6, 0, 5, 1, '', '', 'Abrechnungs-BIS-Datum', 'Format TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 7, 39, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Kunden Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 8, 59, 6, 2, 2, 2, '', '', 'Grundanteile der Nutzeinheit', '4,2 Stellen m² Nutzfläche', '', 0, '0', 0)")
            ' The fixed text already holds all eight zeros, so the field is complete without
            ' padding.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 9, 65, 8, 0, 2, 1, '', '', 'Konstante', 'Konstante: 8xNuller', '00000000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 10, 73, 27, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' The money fields carry HKSHKCID 4, the group seeded in the last block, while text,
            ' key and constant fields carry 0.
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
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 21, 190, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Heizung', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 22, 199, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Heizung', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 23, 200, 9, 2, 3, 2, 'Vorschreibungen', 'VoPoBetrag', 'Saldo Warmwasser', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 24, 209, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Warmwasser', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 25, 210, 9, 2, 3, 2, '', '', 'Saldo Hausnebenkosten', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 26, 219, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Hausnebenkosten', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 27, 220, 9, 2, 3, 2, '', '', 'Saldo Gesamtkosten', '', '', 4, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 28, 229, 1, 0, 1, 1, '', '', 'G=Guthaben ; N=Nachzahlung Gesamt', '', '', 0, ' ', 0)")
            ' The final 27 blanks end at position 256 (230 + 27 − 1), the same length as layout 1,
            ' but without the line-break fields.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(8, 29, 230, 27, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' ================================================================================================== '

            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:A', 'A', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 2, 2, 7, 0, 2, 2, 'BestandnehmerDaten', 'BnHKKundenNr', 'Kundennummer', 'Minol Kundennnummer (ALT)', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 3, 9, 3, 0, 2, 1, '', '', 'Konstante', 'Konstante: 000', '000', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 4, 12, 13, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAnlageNr', 'Minol- Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(9, 5, 25, 20, 0, 1, 1, 'BestandnehmerDaten', 'BnHKAbnehmerNr', 'Kunden Abnehmernummer (Kontierung)', '', '', 0, ' ', 0)")
            ' ================================================================================================== '

            ' ================================================================================================== '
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
            ' Two six-digit dates, begin then end, in one 12-character format-6 field.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 15, 159, 12, 0, 6, 2, '', '', 'Nutzerzeitraum/Abrechnungsperiode', 'Format: TTMMJJTTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 16, 171, 3, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 17, 174, 1, 0, 2, 2, '', '', 'Besteuerungskennzeichen', '0 = bestehende MWST-Form beibehalten ; 1 = Besteuerung privat ; 2 = Besteuerung gewerblich', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 18, 175, 3, 0, 1, 1, '', '', 'Ungenutzt (Abrechnungsart)', 'Blank', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 19, 176, 30, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 20, 206, 6, 2, 2, 2, '', '', 'Grundanteile Heizung', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 21, 212, 8, 2, 2, 2, '', '', 'Vorauszahlung Heizung', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 22, 220, 6, 2, 2, 2, '', '', 'Grundanteile Warmwasser', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 23, 226, 8, 2, 2, 2, '', '', 'Vorauszahlung Warmwasser', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 24, 234, 6, 0, 2, 1, '', '', 'Grundanteile Hausnebenkosten', '4,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 25, 240, 8, 0, 2, 1, '', '', 'Vorauszahlung Hausnebenkosten', '6,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(10, 26, 248, 3, 0, 1, 1, '', '', 'Konstante', 'Konstante Blanks', '', 0, ' ', 0)")
            ' ================================================================================================== '

            ' ================================================================================================== '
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
            ' ================================================================================================== '

            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:B', 'B', 0, '', 0)")
            ' The five-character fixed text includes the dot and fills positions 2 to 6 exactly.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 2, 2, 5, 0, 1, 1, '', '', 'Konstante', 'Konstant 03.04', '03.04', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 3, 7, 10, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 4, 17, 2, 0, 2, 1, '', '', 'Schlüssel Abrechnungsunternehmen', '', '', 0, '0', 0)")
            ' The label splits the 13 digits into 2 + property number + 4, which leaves 7 digits
            ' for the property number.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 5, 19, 13, 0, 2, 1, '', '', '00 + Minol Liegenschaftsnummer + 0000', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 6, 32, 3, 0, 1, 1, '', '', 'Kennzeichen Währung Konstant EUR = Euro', 'Konstant EUR', 'EUR', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 7, 35, 12, 0, 6, 1, '', '', 'Abrechnungszeitraum', 'Format: TTMMJJTTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 8, 47, 3, 0, 2, 1, '', '', 'Schlüssel Brennstoff', 'lt. Schlüssel Tabelle Minol', '', 0, '0', 0)")
            ' Length 11 with 4 decimals leaves seven digits before them, the '7,4 Stellen' of the
            ' remark; the quantity fields below use 11 with 3 decimals for '8,3 Stellen'.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 9, 50, 11, 4, 2, 1, '', '', 'Heizwert pro Brennstoffeinheit', '7,4 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(12, 10, 61, 6, 0, 5, 2, '', '', 'Datum Anfangsbestand (OPTIONAL)', 'Format TTMMJJ', '', 0, '0', 0)")
            ' Every row labelled OPTIONAL in this layout has HKSFeldDefinition 2, while the
            ' required fields around them have 1.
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
            ' ================================================================================================== '

            ' ================================================================================================== '
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 1, 1, 1, 0, 1, 1, '', '', 'Satztyp', 'Inhalt:K', 'K', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 2, 2, 5, 0, 1, 1, '', '', 'Konstante', 'Konstant 03.04', '03.04', 0, '', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 3, 7, 10, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            ' Unlike the field at the same position in layout 12, this one has a fixed text of its
            ' own.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 4, 17, 2, 0, 2, 1, '', '', 'Schlüssel Abrechnungsunternehmen', 'konstant: 33', '33', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 5, 19, 13, 0, 2, 1, '', '', '00 + Minol Liegenschaftsnummer + 0000', '', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 6, 32, 3, 0, 2, 1, '', '', 'Schlüssel Kostenbezeichnung', 'lt. Kostenarten Tabelle Minol', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 7, 35, 25, 0, 1, 1, '', '', 'Kostenbezeichnung Text', '', '', 0, ' ', 0)")
            ' The label and remark are split over two source lines but form one string; the remark
            ' lists the letters allowed in this one-character field.
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 8, 60, 1, 0, 1, 1, '', '', 'Kennzeichen Bereich (siehe erlaubte Werte je Tabelle Kostenarten)', 'E = einheitlich entstandene Kosten HZ/WW " & _
                "H = Kosten nur für Heizung ; W = Kosten nur für Warmwasser ; K = Kosten nur für Kaltwasser/Kanalkosten', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 9, 61, 6, 0, 5, 1, '', '', 'Rechnungsdatum', 'Format: TTMMJJ', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 10, 67, 11, 3, 2, 1, '', '', 'Liefermenge', '8,3 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 11, 78, 10, 2, 2, 1, '', '', 'Betrag Brutto', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 12, 88, 10, 2, 2, 1, '', '', 'Betrag Netto', '8,2 Stellen', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 13, 98, 12, 0, 2, 1, '', '', 'Konstante', 'Ungenutzt 0', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 14, 110, 1, 0, 2, 1, '', '', 'Brennstoffart', '1 = Brennstoffart 1 ; 2 = Brennstoffart 2', '', 0, '0', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 15, 111, 4, 0, 1, 2, '', '', 'Verwendungsgruppe/Nutzergruppe (optional)', '', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 16, 115, 909, 0, 1, 1, '', '', 'Konstante', 'Ungenutzt Blanks', '', 0, ' ', 0)")
            DBAllg.abfrageAusführen("INSERT INTO HKSatzaufbau VALUES(13, 17, 1024, 1, 0, 1, 1, '', '', 'Konstante', 'Inhalt:K', 'K', 0, '', 0)")
            ' ================================================================================================== '

        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message
            End If
        End Try

        Try
            ' Group 4 is the group the layout-8 money fields point to; as in group 1,
            ' HKCVorzeichen is 1 on the first row and -1 on the second, and HKCEbc is left empty
            ' in both.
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

        ' The check runs before the prefix is added, because afterwards Report would never be
        ' empty; without any accepted error the result is still a readable success line.
        If Report = "" Then Report &= vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 69:" & Report
        ' Both connections are closed on this path; the catches around each block keep database
        ' errors from skipping it once the connects have succeeded.
        DBAllg.schließen()
        DBMand.schließen()
    End Sub

End Class
