' Builds, for one object or for the firm's own records, a single header row of the tax pre-return
' hand-over table and then starts the matching list or form processing. ObjVerarbeitung runs in
' fixed steps. First it decides whether the object is processed at all, using collective-object
' selection, the filing period against the month of VoranmBisDatum, and whether KkData holds
' postings. It then gathers tax office, department and tax number from the client row, the object
' row or the owner records, composes the address block and adds the row to ÜbergabeTabelle. Only
' after that does it dispatch on ListenArt to the account, form or list routines. Much of the
' state is held in form-level fields such as VerarbVoranmPeriode, VoranmVonDatum, HeData and
' ZeileSteuerNr, which are shared with those routines.
#Region "Imports"
Imports quariRa
Imports quariRa.funktionen
Imports quariRa.errMsg
Imports hvwDBCon
#End Region

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

#Region "Formularklassenvariablen"
    'Zeilendaten aus Objektstamm
#End Region


    ' --------------------------------------------------------------------------------------------
    '      die Prozedur
    '      Objektbearbeitung
    ' --------------------------------------------------------------------------------------------
    Private Sub ObjVerarbeitung(ByVal KanzleiVerarb As Boolean, ByVal ObjRow As DataRow)
        ' With KanzleiVerarb True the object row is not read, and all header data come from the
        ' first row of MaData under object number 0; otherwise ObjRow supplies them. Every early
        ' Exit Sub below leaves ÜbergabeTabelle without a row for this call, and exceptions are
        ' caught by the handler at the bottom.
        Try
            Dim TabelLine As DataRow                            ' Prozedurexklusive Datzenzeilenvariable
            Dim formObjNr As Int32                              ' formatiere Nummer des verarbeiteten Datensatzes zur Ausgabe
            Dim ÜbAnschrift As String
            Dim ÜbPlz As Int32
            Dim ÜbOrt As String
            Dim SammelObjVerarbeitung As Boolean                ' Steuerung für SammelObj-Verarbeitung
            Dim FaNr As Int32                                   ' Finanzamtsnummer je nach Ausgangsdatentabelle

            ' Becomes True only for a record with a positive collective number while collective
            ' objects are not shown as single objects. It is passed to the selection in step 4 and
            ' decides whether the member count is written to the row.
            SammelObjVerarbeitung = False
            ' 1. Objektbestimmung und Exlusion Einzelobjekte innerhalb Sammelobjekte mit Einzeldarstellung
            If KanzleiVerarb Then
                ' Firm-level processing always runs under object number 0, which is later passed
                ' on to the selection, table and form routines.
                formObjNr = funktionen.FormatierteObjNr(0)
            Else
                With ObjRow
                    formObjNr = funktionen.FormatierteObjNr(CInt(.Item("ObjNummer")))
                    ' Exklusionsbehandlung der Einzelobjekte innerhalb Sammelobjekte mit Einzeldarstellung
                    If Not chkSammelAlsEinzelObj.Checked Then
                        ' A row with collective number 0 asks InnerhalbSammelObjChkSelect whether
                        ' it may be processed; a False answer sets OO_FileEnde and ends the call
                        ' before anything is written. A row with a positive number is treated as a
                        ' collective object, and the same routine is called with True while its
                        ' result is ignored.
                        If .Item("ObjSammelobjNr") = 0 Then
                            ' Auswahl der Einzelobjekte
                            If Not InnerhalbSammelObjChkSelect(formObjNr, False) Then
                                OO_FileEnde = True
                                Exit Sub
                            End If
                        Else
                            ' Exklusion: Sammelobjektdatensätze werden bei der Einzelverarbeitung übergangen
                            If .Item("ObjSammelObjNr") > 0 Then
                                SammelObjVerarbeitung = True
                                ' Alle Einzelobjekte innerhalb Sammelobjekt in Reihenfolge nacheinander selektieren
                                Call InnerhalbSammelObjChkSelect(formObjNr, True)
                            End If
                        End If
                    End If
                End With
            End If
            ' 2. Für alle zu verarbeitende Objekten die Voranmeldeperiode mit abrufen
            '------------------------------------------------------------------------------------------------------------
            lblProgress.Text = "laufende Objekt-Nr: " & formObjNr
            ' Voranmeldeperiode Objekteinzelverarbeitung (Mandantenjahr für Kanzleiverarbeitung)
            If KanzleiVerarb Then
                ' Address fields and filing period come from the first MaData row. VerarbObjTypus
                ' is held as a string, so the later comparisons with 1 rely on implicit
                ' conversion.
                With MaData.Rows(0)
                    ÜbAnschrift = .Item("MandAnschrift")
                    ÜbPlz = Format(.Item("MandPlz"), "0000")
                    ÜbOrt = .Item("MandOrt")
                    VerarbVoranmPeriode = .Item("MandVoranmPeriode")
                    VerarbObjTypus = CStr(0)                    ' Voranmeldetypus Kanzleiverarbeitung = 0
                End With
            Else
                With ObjRow
                    ÜbAnschrift = .Item("ObjAnschrift")
                    ÜbPlz = Format(.Item("ObjPlz"), "0000")
                    ÜbOrt = .Item("ObjOrt")
                    VerarbVoranmPeriode = .Item("ObjVoranmPeriode")
                    VerarbObjTypus = .Item("ObjTypus")
                End With
            End If
            ' Period codes used below: 1 is monthly, 2 quarterly and 3 yearly; an undefined 0 is
            ' treated as monthly.
            If VerarbVoranmPeriode = 0 Then                     ' Bei nicht definierter Voranmeldeperiode wird eine monatliche Vermutung herangezogen 
                VerarbVoranmPeriode = 1
            End If
            ' Steuerabbruch bei quartalsmäßgier Voranmeldung
            If VerarbVoranmPeriode = 2 Then
                ' falls Monat eines der 3,6,9,12 ist, soll verarbeitet werden, ansonsten Verarbeitung abbrechen und neuen Datensatz laden
                If Month(VoranmBisDatum) <> 3 And Month(VoranmBisDatum) <> 6 And Month(VoranmBisDatum) <> 9 And Month(VoranmBisDatum) <> 12 Then
                    ' Quarterly objects are processed only when VoranmBisDatum falls in a
                    ' quarter-end month, so month 5 leaves here while month 6 continues. These
                    ' exits do not set OO_FileEnde.
                    Exit Sub
                End If
            End If
            ' Steuerabbruch bei jährlicher Voranmeldung
            If VerarbVoranmPeriode = 3 Then
                ' falls Monat 12 ist, soll verarbeitet werden, ansonsten Verarbeitung abbrechen und neuen Datensatz laden
                If Month(VoranmBisDatum) <> 12 Then
                    ' Yearly objects continue only when VoranmBisDatum is in month 12; any other
                    ' month ends the call without a row.
                    Exit Sub
                End If
            End If
            ' 3. Titelzusatztext selektieren
            '------------------------------------------------------------------------------------------------------------
            If ListenArt = frmSteuer.Art.VoranmeldKontendetailListe Or ListenArt = frmSteuer.Art.JahreserklFormularInklDruck Or ListenArt = frmSteuer.Art.VoranmeldListendruck Or ListenArt = frmSteuer.Art.VoranmeldFormularInklDruck Then
                ' VoranmVonDatum becomes day 1 of the period's first month, counted back from
                ' VoranmBisDatum. Monthly keeps the same month, quarterly goes back two months (a
                ' Bis date in month 9 gives month 7), and yearly goes back eleven (month 12 gives
                ' month 1 of the same year).
                Select Case VerarbVoranmPeriode
                    Case 1
                        VoranmPeriodeText = "für den Kalendermonat " & Format(VoranmBisDatum, "MMMM") & " " & CStr(DatePart("yyyy", VoranmBisDatum))
                        VoranmVonDatum = DateSerial(Year(VoranmBisDatum), Month(VoranmBisDatum), 1)
                    Case 2
                        ' VoranmViertel is not set in this method, so it must already hold the
                        ' quarter label when a quarterly object reaches this line.
                        VoranmPeriodeText = "für das " & VoranmViertel & " Kalendervierteljahr " & CStr(DatePart("yyyy", VoranmBisDatum))
                        VoranmVonDatum = DateSerial(Year(VoranmBisDatum), Month(VoranmBisDatum) - 2, 1)
                    Case 3
                        VoranmPeriodeText = "Für das Kalenderjahr " & CStr(DatePart("yyyy", VoranmBisDatum))
                        VoranmVonDatum = DateSerial(Year(VoranmBisDatum), Month(VoranmBisDatum) - 11, 1)
                End Select
            Else
                ' For the other list kinds the text is just the date range, so VoranmVonDatum must
                ' already be set before this method is called; the period switch above does not
                ' touch it in this case.
                VoranmPeriodeText = VoranmVonDatum.ToShortDateString & " - " & VoranmBisDatum.ToShortDateString
            End If
            ' 4. Voranmeldeselektionen für zu verarbeitende Objektnummer oder Mandantennummer
            '------------------------------------------------------------------------------------------------------------
            ObjVoranmPosSelect(SammelObjVerarbeitung, KanzleiVerarb, formObjNr, VoranmBisDatum.Year)
            ' ObjVoranmPosSelect receives the collective flag, the firm flag, the object number
            ' and the year, and KkData is checked right after it. An empty result skips the object
            ' before any row is written, and firm processing goes through the same check.
            If KkData.Rows.Count = 0 Then
                ' Objekt (Kanzlei-Verarbeitung wird immer zugelassen) übergehen, da für gewählten Voranmeldezeitrahmen keine Buchungen vorliegen
                Exit Sub
            End If
            ' 5. Ermittlung Zugriffsdaten: Finanzamt, Referat, Steuernummer für Kopfdaten-Positionierung bei Formularbearbeitung oder Listendruck
            ''----------------------------------------------------------------------------------------------------------
            If KanzleiVerarb Then
                With MaData.Rows(0)
                    FaNr = .Item("MandFaNr")
                    ZeileReferat = .Item("MandReferat")
                    ZeileSteuerNr = .Item("MandSteuerNr")
                End With
            Else
                With ObjRow
                    ' FaNr, department and tax number come from the object row when the owner
                    ' number is 9999 or the object type is 1. Otherwise they come from the owner
                    ' records valid on VoranmBisDatum, and the object's own values still take
                    ' priority whenever ObjFaNr is greater than 0.
                    If .Item("ObjHeHeNr") = 9999 Then          ' Dummy-HE-Nr wurde eingesetzt, da noch kein HE-Daten vorhanden sind (Notlösung im hvwVermietung-Programm)
                        FaNr = .Item("ObjFaNr")
                        ZeileReferat = .Item("ObjReferat")
                        ZeileSteuerNr = .Item("ObjSteuerNr")
                    Else
                        If VerarbObjTypus = 1 Then
                            FaNr = .Item("ObjFaNr")
                            ZeileReferat = .Item("ObjReferat")
                            ZeileSteuerNr = .Item("ObjSteuerNr")
                        Else
                            ' Postition auf HauseigentümerDaten positionieren und Finanzamt- und Steuernummerdaten zuweisen
                            ' Sortierung über he-Daten, da sie eventuell für mehrere Adressen (für mehrfache HE-Nr. eines Mieters im OBJ)
                            ' herangezogen werden sollen -> daher zuweisungsweise eine Selector-DataRow-Tabelle bereithalten !!!!!!!!!!!!!!!!!!!
                            HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten  WHERE HeObjNr = " & .Item("ObjHeObjNr") & " AND (Datevalue('" & VoranmBisDatum & "')" & " BETWEEN HeAbDatum AND HeBisDatum)")
                            ' TestVal is True only when the query returned rows and the first row
                            ' carries an address number. The second check is done separately, so
                            ' row 0 is never read from an empty table.
                            Dim TestVal As Boolean
                            TestVal = (HeData.Rows.Count > 0)
                            If TestVal Then
                                TestVal = Not HeData.Rows(0).IsNull("AdrNr")
                            End If
                            ' The user is told the owner reference is missing. OK skips only this
                            ' object, Cancel also sets OO_FileEnde, and in both cases no row is
                            ' added.
                            If Not TestVal Then
                                If MsgBox("Objekt-Nr: " & formObjNr & vbNewLine & "Obj-/He-Nr: " & funktionen.FormatierteObjNr(.Item("ObjHeObjNr")) & " " & Format(.Item("ObjHeHeNr"), "0000") & vbNewLine & vbNewLine & "Die im Objekt definierte Obj-/He-Nr ist im Hauseigentümer-Stamm nicht existent." & vbNewLine & "Dieses Objekt wird nicht verarbeitet.", MsgBoxStyle.OkCancel, "ungültige Obj-/He-Nr") = MsgBoxResult.Cancel Then
                                    OO_FileEnde = True
                                End If
                                Exit Sub
                            End If
                            ' zu verarbeitende Adressdatenzeile laden
                            AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE  AdrNummer = " & HeData.Rows(0).Item("AdrNr"))
                            ' Suche der Steuernummer und der Referatsnummer der Referatssnummer der verarbeiteten HE-Nr.
                            Dim SelFilter As DataView
                            ' The view sorted on HeObjNr, HeHeNr lets Find look up an owner row by
                            ' both keys taken from the object, converted with CInt. Find returns
                            ' -1 when no row matches.
                            SelFilter = New DataView(HeData)
                            SelFilter.Sort = "HeObjNr, HeHeNr"
                            Dim FindVal(1) As Object
                            Dim FindRowIndex As Int32
                            FindVal(0) = CInt(ObjRow.Item("ObjHeObjNr"))
                            FindVal(1) = CInt(ObjRow.Item("ObjHeHeNr"))
                            FindRowIndex = SelFilter.Find(FindVal)
                            ' When no row matches, an object tax office above 0 wins and a null
                            ' object tax number becomes an empty string; otherwise row 0 of the
                            ' query is used. Example: ObjFaNr 0 with no matching HeHeNr takes
                            ' HeFinanzamtsKz, HeReferat and HeSteuerNr from HeData row 0.
                            If FindRowIndex < 0 Then                               ' keine HE-Dat. gefunden -> Abfrage: falls Objekt-FaNr definiert wird diese sonst ObjFaNr = 0
                                ' Access differenziert nicht Groß- und Kleinschreibung
                                If ObjRow.Item("ObjFaNr") > 0 Then      ' ObjektFaNr = 0 als Bedingung und Zuweisung erneut abfragen
                                    With ObjRow
                                        FaNr = .Item("ObjFaNr")
                                        ZeileReferat = .Item("ObjReferat")
                                        If Not IsDBNull(.Item("ObjSteuerNr")) Then
                                            ZeileSteuerNr = .Item("ObjSteuerNr")
                                        Else
                                            ZeileSteuerNr = ""
                                        End If
                                    End With
                                Else
                                    FaNr = HeData.Rows(0).Item("HeFinanzamtsKz")
                                    ZeileReferat = HeData.Rows(0).Item("HeReferat")
                                    ZeileSteuerNr = HeData.Rows(0).Item("HeSteuerNr")
                                End If
                            Else
                                ' When a row matches, the same priority applies, but the owner
                                ' values come from the matched row instead of row 0.
                                With SelFilter(FindRowIndex).Row
                                    If ObjRow.Item("ObjFaNr") > 0 Then    ' ObjektFaNr = 0 als Bedingung und Zuweisung
                                        With ObjRow
                                            FaNr = .Item("ObjFaNr")
                                            ZeileReferat = .Item("ObjReferat")
                                            ZeileSteuerNr = IIf(IsDBNull(.Item("ObjSteuerNr")), "", .Item("ObjSteuerNr"))
                                        End With
                                    Else
                                        FaNr = .Item("HeFinanzamtsKz")
                                        ZeileReferat = .Item("HeReferat")
                                        ZeileSteuerNr = .Item("HeSteuerNr")
                                    End If
                                End With
                            End If
                        End If
                    End If
                End With
            End If
            ' Finanzamt-Anschrift ermitteln
            '---------------------------------------------------------------
            FaText = FaTextErmitteln(FaNr)
            ' FaTextErmitteln returns the tax office address as an array, and its first two
            ' entries become the two address lines of the row.
            ZeileFaAdresse1 = FaText(0)
            ZeileFaAdresse2 = FaText(1)
            '---------------------------------------------------------------
            ' Neue Anmeldezeile in Voranmeldeübergabetabelle laden
            ' gleichzeitig soviele Anmeldezeilen laden, wie Zeilen für eine Sammelobjektverarbeitung vorhanden sind
            '------------------------------------------------------------------------------------------------------------
            ' An Hand des Inhaberzugriff die Adresszeile in etwa formatieren (diese Formatierung stellt nur eine Vorversion dar)
            TabelLine = ÜbergabeTabelle.NewRow
            ' AdrZeile starts empty, so the Length checks below can tell whether an earlier rule
            ' already produced a name.
            Dim AdrZeile As String = ""
            If KanzleiVerarb Then
                AdrZeile = MaData.Rows(0).Item("MandName") & vbNewLine & IIf(IsDBNull(MaData.Rows(0).Item("MandName2")), "", MaData.Rows(0).Item("MandName2")) & vbNewLine & IIf(IsDBNull(MaData.Rows(0).Item("MandName3")), "", MaData.Rows(0).Item("MandName3"))
            Else
                If ObjRow.Item("ObjHeHeNr") = 9999 Then            ' Dummy-HE-Nr wurde eingesetzt, da noch kein HE-Daten vorhanden sind (Notlösung im hvwVermietung-Programm)
                    ' An owner number of 9999 gives a fixed community heading plus the object's
                    ' own address, and no owner records are consulted.
                    AdrZeile = "Eigentümergemeinschaft" & vbNewLine & "Objekt: " & ObjRow.Item("ObjAnschrift") & vbNewLine & ObjRow.Item("ObjPlz") & " " & ObjRow.Item("ObjOrt")
                Else
                    ' ausgefüllte RechnungsAnschrift im Objekt-Datenfeld wird als Adresse übernommen (steht RechnungsName-Datenfeld für druckgefüllte Anschriften zur Verfügung)
                    If chkObjRechAnschrift.Checked Then
                        ' The billing name is used only when the option is checked and the field
                        ' is neither null nor blank after trimming; otherwise AdrZeile stays empty
                        ' and the fallbacks below run.
                        If Not ObjRow.IsNull("ObjReName") Then
                            If Microsoft.VisualBasic.Trim(ObjRow.Item("ObjReName").ToString()).Length <> 0 Then
                                AdrZeile = ObjRow.Item("ObjReName").ToString()
                            End If
                        End If
                    End If
                    If AdrZeile.Length = 0 Then
                        Dim TestHe As DataRow
                        ' EsGibtEinen99erHE is asked for an owner row. When it returns one, that
                        ' row's address name is used before the type check, and only the first
                        ' line of the name, right-trimmed, is kept.
                        TestHe = EsGibtEinen99erHE()
                        If TestHe IsNot Nothing Then
                            AdrZeile = Microsoft.VisualBasic.RTrim(funktionen.getAdressName(TestHe.Item("AdrNr"), Info, True, False, False).Split(vbNewLine)(0))
                        Else
                            If VerarbObjTypus = 1 Then
                                AdrZeile = "Eigentümergemeinschaft"
                            Else
                                ' HeMitbesitzerzusatz
                                Dim HeMitbesitzer As String
                                ' HeData still holds the owner rows queried in step 5, because the
                                ' same conditions led there and that step exited when no row was
                                ' found. More than one row valid on VoranmBisDatum adds the
                                ' co-owner suffix.
                                If HeData.Rows().Count > 1 Then
                                    HeMitbesitzer = " u. Mitbes."
                                Else
                                    HeMitbesitzer = Nothing
                                End If
                                ' Proceduraufruf für Adressname dargestellt in zwei Zeilen
                                ' Für Selektion der HE-Adresslinie Zeile wird die jeweilige Objekttabellenzeilenposition gesucht
                                ' Vorbesetzung Zeile 0
                                Dim HeRowPos As Integer = 0
                                ' HeRowPos stays 0 unless exactly one row has the object's HeHeNr.
                                ' No match, several matches, or an exception in Select (swallowed
                                ' by the empty Catch) all fall back to the first row.
                                Try
                                    Dim SelRows() As DataRow = HeData.Select("HeHeNr = " & ObjRow.Item("ObjHeHeNr"))
                                    If SelRows.Length = 1 Then
                                        HeRowPos = HeData.Rows.IndexOf(SelRows(0))
                                    End If
                                Catch ex As Exception

                                End Try
                                ' Gibt es keine HauseigentümerDaten (-> Zugang fehlerhafte HeNr)
                                If HeData.Rows(HeRowPos).IsNull("AdrNr") Then
                                    ' This check can fire even after step 5 passed, because
                                    ' HeRowPos may point to a row other than row 0. The outcome is
                                    ' the same as in step 5: OK skips the object, and Cancel also
                                    ' sets OO_FileEnde.
                                    If MsgBox("Objekt-Nr: " & formObjNr & vbNewLine & "Obj-/He-Nr: " & funktionen.FormatierteObjNr(HeData.Rows(HeRowPos).Item("HeObjNr")) & " " & Format(HeData.Rows(HeRowPos).Item("HeHeNr"), "0000") & vbNewLine & vbNewLine & "Die im Objekt definierte Obj-/He-Nr ist im Hauseigentümer-Stamm nicht existent." & vbNewLine & "Dieses Objekt wird nicht verarbeitet.", MsgBoxStyle.OkCancel, "ungültige Obj-/He-Nr") = MsgBoxResult.Cancel Then
                                        OO_FileEnde = True
                                    End If
                                    Exit Sub
                                End If
                                ' The first line of the owner's address name is followed by the
                                ' co-owner suffix; when the suffix is Nothing, the concatenation
                                ' adds nothing.
                                AdrZeile = Microsoft.VisualBasic.RTrim(funktionen.getAdressName(HeData.Rows(HeRowPos).Item("AdrNr"), Info, True, False, False).Split(vbNewLine)(0)) & HeMitbesitzer
                            End If
                        End If
                    End If
                End If
            End If
            With TabelLine
                ' All columns are filled before Rows.Add, and the row is added before the step-6
                ' routines run, so those routines find this header row already in the table.
                .Item("ObjNr") = formObjNr
                .Item("ÜbAnschrift") = ÜbAnschrift
                .Item("ÜbPlz") = ÜbPlz
                .Item("ÜbOrt") = ÜbOrt
                .Item("ZeileFaAdresse1") = ZeileFaAdresse1
                .Item("ZeileFaAdresse2") = ZeileFaAdresse2
                .Item("FaNummer") = FaNr
                ' A tax number without a slash and longer than four characters gets one after the
                ' third character, so 12345678 becomes 123/45678. An empty number becomes
                ' 999/9999, and shorter numbers without a slash stay as they are.
                If ZeileSteuerNr.IndexOf("/") < 0 And ZeileSteuerNr.Length > 4 Then
                    ZeileSteuerNr = ZeileSteuerNr.Substring(0, 3) & "/" & ZeileSteuerNr.Substring(3)
                Else
                    If ZeileSteuerNr.Length = 0 Then
                        ZeileSteuerNr = "999/9999"
                    End If
                End If
                .Item("SteuerNummer") = ZeileSteuerNr
                ' For the two list-print kinds the tax office number is prefixed, so FaNr 12 with
                ' 123/45678 gives 12/123/45678; form kinds keep the number without prefix.
                If ListenArt = frmSteuer.Art.VoranmeldListendruck Or ListenArt = frmSteuer.Art.JahreserklListendruck Then
                    .Item("SteuerNummer") = FaNr & "/" & ZeileSteuerNr
                End If
                .Item("Referat") = ZeileReferat
                .Item("VoranmPeriode") = VoranmPeriodeText
                .Item("NameAdresseFeld") = AdrZeile
                ' The member count is written only for collective processing, and every other row
                ' gets 0.
                If SammelObjVerarbeitung Then
                    .Item("AnzObjekteImSammelObjekt") = AnzObjekteImSammelObjekt
                Else
                    .Item("AnzObjekteImSammelObjekt") = 0
                End If
            End With
            ÜbergabeTabelle.Rows.Add(TabelLine)
            ' 6. positioniere Datensatz in Hauseigentümerdaten oder Kanzleidaten und übermittle diese als Datenzeile
            '------------------------------------------------------------------------------------------------------------
            Select Case ListenArt
                Case frmSteuer.Art.VoranmeldKontendetailListe, frmSteuer.Art.JahreserklKontendetailListe
                    ' Account detail lists hand every KkData row to KontoVerarb, together with the
                    ' object row, the collective flag, the object number and the year.
                    For Each SelKkRow As DataRow In KkData.Rows
                        Call KontoVerarb(SelKkRow, ObjRow, SammelObjVerarbeitung, formObjNr, VoranmBisDatum.Year)
                    Next
                Case frmSteuer.Art.JahreserklFormularInklDruck, frmSteuer.Art.VoranmeldFormularInklDruck
                    ' Form output picks the table routine by the year of VoranmBisDatum. After
                    ' 2021 and from 2016 to 2020 it uses the 2016 routine, 2021 uses its own, and
                    ' 2009 to 2015 use the 2009 routine, each followed by FormularVerarb. Years up
                    ' to 2008 produce nothing here beyond the header row added above.
                    If Year(VoranmBisDatum) > 2002 Then          ' Standardfall
                        If Year(VoranmBisDatum) > 2021 Then
                            Call TabelleBefüllen_2016(CStr(formObjNr))
                            Call FormularVerarb(CStr(formObjNr), ObjRow, KanzleiVerarb)
                        ElseIf Year(VoranmBisDatum) > 2020 Then   ' Einrichtung ab dem 01.01.2021 (Formularreihe 22.02.2021)
                            Call TabelleBefüllen_2021(CStr(formObjNr))
                            Call FormularVerarb(CStr(formObjNr), ObjRow, KanzleiVerarb)
                        ElseIf Year(VoranmBisDatum) > 2015 Then   ' Einrichtung vom 15.04.2016 bis zum 31.12.2020
                            Call TabelleBefüllen_2016(CStr(formObjNr))
                            Call FormularVerarb(CStr(formObjNr), ObjRow, KanzleiVerarb)
                        ElseIf Year(VoranmBisDatum) > 2008 Then
                            Call TabelleBefüllen_2009(CStr(formObjNr))
                            Call FormularVerarb(CStr(formObjNr), ObjRow, KanzleiVerarb)
                        End If
                    Else                                    ' Ausdruck der originalen Voranmeldungsformulare
                    End If
                Case frmSteuer.Art.VoranmeldListendruck
                    If Year(VoranmBisDatum) > 2002 Then
                        If Year(VoranmBisDatum) > 2008 Then            ' als Voranm.-Listenform nicht mit Jahreserklärung und für Jahre vor 2008 freigegeben!
                            ' Lists pick the table routine by UVAJahr rather than by the year of
                            ' VoranmBisDatum, with the same year bands as the forms, and then call
                            ' AufstellungVerarb_2009. Years up to 2008 produce nothing beyond the
                            ' header row.
                            If UVAJahr > 2021 Then
                                Call TabelleBefüllen_2016(CStr(formObjNr))
                            ElseIf UVAJahr > 2020 Then
                                Call TabelleBefüllen_2021(CStr(formObjNr))
                            ElseIf UVAJahr > 2015 Then
                                Call TabelleBefüllen_2016(CStr(formObjNr))
                            Else
                                Call TabelleBefüllen_2009(CStr(formObjNr))
                            End If
                            Call AufstellungVerarb_2009(CStr(formObjNr))
                        End If
                    Else
                        ' Noch nicht modernisiert für Druck des alten Formulars
                    End If
                Case frmSteuer.Art.JahreserklListendruck
                    If Year(VoranmBisDatum) > 2002 Then
                        If Year(VoranmBisDatum) > 2008 Then
                            ' The annual return list uses the same UVAJahr bands and the same list
                            ' routine as the pre-return list above.
                            If UVAJahr > 2021 Then
                                Call TabelleBefüllen_2016(CStr(formObjNr))
                            ElseIf UVAJahr > 2020 Then
                                Call TabelleBefüllen_2021(CStr(formObjNr))
                            ElseIf UVAJahr > 2015 Then
                                Call TabelleBefüllen_2016(CStr(formObjNr))
                            Else
                                Call TabelleBefüllen_2009(CStr(formObjNr))
                            End If
                            Call AufstellungVerarb_2009(CStr(formObjNr))
                        End If        ' als Voranm.-Listenform nicht mit Jahreserklärung und für Jahre vor 2008 freigegeben!
                    Else
                        ' Noch nicht modernisiert für Druck des alten Formulars
                    End If
            End Select
        Catch proz_ex As Exception
            ' The procedure name is set before VbStandardFehler is called, so the error report
            ' names this method; no rethrow follows in this handler.
            err.ProgrammName = "frmSteuer, in ObjVerarbeitung"
            err.VbStandardFehler(proz_ex)
        End Try
    End Sub
End Class
