Imports hvwDBCon
Imports InputFeld

Partial Public Class frmBeiblatt_NEU
   Inherits quariRa.hvwStandardForm

#Region "Membervariablen (lokal)"
   'Hausgelderdaten
   'Verarbeitungsdatei
   'Beiblattdatei
   'Hausgeldverteiler
   'Hausgeldverteiler
#End Region

   ''' <summary>
   ''' Per-owner totals and flags; the J/N flags start as "N".
   ''' </summary>
   Private Class HeSummObjekt
      Public KeineAfaAbsetzbar As Boolean = False
      Public HeKontrollBetr As Decimal = 0
      Public HeKontrollListeSumme As Decimal = 0
      Public HeZehntelAbschrSumme As Decimal = 0
      Public HeFuenfzehntelAbschrSumme As Decimal = 0
      Public HeRücklTabGesamtsumme As Decimal = 0
      Public ZwiSummeVorRücklAusgegeben As Boolean = False
      Public NeueGrossrepSch As Boolean = False
      Public NeueInstandsSch As Boolean = False
      Public NeueInstandhSch As Boolean = False
      Public NeueHerstaufwSch As Boolean = False
      Public InstandsSch As Boolean = False
      Public HeHatNeueRücklage As Boolean = False
      Public HeInstandhJN_10 As String = "N"
      Public HeHerstellJN_15 As String = "N"
      Public HeEinnVerrfrei As Decimal = 0
      Public HeErgebnisVerrfrei As Decimal = 0
      Public HeEinnVerrpfl As Decimal = 0
      Public HeEinnahmen As Decimal = 0
      Public HeErgebnisVerrpfl As Decimal = 0
      Public HeAusgaben As Decimal = 0
      Public HeErgebnisRückl As Decimal = 0
      Public HeAufwGrossrep As Decimal = 0
      Public HeAufwInstands As Decimal = 0
      Public HeAufwInstands_10_10 As Decimal = 0
      Public HeAufwInstandh As Decimal = 0
      Public HeAufwHerstAufw As Decimal = 0
      Public HeAfaBetr As Decimal = 0
      Public HeSummeAufgelösteRückl As Decimal = 0
      Public HeGrossrepAktivSch As Boolean = False
      Public HeInstandhAktivSch As Boolean = False
      Public HeInstandsAktivSch As Boolean = False
      Public HeHerstAufwAktivSch As Boolean = False
      Public ObjAfaZwölftel As Decimal = 0
      Public HeBuSumme As Decimal = 0
      Public HeErgebnisGesamt As Decimal = 0
      Public AfaGrundanteil As Decimal = 0
      Public AfaRechwert As Decimal = 0
      Public AfaRechwert2 As Decimal = 0
      Public AfaRechwertZwölftel As Decimal = 0
   End Class
   ''' <summary>
   ''' Per-object totals for one address/object pair, recreated for each pair.
   ''' </summary>
   Private Class ObjSummObjekt
      Public ObjAufwGrossrep As Decimal = 0
      Public ObjAufwHerstaufw As Decimal = 0
      Public ObjAufwInstands As Decimal = 0
      Public ObjAufwInstandh As Decimal = 0
      Public ObjAusgaben As Decimal = 0
      Public ObjEinnVerrfrei As Decimal = 0
      Public ObjEinnVerrpfl As Decimal = 0
      Public ObjEinnVerrpfl_25_75 As Decimal = 0
      Public Pos_01_vorhanden As Boolean = False
      Public Pos_02_vorhanden As Boolean = False
      Public Pos_03_vorhanden As Boolean = False
      Public ObjEinnahmen As Decimal = 0
      Public ObjEinnVerrfreiRückl As Decimal = 0
      Public ObjEinnVerrpfl_25 As Decimal = 0
      Public ObjEinnVerrpfl_75 As Decimal
      Public ObjEinnVerrpflRückl As Decimal = 0
      Public ObjAfa As Decimal = 0
      Public ObjSummeHeAnteile As Decimal = 0
      Public ObjInstandsAktivSch As Boolean = False
      Public ObjGrossrepAktivSch As Boolean = False
      Public ObjInstandhAktivSch As Boolean = False
      Public ObjHerstAufwAktivSch As Boolean = False
      Public imObjNeueRücklagen As Boolean = False
      Public ObjHerstellAfaJahre_15 As Integer
      Public IstObjGrossrepNeu As Integer
   End Class

   ''' <summary>
   ''' hat einen Text anhängig von der Position in der Kontotabelle
   ''' z.B. KontoBeiblattPos = 2 > Text = Einnahmen etc.
   ''' </summary>
   ''' <remarks>
   ''' Ich glaube, so könnte man es machen: eine Klasse AufwandsArt mit EinnahmeAusgabe als Text und einmal als Aufzählung
   ''' </remarks>
   Friend Class AufwandsArt
      Private _kontoBeiblattPosition As Integer

      Public ReadOnly Property Überschrift As String
         Get
            Return GetEinnahmenAusgabenText()
         End Get
      End Property

      Private Function GetEinnahmenAusgabenText() As String
         Dim einnahmenAusgabenText As String = ""

         ' liegt die Kontoposition unter 4 > Einnahmen
         ' zwischen 4 und 9 -> Ausgaben
         ' bei 10 -> Instandsetzung

         Select Case _kontoBeiblattPosition
            ' Every position below 4, including 0 and negative values, counts as income.
            Case < 4
               einnahmenAusgabenText = "EINNAHMEN:"
            Case 4 To 9
               einnahmenAusgabenText = "AUSGABEN:"
            Case 10
               einnahmenAusgabenText = "INSTANDSETZUNG:"
         End Select

         Return einnahmenAusgabenText
      End Function

      Public ReadOnly Property Art As EinnahmenAusgaben
         Get

            If _kontoBeiblattPosition < 4 Then
               Return EinnahmenAusgaben.Einnahmen
            ElseIf _kontoBeiblattPosition < 10 Then
               Return EinnahmenAusgaben.Ausgaben
            ElseIf _kontoBeiblattPosition = 10 Then
               Return EinnahmenAusgaben.InstandSetzung
            End If
         End Get
      End Property

      Public ReadOnly Property FormatiertePositionsNummer As String
         Get
            ' Pads to two digits, e.g. 2 gives "02"; larger numbers stay as they are.
            Return Format(_kontoBeiblattPosition, "00")
         End Get

      End Property

      Public Sub New(kontoBeiblattPosition As Integer)
         _kontoBeiblattPosition = kontoBeiblattPosition
      End Sub

   End Class

   Friend Class BuchungsZeile
      Public Property ObjNr As Integer
      Public Property EinnahmenAusgabenText As String
      Public Property EinnahmenAusgabenKennzeichen As Integer
      Public Property Text As String
      Public Property Betrag As String
      Public Property Konto As Konto
      Public Property Datum As String
      Public Property Beleg As String
      Public Property FormatiertePosition As String
   End Class

   Friend Class Einnahmen
      Public Property BuchungsZeile As BuchungsZeile

      ''' <summary>
      ''' erzeugt eine einzelne Einnahme
      ''' </summary>
      ''' <remarks>
      ''' Ich glaube, so wird's eher richtig sein
      ''' </remarks>
      Public Sub New(objektEinnahmen As Decimal, objNr As Integer)
         BuchungsZeile = New BuchungsZeile
         With BuchungsZeile
            .ObjNr = objNr
            ' 1 marks income here, 2 marks expenses in Ausgaben.
            .EinnahmenAusgabenKennzeichen = 1
            .EinnahmenAusgabenText = ""
            .Text = "Objekt-Einnahmen"
            ' Betrag is a String, so the amount is converted to text with the current culture.
            .Betrag = objektEinnahmen
            .Konto = New Konto()
            .Datum = ""
            .Beleg = ""
         End With
      End Sub
   End Class

   Friend Class Ausgaben
      Public Property BuchungsZeile As BuchungsZeile

      Public Sub New(objektAusgaben As Decimal, objNr As Integer)
         BuchungsZeile = New BuchungsZeile
         With BuchungsZeile
            .ObjNr = objNr
            .EinnahmenAusgabenKennzeichen = 2
            .EinnahmenAusgabenText = ""
            .Text = "Objekt-Ausgaben"
            .Betrag = objektAusgaben
            .Konto = New Konto()
            .Datum = ""
            .Beleg = ""
         End With
      End Sub
   End Class

   Partial Friend Class DetailBuchung
      Public Property BuchungsZeile As BuchungsZeile
   End Class

   ''' <summary>
   ''' ergibt den gemeinsamen Teiler der Abrechnung zu einem Objekt (Summe der MEA)
   ''' </summary>
   ''' <param name="BeiblAufwArt">
   '''wenn Instandhaltungen, Sonderfall mit Terasse Dachboden etc.
   '''bei 1. Wert des Teilers
   ''' </param>
   Private Function TeilerHeAnteile(ByVal HeObjNr As Integer, ByVal BeiblAufwArt As Integer, ByVal BeiblJahr As Integer) As Decimal
      Try
         Dim Teiler As Decimal
         Teiler = 0
         HeBeiblTeilerData = HeBeiblTeilerCon.abfrageAusführen("SELECT HeBeiblJN, HeBeiblHeNr FROM HeBeiblJahresDaten " & _
                                                            " WHERE HeBeiblObjNr = " & HeObjNr & _
                                                            " AND HeBeiblAufwArt = " & BeiblAufwArt & _
                                                            " AND HeBeiblJahr = " & BeiblJahr)
         ' A divisor of 1 is returned when no rows are found or the shares sum to 0, so a caller
         ' dividing by the result never divides by zero.
         If HeBeiblTeilerData.Rows.Count = 0 Then
            TeilerHeAnteile = 1
            Exit Function
         End If
         For i = 0 To HeBeiblTeilerData.Rows.Count - 1
            ' Only entries flagged "J" count towards the divisor; an owner with no matching row or
            ' null shares adds nothing.
            If (HeBeiblTeilerData.Rows(i)("HeBeiblJN").ToString) = "J" Then
               HeTeilerData = HeTeilerCon.abfrageAusführen("SELECT HeAnteile" & _
                                                            " FROM HauseigentümerDaten " & _
                                                            " WHERE HeObjNr = " & HeObjNr & _
                                                            " AND HeHeNr = " & CType(HeBeiblTeilerData.Rows(i)("HeBeiblHeNr"), Integer) & _
                                                            " And (HeBisDatum = 0 OR HeBisDatum >= DATEVALUE('" & Replace(inpAbrBisDatum.Text, "'", "''") & "')) AND HeAbDatum <= DATEVALUE('" & Replace(inpAbrVonDatum.Text, "'", "''") & "');")
               If HeTeilerData.Rows.Count = 0 Then Continue For
               If Not IsDBNull(HeTeilerData.Rows(0)("HeAnteile")) Then
                  Teiler = Teiler + CType(HeTeilerData.Rows(0)("HeAnteile"), Decimal)
               End If
            End If
         Next
         If Teiler = 0 Then
            TeilerHeAnteile = 1
         Else
            TeilerHeAnteile = Teiler
         End If
      Catch ex As Exception
         err.ProgrammName = "frmBeiblatt, in TeilerHeAnteile"
         err.VbStandardFehler(ex)
         Exit Function
      End Try
   End Function

   Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
      ' Druckdialog vorbereiten
      Try
         hvwPrinter = New quariRa.hvwPrintDialog
         hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
         hvwPrinter.intArt = 5 'Komponenten
         '20.12.17 nun speichern wir direkt beim PDF-Druck.
         hvwPrinter.bInDokuSpeichern = bInDoku

      Catch ex As Exception
         err.ProgrammName = "frmBeiblatt, in InitializePrintDialog"
         err.VbStandardFehler(ex)
         Exit Sub
      End Try
   End Sub

   ''' <summary>
   ''' berücksichtig Umlageeinstellung/Betrag, sowie Ein- und Auszüge
   ''' </summary>
   Private Function GetObjekteProHeAdresse() As List(Of Integer)
      Try

         Dim daten As hvwDBConNET = New hvwDBConNET()
         daten.pfad = Info.HvDbPfadMand

         Dim ObjKreuz As System.Data.DataTable
         Dim ObjNr As New List(Of Integer) 'Liste von hineingesteckten Objekten
         ' Text that is not a date throws here and is caught by the outer handler, which returns
         ' Nothing.
         Dim AbrAnfang As Date = CType(inpAbrVonDatum.Text, Date)
         Dim AbrEnde As Date = CType(inpAbrBisDatum.Text, Date)

         ' Was kommt raus: Adressnummer, Objektnummer, unter der der Eigentümer erfasst ist
         Try
            Dim HeDatenSql = Auswahl.GetAdressListe("AdrNr", Nothing)
            ' A selection that starts with WHERE is extended with AND; any other selection text is
            ' replaced by the date condition.
            If HeDatenSql.StartsWith("WHERE ") Then
               ' The dates are turned into text with the current culture and parsed again by
               ' DATEVALUE. #00:00:00# marks an owner without an end date.
               HeDatenSql = HeDatenSql & " AND  HeAbDatum  <= DATEVALUE('" & AbrAnfang & "') AND (HeBisDatum >= DATEVALUE('" & AbrEnde & "') OR HeBisDatum = #00:00:00#) "
            Else
               HeDatenSql = " WHERE HeAbDatum  <= DATEVALUE('" & AbrAnfang & "') AND (HeBisDatum >= DATEVALUE('" & AbrEnde & "') OR HeBisDatum = #00:00:00#) "
            End If
            ObjKreuz = daten.abfrageAusführen("SELECT * FROM HauseigentümerDaten " & HeDatenSql & " ORDER BY AdrNr, HeObjNr, HeHeNr")
            ' Nothing, not an empty list, is returned when no owner is active, and
            ' tblAdressObjNummern is then not rebuilt.
            If ObjKreuz.Rows.Count = 0 Then Return Nothing
            ' Takes the first column of each row, so it depends on the column order of
            ' HauseigentümerDaten.
            ObjNr = (From r As DataRow In ObjKreuz Select r.Field(Of Integer)(0)).ToList()

            tblAdressObjNummern = New System.Data.DataTable()
            tblAdressObjNummern.Columns.Add("ID")
            tblAdressObjNummern.Columns.Add("AdrNr")
            tblAdressObjNummern.Columns.Add("ObjNr")

            For i = 0 To ObjKreuz.Rows.Count - 1

               If i > 0 AndAlso ObjKreuz.Rows(i)("AdrNr").Equals(ObjKreuz.Rows(i - 1)("AdrNr")) AndAlso ObjKreuz.Rows(i)("HeObjNr").Equals(ObjKreuz.Rows(i - 1)("HeObjNr")) Then Continue For

               Dim row = tblAdressObjNummern.NewRow()
               row("ID") = i
               row("AdrNr") = ObjKreuz.Rows(i)("AdrNr")
               row("ObjNr") = ObjKreuz.Rows(i)("HeObjNr")
               tblAdressObjNummern.Rows.Add(row)

            Next

            Return ObjNr
         Catch ex As Exception
            err.ProgrammName = "frmBeiblatt, in GetObjekteProHeAdresse"
            err.VbStandardFehler(ex)
            Return Nothing
         Finally
            ' Runs on every exit from the inner block, so the connection is closed even after
            ' Return.
            daten.schließen()
         End Try

      Catch ex As Exception
         err.ProgrammName = "frmBeiblatt, in GetObjekteProHeAdresse"
         err.VbStandardFehler(ex)
         Return Nothing
      End Try
   End Function

   ''' <summary>
   ''' Aufbereitung der Daten zur Verteilung der Kosten/Einnahmen auf Eigentümer
   ''' Ausgabedatei/-tabelle: BeiblVerarb  (Verteiler mit der Summe der Einnahmen pro Eigentümer) 
   ''' </summary>
   Private Sub TabelleFüllenNachAdrNr()

      Try

         progBar.Maximum = ObjData.Rows.Count
         progBar.Value = 0

         ' !!! Buchungen müssen nun alle nach Adressen durchsucht werden
         ' in Hauseigentümerdaten nach Adressnummern sortieren
         ' für jede Adresse dann: 
         ' - Buchungen von der Adresse sortieren
         ' - Danach umlegen
         'Finden der Objekte, die miteinander Kosten teilen, wird hier nicht mehr benötigt.

         '20.12.17 Dann bestimmen wir doch gleich hier:
         Dim bInDokuSpeichern As Boolean = funktionen.SaveToDokuVerw(Info)

         InitializePrintDialog(bInDokuSpeichern)

         ' Rows are ordered by AdrNr, HeObjNr and HeHeNr, so the pairs of one address follow each
         ' other.
         For adrIndex As Integer = 0 To tblAdressObjNummern.Rows.Count - 1

            Dim ObjDataRows() As DataRow = ObjData.Select("ObjNummer = " & CInt(tblAdressObjNummern.Rows(adrIndex)("ObjNr")), "")
            If ObjDataRows.Length = 0 Then
               Continue For ' this object is no longer in table ObjData (because user has deleted it) 
            End If
            ' Only the first matching object row is used.
            Dim ObjDataRow As DataRow = ObjDataRows(0)

            ' Set before processing; the print pass compares each owner's AdrNr against it.
            DruckAdrNr = tblAdressObjNummern.Rows(adrIndex)("AdrNr")

            Dim ObjNr As String = funktionen.FormatierteObjNr(ObjDataRow("ObjNummer"))

            lblProgress.Text = "Verarbeite Objekte..." & ObjNr
            Application.DoEvents()

            ' PerformStep stops at Maximum, even though the loop counts address/object pairs and
            ' Maximum counts objects.
            progBar.PerformStep()
            Application.DoEvents()

            ' Buchungen nach Objekten sortiert da Verteilung nur innerhalb eines Objektes
            ObjBeiblPosSelect(ObjNr)

            ' A pair with no postings in the period gets no statement.
            If KkData.Rows.Count = 0 Then Continue For

            ' Verteilerdatei löschen
            For Each wiDrv As DataRow In WrkData.Rows
               wiDrv.Delete()
            Next
            Me.BindingContext(WrkData).EndCurrentEdit()
            WrkCon.update()
            ' Verteilerdatei (BeiblVerarb) erkennen
            WrkData = WrkCon.abfrageAusführen("SELECT * FROM BeiblVerarb")

            'Summentopf nullen
            ObjSummen = New ObjSummObjekt

            'Aufbereitung der Daten zur Verteilung der Kosten/Einnahmen auf Eigentümer
            'Ausgabedatei/-tabelle: BeiblVerarb  (Verteiler mit der Summe der Einnahmen pro Eigentümer) 
            'Abruf aller Kontierungssätze zu einem Objekt,  die sich im Abrechnungszeitraum befinden
            For Each KkSatz As DataRow In KkData.Rows
               ObjWorkSatzSchreiben(KkSatz, False)
            Next

            ' WorkData neu anbinden
            Me.BindingContext(WrkData).EndCurrentEdit()
            WrkCon.update()


            'Bestimmung des ordentlichen und außerordentlichen Ergebnisses aus den Kontierungssätzen
            If Not (ObjSummen.ObjEinnVerrpfl_25_75 = 0) Then
               ' The 25% share is rounded to two decimals and the 75% share is taken as the
               ' remainder, so both always add up to the total, e.g. 100.01 gives 25.00 and 75.01.
               ObjSummen.ObjEinnVerrpfl_25 = Format((ObjSummen.ObjEinnVerrpfl_25_75 * 0.25), "0.00")
               ObjSummen.ObjEinnVerrpfl_75 = ObjSummen.ObjEinnVerrpfl_25_75 - ObjSummen.ObjEinnVerrpfl_25
            End If
            ' These sums need both shares, so the split above must run first; with no 25/75 income
            ' both shares stay 0.
            ObjSummen.ObjEinnVerrpflRückl = ObjSummen.ObjEinnVerrpfl + ObjSummen.ObjEinnVerrpfl_25
            ObjSummen.ObjEinnVerrfreiRückl = ObjSummen.ObjEinnVerrfrei + ObjSummen.ObjEinnVerrpfl_75
            ObjSummen.ObjEinnahmen = ObjSummen.ObjEinnVerrpflRückl + ObjSummen.ObjEinnVerrfreiRückl

            ' Afa
            With ObjDataRow
               ' Depreciation applies only when both the unit value and the rate are positive. It
               ' is negative because it lowers the result, e.g. 200000 at 2% gives -4000.00.
               If (CType(.Item("ObjEinhWertAlt"), Decimal) > 0 And CDbl(.Item("ObjAfaProz")) > 0) Then
                  ObjSummen.ObjAfa = Format(-CType(.Item("ObjEinhWertAlt"), Decimal) * CDbl(.Item("ObjAfaProz")) / 100, "0.00")
               End If
               LtztBeiblJahr = CType(.Item("ObjLtztBeiblJahr"), Integer)
            End With

            'DATEI BeiblVerarb (WorkData) nun aufbereitet um BeiblattAnteile bestimmen zu können

            SetObjektGrossRepBeiblBetrag(ObjDataRow)     '(??ObjGrossrepBetrag, ObjGrossRepBeiblJahre, ObjGrossrepBeiblBetrag_1 habe ich nun global angeschoben)
            SetObjektInstandHaltungBeiblBetrag(ObjDataRow)
            SetObjektInstandSetzungBeiblBetrag(ObjDataRow)
            SetObjektHerstellerAufwandBeiblBetrag(ObjDataRow)

            'bestimmt die Nummer der Spalten in der Tabelle des Beiblattes die mit Werten gefüllt werden sollen 
            ObjSelectHerstaufw(ObjDataRow)

            If ObDataHerst.Rows.Count > 0 Then
               ' Only the last row returned is checked, and only if it belongs to the billing end
               ' year. A missing depreciation period is set to 15 and saved back; otherwise
               ' ObjHerstellAfaJahre_15 stays 0.
               With ObDataHerst.Rows(ObDataHerst.Rows.Count - 1)
                  If CInt(.Item("BeiblJahr")) = AbrechnungsEndeJahr Then
                     If IsDBNull(.Item("BeiblAfaJahre")) Then
                        .Item("BeiblAfaJahre") = 15
                        Me.BindingContext(ObDataHerst).EndCurrentEdit()
                        ObConHerst.update()
                     End If
                     ObjSummen.ObjHerstellAfaJahre_15 = CInt(.Item("BeiblAfaJahre"))
                  End If
               End With
            End If

            'Ausweis der Einnahmen/Ausgaben/Aufwendungen des Гjahres nach Buchungsart
            ObjSummen.ObjSummeHeAnteile = ObjektHeAnteileSummeBilden(ObjNr)

            'Bestimmung der Anteile der Eigentümer am Objekt (MEA) aus der Teilerkomponente
            ObjektHeSelect(ObjNr)

            ' Without owners nothing is shared out or printed for this object.
            If HeData.Rows.Count = 0 Then Continue For

            ' Für jeden beteiligten Eigentümer
            For Each HeSatz As DataRow In HeData.Rows
               lblProgress.Text = "Verarbeite Objekte..." & ObjNr & " " & Format(HeSatz("HeHeNr"), "0000")
               Application.DoEvents()
               HeVerarb(HeSatz, ObjDataRow, False)
            Next

            'Ausgabe der Beiblätter aus dem "Verteilungsdatei"(WorkData) auf das HE-Beiblatt(OB-Datei)
            VerarbeiteObjekt(ObjDataRow)

            Dim he As Integer = 0
            For Each HeSatz As DataRow In HeData.Rows

               ' The object is processed once per address/object pair, but each pass prints only
               ' the owners at the current address.
               If CType(HeSatz("AdrNr"), Integer) <> DruckAdrNr Then Continue For

               'Hier nehmen wir alle Zeiträume, die zu einem Objekt gehören.
               HeVerarb(HeSatz, ObjDataRow, True)
               Application.DoEvents()
               he = he + 1


            Next
         Next


         ' The printer is shared by all pairs and released only after the last one.
         hvwPrinter.Dispose()


      Catch ex As Exception
         If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
         err.ProgrammName = "frmBeiblatt, in TabelleFüllenNachAdrNr"
         err.VbStandardFehler(ex)
         Exit Sub
      End Try


   End Sub

   '---------------------------------------------------------------------------------------
   ' Purpose   : Schliessen aller DB-Verbindungen, die während der Abrechnung offen sind
   '             zur Beendigung des Programms und zum Umschalten auf eine andere Gruppe von DB in der Form
   '---------------------------------------------------------------------------------------
   Private Sub frmBeiblatt_NEU_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      DatenbankenSchließen()

   End Sub

   Private Sub frmBeiblatt_NEU_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
      ' VisibleChanged fires when the form is shown as well as when it is hidden, and connections
      ' are closed both times.
      DatenbankenSchließen()
   End Sub

End Class
