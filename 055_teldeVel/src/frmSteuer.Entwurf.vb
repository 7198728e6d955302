' Builds a tax declaration run for the selected client and opens the report designer on it. The
' click handler validates the input and the client's tax number, turns the chosen period into a
' filter for ObjAuswahl, loads the objects, and calls BuildTabelle to fill the ÜbergabeTabelle
' tables. When XML export is ticked, it also resets the shared xml fields before BuildTabelle,
' writes the collected declaration fragments to one XML file afterwards, and keeps a numbered
' copy. The tables are then bound as a related DataSet to Info.ListLabel, using a template chosen
' by ListenArt.
Imports System.IO
Imports hvwDBCon.DBCon
Imports quariRa
Imports quariRa.DataServices
Imports quariRa.AllgFunktionen
Imports combit.ListLabel24
Imports System.Data.SqlClient
Imports System.Convert
Imports InputFeld
Imports hvwZwInfo
Imports GlobaleProperties
Imports hvwAllgError
Imports AuswahlObjBeBn

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

#Region " Richtige Daten . . ."

#Region " Designer_Click "

    ''' <summary>
    ''' The order of steps matters: the ObjAuswahl filter must be set before getTable, and the xml
    ''' counters must be reset before BuildTabelle. The XML file is written only after BuildTabelle,
    ''' because the declaration count and fragments are read from the shared fields at that point.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        Try
            ' EingabePrüfungen returning False ends the run before any state is changed.
            If EingabePrüfungen() = False Then Exit Sub

            lblProgress.Text = "Starte Verarbeitung..."
            ' DoEvents lets the label repaint before the long processing starts.
            Application.DoEvents()
            '1) Mandanten (auch bankdaten selektieren) und objekte selektieren
            '*****************************************************************
            With MaData.Rows(0)
                ' A missing tax number stops the run in both the print path and the XML path,
                ' because the XML identification needs it.
                If IsDBNull(.Item("MandSteuerNr")) = True Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Steuernummer im Mandantenstamm angegeben.", ToolTipIcon.Error)

                    Exit Sub
                End If
                ' A value that is empty or contains only blanks counts as missing.
                If .Item("MandSteuerNr") = "" Or Trim(.Item("MandSteuerNr")) = "" Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Steuernummer im Mandantenstamm angegeben.", ToolTipIcon.Error)

                    Exit Sub
                End If
            End With
            '*****************************************************************
            Dim dDatum As Date = CDate("01." & inpPerDatum.Text)
            ' The period text is month.year, so prefixing "01." gives the first of that month;
            ' dhLastDayinMonth moves it to the month's last day, which the rest of the method uses
            ' as the period end.
            dDatum = funktionen.dhLastDayinMonth(dDatum)
            UVAJahr = dDatum.Year

            ' PMon, the period's month number, decides the quarter handling further down.
            Dim PMon As Integer = DatePart("M", dDatum)
            Dim xmltag As Object = ""
            Dim xmlmonat As Object = ""
            Dim xmlstunde As Object = ""
            Dim xmlminute As Object = ""
            Dim xmlpaket_nr As Object = ""


            ' These flags and counters are shared with the code that collects XML fragments;
            ' zeroing xmlanzahlerklaerungen here means only declarations added during this run are
            ' written.
            If chkXMLExport1.Checked = True Then
                xmlschalter = False
                xmlsatznr = 0
                xmlanzahlerklaerungen = 0
                xmlschalter = True
                xmlnot = True

                ' Annual lists propose a file name with prefix "U1-", all others "U30-". Month and
                ' year are not padded, so month 3 gives "U30-3" followed by the four-digit year.
                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    cdlgFile.FileName = xmlexportstandart & "U1-" & Month(dDatum) & Year(dDatum) & ".xml"
                Else
                    cdlgFile.FileName = xmlexportstandart & "U30-" & Month(dDatum) & Year(dDatum) & ".xml"
                End If
                MsgBox("Bitte wählen Sie aus wo Sie die XML U30 erklärung speichern möchten!", MsgBoxStyle.Information)
                ' Cancelling the save dialog aborts before any table is built.
                If cdlgFile.ShowDialog() = DialogResult.Cancel Then Exit Sub
                XmlSavePfad = cdlgFile.FileName
                xmltag = Now.Day
                xmlmonat = Now.Month
                xmlstunde = Now.Hour
                xmlminute = Now.Minute
                ' Month, day, hour and minute are padded to two digits, which turns these
                ' variables from numbers into strings.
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

                ' The packet number is month, day, hour and minute joined together. For example,
                ' the 5th of March at 09:07 gives "03050907".
                xmlpaket_nr = xmlmonat & xmltag & xmlstunde & xmlminute

                Try
                    ' Slashes are removed from the tax number, so "12/345" becomes "12345". A
                    ' non-numeric result only gives a warning and processing continues.
                    xmlmand_stnr = MaData.Rows(0).Item("MandSteuerNr").ToString.Replace("/", "")
                    If IsNumeric(xmlmand_stnr) = False Then
                        MsgBox("Verdacht auf falsche Steuernummer beim Mandanten: " & Chr(13) & Chr(10) & xmlmand_stnr, MsgBoxStyle.Exclamation, "Hinweis")
                    End If
                    ' The number is left-padded to seven characters, so "12345" becomes "0012345".
                    ' Longer numbers are left unchanged.
                    xmlmand_stnr = xmlmand_stnr.PadLeft(7, "0")

                Catch ex As Exception
                    MsgBox("Fehler bei der Mandanten-Steuernummer: " & Chr(13) & Chr(10) & xmlmand_stnr, MsgBoxStyle.Exclamation, "Abbruch")
                    Exit Sub
                End Try

                ' A one-character tax office number gets a leading zero ("7" becomes "07"); a
                ' missing one is replaced by "00" after a warning. Together with the tax number it
                ' forms the IDENTIFIKATIONSBEGRIFF.
                If Not MaData.Rows(0).IsNull("MandFaNr") Then
                    xmlmand_fanr = MaData.Rows(0).Item("MandFaNr").ToString
                    If xmlmand_fanr.Length < 2 Then
                        xmlmand_fanr = "0" & xmlmand_fanr
                    End If
                Else
                    MsgBox("ACHTUNG: Es ist keine Finanzamts-Nummer beim Mandanten hinterlegt. Es wird '00' eingesetzt.", MsgBoxStyle.Exclamation, "Hinweis")
                    xmlmand_fanr = "00"
                End If

                ' Any existing file at the chosen path is deleted up front.
                If Dir(XmlSavePfad) = "" Then
                Else
                    Kill(XmlSavePfad)
                End If
                xmlclose = False

            End If

            ' These two values are placed into the ObjVoranmPeriode filter. Annual lists accept
            ' periods 1, 2 and 3. For monthly runs, months 3, 6 and 9 accept 1, 2 and 99, month 12
            ' accepts 1, 2 and 3, and every other month accepts only 1 and 99.
            Dim VAbonInkl, VAvonBerücks As Integer

            If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                VAbonInkl = 2
                VAvonBerücks = 3
            Else
                VAbonInkl = 2
                VAvonBerücks = 99
                ' VoranmViertel is set only for quarter-end months; in other months it keeps its
                ' previous value.
                Select Case PMon
                    Case 3
                        VoranmViertel = "erste"
                    Case 6
                        VoranmViertel = "zweite"
                    Case 9
                        VoranmViertel = "dritte"
                    Case 12
                        VoranmViertel = "vierte"
                        VAvonBerücks = 3
                    Case Else
                        VAbonInkl = 99
                End Select
            End If
            '***************************************************************************************************
            '***************************************************************************************************
            '***************************************************************************************************
            Dim AusObj As String = ""
            ' With the checkbox off, only objects whose ObjSammelObjNr is 0 or equal to their own
            ' ObjNummer are selected.
            If chkSammelAlsEinzelObj.Checked = False Then AusObj = " AND  (ObjSammelObjNr = 0 OR ObjSammelObjNr = ObjNummer)"

            ' ZusatzParameter is appended to the selection condition, so it starts with AND and
            ' must be set before getTable is called.
            ObjAuswahl.ZusatzParameter = AusObj & " AND ((ObjVoranmPeriode = 1) OR  (ObjVoranmPeriode =  " & VAbonInkl & ")  OR  (ObjVoranmPeriode =  " & VAvonBerücks & "))"

            ObjData = ObjAuswahl.getTable(DateTime.MinValue, DateTime.MinValue, Nothing)

            bKanzleiVerarb = False
            ' If the selection list contains "0", bKanzleiVerarb is set, and the run continues
            ' even when no object rows were found.
            If ObjAuswahl.getAuswahlListe().Contains("0") Then bKanzleiVerarb = True

            ' The check for no rows applies only when bKanzleiVerarb is False; otherwise
            ' BuildTabelle runs with whatever ObjData holds.
            If (ObjData Is Nothing OrElse ObjData.Rows.Count = 0) And (bKanzleiVerarb = False) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If

            'Table Structure aufbauen de.... 
            BuildTabelle()

            '***************************************************************************************************
            '***************************************************************************************************
            '***************************************************************************************************
            If ÜbergabeTabelle.Rows.Count = 0 Then
                ' After BuildTabelle, an empty ÜbergabeTabelle ends the run without writing XML or
                ' opening the designer.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub

            End If
            ' This runs after BuildTabelle, so xmlanzahlerklaerungen and the fragment arrays
            ' reflect the objects just processed.
            If chkXMLExport1.Checked = True Then
                Dim xmlschluss_1 As String
                ' Annual declarations have an extra JAHRESERKLAERUNG wrapper, so their closing
                ' text shuts two elements.
                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xmlschluss_1 = "</JAHRESERKLAERUNG>" & vbCrLf & "</ERKLAERUNGS_UEBERMITTLUNG>"
                Else
                    xmlschluss_1 = "</ERKLAERUNGS_UEBERMITTLUNG>"
                End If

                ' xmlclose and xmlschalter are flipped once collection is finished.
                xmlclose = True
                xmlschalter = False

                Dim xmlwsa As Object
                Dim xmlwsn As Object
                Dim xmlwsc As Object

                ' xmlwsa is the first unread index into xmlausgabe and carries over from one
                ' declaration to the next.
                xmlwsa = 1
                'xml variablen
                Dim xmlanfang_info_daten As String = "<INFO_DATEN>" & vbCrLf & _
                                             "<ART_IDENTIFIKATIONSBEGRIFF>FASTNR</ART_IDENTIFIKATIONSBEGRIFF>" & vbCrLf & _
                                             "<IDENTIFIKATIONSBEGRIFF>" & xmlmand_fanr & xmlmand_stnr & "</IDENTIFIKATIONSBEGRIFF>" & vbCrLf & _
                                             "<PAKET_NR>" & xmlpaket_nr & "</PAKET_NR>" & _
                                             vbCrLf & "<DATUM_ERSTELLUNG type=" & Chr(34) & "datum" & Chr(34) & ">" & Now.Year & "-" & xmlmonat & "-" & xmltag & "</DATUM_ERSTELLUNG>" & vbCrLf & _
                                             "<UHRZEIT_ERSTELLUNG type=" & Chr(34) & "uhrzeit" & Chr(34) & ">" & Format(Now, "HH:mm:ss") & "</UHRZEIT_ERSTELLUNG>" & vbCrLf & _
                                             "<ANZAHL_ERKLAERUNGEN>" & xmlanzahlerklaerungen & "</ANZAHL_ERKLAERUNGEN>" & vbCrLf & _
                                             "</INFO_DATEN>"


                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xmlanfang_info_daten = xmlanfang_info_daten & vbCrLf & "<JAHRESERKLAERUNG art=" & Chr(34) & "JAHR_ERKL" & Chr(34) & ">"
                End If

                ' The header declares ISO-8859-1, and the root element names JAHR_ERKL.xsd for
                ' annual runs and u30.xsd otherwise.
                Dim xml_anfang_xsdu1 As String = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & " standalone=" & Chr(34) & "no" & Chr(34) & "?>"
                Dim xml_anfang_xsdu2 As String

                If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                    xml_anfang_xsdu2 = "<ERKLAERUNGS_UEBERMITTLUNG xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:noNamespaceSchemaLocation=" & Chr(34) & "JAHR_ERKL.xsd" & Chr(34) & ">"
                Else
                    xml_anfang_xsdu2 = "<ERKLAERUNGS_UEBERMITTLUNG xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & " xsi:noNamespaceSchemaLocation=" & Chr(34) & "u30.xsd" & Chr(34) & ">"
                End If

                ' The file is deleted again just before writing. The FileStream below uses
                ' OpenOrCreate, which does not shorten an existing file, so leftover bytes from an
                ' older, longer file would otherwise remain.
                If Dir(XmlSavePfad) = "" Then
                Else
                    Kill(XmlSavePfad)
                End If

                ' With no collected declarations, no file is written and only a message is shown.
                If xmlanzahlerklaerungen > 0 Then
                    Dim xmlerklaerunglangzwischenspeicher As String = ""
                    xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xml_anfang_xsdu1 & vbCrLf
                    xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xml_anfang_xsdu2 & vbCrLf
                    xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xmlanfang_info_daten & vbCrLf

                    ' Declarations are numbered from 1. For each one, its general part is written
                    ' first, then its detail fragments, then the closing ERKLAERUNG tag.
                    For xmlwsn = 1 To xmlanzahlerklaerungen
                        xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xmlerklaerungallgA(xmlwsn)

                        ' xmlausgabecounterbrak(n) holds the last xmlausgabe index belonging to
                        ' declaration n. For example, with bounds 3 and 5, declaration 1 takes
                        ' fragments 1–3 and declaration 2 takes 4–5.
                        For xmlwsc = xmlwsa To xmlausgabecounterbrak(xmlwsn)
                            xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xmlausgabe(xmlwsc)
                            xmlwsa += 1
                        Next
                        Dim xmlschluss_2 As String = "</ERKLAERUNG>"
                        xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xmlschluss_2 & vbCrLf
                    Next

                    If ListenArt = Art.JahreserklListendruck Or ListenArt = Art.JahreserklKontendetailListe Then
                        xmlschluss_1 = "</JAHRESERKLAERUNG>" & vbCrLf & "</ERKLAERUNGS_UEBERMITTLUNG>"
                    Else
                        xmlschluss_1 = "</ERKLAERUNGS_UEBERMITTLUNG>"
                    End If


                    xmlerklaerunglangzwischenspeicher = xmlerklaerunglangzwischenspeicher & xmlschluss_1

                    Dim SavePfad As String = XmlSavePfad
                    ' The whole document is built in memory and written in a single WriteLine
                    ' using the system default encoding.
                    Dim fs As New FileStream(SavePfad, FileMode.OpenOrCreate)
                    Dim w As New StreamWriter(fs, System.Text.Encoding.Default)
                    w.WriteLine(xmlerklaerunglangzwischenspeicher)
                    w.Close()

                    xmlerklaerunglangzwischenspeicher = ""

                    Dim vi As Object
                    vi = 0
                    Dim nomehr As Object
                    ' The copy's name joins the start period year and month, the end year and
                    ' month, and a counter, all unpadded, plus ".dat".
                    nomehr = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(dDatum) & Month(dDatum) & vi & ".dat"
                    ' The copy folder is "fa" under the client database path with its last eight
                    ' characters removed.
                    Dim pfadma As Object = Strings.Left(Info.HvDbPfadMand, Len(Info.HvDbPfadMand) - 8)
                    Dim asci As Object = pfadma & "fa\t.tmp"
                    ' t.tmp marks that the folder exists; when it is missing, the folder and the
                    ' marker are created.
                    If Dir(asci) = "" Then
                        Directory.CreateDirectory(CStr(pfadma & "fa"))
                        File.Create(CStr(asci)).Close()
                    End If
                    pfadma = pfadma & "fa\"
                    ' The counter starts at 0 and rises until no file with that name exists, so
                    ' earlier copies are never overwritten.
                    If Dir(pfadma & nomehr) = "" Then
                        FileCopy(XmlSavePfad, pfadma & nomehr)
                    Else
                        vi += 1
                        nomehr = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(dDatum) & Month(dDatum) & vi & ".dat"
                        While Dir(pfadma & nomehr) <> ""
                            vi += 1
                            nomehr = Year(VoranmVonDatum) & Month(VoranmVonDatum) & Year(dDatum) & Month(dDatum) & vi & ".dat"
                        End While
                        FileCopy(XmlSavePfad, pfadma & nomehr)
                    End If
                Else
                    MsgBox("Keine Daten zur Online Übermitlung gefunden!")
                End If
                ' The counters are reset so a later run starts collecting from scratch.
                xmlanzahlerklaerungen = 0
                xmlwsa = 1
                xmlausgabecounter = 0
            End If

            ' Parameter für die eigent. Datenübergabe setzen....
            '******************************************************************************

            Info.ListLabel.Variables.Add("DatumAnmeldung", inpVoranmDatum.Text)
            ' These variables are the client header fields available to the report template.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim MandantenNationFPlz As String = ""

            ' If a nation is set, it is placed before the postcode with a hyphen, giving the form
            ' "D-" followed by postcode, a space and town; if it is empty or null, the postcode
            ' stands alone.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandantenNationFPlz = ""
            Else
                MandantenNationFPlz = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandantenNationFPlz & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.Variables.Add("Listen_Art", ListenArt)
            Info.ListLabel.ConvertCRLF = True

            Dim ds As New DataSet
            ' ÜbergabeTabelle is the parent table. Each branch below adds child tables linked to
            ' it by ObjNr.
            ds.Tables.Add(ÜbergabeTabelle)

            ' Standard lists (monthly or annual) get the list and VAT-difference child tables and
            ' use the "USt Liste" template.
            If ListenArt = Art.VoranmeldListendruck Or ListenArt = Art.JahreserklListendruck Then
                ds.Tables.Add(ÜbergabeTabelleListe)
                ds.Tables.Add(ÜbergabeTabelleDifferenzUst)

                ds.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleListe.Columns("ObjNr"))
                ds.Relations.Add("Rel2", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleDifferenzUst.Columns("ObjNr"))

                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt Liste.lst"
            End If

            ' Account detail lists use one child table and the "USt KontendetailListe" template.
            If ListenArt = Art.VoranmeldKontendetailListe Or ListenArt = Art.JahreserklKontendetailListe Then
                ds.Tables.Add(ÜbergabeTabelleKontoDetail)
                ds.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleKontoDetail.Columns("ObjNr"))
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\USt KontendetailListe.lst"
            End If

            ' The form print has four page tables and needs a template named with the four-digit
            ' year of the period. If that file is missing, the run stops before the designer
            ' opens.
            If ListenArt = Art.VoranmeldFormularInklDruck Then
                ds.Tables.Add(ÜbergabeTabelleSeite1)
                ds.Tables.Add(ÜbergabeTabelleSeite2)
                ds.Tables.Add(ÜbergabeTabelleSeite3)
                ds.Tables.Add(ÜbergabeTabelleSeite4)

                ds.Relations.Add("Rel1", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite1.Columns("ObjNr"))
                ds.Relations.Add("Rel2", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite2.Columns("ObjNr"))
                ds.Relations.Add("Rel3", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite3.Columns("ObjNr"))
                ds.Relations.Add("Rel4", ÜbergabeTabelle.Columns("ObjNr"), ÜbergabeTabelleSeite4.Columns("ObjNr"))

                Dim sTemplFile As String = Info.HvDbPfadTemplate & "\Templates\USt Voranm Formular_" & dDatum.Year.ToString("D4") & ".lst"
                If Not (File.Exists(sTemplFile)) Then
                    MsgBox("Für das Auswahljahr " & dDatum.Year & " stehen keine Formulare zur Verfügung." & vbNewLine & "Verarbeitung wird beendet.", MsgBoxStyle.Exclamation, "Warnung")
                    Exit Sub
                End If
                Info.ListLabel.AutoProjectFile = sTemplFile
            End If
            '******************************************************************************

            ' ***************************************************************************
            Info.ListLabel.SetDataBinding(ds)
            ' FileAlsoNew lets the designer open the project file even if it does not exist yet.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            Application.DoEvents()
            ' An ObjectDisposedException raised by Design is ignored, so it never reaches the
            ' outer handler.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try

        Catch ex As ListLabelException
            ' Only ListLabelException is caught here; all other exceptions leave the handler.
            MessageBox.Show("Information: " & ex.Message & vbNewLine & _
                            "This information was generated by a List & Label custom exception.", _
                            "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

#End Region

End Class
