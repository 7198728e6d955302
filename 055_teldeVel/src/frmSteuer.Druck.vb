' Runs the print and export of VAT returns from this form: it checks client version, inputs and
' the client's tax number, then works out the reporting period from the date fields. When the XML
' option is ticked, it prepares file name and header values, lets BuildTabelle fill the
' declaration fragments, writes the XML file and copies it to a numbered backup. It then selects
' the objects for the period, binds the transfer tables to ListLabel with a template chosen by
' ListenArt, and opens the print dialog. The order matters: ObjAuswahl.ZusatzParameter is set
' before getTable, and BuildTabelle runs before both the XML assembly and the data binding.
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders
Imports System.IO
Imports quariRa
Imports quariRa.clsAllgDb
Imports JetOleDb
Imports quariRa.clsAllgFunk

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

    Private Sub Starten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        ' The template path carries the four-digit year of VoranmBisDatum, so a year of 2024 gives
        ' "USt Voranm Formular_2024.lst". It is handed to the version check before anything else
        ' runs.
        Dim Pfad As String = Info.HvDbPfadTemplate & "\Templates\USt Voranm Formular_" & VoranmBisDatum.Year.ToString("D4") & ".lst"

        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Pfad, False) Then
            Exit Sub
        End If


        ' Guard against a second click while a run is active; the flag is set inside the Try so
        ' the Finally resets it on every exit, including each early Exit Sub.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            If Not EingabePrüfungen() Then
                Exit Sub
            End If

            lblProgress.Text = "Starte Verarbeitung..."
            Application.DoEvents()

            Dim Datenzeile As DataRow
            ' Only the first row of MaData is read, here and in the XML and ListLabel sections, so
            ' the client data is expected in row 0.
            Datenzeile = MaData.Rows(0)

            ' The DBNull test has to come first, because comparing a DBNull value with "" on the
            ' next check would throw.
            If IsDBNull(Datenzeile.Item("MandSteuerNr")) Then  'keine Steuernummer
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Steuernummer im Mandantenstamm angegeben.", ToolTipIcon.Error)
                Exit Sub
            End If
            If Datenzeile.Item("MandSteuerNr") = "" Or Trim(Datenzeile.Item("MandSteuerNr")) = "" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Steuernummer im Mandantenstamm angegeben.", ToolTipIcon.Error)
                Exit Sub
            End If
            Datenzeile = Nothing


            ' For the annual return this date is built from inpBisDatum; for every other list type
            ' it is built from inpPerDatum. Its month then decides the quarter and the object
            ' filter.
            Dim Vormonats_Stichtag As Date  'wird als Trigger für den Monat verwendet
            Dim Monat As Integer

            ' Each list type checks only the date fields it later reads. The annual lists need
            ' both a from date and a to date. The return forms also need the filing date.
            Select Case ListenArt
                Case Art.VoranmeldListendruck, Art.VoranmeldKontendetailListe
                    If Not IsDate(inpPerDatum.Text) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumsangaben gemacht.", ToolTipIcon.Error)
                        Exit Sub
                    End If
                Case Art.VoranmeldFormularInklDruck, Art.VoranmeldFormularOhneDruck
                    If Not IsDate(inpPerDatum.Text) Or Not IsDate(inpVoranmDatum.Text) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumsangaben gemacht.", ToolTipIcon.Error)
                        Exit Sub
                    End If
                Case Art.JahreserklListendruck, Art.JahreserklKontendetailListe
                    If Not IsDate(inpVonDatum.Text) Or Not IsDate(inpBisDatum.Text) Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumsangaben gemacht.", ToolTipIcon.Error)
                        Exit Sub
                    Else
                        'Einfachheitshalber Vormonats_Stichtag aus der Jahreserklärung erzeugen
                        Vormonats_Stichtag = "01." & inpBisDatum.Text
                    End If
            End Select
            ' "01." is prefixed to the entered text, so the field holds month and year, such as
            ' "03.2024", which becomes "01.03.2024" before conversion.
            If Not (ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe) Then Vormonats_Stichtag = "01." & inpPerDatum.Text

            ' UVAJahr and Monat are both read from the date returned here.
            Vormonats_Stichtag = funktionen.dhLastDayinMonth(Vormonats_Stichtag)
            UVAJahr = Vormonats_Stichtag.Year
            Monat = DatePart("M", Vormonats_Stichtag)


            'bei allen Listen werden in den Tabelle-Trim Text-Felder auf ""
            'gesetzt, um ListLabel Lücken zu ersparen
            Dim xmlkopfbereich As Object
            Dim xmlanzahllieferungen As Object
            xmlkopfbereich = ""

            ' These hold zero-padded two-digit parts of the current time. Together they form the
            ' package number and the creation date in the XML header.
            Dim xmltag, xmlmonat, xmlstunde, xmlminute
            xmltag = ""
            xmlmonat = ""
            xmlstunde = ""
            xmlminute = ""


            ' Everything up to the closing End If prepares the XML export. It resets the counters
            ' and switches, asks for the target file, reads tax office and tax numbers and removes
            ' an old file. BuildTabelle later fills the declaration data using these values.
            If chkXMLExport1.Checked Then

                xmlschalter = False
                xmlsatznr = 0
                xmlanzahlerklaerungen = 0
                ' xmlsatznr and xmlanzahlerklaerungen start at zero before BuildTabelle runs. The
                ' assembly block reads the count as it stands after that call.
                xmlschalter = True
                xmlnot = True ' Anzeigeschalter in der Exportmodul

                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    ' Standartnamen übergeben
                    cdlgFile.FileName = xmlexportstandart & "U1-" & Month(Vormonats_Stichtag) & Year(Vormonats_Stichtag) & ".xml"
                Else
                    ' Standartnamen übergeben
                    cdlgFile.FileName = xmlexportstandart & "U30-" & Month(Vormonats_Stichtag) & Year(Vormonats_Stichtag) & ".xml"
                End If

                ' Dateidialog benötigt
                MsgBox("Bitte wählen Sie aus wo Sie die XML U30 erklärung speichern möchten!", MsgBoxStyle.Information, "")
                ' Cancelling the save dialog aborts the whole run. Nothing has been written at
                ' that point.
                If cdlgFile.ShowDialog = DialogResult.Cancel Then Exit Sub
                XmlSavePfad = cdlgFile.FileName

                xmltag = Now.Day
                xmlmonat = Now.Month
                xmlstunde = Now.Hour
                xmlminute = Now.Minute

                ' Each part is padded to two digits, so 7 becomes "07". At 14:05 on 7 March the
                ' package number becomes "03071405".
                If xmlmonat < 10 Then
                    xmlmonat = "0" & xmlmonat
                End If
                If xmltag < 10 Then
                    xmltag = "0" & xmltag
                End If
                If xmlstunde < 10 Then
                    xmlstunde = "0" & xmlstunde
                End If
                If xmlminute < 10 Then
                    xmlminute = "0" & xmlminute
                End If

                xmlkopfbereich = xmlmonat & xmltag & xmlstunde & xmlminute

                Try
                    'Mandanten Steuernummer einlesen
                    xmlmand_stnr = Me.MaData.Rows(0).Item("MandSteuerNr").ToString.Replace("/", "")
                    If Not IsNumeric(xmlmand_stnr) Then
                        MsgBox("Verdacht auf falsche Steuernummer beim Mandanten: " & vbNewLine & xmlmand_stnr, MsgBoxStyle.Exclamation, "Hinweis")
                    End If
                    'Mandanten Steuernummer überprüfen
                    xmlmand_stnr = xmlmand_stnr.PadLeft(7, "0")

                Catch ex As Exception
                    MsgBox("Fehler bei der Mandanten-Steuernummer: " & vbNewLine & xmlmand_stnr, MsgBoxStyle.Exclamation, "Abbruch")
                    Exit Sub
                End Try

                ' A one-digit tax office number gets a leading zero, so "7" becomes "07"; a
                ' missing value is replaced by "00". Together with the tax number this gives an
                ' identifier such as "070012345".
                If Not MaData.Rows(0).IsNull("MandFaNr") Then
                    xmlmand_fanr = MaData.Rows(0).Item("MandFaNr").ToString
                    If xmlmand_fanr.Length < 2 Then
                        xmlmand_fanr = "0" + xmlmand_fanr
                    End If
                Else
                    MsgBox("ACHTUNG: Es ist keine Finanzamts-Nummer beim Mandanten hinterlegt. Es wird '00' eingesetzt.", MsgBoxStyle.Exclamation, "Hinweis")
                    xmlmand_fanr = "00"
                End If

                ' Vorhandene XML Datei loeschen wenn vorhanden
                If File.Exists(XmlSavePfad) Then
                    Try
                        File.Delete(XmlSavePfad)
                    Catch ex As Exception
                        MsgBox("Zugriffs-/Berechtigungsproblem: Die vorhandene XML Datei darf nicht ersetzt werden.", MsgBoxStyle.Exclamation, "Abbruch")
                        Exit Sub
                    End Try
                End If
                xmlclose = False
            End If
            'vorher am 23.06.2014


            Dim TransferVonMonat, TransferBisMonat As Integer
            'für Jahreserklärung bei vielen Mandanten
            If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                ' The period codes end up in the object filter below. The annual return takes
                ' codes 1, 2 and 3. The other lists always take code 1, plus whatever
                ' TransferVonMonat and TransferBisMonat select.
                TransferVonMonat = 2
                TransferBisMonat = 3
            Else
                TransferVonMonat = 2
                TransferBisMonat = 99
                ' A quarter-end month sets VoranmViertel and adds code 2. December also adds code
                ' 3 in place of 99. In any other month both values are 99, so the filter for May
                ' reads "(ObjVoranmPeriode = 1) OR (ObjVoranmPeriode = 99) OR (ObjVoranmPeriode =
                ' 99)".
                Select Case Monat
                    Case 3
                        VoranmViertel = "erste"
                    Case 6
                        VoranmViertel = "zweite"
                    Case 9
                        VoranmViertel = "dritte"
                    Case 12
                        VoranmViertel = "vierte"
                        TransferBisMonat = 3
                    Case Else
                        TransferVonMonat = 99
                End Select
            End If
            'neu am 23.06.2014, bei Quartalsverarbeitung müssen Monatliche Verarbeiteter ausgefiltert werden

            Dim objfilter As String = ""
            ' Unless collective objects are to be handled as single objects, only rows whose
            ' ObjSammelObjNr is 0 or equals their own ObjNummer are kept.
            If Not chkSammelAlsEinzelObj.Checked Then
                objfilter = " AND  (ObjSammelObjNr = 0 OR ObjSammelObjNr = ObjNummer)"
            End If
            'neu am 31.10.07, Sammel- bzw. Einzelobjekte separat verarbeiten

            ObjAuswahl.ZusatzParameter = objfilter & " AND ((ObjVoranmPeriode = 1) OR  (ObjVoranmPeriode =  " &
                            TransferVonMonat & ")  OR  (ObjVoranmPeriode =  " & TransferBisMonat & "))"
            ' ZusatzParameter must be set first, because getTable builds its selection with the
            ' object filter and the period filter appended.
            ObjData = ObjAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            'geändert am 31.10.07, ObjVoranmPeriode und ObjSammelObjNr eingefügt

            'neu am 18.12.07
            '-----------------------------------------------------------------------------
            'Wenn die Kanzlei verarbeitet werden soll - zusätzliche Bedingungen
            '-----------------------------------------------------------------------------

            bKanzleiVerarb = False
            'neu am 21.12.09, zusätzliche Kanzlei Verarbeitung
            If ObjAuswahl.getAuswahlListe.Contains("0") Then  'Kanzlei wurde mit verarbeitet...
                bKanzleiVerarb = True
            End If

            If ObjData Is Nothing And Not bKanzleiVerarb Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' AndAlso skips the row count when the firm is processed, because ObjData may then be
            ' Nothing. Otherwise the check above has already ruled Nothing out.
            If Not bKanzleiVerarb AndAlso ObjData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' BuildTabelle fills the ÜbergabeTabelle tables bound further down. When the XML
            ' option is on, the assembly block also reads the XML fields as they stand after this
            ' call.
            BuildTabelle()
            '-----------------------------------------------------------------------------
            'Wenn keine Daten in der Übergabetabelle vorhanden sind
            '-----------------------------------------------------------------------------
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            'XML Übergabe in einen String aufteilen um Anzahl der Datensätze die übermittelt werden sollen auszugeben (nur informative Hinweisbox
            '***************************************************************
            If chkXMLExport1.Checked Then

                Dim xmlende As String
                ' The annual return wraps its declarations in an extra JAHRESERKLAERUNG element,
                ' so its closing text has two tags.
                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xmlende = "</JAHRESERKLAERUNG>" & vbNewLine & "</ERKLAERUNGS_UEBERMITTLUNG>"

                Else
                    xmlende = "</ERKLAERUNGS_UEBERMITTLUNG>"
                End If
                xmlclose = True

                xmlschalter = False

                ' Funktionsaufruf, um anzahl der Unterdatensätze zu identifizieren
                Dim zaehle
                ' zaehle is the running index into xmlausgabe. It is shared across all
                ' declarations, so each declaration picks up where the previous one ended.
                zaehle = 1
                'zaehle muss das ErklaerungenAllg variable an den richtigen platz setzen
                xmlkopfbereich = "<INFO_DATEN>" & vbNewLine & "<ART_IDENTIFIKATIONSBEGRIFF>FASTNR</ART_IDENTIFIKATIONSBEGRIFF>" & vbNewLine & "<IDENTIFIKATIONSBEGRIFF>" & xmlmand_fanr & xmlmand_stnr & "</IDENTIFIKATIONSBEGRIFF>" & vbNewLine & "<PAKET_NR>" & xmlkopfbereich & "</PAKET_NR>" & vbNewLine & "<DATUM_ERSTELLUNG type=""datum"">"
                xmlkopfbereich = xmlkopfbereich & Now.Year & "-" & xmlmonat & "-" & xmltag & "</DATUM_ERSTELLUNG>" & vbNewLine & "<UHRZEIT_ERSTELLUNG type=""uhrzeit"">" & Format(Now, "HH:mm:ss") & "</UHRZEIT_ERSTELLUNG>" & vbNewLine & "<ANZAHL_ERKLAERUNGEN>" & xmlanzahlerklaerungen & "</ANZAHL_ERKLAERUNGEN>" & vbNewLine & "</INFO_DATEN>"
                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xmlkopfbereich = xmlkopfbereich & vbNewLine & "<JAHRESERKLAERUNG art=""JAHR_ERKL"">"
                End If

                Dim xmlkopf1 As String = "<?xml version=""1.0"" encoding=""iso-8859-1"" standalone=""no""?>"
                Dim xmlkopf2 As String
                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xmlkopf2 = "<ERKLAERUNGS_UEBERMITTLUNG xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:noNamespaceSchemaLocation=""JAHR_ERKL.xsd"">"
                Else
                    xmlkopf2 = "<ERKLAERUNGS_UEBERMITTLUNG xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:noNamespaceSchemaLocation=""u30.xsd"">"
                End If

                'falls die XML Datei vorhanden ist, lösche sie.
                If File.Exists(XmlSavePfad) Then
                    Try
                        File.Delete(XmlSavePfad)
                    Catch ex As Exception

                    End Try
                End If

                '**************************************************************************************
                'due xml Datei aufbauen
                '**************************************************************************************

                If xmlanzahlerklaerungen > 0 Then
                    Dim userxmlFile As String = ""
                    userxmlFile = userxmlFile & xmlkopf1 & vbNewLine & xmlkopf2 & vbNewLine & xmlkopfbereich & vbNewLine

                    'mit for schleife wird über die Anzahl(xmlanzahlerklaerungen) meiner Working-Baut die Userdatei zusammen
                    For i As Object = 1 To xmlanzahlerklaerungen
                        'geändert am 06.10.2016
                        userxmlFile = userxmlFile & xmlerklaerungallgA(i)

                        For y As Object = zaehle To xmlausgabecounterbrak(i)
                            userxmlFile = userxmlFile & xmlausgabe(y)
                            zaehle = zaehle + 1
                        Next y
                        Dim xmlerklaerungend As String
                        xmlerklaerungend = "</ERKLAERUNG>"
                        userxmlFile = userxmlFile & xmlerklaerungend & vbNewLine
                    Next i


                    If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                        xmlende = "</JAHRESERKLAERUNG>" & vbNewLine & "</ERKLAERUNGS_UEBERMITTLUNG>"
                    Else
                        xmlende = "</ERKLAERUNGS_UEBERMITTLUNG>"
                    End If

                    userxmlFile = userxmlFile & xmlende

                    'erstellen der XMl Datei
                    Dim Datei As New FileStream(XmlSavePfad, FileMode.OpenOrCreate)
                    ' System.Text.Encoding.Default writes with the system ANSI code page. The XML
                    ' prolog declares iso-8859-1.
                    Dim Schreiber As New StreamWriter(Datei, System.Text.Encoding.Default)
                    Schreiber.WriteLine(userxmlFile)
                    Schreiber.Close()


                    ' Backup Funktion erzeugen - wird vom letzen Monat bis jahr erzeugt.
                    userxmlFile = ""
                    Dim j = 0 'erzeugt die jahreszahl aus dem letzten Monat bis zum Export Jahr & Monat
                    Dim backup As Object
                    ' The backup name joins year and month of VoranmVonDatum, year and month of
                    ' the period and a counter, with no padding. January 2024 to March 2024 with
                    ' counter 0 gives "20241202430.dat".
                    backup = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(Vormonats_Stichtag) & Month(Vormonats_Stichtag) & j & ".dat"
                    Dim SicherungsPfad As Object = ""
                    ' The backup folder is the client data path with its last eight characters cut
                    ' off and "fa\" appended. It is created when missing.
                    SicherungsPfad = (Strings.Left(Info.HvDbPfadMand, Len(Info.HvDbPfadMand) - 8))
                    SicherungsPfad = SicherungsPfad & ("fa\")

                    ' Wenn die Backup Datei vorhanden ist erhöhen wir den zähler bis die nächste Zahl freieStelle aufweist
                    ' so werden die Backup Dateien nicht überschrieben und bearbeitung automatisch umgesetzt.
                    Try

                        ' prüfen ob das dat Ordner existiert, sonst anlegen
                        If Not Directory.Exists(SicherungsPfad) Then Directory.CreateDirectory(SicherungsPfad)

                        ' While a backup with the current counter exists, the counter is raised
                        ' until a free name is found, so earlier backups are kept. The loop stops
                        ' after 100000 tries.
                        If File.Exists(SicherungsPfad & backup) Then


                            j = j + 1
                            backup = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(Vormonats_Stichtag) & Month(Vormonats_Stichtag) & j & ".dat"

                            While File.Exists(SicherungsPfad & backup)
                                j = j + 1
                                backup = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(Vormonats_Stichtag) & Month(Vormonats_Stichtag) & j & ".dat"
                                If j > 100000 Then
                                    Exit While
                                End If
                            End While

                            File.Copy(XmlSavePfad, SicherungsPfad & backup)

                        Else

                            File.Copy(XmlSavePfad, SicherungsPfad & backup)

                        End If

                    Catch ex As Exception
                        ' Any failure while creating the folder or copying only triggers a
                        ' message. The XML file already written stays in place.
                        MsgBox("Zugriffs-/Berechtigungsproblem: Es konnte kein Sicherungsfile erstellt werden.", MsgBoxStyle.Information, "Hinweis")
                    End Try

                Else
                    MsgBox("Keine Daten zur Online Übermitlung gefunden!")
                End If
                '*******************************************************
                'Ende Erzeugen der Backup Datei
                '*******************************************************

                xmlanzahlerklaerungen = 0
                zaehle = 1
                xmlausgabecounter = 0
            End If

            '***************************************************************


            'TEST, ListLabel4.0
            Info.ListLabel.Variables.Add("DatumAnmeldung", inpVoranmDatum.Text)
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim ZusMandAnschrift As String = ""
            ' OrElse keeps a DBNull nation from being compared with "". A set nation becomes a
            ' prefix, as in "D-" followed by postcode and town.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                ZusMandAnschrift = ""
            Else
                ZusMandAnschrift = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", ZusMandAnschrift & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.Variables.Add("Listen_Art", ListenArt)
            '---------------------------------------------------------------------------
            Info.ListLabel.ConvertCRLF = True ' bei UmlarutCRLF in Zeilenumbruch wandeln

            Dim aDataSet As New Data.DataSet
            ' ÜbergabeTabelle is the master table. Each detail table is linked to it by ObjNr
            ' through a relation, so the report can list the details of each object under that
            ' object.
            aDataSet.Tables.Add(ÜbergabeTabelle)
            ' The plain lists add the line and VAT-difference tables and use "USt Liste.lst". The
            ' account-detail lists add only the account table. The return form adds its four page
            ' tables.
            If ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Then
                aDataSet.Tables.Add(ÜbergabeTabelleListe)
                aDataSet.Tables.Add(ÜbergabeTabelleDifferenzUst)
                aDataSet.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleListe.Columns("ObjNr"))
                aDataSet.Relations.Add("Rel2", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleDifferenzUst.Columns("ObjNr"))
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt Liste.lst"
            End If
            If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.JahreserklKontendetailListe Then
                aDataSet.Tables.Add(ÜbergabeTabelleKontoDetail)
                aDataSet.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleKontoDetail.Columns("ObjNr"))
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt KontendetailListe.lst"
            End If

            If ListenArt = Art.VoranmeldFormularInklDruck Then

                aDataSet.Tables.Add(ÜbergabeTabelleSeite1)
                aDataSet.Tables.Add(ÜbergabeTabelleSeite2)
                aDataSet.Tables.Add(ÜbergabeTabelleSeite3)
                aDataSet.Tables.Add(ÜbergabeTabelleSeite4)
                aDataSet.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite1.Columns("ObjNr"))
                aDataSet.Relations.Add("Rel2", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite2.Columns("ObjNr"))
                aDataSet.Relations.Add("Rel3", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite3.Columns("ObjNr"))
                aDataSet.Relations.Add("Rel4", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite4.Columns("ObjNr"))

                ' The form template is chosen by the year of the period. When that file is missing
                ' the run ends before anything is bound or printed.
                Dim ProjectPfad As String = Info.HvDbPfadTemplate & "\Templates\USt Voranm Formular_" & Vormonats_Stichtag.Year.ToString("D4") & ".lst"
                If Not File.Exists(ProjectPfad) Then
                    MsgBox("Für das Auswahljahr " & Vormonats_Stichtag.Year & " stehen keine Formulare zur Verfügung." & vbNewLine & "Verarbeitung wird beendet.", MsgBoxStyle.Exclamation, "Warnung")
                    Exit Sub
                End If
                Info.ListLabel.AutoProjectFile = ProjectPfad
            End If

            ' The binding has to follow the table and relation setup above, and it uses whichever
            ' AutoProjectFile was assigned for the list type.
            Info.ListLabel.SetDataBinding(aDataSet)

            'Projektdateiauswahl für neue Class ausschalten
            Info.ListLabel.AutoShowSelectFile = False

            Application.DoEvents()
            ' Normal print mode is set and the project-file selection and print-options dialogs
            ' are turned off. The hvwPrintDialog below then takes over destination handling.
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            ' Druckoptionen ausschalten
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1

            '=========================================================================
            'neu am 03.03.2009, Bereich für Daten aktivieren...
            '=========================================================================
            'TEST17.01.2011
            'Durch eine Zeile ersetzt
            hvwPrinter.DruckÜbergabeText = "Umsatzsteuer-Voranmeldung"

            ' The evaluation dates for the printer dialog come from the same fields that were
            ' validated earlier. A conversion failure is swallowed, and the run continues without
            ' that date.
            If ListenArt = Art.JahreserklKontendetailListe Or ListenArt = Art.JahreserklListendruck Then
                Try
                    hvwPrinter.AuswertAbDatum = CDate(Me.inpVonDatum.Text)
                    hvwPrinter.AuswertBisDatum = CDate(Me.inpBisDatum.Text)
                Catch ex As Exception
                End Try
            Else
                Try
                    hvwPrinter.AuswertAbDatum = CDate(Me.inpPerDatum.Text)
                Catch ex As Exception
                End Try
            End If

            '=========================================================================


            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            ' The dialog is modal, so the progress text below changes only after it closes.
            hvwPrinter.ShowDialog()

            ' ------------------------------------------------------------------------------------------
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"


        Catch LEx As combit.ListLabel24.ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmSteuer, in Druck_Starten"
            err.VbStandardFehler(LEx)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

End Class
