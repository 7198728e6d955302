' Builds an object list for printing with List & Label. The user picks objects through objAuswahl,
' and each picked object becomes one row of an in-memory table with its address, tax, bank, gross
' prescription, usable-area and fee columns; that table is then bound to the print engine together
' with the template "Objekt Liste.lst". The print button and the designer button both go through
' WarDruckErfolgreich, which loads the selection, sets the variant from rdUID and calls
' BuildTabelle, which defines the columns and then calls TabelleFüllen. For each row,
' TabelleFüllen runs helper queries on four connection fields whose paths are set in Load and
' which are closed whenever the form is hidden or closed. Fee records are read once into
' HonorarDaten and then filtered in memory, and the flag inDruckVerarbeitung blocks a second run
' while one is in progress.
Imports quariRa
Imports quariRa.funktionen
Imports GlobaleProperties
Imports combit.ListLabel24

Public Class frmObjListenDruck
    Inherits hvwStandardForm
    Const int_vers As String = "#1#"

    ''' <summary>
    ''' Chooses whether TabelleFüllen fills the fee columns (Honorare) or leaves them blank and zero
    ''' (UID); the value is also handed to the template as the variable "DruckOption".
    ''' </summary>
    Enum Druckvariante
        Honorare
        UID
    End Enum

    ''' <summary>
    ''' Datatable Für Hauptdaten
    ''' </summary>
    Dim ObjData As DataTable

    ''' <summary>
    ''' DBConnection für Nutzflächendaten
    ''' </summary>
    Dim SlCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' DataTable für Nutzflächendaten
    ''' </summary>
    Dim SlData As DataTable

    ''' <summary>
    ''' DBConnection für Schlüsseldaten
    ''' </summary>
    Dim ASlCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' DataTable für Schlüsseldaten
    ''' </summary>
    Dim ASlData As DataTable

    ''' <summary>
    ''' DBConnection für Fi-Daten
    ''' </summary>
    Dim FiCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' DataTable für Fi-Daten
    ''' </summary>
    Dim FiData As DataTable

    ''' <summary>
    ''' DBConnection für Vorschreibungsdaten
    ''' </summary>
    Dim VoCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' DataTable für Vorschreibungsdaten
    ''' </summary>
    Dim VoData As DataTable

    ''' <summary>
    ''' Datatable für Listenausgabe
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Formular Objektauswahlhilfe
    ''' </summary>
    Dim frmObjAuswahl As hvwAuswahlhilfen.frmObjekte

    ''' <summary>
    ''' Holds the whole HeHonorare table; it is loaded on the first call of GetHonorarDaten and, as
    ''' it is never set back to Nothing here, reused for every later object and every later run of
    ''' this form.
    ''' </summary>
    Private HonorarDaten As DataTable

    'beinhaltet die gewählte Variante
    Dim variante As Druckvariante = Druckvariante.Honorare

    ''' <summary>
    ''' Runs on every visibility change, which includes the moment the form is shown, and again on
    ''' close; it closes the four connections that the per-row helper queries use.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        VoCon.schließen()
        FiCon.schließen()
        ASlCon.schließen()
        SlCon.schließen()
    End Sub

    ''' <summary>
    ''' bildet ÜbergabeTabelle als Datastruktur 
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ' One step is taken after the columns are set up, one per object that is not skipped
            ' as blocked, and further fixed steps follow in WarDruckErfolgreich and
            ' PrintToVorschau; blocked objects take no step.
            progBar.Maximum = ObjData.Rows.Count + 4
            lblProgress.Text = "Starte Verarbeitung..."
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("ObNr")
            ÜbergabeTabelle.Columns.Add("Bezeichnung")
            ÜbergabeTabelle.Columns.Add("Anschrift")
            ÜbergabeTabelle.Columns.Add("Plz")
            ÜbergabeTabelle.Columns.Add("Ort")
            ÜbergabeTabelle.Columns.Add("SammelObjNr")
            ÜbergabeTabelle.Columns.Add("P")
            ÜbergabeTabelle.Columns.Add("SteuerNr")
            ÜbergabeTabelle.Columns.Add("Ref")
            ÜbergabeTabelle.Columns.Add("Fa")
            ÜbergabeTabelle.Columns.Add("Bankkonto")
            ÜbergabeTabelle.Columns.Add("BLZ")
            ÜbergabeTabelle.Columns.Add("BkArt")
            ÜbergabeTabelle.Columns.Add("BkHonorar", Type.GetType("System.Double"))
            ÜbergabeTabelle.Columns.Add("HeArt")
            ÜbergabeTabelle.Columns.Add("HeProz")
            ÜbergabeTabelle.Columns.Add("HeHonorar", Type.GetType("System.Double"))
            ÜbergabeTabelle.Columns.Add("BttoMz", Type.GetType("System.Double"))
            ÜbergabeTabelle.Columns.Add("GesamtM2", Type.GetType("System.Double"))
            ÜbergabeTabelle.Columns.Add("Status")
            ÜbergabeTabelle.Columns.Add("ObjUID")
            ÜbergabeTabelle.Columns.Add("ObjIban")
            ÜbergabeTabelle.Columns.Add("ObjBIC")

            ' The table name "Tabelle" matches the data member passed to SetDataBinding. Only
            ' BkHonorar, HeHonorar, BttoMz and GesamtM2 are typed Double, so the formatted strings
            ' written into them are converted to numbers by the column type; every other column
            ' holds text.
            progBar.PerformStep()
            TabelleFüllen()
        Catch ex As Exception
            ' Errors here and in the other methods go to err.VbStandardFehler, with ProgrammName
            ' naming the place of the failure.
            err.ProgrammName = "frmObjListenDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns each row of ObjData into one list row, then keeps or drops it by comparing the
    ''' object's validity dates with the month date chosen on the form.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim drzeile As DataRow
            Dim GesamtMonatsMiete, GesamtQuadratMeter As Double
            Dim blnTest As Boolean
            Dim Zaehler As Integer
            Dim dtAbdatum, dtBisDatum As Date
            Dim strMoStat As String

            blnTest = True
            Zaehler = 1

            ' With a custom month, the input "MM.yyyy" gets "01." put in front, giving the first
            ' day of that month; an empty input or "0" is first reset to the current Monatsstatus.
            ' Without a custom month, the full Monatsstatus date is used.
            If chkIndMonstat.Checked = True Then
                If inpMonstat.Text = "0" Or inpMonstat.Text = "" Then
                    inpMonstat.Text = Format(Info.Monatsstatus, "MM.yyyy")
                End If

                strMoStat = "01." & inpMonstat.Text
            Else
                strMoStat = Format(Info.Monatsstatus, "dd.MM.yyyy")
            End If

            ' Any exception inside the loop ends it through the outer Catch. Rows added so far
            ' are then cleared from ÜbergabeTabelle, so WarDruckErfolgreich finds no rows and
            ' nothing is printed.
            For Each aktRow As DataRow In ObjData.Rows
                Dim intObj As Integer = CInt(aktRow.Item("ObjNummer"))

                ' The list of blocked objects is built once on demand; if it is still Nothing
                ' afterwards, no object is skipped.
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen("", Info)
                End If
                If HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso HvwProperties.hvwProperties.GesperrteObjekte.Contains(intObj) Then
                    Continue For
                End If

                blnTest = True
                Application.DoEvents()
                ' The DoEvents calls let the label and progress bar repaint during the loop.
                ' Zaehler only grows for objects that are not skipped as blocked.
                lblProgress.Text = "Verarbeite Datensatz (" & Zaehler & "/" & ObjData.Rows.Count & ")"
                Application.DoEvents()

                'Abdatum, Bisdatum behandeln
                dtAbdatum = If(IsDBNull(aktRow.Item("ObjGueltigAbDatum")), DateValue("01.01.1992"), CDate(aktRow.Item("ObjGueltigAbDatum")))
                ' A missing start or end date is replaced by a fixed early or late fallback date,
                ' so an open-ended object counts as valid across the whole range.
                dtBisDatum = If(IsDBNull(aktRow.Item("ObjGueltigBisDatum")), DateValue("31.12.2099"), CDate(aktRow.Item("ObjGueltigBisDatum")))
                If IsDate(dtAbdatum) = False Then
                    dtAbdatum = DateValue("01.01.1992")
                End If
                If IsDate(dtBisDatum) = False Then
                    dtBisDatum = DateValue("31.12.2099")
                End If

                'Datenzeile bereitsetllen
                drzeile = ÜbergabeTabelle.NewRow
                drzeile("ObNr") = aktRow.Item("ObjNummer")
                drzeile("Bezeichnung") = aktRow.Item("ObjBezeichnung")
                drzeile("Anschrift") = aktRow.Item("ObjAnschrift")
                drzeile("Plz") = aktRow.Item("ObjPlz")
                drzeile("Ort") = aktRow.Item("ObjOrt")
                ' A collective object number of 0 is shown as an empty cell.
                If aktRow.Item("ObjSammelObjNr") <> 0 Then
                    drzeile("SammelObjNr") = aktRow.Item("ObjSammelObjNr")
                Else
                    drzeile("SammelObjNr") = ""
                End If

                ' The filing period codes 1, 2 and 3 become the letters M, V and J; any other code
                ' leaves P blank.
                Select Case aktRow.Item("ObjVoranmPeriode")
                    Case 1
                        drzeile("P") = "M"

                    Case 2
                        drzeile("P") = "V"
                    Case 3
                        drzeile("P") = "J"
                    Case Else
                        drzeile("P") = ""
                End Select

                drzeile("SteuerNr") = aktRow.Item("ObjSteuerNr")
                ' Referat and Finanzamt numbers are padded to two digits, so 7 becomes "07".
                drzeile("Ref") = Format(CInt(aktRow.Item("ObjReferat")), "00")
                drzeile("Fa") = Format(CInt(aktRow.Item("ObjFaNr")), "00")

                'Iban kommt aus Sachverhalt
                Dim ObjIban As String = "n/a"
                ' IBAN and BIC show "n/a" when the object has none stored.
                If Not aktRow.IsNull("ObjMiIBAN") Then
                    ObjIban = aktRow.Item("ObjMiIBAN")
                End If
                drzeile("ObjIban") = ObjIban

                'BIC kommt aus Sachverhalt
                Dim ObjBIC As String = "n/a"
                If Not aktRow.IsNull("ObjMiBIC") Then
                    ObjBIC = aktRow.Item("ObjMiBIC")
                End If
                drzeile("ObjBIC") = ObjBIC

                drzeile("Bankkonto") = aktRow.Item("ObjMiKontoNr")
                drzeile("BLZ") = aktRow.Item("ObjMiKoBankltz")

                'Bruttovorschreibung ermitteln
                GesamtMonatsMiete = Me.BruttoVorschrErrechnen(aktRow)
                ' Gross prescription of the object at its status date, rounded to two decimals by
                ' the format before it is stored in the Double column.
                drzeile("BttoMz") = Format(GesamtMonatsMiete, "#,##0.00")

                'Nutzfläche aus Beschläge
                GesamtQuadratMeter = Me.ObjNutzflächeBilden(aktRow)

                'prüfen was bei der Nutzfläche für Nachkommastellen gefordert sind 
                Select Case Me.NutzflSchlAnzDezimalen(aktRow)
                    Case 2
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0.00")
                    Case 3
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0.000")
                    Case 4
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0.0000")
                    Case 1
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0.0")
                    Case 0
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0")
                    Case Else
                        drzeile("GesamtM2") = Format(GesamtQuadratMeter, "#,##0.00")
                End Select

                'Ist Daten hinzufügen
                drzeile("BkArt") = ""
                ' These defaults stay in place for the UID variant and for objects without a valid
                ' fee record.
                drzeile("BkHonorar") = 0
                drzeile("HeArt") = ""
                drzeile("HeProz") = ""
                drzeile("HeHonorar") = 0

                'Honorar korrekt bilden
                If variante = Druckvariante.Honorare Then
                    ' Gets the fee record with the latest start dates that is valid at the chosen
                    ' month date, or Nothing.
                    Dim HonorarRow = Me.GetHonorarDaten(CInt(aktRow.Item("ObjNummer")), strMoStat)
                    If Not HonorarRow Is Nothing Then
                        'berechnung der Bernutzerverwaltung
                        Select Case HonorarRow("HEHBkHonorarArt")
                            Case 1
                                drzeile("BkArt") = "K"
                            Case 2
                                drzeile("BkArt") = "S"
                            Case Else
                                drzeile("BkArt") = ""
                        End Select

                        ' Kind 1 computes the fee from the usable area with the A rate in
                        ' MrgHonErrechnen; kind 2 takes the fixed amount from the record; any
                        ' other kind leaves the 0 default.
                        Select Case HonorarRow("HEHBkHonorarArt")
                            Case 1
                                drzeile("BkHonorar") = MrgHonErrechnen(GesamtQuadratMeter)
                            Case 2
                                drzeile("BkHonorar") = HonorarRow("HEHBkHonorarBetr")
                        End Select

                        'berechnung der Haus und Eigentümerverwaltung
                        Select Case HonorarRow("HEHHeHonorarArt")
                            Case 1
                                drzeile("HeArt") = "B"
                                drzeile("HeProz") = Format(HonorarRow("HEHHeHonorarProz"), "#0.00")
                            Case 2
                                drzeile("HeArt") = "P"
                                drzeile("HeProz") = Format(HonorarRow("HEHHeHonorarProz"), "#0.00")
                            Case 3
                                drzeile("HeArt") = ""
                                drzeile("HeProz") = ""

                            Case Else
                                drzeile("HeArt") = ""
                                drzeile("HeProz") = ""
                        End Select
                        ' Computed for every kind, because HeHonorarBerechnen returns the fixed
                        ' amount for kind 3 and 0 for unknown kinds.
                        drzeile("HeHonorar") = Format(HeHonorarBerechnen(GesamtMonatsMiete, HonorarRow), "#,##0.00")
                    End If
                End If


                Dim StatusAb As String

                StatusAb = "n/a"
                If Not aktRow.IsNull("ObjUID") Then
                    StatusAb = CStr(aktRow.Item("ObjUID"))
                End If
                drzeile("ObjUID") = StatusAb

                ' Shows the object's management status date as month and two-digit year.
                drzeile("Status") = Format(CDate(aktRow.Item("ObjHvStatusDatum")), "MM.yy")


                'Aktive
                If rdAktive.Checked = True Then
                    ' "Aktive" keeps an object only when the month date lies between its start and
                    ' end dates, both included. "Alle" applies no date filter, and blnTest is set
                    ' back to True for each object.
                    If DateValue(strMoStat) < DateValue(CStr(dtAbdatum)) Or DateValue(strMoStat) > DateValue(CStr(dtBisDatum)) Then
                        blnTest = False
                    End If
                End If

                'Passive
                If rdPassive.Checked = True Then
                    ' Passive drops an object when the month date lies within its start and end
                    ' dates, both ends included.
                    If DateValue(strMoStat) >= DateValue(CStr(dtAbdatum)) And DateValue(strMoStat) <= DateValue(CStr(dtBisDatum)) Then
                        blnTest = False
                    End If
                End If

                ' A dropped row is thrown away even though all its queries have already run.
                If blnTest = True Then
                    ÜbergabeTabelle.Rows.Add(drzeile)
                End If

                Application.DoEvents()
                progBar.PerformStep()
                Zaehler += 1
            Next

        Catch ex As Exception
            ÜbergabeTabelle.Rows.Clear()
            err.ProgrammName = "frmObjListenDruck, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A month string that is not a valid date falls back to Monatsstatus. The fee cache is loaded
    ''' on first use; an empty cache, or no record matching the object and date, gives Nothing.
    ''' </summary>
    Private Function GetHonorarDaten(ByVal objNr As Integer, monatsStatus As String) As DataRow
        Try
            If Not IsDate(monatsStatus) Then
                monatsStatus = Info.Monatsstatus.ToShortDateString()
            End If
            If HonorarDaten Is Nothing Then
                HonorarSelect()
            End If

            If HonorarDaten Is Nothing OrElse HonorarDaten.Rows.Count = 0 Then
                Return Nothing
            End If

            Dim rows = GetHonorarRowByObjNr(objNr, CDate(monatsStatus))
            If rows Is Nothing OrElse rows.Count = 0 Then
                Return Nothing
            End If

            Return rows(0)

        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in GetHonorarDaten"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads all fee records of the client database through its own connection, which the Using
    ''' block disposes straight after the query.
    ''' </summary>
    Private Sub HonorarSelect()
        Using hvConHonorar As New hvwDBCon.hvwDBConNET

            hvConHonorar.pfad = Info.HvDbPfadMand

            HonorarDaten = hvConHonorar.abfrageAusführen(
                "SELECT * FROM HeHonorare " &
                "ORDER BY HEHObjNr")

        End Using
    End Sub

    Private Function GetHonorarRowByObjNr(objNr As Integer, monatsStatus As Date) As DataRow()
        Try
            ' DataTable.Select reads #...# date literals as month/day/year, so the parts are
            ' joined in that order no matter what the user's culture is.
            Dim monStat As String = monatsStatus.Month &
            "/" & monatsStatus.Day &
            "/" & monatsStatus.Year
            ' A record matches only when both of its start dates are on or before the month date.
            ' Sorting both dates descending makes element 0 the newest record, with the
            ' operating-cost start date deciding first.
            Return HonorarDaten.Select("HEHObjNr = " & objNr &
                                       " AND (HEHBkAbDatum <= #" & monStat & "# AND HEHHEAbDatum <= #" & monStat & "#)",
                                       "HEHObjNr, HEHBkAbDatum DESC, HEHHEAbDatum DESC")
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in GetHonorarRowByObjNr"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Ermittelt die Anzahl an Dezimalstellen
    ''' </summary>
    ''' <param name="row">Datenzeile aus <see cref="ObjData"/></param>
    Private Function NutzflSchlAnzDezimalen(row As DataRow) As Integer
        Try
            Dim AnzahlNachkommastellen As Integer = 0

            Dim posnr As Integer
            ' A key position of 0 is treated as position 1.
            If row.Item("ObjNutzflSchlNr") = 0 Then
                posnr = 1
            Else
                posnr = row.Item("ObjNutzflSchlNr")
            End If

            'Abfrage erzeugen (Alle Objekte auswählen)
            ASlData = ASlCon.abfrageAusführen("SELECT SchlAnzDezimalen " &
                                  "FROM ObjSchlDaten LEFT JOIN AllgSchluesselDaten " &
                                  "ON ObjSchlDaten.ObjSchlSchlNr = AllgSchluesselDaten.SchlNummer " &
                                  "WHERE ObjSchlObjNr = " & row("ObjNummer") &
                                  " AND ObjSchlPos = " & posnr &
                                  " AND  DateValue('" & row("ObjHvStatusDatum") & "') " &
                                  " BETWEEN ObjSchlAbdatum AND ObjSchlBisdatum ")

            If ASlData.Rows.Count > 0 Then
                If IsDBNull(ASlData.Rows(0).Item("SchlAnzDezimalen")) Then
                    AnzahlNachkommastellen = 2
                Else
                    AnzahlNachkommastellen = ASlData.Rows(0).Item("SchlAnzDezimalen")
                End If

            End If
            Return AnzahlNachkommastellen
        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in NutzflSchlAnzDezimalen"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Berechnung des He-Honorars
    ''' </summary>
    ''' <param name="BruttoVorschr">Bruttovorschreibung</param>
    ''' <param name="row">Datarow mit Honorardaten</param>
    Private Function HeHonorarBerechnen(ByVal BruttoVorschr As Double, ByVal row As DataRow) As Double
        ' Kind 1 is the percentage of the gross prescription, kind 2 the percentage of the stored
        ' gross base, and kind 3 the fixed amount; any other kind gives 0. For example, 1000 at 5
        ' percent gives 50.00, rounded through Format "0.00".
        HeHonorarBerechnen = 0.0
        Try

            Select Case row("HEHHeHonorarArt")
                Case 1
                    HeHonorarBerechnen = Format(BruttoVorschr * row("HEHHeHonorarProz") / 100, "0.00")
                Case 2
                    HeHonorarBerechnen = Format((row("HEHObjHeHonorarBttoBetr") * row("HEHHeHonorarProz") / 100), "0.00")
                Case 3
                    HeHonorarBerechnen = row("HEHObjHeHonorarBetr")

                Case Else

            End Select


        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in HeHonorarBerechnen"
            err.VbStandardFehler(ex)
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' ermittelt die Bruttomietsumme
    ''' </summary>
    ''' <param name="row">zeile der ObjData je eine Objekt</param>
    ''' <returns>bruttosumme</returns>
    Private Function BruttoVorschrErrechnen(ByVal row As DataRow) As Double
        ' Sums, over all prescription items valid at the object's status date, the net amount plus
        ' its VAT. The VAT is cut to whole cents after adding 0.0051: net 33.33 at 20 percent
        ' gives 6.666 + 0.0051 = 6.6711, then 667.11 becomes 667 and 6.67, so the gross is 40.00.
        ' No item, or a null sum, gives 0.
        BruttoVorschrErrechnen = 0.0
        Try

            'SQL- Statement bilden, das die ObjData einliest
            VoData = VoCon.abfrageAusführen("SELECT SUM(VoPoBetrag + (Int(((VoPoBetrag * VoPoMwstProzent / 100) + 0.0051) * 100) / 100)) as BruttoSumme " &
                                            " FROM Vorschreibungen " &
                                            " WHERE  VoPoObjNr = " & row("ObjNummer") & " AND " &
                                            " DateValue('" & row("ObjHvStatusDatum") & "') " &
                                            " BETWEEN VoPoAbdatum and VoPoBisdatum ")

            'Summe aus dem Datensatz lesen
            If VoData.Rows.Count > 0 Then
                If Not IsDBNull(VoData.Rows(0).Item("BruttoSumme")) Then
                    Return VoData.Rows(0).Item("BruttoSumme")
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in BruttoVorschrErrechnen"
            err.VbStandardFehler(ex)
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Funktion liefert als Ergebnis den errechneten Verwaltungsentgeld
    ''' </summary>
    ''' <param name="Nutzfläche">Fläche aus ObjData</param>
    ''' <returns>Anteil des Verwaltungsentgeldes</returns>
    Private Function MrgHonErrechnen(Nutzfläche As Double) As Double
        ' Works out the month date in the same way as TabelleFüllen, which can reset the input
        ' box, and takes the newest rate record dated on or before it.
        MrgHonErrechnen = 0.0
        Try
            Dim ASatz As Double = 0
            Dim strMoStat As String = ""

            If chkIndMonstat.Checked = True Then
                If inpMonstat.Text = "0" Or inpMonstat.Text = "" Then
                    inpMonstat.Text = Format(Info.Monatsstatus, "MM.yyyy")
                End If

                strMoStat = "01." & inpMonstat.Text
            Else
                strMoStat = Format(Info.Monatsstatus, "dd.MM.yyyy")
            End If

            ' Verwaltungsentgelt errechnen
            'Aktuellen A-Satz aus angegebenem Monatsstatus ermitteln.
            FiData = FiCon.abfrageAusführen("SELECT * FROM KatSaetze WHERE KatDatum <= DATEVALUE('" & Replace(strMoStat, "'", "''") & "') ORDER BY KatDatum DESC")

            ' The yearly A rate times the area is divided by 12 and rounded to two decimals; a
            ' rate of 2.40 on 100 square meters gives 240 / 12 = 20.00. An area of 0 or less, no
            ' rate record, or a null rate gives 0.
            If Nutzfläche > 0 Then

                If FiData.Rows.Count > 0 Then
                    If IsDBNull(FiData.Rows(0).Item("KatASatz")) Then
                        ASatz = 0
                    Else
                        ASatz = Format((FiData.Rows(0).Item("KatASatz") * Nutzfläche) / 12, "0.00") 'monatlicher A-Satz
                    End If
                End If
            End If
            Return ASatz
        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in MrgHonErrechnen"
            err.VbStandardFehler(ex)
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Funktion liefert als Ergebnis die Nutzfläche des Objektes
    ''' </summary>
    ''' <param name="row">Reihe aus ObjData</param>
    ''' <returns>Nutzfläche</returns>
    Private Function ObjNutzflächeBilden(ByVal row As DataRow) As Double
        ' Sums the area shares of the object at the key position (0 means 1) that are valid at
        ' Info.Monatsstatus; no rows, or a null sum, give 0.
        Try
            Dim strSQL As String
            Dim Nutzfläche As Double = 0
            Dim posnr As Integer
            If row.Item("ObjNutzflSchlNr") = 0 Then
                posnr = 1
            Else
                posnr = row.Item("ObjNutzflSchlNr")
            End If

            'SQL-Statement bilden, das die Nutzflächendaten einliest
            strSQL = "SELECT SUM(BeSchlbetrag) as BeSchlSumme FROM BeSchlDaten " &
                     " WHERE BeSchlObjNr = " & row("ObjNummer") &
                     " AND BeSchlSchlPos = " & posnr &
                     " AND  DateValue('" & CDate(Info.Monatsstatus) & "') " &
                     " BETWEEN BeSchlAbdatum AND BeSchlBisdatum "

            SlData = SlCon.abfrageAusführen(strSQL)

            'Nutzfläche aus dem Datensatz lesen
            If SlData.Rows.Count > 0 Then
                If Not IsDBNull(SlData.Rows(0).Item("BeSchlSumme")) Then
                    Nutzfläche = SlData.Rows(0).Item("BeSchlSumme")
                End If
            End If
            Return Nutzfläche
        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in ObjNutzflächeBilden"
            err.VbStandardFehler(ex)
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' FiCon reads the rate table from the general database, while the other three connections use
    ''' the client database.
    ''' </summary>
    Private Sub frmObjListenDruck_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            'Zugriffspfade herstellen
            SlCon.pfad = Info.HvDbPfadMand
            ASlCon.pfad = Info.HvDbPfadMand
            FiCon.pfad = Info.HvDbPfadAllg
            VoCon.pfad = Info.HvDbPfadMand

            'ObjAuswahl initialisieren
            objAuswahl.init(Info)

            'ToolStrip ausblenden
            Me.ToolBar.Visible = False

            'individueller Monatsstatus
            inpMonstat.Text = Format(Info.Monatsstatus, "MM.yyyy")

            'Menubar abschalten und Objektauswahlhilfe aktivieren
            Me.setMenu(False)
            Me.addMenuBarItem("AuswahlHilfe", "Objektauswahlhilfe (F2)", "")
            Me.MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler Me.MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe


            'Designer bei Admin anzeigen
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in form_load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AuswahlHilfe()
        objAuswahl.Auswahlhilfe()
    End Sub

    ''' <summary>
    ''' Prepares the same bound data as printing and then opens the List &amp; Label designer; the
    ''' flag blocks a second click while DoEvents in the loop lets clicks through.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As System.EventArgs) Handles Designer.Click

        If inDruckVerarbeitung Then Return
        Try
            inDruckVerarbeitung = True
            If Not WarDruckErfolgreich() Then Return
            PrintToLLDesigner()
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    Private Sub PrintToLLDesigner()
        Try
            ' An ObjectDisposedException is swallowed silently and a List & Label exception is
            ' only shown as a message; in both cases the label still reports success.
            Info.ListLabel.Design()
        Catch objDisposed As System.ObjectDisposedException
        Catch llExc As ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " & llExc.Message & ControlChars.CrLf & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Me.lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
    End Sub

    ''' <summary>
    ''' Returns True only after a non-empty table has been bound and the template path set. A
    ''' missing selection, an empty result or an error returns False, so the callers print nothing.
    ''' </summary>
    Private Function WarDruckErfolgreich() As Boolean
        Try
            progBar.Value = 0
            lblProgress.Text = "Beginne Verarbeitung..."


            ' Datensätze Objekte holen
            ObjData = objAuswahl.getTable()
            If ObjData Is Nothing Then
                Return False
            End If

            variante = Druckvariante.Honorare
            If rdUID.Checked = True Then
                variante = Druckvariante.UID
            End If


            'Datenübergabetabelle bilden
            Me.BuildTabelle()


            'Keine Datensätze vorhanden
            If ÜbergabeTabelle.Rows.Count = 0 Then
                progBar.Value = 0
                lblProgress.Text = "Kein Datensatz gefunden..."
                ' A tray balloon tells the user, for 5 seconds, that no records were found.
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.",
                                                                    ToolTipIcon.Info)

                Return False
            End If


            'ListLabel Daten binden
            lblProgress.Text = "Übergabe Datensätze an Druckmodul..."
            Info.ListLabel.Variables.Add("Mandant", Info.MandantNummer)
            Info.ListLabel.Variables.Add("DruckOption", variante)
            ' The data member name must match the TableName given in BuildTabelle.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            progBar.PerformStep()

            lblProgress.Text = "Druckvorlage laden..."
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Objekt Liste.lst"
            progBar.PerformStep()

            'Vorschaufenster eingeschaltet
            Info.ListLabel.AutoShowSelectFile = False

            'ansonsten alles ok! 
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmObjListenDruck, in WarDruckErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub PrintToVorschau()
        Try
            ' Type 6 output goes straight to PDF, stored in document management when
            ' SaveToDokuVerw allows it. This block has its own Catch, so a PDF failure does not
            ' stop the printer dialog below.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.intArt = 6
            hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
            hvwPrinter.DirectPDF("", False)
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmOjListenDruck, in DruckStarten_Click Aufruf DirectPDF"
            err.VbStandardFehler(ex)
        End Try


        Try

            'Ausgabeziel Drucker festlegen
            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            'Vor dem Druck festlegen das keine Druckeroptionen gezeigt werden sollen
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False


            'Drucken
            progBar.PerformStep()
            ' The standard printer is set before the print dialog is built, so the dialog starts
            ' from it.
            Call funktionen.SetStandardDrucker(Info)
            lblProgress.Text = "Starte Druckvorgang..."

            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "hvwObjListenDruck, in Druck_Starten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub Druck_Starten(sender As Object, e As System.EventArgs) Handles DruckenStarten.Click
        ' An outdated client stops the run before the flag is checked or set.
        If Funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\Objekt Liste.lst", False) Then Exit Sub

        If inDruckVerarbeitung Then Return
        Try
            inDruckVerarbeitung = True

            If Not WarDruckErfolgreich() Then Return

            PrintToVorschau()

        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Handles the clicks of all three radio buttons: the custom month controls are enabled only
    ''' for "Aktive" or "Passive", and with "Alle" the checkbox is also cleared.
    ''' </summary>
    Private Sub rdAktive_CheckedChanged(sender As Object, e As EventArgs) Handles rdAlle.Click, rdAktive.Click, rdPassive.Click
        chkIndMonstat.Enabled = rdAktive.Checked Or rdPassive.Checked
        If chkIndMonstat.Enabled = False Then
            chkIndMonstat.Checked = False
        End If
        inpMonstat.Enabled = rdAktive.Checked Or rdPassive.Checked
    End Sub

End Class
