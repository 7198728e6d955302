Imports quariRa.Allg
Imports prileVex.BuchenFunktionen
Imports hvwDBCon
Imports JetOleDb

Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

    Friend WithEvents chkXML As System.Windows.Forms.CheckBox

    Private UeRowIndex As Long
    Private ZwTT As String
    Private ZwMM As String
    Private ZwJJJJ As String
    Private BkData As DataTable
    Private BkCon As hvwDBConNET
    Private UeData As DataTable
    Private UtData As DataTable
    Private UtCon As hvwDBConNET
    Private MaData As DataTable
    Private VerarbAbgebrochen As Boolean
    Private AnzBestände As Long
    Private GesamtBetragSumme As Decimal
    Private ez0Absender As String
    Private ez0UmsArt As String
    Private ez0Sa As String
    Private ez2NameZahlpfl As String
    Private BkKontoBez As String
    Private BkGefunden As Boolean
    Private ez1UmsArt, ez1Betrag, ez1InstZahlempf, ez1KtoZahlempf, ez1InstMiein, ez1KtoMiein As String
    Private ZwObjNr, ZwBeNr, ZwBnNr As String
    Private ez1Verwzweck28, ez1Verwzweck12, ez1Funktion, ez1FormularArt, ez1BuchDatumJJMMTT, ErwünschtJJMMTT As String
    Private ez1AnzTextz, ez1Sa As String
    Private ez1IBANAbs, ez1BICAbs, ez1IBANEmpf, ez1BICEmfp As String
    Private ez2UmsArt, ez2NameZahlempf, ez2NameZahlempf3stBlank, ez2NameZahlpfl3stBlank, ez2Sa As String
    Private ZeilenNrB, ZeilenNrA As Integer
    Private TextA, TextB As String
    Private AnzTexteJeUmsatz As Long
    Private TextsatzZähler As Long
    Private TextSatzart As Integer
    Private SkontoBetr As Decimal
    Private ÜberwBetrag As Decimal

    '   überweisungsdetail funktion

    Private Sub Ezsa00_Ausgeben()
        ' wird aufgerufen von Selektierschleife, s. u.
        Dim EzRowIndex As DataRow

        Try

            EzRowIndex = UeData.Rows(UeRowIndex)


            ' A summary record is owed only after a header has been written. The first header of a
            ' run therefore writes none before it, and each later header first closes the previous
            ' batch.
            If Ez99AusgabeAusständig = True Then
                Ezsa99_Ausgeben()
            End If
            ' dies ist nun die erste Satzart eines Bestandes,
            'daher kann nun eine weitere Summensatzart ausgegeben werden
            Ez99AusgabeAusständig = True
            BestKontrNr = BestKontrNr + 1
            AnzBestände = AnzBestände + 1

            ' "49" Ausgabe Bestandskopfsatz
            ez0UmsArt = "49"
            ' "00000000000000" Postbank nicht bedient ( alle möglichen Felder)
            ' Bestandskontrollnummer
            ez0BestKontrNr = Format(BestKontrNr, "00000000")
            'führende 2 Nullen
            ' Institutsleitzahl des Auftraggebers Bank, von der die Überweisungen ausgeführt werden sollen
            ez0InstMiein = Format(EzRowIndex("UeZpflBankltz"), "00000")
            ' Institutsleitzahl des Auftraggebers (mandant) mit dessen Überweisungen die Bestände beginnen.
            ' dies ergibt sich aus der Selektion in der gewünschten Reihenfolge der Bestände in der Ausgabedatei
            ' .. nur bei Sammelüberweisungen in den verscheidenen Umsatztypen
            '39 Leerstellen  ??? testen, ob dazu ein Wert, das Problem ist, dass alle Überweisungen auf unterschiedliche Banken gehen.
            ' erstellunngsdatum + Uhrzeit
            ez0ErstellJJMMTT = Mid(ZwJJJJ, 3, 2) & ZwMM & ZwTT
            ' Ausgabedatum der Dateierstellung. Angabe als Jahrestag 6-stellig

            '13 Leerstellen
            ' Kontonummer des Auftraggebers (also des Mandanten), in dessen Auftrag Überweisungen ausgeführt werden sollen
            ez0KtoMiein = Format(EzRowIndex("UeZpflBankkonr"), "00000000000")

            ' Name (bei Sammelüberweisungen nur erster), auszuführernder Name. Die CH-Cliring Prüfung schräpt die ersten 4 Zeichen "UEB1" ab,
            ' warum? ... daher wird ein Satz  1400, 1405... benötigt, so dass die Anweisung aus EzRowIndex getroffen werden kann und in den tatsächlichen Ausgabesatz
            ' eine vollständige Anweisung abgezogen werden kann.
            ' den Satz 1400 habe ich mal als gesonderter Satz im ÜberwAnweisung abgelegt.
            ' Absendername aus Mandantentabelle
            ez0Absender = UCase(AusgabeSatzChekk(MaData.Rows(0).Item("MandName")))


            ' Namenslänge auf 38 beschränken
            If Len(ez0Absender) > 38 Then
                ez0Absender = Strings.Left(ez0Absender, 38)
            ElseIf Len(ez0Absender) < 38 Then
                ez0Absender = ez0Absender & Space(38 - Len(ez0Absender))
            End If


            ' ez2NameZahlpfl   Name des Kontoinhabers des Zahlungspflichtigen (mein)
            BkSelect(EzRowIndex("UeZpflBankkonr"))
            ez2NameZahlpfl = UCase(BkKontoBez)
            If Len(ez2NameZahlpfl) > 35 Then
                ez2NameZahlpfl = Strings.Left(ez2NameZahlpfl, 35)
            ElseIf Len(ez2NameZahlpfl) < 35 Then
                ez2NameZahlpfl = ez2NameZahlpfl & Space(35 - Len(ez2NameZahlpfl))
            End If


            ' Satzart 00
            ez0Sa = "00"

            ' 2+14+8+2+5+11+6+13+11+38+8+2 = 120 characters. The numeric Format calls pad but
            ' never cut, so a bank code above 99999 or a longer account number makes the line too
            ' long.
            AusgabeSatz = ez0UmsArt + "00000000000000" + ez0BestKontrNr + "00" + ez0InstMiein + "00000000000" + ez0ErstellJJMMTT + "0000000000000" + ez0KtoMiein + ez0Absender +
                          "00000000" + ez0Sa

            ' The line is written before its length is checked, so a wrong-length record is
            ' already in the file when the message appears.
            StrWrt.WriteLine(AusgabeSatz)

            If Len(AusgabeSatz) <> 120 Then
                MsgBox("in Ezsa00_Ausgeben" & vbNewLine & "Satzlänge nicht 120, sondern " & Len(AusgabeSatz))
            End If


        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in Ezsa00_Ausgeben"
            err.VbStandardFehler(ex)
            ' The error is reported and flagged, not rethrown, so the run continues. The caller
            ' has to check FehlerEingetreten to know the file may lack this record.
            FehlerEingetreten = True
        End Try

    End Sub

    ''' <summary>
    ''' Replaces only ä, Ä, ö, Ö, ü, Ü and ß with two letters each, so the result can be longer than
    ''' the input. Other non-ASCII characters pass through unchanged, and callers cut or pad
    ''' afterwards.
    ''' </summary>
    Public Function AusgabeSatzChekk(ByVal Ausgsatz As String) As String

        ' Each step also updates Ausgsatz, so every later check works on the already converted
        ' text, and the result always matches the last state.
        If InStr(Ausgsatz, "ä") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "ä", "ae")
            Ausgsatz = Replace(Ausgsatz, "ä", "ae")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "Ä") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "Ä", "Ae")
            Ausgsatz = Replace(Ausgsatz, "Ä", "Ae")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "ö") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "ö", "oe")
            Ausgsatz = Replace(Ausgsatz, "ö", "oe")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "Ö") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "Ö", "Oe")
            Ausgsatz = Replace(Ausgsatz, "Ö", "Oe")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "ü") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "ü", "ue")
            Ausgsatz = Replace(Ausgsatz, "ü", "ue")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "Ü") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "Ü", "Ue")
            Ausgsatz = Replace(Ausgsatz, "Ü", "Ue")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

        If InStr(Ausgsatz, "ß") Then
            AusgabeSatzChekk = Replace(Ausgsatz, "ß", "ss")
            Ausgsatz = Replace(Ausgsatz, "ß", "ss")
        Else
            AusgabeSatzChekk = Ausgsatz
        End If

    End Function

    Private Sub BkSelect(ByVal SuchBkNr As String)
        ' wird aufgerufen von Selektierschleife, s. u.
        Try
            ' BkGefunden is reset before the query, so a failed query leaves it False. BkKontoBez
            ' is not reset, so on an exception it keeps the previous value.
            BkGefunden = False
            ' CLng makes the key numeric before it goes into the SQL text. A non-numeric value
            ' throws and is only flagged.
            BkData = BkCon.abfrageAusführen("SELECT BkBezeich,BkBankBlz FROM ÜberwBankdaten WHERE BkNr = " & CLng(SuchBkNr).ToString())

            With BkData
                If .Rows.Count = 0 Then
                    ' With no bank row found, this placeholder becomes the payer name in the 02
                    ' record.
                    BkKontoBez = "*** nicht existent ***"
                Else
                    With .Rows(0)
                        BkGefunden = True
                        BkKontoBez = CType(.Item("BkBezeich"), String)
                    End With
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in Ezsa00_Ausgeben"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
        End Try

    End Sub

    Private Sub ÜberwDetailverarb()
        Try

            With UeData.Rows(UeRowIndex)
                ' DoEvents lets a cancel click set VerarbAbgebrochen between transfers. The check
                ' comes before any counting, so a cancelled transfer changes no sums.
                Application.DoEvents()
                If VerarbAbgebrochen = True Then Exit Sub

                ' Skonto is rounded to two decimals through the "0.00" text before the
                ' subtraction. For example, 1234.56 at 2 percent gives 24.6912, then 24.69,
                ' leaving a transfer amount of 1209.87.
                SkontoBetr = Format((.Item("UeBetrag") * (.Item("UeSktoproz")) / 100), "0.00")
                ÜberwBetrag = Format(.Item("UeBetrag") - SkontoBetr, "")

                ' Zero and negative amounts leave before any counter or sum changes. They get no
                ' records and no detail rows, and if no transfer of a batch passes, that batch
                ' gets no header either.
                If ÜberwBetrag = 0 Then
                    Exit Sub '??????  eigentlich ein Fehlerfall, da -5000 Daten nicht aufbereitet werden???
                End If
                If ÜberwBetrag < 0 Then
                    MsgBox("Überweisungsbetrag Minus festgestellt ???" & vbNewLine & "Überweisung wird ausgelassen.")
                    Exit Sub
                End If
                AnzahlSätze = AnzahlSätze + 1
                AnzÜberwJeBestand = AnzÜberwJeBestand + 1
                BestandBetragSumme = BestandBetragSumme + ÜberwBetrag
                GesamtBetragSumme = GesamtBetragSumme + ÜberwBetrag
                ' Kontrsumm1 sums amounts in cents, so 1209.87 adds 120987. Kontrsumm2 and
                ' Kontrsumm3 add the raw bank code and account number of each recipient.
                Kontrsumm1 = Kontrsumm1 + (ÜberwBetrag * 100)
                Kontrsumm2 = Kontrsumm2 + .Item("UeEmpfBankltz")
                Kontrsumm3 = Kontrsumm3 + .Item("UeEmpfBankkonr")

            End With


            ' hiervon AusgabeSatz ausgeben
            If AnzÜberwJeBestand = 1 Then
                ' Ausgabe Satzart 01, enthält Empfänger u. Zahlungspflichtiger  01
                ' dazu gehört, Konto des Empfängers, Inst.ltzahl des Empfängers, Betragsangabe (4, apostroph-wert, brutto (Sa?)),
                ' Satzart 13 brutto-Werte der Pos. (nach Überweisungspositionen geordnet) (das soll nicht), aber SA12 wird ausgegeben
                ' und Verwendungszweck etc  (Bei Soba werden Kurztext und Kundendaten ausgegeben (3, Kurztext) Kundendaten? 4
                '              und 5-(3+4) Texte aus der Überwletztext Tabelle, enthält ausserdem die Anzahl der ausgegebenen Texte, dazu kommen später die
                '   Kennung des Formularsatzes I
                Ezsa00_Ausgeben()
            End If

            UtData = UtCon.abfrageAusführen("SELECT * FROM ÜberwTexte WHERE UtUeNr = " & CLng(UeData.Rows(UeRowIndex).Item("UeNr")).ToString())


            AnzTexteJeUmsatz = 0
            TextsatzZähler = 0
            TextSatzart = 2

            With UtData
                ' This count must be set before UmsatzSatz01Unbar_Ausgeben, which writes it as the
                ' two-digit text count field. TextsatzAusgabe also compares its counter against it
                ' to find the last text.
                AnzTexteJeUmsatz = .Rows.Count
                AnzTexteSummensatz = AnzTexteSummensatz + AnzTexteJeUmsatz
                ' Ausgabe UmsatzSatzA enthält je Auftragsposition (Konto des Empfängers), Inst.ltzahl Empfänger
                '             den Apostroph-Wert in D3 (Sa01), enthält Gesamt-AG-Beträge
                '   und
                ' Ausgabe UmsatzSatzB  enthält je Auftragsposition (Verwendungszweck 12 u. 27, AG-Konto, Agn des AG)
                '   vorgeschaltet ist ein Einschiss von Satzart 12, brutto-Werte
                UmsatzSatz01Unbar_Ausgeben()
                ' The order in the file is fixed: the 01 payment record, then the 02 name record,
                ' then the text records of the same transfer.
                UmsatzSatz02Unbar_Ausgeben()

                For Each UtRow As DataRow In .Rows


                    TextsatzAusgabe(UtRow)


                Next
            End With


            ' The detail rows read the ez1 fields, so they must run after
            ' UmsatzSatz01Unbar_Ausgeben has set them for this transfer.
            If chkDetailzeilen.Checked = True Then
                Detailzeile_Ausgeben()

                For Each UtRow As DataRow In UtData.Rows

                    Textzeilen_Ausgeben(UtRow)

                Next
            End If


        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in ÜberwDetailverarb"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
        End Try
    End Sub


    Private Sub Detailzeile_Ausgeben()

        Dim BasisZeile As DataRow

        BasisZeile = ÜbergabeTabelleBasis.NewRow
        With BasisZeile
            .Item("BestandNr") = BestKontrNr
            .Item("KontoNrAbsender") = ez0KtoMiein
            .Item("KontrollNummer") = ez0BestKontrNr
            ' The key is the two numbers joined as text, for example batch 3 and transfer 12 give
            ' "300012". Textzeilen_Ausgeben builds the same key to link its text rows.
            .Item("BestandLaufend") = BestKontrNr & Format(AnzÜberwJeBestand, "00000")
        End With

        With UeData.Rows(UeRowIndex)
            BasisZeile.Item("LfdNr") = Format(AnzÜberwJeBestand, "00000")
            ' These are the padded values, 11 characters for the BIC and 35 for the IBAN, so
            ' trailing spaces reach the report.
            If chkXML.Checked = True Then
                BasisZeile.Item("Leitw") = ez1BICEmfp
                BasisZeile.Item("Kontonummer") = ez1IBANEmpf
            Else
                BasisZeile.Item("Leitw") = ez1InstZahlempf
                BasisZeile.Item("Kontonummer") = ez1KtoZahlempf

            End If

            BasisZeile.Item("Betrag") = ÜberwBetrag
            BasisZeile.Item("EmpfName") = .Item("UeEmpfName")
            BasisZeile.Item("VerwZweck") = .Item("UeKurztext")
            BasisZeile.Item("SF") = ez1Funktion & ez1FormularArt
            BasisZeile.Item("TZ") = ez1AnzTextz



        End With

        ÜbergabeTabelleBasis.Rows.Add(BasisZeile)


    End Sub
    Private Sub Textzeilen_Ausgeben(ByVal UtRow As DataRow)

        Dim BasisZeile As DataRow
        With UtRow
            BasisZeile = ÜbergabeTabelleTexte.NewRow()
            BasisZeile.Item("BestandLaufend") = BestKontrNr & Format(AnzÜberwJeBestand, "00000")
            BasisZeile.Item("Text") = "Text " & Format(.Item("UtTextNr"), "00") & ":  " & .Item("UtTextZeile")

        End With
        ÜbergabeTabelleTexte.Rows.Add(BasisZeile)


    End Sub
    Private Sub UmsatzSatz01Unbar_Ausgeben()

        ' wird aufgerufen von Selektierschleife, s. u.
        Dim EzRowIndex As DataRow

        Try
            EzRowIndex = UeData.Rows(UeRowIndex)


            ez1UmsArt = "43"
            ' The amount in cents as 11 digits, for example 1209.87 becomes "00000120987".
            ez1Betrag = Format(ÜberwBetrag * 100, "00000000000")
            ' 11-Stellen
            ' keine laufende Nummer in Übersetzen?
            ez1InstZahlempf = Format(EzRowIndex("UeEmpfBankltz"), "00000")
            ez1KtoZahlempf = Format(EzRowIndex("UeEmpfBankkonr"), "00000000000")
            ez1InstMiein = Format(EzRowIndex("UeZpflBankltz"), "00000")
            ez1KtoMiein = Format(EzRowIndex("UeZpflBankkonr"), "00000000000")
            ZwObjNr = Format(EzRowIndex("UeObnr"), "00000")
            ZwBeNr = 0
            ZwBnNr = 0
            ez1Verwzweck28 = UCase(AusgabeSatzChekk(EzRowIndex("UeKurztext")))
            ' 28 Stellen?  nur kurztext???  nicht inzugefügte Kundenüberweisung - Verwendungszweck
            'Beim UeKTODatensatz ist die Problemstelle in der Tabelle vermerkt 

            ' Namenslänge auf 28 beschränken
            If Len(ez1Verwzweck28) > 28 Then
                ez1Verwzweck28 = Strings.Left(ez1Verwzweck28, 28)
            ElseIf Len(ez1Verwzweck28) < 28 Then
                ez1Verwzweck28 = ez1Verwzweck28 & Space(28 - Len(ez1Verwzweck28))
            End If

            ' 1 Stelle frei?  (CH - Clearing bug prüfung)
            If IsDBNull(EzRowIndex("UeKundendaten")) = True Then

                ' Missing customer data becomes 12 spaces after padding.
                ez1Verwzweck12 = ""
            Else
                ez1Verwzweck12 = CStr(EzRowIndex("UeKundendaten"))

            End If

            ' Namenslänge auf 12 beschränken
            If Len(ez1Verwzweck12) > 12 Then
                ez1Verwzweck12 = Strings.Left(ez1Verwzweck12, 12)
            ElseIf Len(ez1Verwzweck12) < 12 Then
                ez1Verwzweck12 = ez1Verwzweck12 & Space(12 - Len(ez1Verwzweck12))
            End If

            ' 12 -Stellen
            ' 6 Kennzeichen (Satzart)
            ez1Funktion = "1"
            ' letzte Null statt Space(7)
            ez1FormularArt = "1"
            ez1BuchDatumJJMMTT = ErwünschtJJMMTT
            ez1AnzTextz = Format(AnzTexteJeUmsatz, "00")
            ' maschinenfrei
            ' übersetzen?
            ' I?
            ez1Sa = "01"


            ' IBAN und BIC-Felder in den Anweisungssätzen einfügen,
            ez1IBANAbs = ""
            ' A missing IBAN or BIC becomes an all-space field of the same width, so the record
            ' length stays the same.
            If Not EzRowIndex.IsNull("UeZpflIBAN") Then
                ez1IBANAbs = EzRowIndex("UeZpflIBAN")
            End If
            ez1BICAbs = ""
            If Not EzRowIndex.IsNull("UeZpflBIC") Then
                ez1BICAbs = EzRowIndex("UeZpflBIC")
            End If

            ez1IBANEmpf = ""
            If Not EzRowIndex.IsNull("UeEmpfIBAN") Then
                ez1IBANEmpf = EzRowIndex("UeEmpfIBAN")
            End If
            ez1BICEmfp = ""
            If Not EzRowIndex.IsNull("UeEmpfBIC") Then
                ez1BICEmfp = EzRowIndex("UeEmpfBIC")
            End If

            If Len(ez1IBANAbs) < 35 Then
                ez1IBANAbs = ez1IBANAbs & (Space(35 - Len(ez1IBANAbs)))
            ElseIf Len(ez1IBANAbs) > 35 Then
                ez1IBANAbs = Strings.Left(ez1IBANAbs, 35)
            End If

            If Len(ez1IBANEmpf) < 35 Then
                ez1IBANEmpf = ez1IBANEmpf & (Space(35 - Len(ez1IBANEmpf)))
            ElseIf Len(ez1IBANEmpf) > 35 Then
                ez1IBANEmpf = Strings.Left(ez1IBANEmpf, 35)
            End If

            If Len(ez1BICAbs) < 11 Then
                ez1BICAbs = ez1BICAbs & (Space(11 - Len(ez1BICAbs)))
            ElseIf Len(ez1IBANAbs) > 11 Then
                ez1BICAbs = Strings.Left(ez1BICAbs, 11)
            End If

            If Len(ez1BICEmfp) < 11 Then
                ez1BICEmfp = ez1BICEmfp & (Space(11 - Len(ez1BICEmfp)))
            ElseIf Len(ez1BICEmfp) > 11 Then
                ez1BICEmfp = Strings.Left(ez1BICEmfp, 11)
            End If

            ' 10 Leerstellen
            AusgabeSatz = ez1UmsArt & "000" & ez1Betrag & "0000000" & ez1InstZahlempf & ez1KtoZahlempf & ez1InstMiein & ez1KtoMiein & Space(7) & ez1Verwzweck28 & ez1Verwzweck12 & "000000" &
                          ez1Funktion & ez1FormularArt & ez1BuchDatumJJMMTT & ez1AnzTextz & ez1Sa & ez1IBANAbs & ez1BICAbs & ez1IBANEmpf & ez1BICEmfp
            StrWrt.WriteLine(AusgabeSatz)

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in UmsatzSatz01Unbar_Ausgeben"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
        End Try
    End Sub

    Private Sub UmsatzSatz02Unbar_Ausgeben()
        ' wird aufgerufen von Selektierschleife, s. u.
        Dim EzRowIndex As DataRow
        Try
            EzRowIndex = UeData.Rows(UeRowIndex)

            ez2UmsArt = "43"
            '20 - Name des Kontoinhabers einschliesslich der Sollkennzeichnung
            ' ist erster Name nur in der Upload Stufe beanstandet worden, warum?
            ez2NameZahlempf = UCase(AusgabeSatzChekk(EzRowIndex("UeEmpfName")))
            If Len(ez2NameZahlempf) > 35 Then
                ez2NameZahlempf = Strings.Left(ez2NameZahlempf, 35)
            ElseIf Len(ez2NameZahlempf) < 35 Then
                ez2NameZahlempf = ez2NameZahlempf & Space(35 - Len(ez2NameZahlempf))
            End If
            '"Name Kontoinhaber Zahlempf    - MB -"  - MB - ist die Solkkennung einzutragen, aber erst in Post-Version 8 !!!
            ez2NameZahlempf3stBlank = Space(3)
            '    ez2NameZahlpfl - holen aus Bankenda, mit in Massnahmeliste, oder im Mandantendatensatz in früheren Versionen

            ' hier auch Namen aus Personenstamm lesen, Maßnahme ist nun im Mandanten mitgetragen

            ' ez2NameZahlpfl   Name des Kontoinhabers des Zahlungspflichtigen (mein)
            BkSelect(EzRowIndex("UeZpflBankkonr"))
            ' Unlike the header, the payer name here goes through the umlaut conversion before it
            ' is cut to 35.
            ez2NameZahlpfl = UCase(AusgabeSatzChekk(BkKontoBez))
            If Len(ez2NameZahlpfl) > 35 Then
                ez2NameZahlpfl = Strings.Left(ez2NameZahlpfl, 35)
            ElseIf Len(ez2NameZahlpfl) < 35 Then
                ez2NameZahlpfl = ez2NameZahlpfl & Space(35 - Len(ez2NameZahlpfl))
            End If

            ez2NameZahlpfl3stBlank = Space(3)

            ez2Sa = "02"

            ' 2+35+3+38+2+35+3+2 = 120 characters.
            AusgabeSatz = ez2UmsArt & ez2NameZahlempf & ez2NameZahlempf3stBlank & Space(38) & "00" & ez2NameZahlpfl & ez2NameZahlpfl3stBlank & ez2Sa
            StrWrt.WriteLine(AusgabeSatz)
            If Len(AusgabeSatz) <> 120 Then
                MsgBox("in UmsatzSatz02Unbar_Ausgeben" & vbNewLine & "Satzlänge nicht 120, sondern " & Len(AusgabeSatz))
            End If


        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in UmsatzSatz02Unbar_Ausgeben"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
        End Try
    End Sub

    Private Sub TextsatzAusgabe(ByVal UtRow As DataRow)
        '   Wird auch für ins-Ausland Überweisungsmuster genutzt
        '   wird aufgerufen von Selektierschleife, s. u.
        '   TextSatzart 02-07 ist bis zu 7 Texte mit Textnr, Text selbst und Satzart
        '   zuerst Textsatzart bearbeiten, dann erst umduwennsen zuweisen
        Try
            With UtRow
                TextsatzZähler += 1
                ' Texts are paired two per record: an odd count fills the A half and an even count
                ' fills B and writes the record. Only counts 1 to 15 match a case, so a transfer's
                ' 16th and later texts are never written.
                Select Case TextsatzZähler
                    Case 1, 3, 5, 7, 9, 11, 13, 15
                        ' The file line number is the stored text number plus 5, so text 1 becomes
                        ' "06". Numbers above 94 format to three digits and trigger the length
                        ' warning.
                        ZeilenNrA = .Item("UtTextNr") + 5
                        TextA = .Item("UtTextZeile")
                        If Len(TextA) < 57 Then
                            TextA = TextA & Space(57 - Len(TextA))
                        ElseIf Len(TextA) > 57 Then
                            TextA = Strings.Left(TextA, 57)
                        End If
                        ' If the last text has an odd count, the record is written here with B
                        ' line number 00 and 57 spaces. For example, 3 texts give two records:
                        ' texts 1+2, then text 3 alone.
                        If TextsatzZähler = AnzTexteJeUmsatz Then
                            ' Achtung, unpaarige Anzahl an Texten!!!
                            ZeilenNrB = 0
                            TextB = ""
                            If Len(TextB) < 57 Then
                                TextB = TextB & Space(57 - Len(TextB))
                            ElseIf Len(TextA) > 57 Then
                                TextB = Strings.Left(TextB, 57)
                            End If
                            TextSatzSchreiben()
                        End If


                    Case 2, 4, 6, 8, 10, 12, 14
                        ZeilenNrB = .Item("UtTextNr") + 5
                        TextB = .Item("UtTextZeile")
                        If Len(TextB) < 57 Then
                            TextB = TextB & Space(57 - Len(TextB))
                        ElseIf Len(TextB) > 57 Then
                            TextB = Strings.Left(TextB, 57)
                        End If
                        If TextsatzZähler < AnzTexteJeUmsatz Or TextsatzZähler = AnzTexteJeUmsatz Then
                            TextSatzSchreiben()
                        End If

                End Select

            End With

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in TextsatzAusgabe"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
        End Try

    End Sub
    Private Sub TextSatzSchreiben()
        Try
            TextSatzart = TextSatzart + 1
            ' 2+57+2+57+2 = 120 characters. TextSatzart starts at 2 for each transfer and is
            ' raised before formatting, so the first text record carries "03". Fifteen texts give
            ' eight records, 03 to 10.
            AusgabeSatz = Format(ZeilenNrA, "00") & TextA & Format(ZeilenNrB, "00") & TextB & Format(TextSatzart, "00")

            StrWrt.WriteLine(AusgabeSatz)
            If Len(AusgabeSatz) <> 120 Then
                MsgBox("in TextSatzSchreiben" & vbNewLine & "Satzlänge nicht 120, sondern " & Len(AusgabeSatz))
            End If


        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in TextSatzSchreiben"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
            Exit Sub
        End Try
    End Sub
End Class
