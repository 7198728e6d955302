Imports hvwDBCon
Imports hvwZwInfo

''' <summary>
''' Laden, Anzeigen, Blättern und Speichern der Sub-Bestandnehmer samt Vorschreibung, Versandadresse und Bankverbindung.
''' </summary>
Partial Public Class frmSubBnStamm

    ''' <summary>
    ''' Rows shown in grdVorschr, built by VoGridSelect with one string column per grid header.
    ''' VoSpeichern reads back column 1 (Posten), column 6 (amount) and column 13 (start date), so
    ''' those positions must stay as VoGridSelect fills them. It is Nothing until the first grid
    ''' build.
    ''' </summary>
    Private gridVoTable As DataTable

    ''' <summary>
    ''' Every call yields a separate connection object that knows only its database path.
    ''' </summary>
    Private Function NeueCon(ByVal pfad As String) As hvwDBConNET
        NeueCon = New hvwDBConNET
        NeueCon.pfad = pfad
    End Function

    Private Sub frmSubBnStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        userRechteAufsForm = Info.Zugriffsrecht.SubBestandnehmer
        err.DllName = "hvwSubBnVerwaltung"
        Try
            Me.setMenu(False)
            SetToolstrip("1,9,10,11,", "1,9,10,11,")

            ' Each table gets a connection object of its own, all on the client database except
            ' IxCon, which uses the general one.
            SubBnCon = NeueCon(Info.HvDbPfadMand)
            BnCon = NeueCon(Info.HvDbPfadMand)
            BeCon = NeueCon(Info.HvDbPfadMand)
            OoCon = NeueCon(Info.HvDbPfadMand)
            SubBnVoCon = NeueCon(Info.HvDbPfadMand)
            BnVoCon = NeueCon(Info.HvDbPfadMand)
            ObjPoCon = NeueCon(Info.HvDbPfadMand)
            PoCon = NeueCon(Info.HvDbPfadMand)
            PoBnCon = NeueCon(Info.HvDbPfadMand)
            WsCon = NeueCon(Info.HvDbPfadMand)
            EzCon = NeueCon(Info.HvDbPfadMand)
            HilfsCon = NeueCon(Info.HvDbPfadMand)
            IxCon = NeueCon(Info.HvDbPfadAllg)

            Adresse = New hvwAdressStamm.hvwAdressObjekt(Info)
            Me.lblAdressenObjekt.Info = Info
            Me.lblAdressenObjekt.Adresse = Adresse
            Me.lblVersAdressenObjekt.Info = Info
            Me.lblVersAdressenObjekt.Adresse = Adresse
            Me.lblVersAdressenObjekt.VersandAdresse = True

            ' Indexarten wie im BE-Stamm: Position 0 ohne Index, 1..20 aus den Mandantendaten
            Dim MaData As DataTable = funktionen.MandSelect(Info)
            ' Entry 0 means no index, so the names from MandIndBezLang1 to 20 land at indexes 1 to
            ' 20, and a bound SelectedIndex equals the index type number. MandSelect must return
            ' at least one row, or Rows(0) throws into the handler below.
            Me.colWsIndArt.Items.Add("keine IndexZuordnung")
            For i As Integer = 1 To 20
                Me.colWsIndArt.Items.Add(MaData.Rows(0)("MandIndBezLang" & i).ToString)
            Next
            lstBenutzerDef = New List(Of String)
            frmIndexAuswahl = New hvwAuswahlhilfen.frmIndex
            Me.addMenuBarItem("mnuIndexAuswahl", "Index Auswahl", "")
            AddHandler Me.MenuBar.Items("mnuIndexAuswahl").Click, AddressOf IndexAuswahl

            ' Starts a split month on its first part (see VoGridSelect).
            VoKlick = True
            SubBnSelect()
            ' With no Sub-Bestandnehmer at all, the form is disabled and nothing is bound, since
            ' DatensatzÄndern would fail on row 0.
            If SubBnData.Rows.Count = 0 Then
                SetEnabled(Me, False)
            Else
                ' An unknown number gives -1 from GetDataPosition, which Math.Max turns into the
                ' first row. The position is set before binding, so the bound controls open on
                ' that row.
                If Info.SubBnNummer > 0 Then SubBnDataPosition = Math.Max(0, GetDataPosition(Info.ObjektNummer, Info.BeNummer, Info.SubBnNummer))
                Me.BindingContext(SubBnData).Position = SubBnDataPosition
                DatabindingSetzen()
                DatensatzÄndern()
            End If

            If Info.Zugriffsrecht.SubBestandnehmer = Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
            ' Set last: DatenSpeichern and SelNr_Leave return at once while this is False, so
            ' Leave events during loading neither save nor navigate.
            FormGeladen = True
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SubBnSelect()
        ' Rows come sorted by object, unit and Sub number, so navigation by row index walks in
        ' that order; SubBnSuche gets the same sort.
        SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr")
        SubBnSuche = New DataView(SubBnData)
        SubBnSuche.Sort = "SubBnObjNr, SubBnBeNr, SubBnSubBnNr"
        SubBnDataPosition = 0
    End Sub

    ''' <summary>
    ''' Zeilennummer des Sub-Bestandnehmers in SubBnData, -1 wenn es ihn nicht gibt.
    ''' </summary>
    Private Function GetDataPosition(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer) As Integer
        ' When several rows match, the first is returned; its row index serves as both
        ' SubBnDataPosition and the binding position.
        Dim gefunden() As DataRow = SubBnData.Select("SubBnObjNr = " & ObjNr & " AND SubBnBeNr = " & BeNr & " AND SubBnSubBnNr = " & SubBnNr)
        If gefunden.Length = 0 Then Return -1
        Return SubBnData.Rows.IndexOf(gefunden(0))
    End Function

    Private Sub DatabindingSetzen()
        Try
            Dim felder As New List(Of Control)
            felder.AddRange(tabSubBnStamm.Controls.Cast(Of Control))
            felder.AddRange(grpMahnung.Controls.Cast(Of Control))
            For Each ctl As Control In felder
                ' A control binds to the column named by its name minus a three-letter prefix, so
                ' xyzSubAdrNr binds SubAdrNr. Names of three characters or fewer give an empty
                ' column name and are skipped. Only direct children of the two containers are
                ' scanned.
                Dim spalte As String = If(ctl.Name.Length > 3, ctl.Name.Substring(3), "")
                ' Bindings are cleared before the column check, so running the method again never
                ' adds a second binding to the same property, which Add would reject.
                ctl.DataBindings.Clear()
                If Not SubBnData.Columns.Contains(spalte) Then Continue For
                ' Order matters: cmbSubBnMwstProzent must be tested before the general ComboBox
                ' case so that it binds Text (the rate) instead of SelectedIndex. DBNull shows as
                ' unchecked for check boxes and as index 0 for combos; combos without items stay
                ' unbound.
                If TypeOf ctl Is InputFeld.InputField Then
                    ctl.DataBindings.Add("Text", SubBnData, spalte)
                ElseIf TypeOf ctl Is CheckBox Then
                    ctl.DataBindings.Add("Checked", SubBnData, spalte, True, DataSourceUpdateMode.OnPropertyChanged, False)
                ElseIf ctl Is cmbSubBnMwstProzent Then
                    ctl.DataBindings.Add("Text", SubBnData, spalte, True, DataSourceUpdateMode.OnPropertyChanged)
                ElseIf TypeOf ctl Is ComboBox AndAlso CType(ctl, ComboBox).Items.Count > 0 Then
                    ctl.DataBindings.Add("SelectedIndex", SubBnData, spalte, True, DataSourceUpdateMode.OnPropertyChanged, 0)
                End If
            Next
            lblAdrNr.DataBindings.Clear()
            lblAdrNr.DataBindings.Add("Text", SubBnData, "SubAdrNr")
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in DatabindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zeigt den Sub-Bestandnehmer an der Position SubBnDataPosition; BnNeuSelect liest auch den Bestandnehmer der
    ''' Bestandseinheit neu, GridNeuAufbauen die Vorschreibung und die Wertsicherung.
    ''' </summary>
    Private Sub DatensatzÄndern(Optional ByVal BnNeuSelect As Boolean = True, Optional ByVal GridNeuAufbauen As Boolean = True)
        Try
            ' Reads the row at SubBnDataPosition, so callers must set that field and the binding
            ' position before calling.
            Dim zeile As DataRow = SubBnData.Rows(SubBnDataPosition)
            Dim ObjNr As Integer = zeile("SubBnObjNr")
            Dim BeNr As Integer = zeile("SubBnBeNr")
            SelObjNr.Text = ObjNr
            SelBeNr.Text = BeNr
            SelSubBnNr.Text = zeile("SubBnSubBnNr")
            AlteObjNr = ObjNr
            AlteBeNr = BeNr
            AlteSubBnNr = zeile("SubBnSubBnNr")
            ' The object's month status picks the month whose Vorschreibung VoGridSelect shows.
            VerglMonStatus = GetObjektMonStatus(ObjNr)
            lblObjMonStat.Text = Format(VerglMonStatus, "MM.yyyy")

            ' A DBNull address number becomes 0.
            Dim adrNr As Integer = If(IsDBNull(zeile("SubAdrNr")), 0, zeile("SubAdrNr"))
            lblAdressenObjekt.AdressNummer = adrNr
            lblAdressText.Text = funktionen.getAdressName(adrNr, Info)

            If BnNeuSelect Then
                ' Sorted by BnBnNr descending, so row 0 is the unit's highest-numbered
                ' Bestandnehmer; when there is none, the labels keep the previous record's text.
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " ORDER BY BnBnNr DESC")
                If BnData.Rows.Count > 0 Then
                    ' "&" is doubled because a label would show a single one as a mnemonic
                    ' underline.
                    lblBnName.Text = funktionen.getAdressName(If(IsDBNull(BnData.Rows(0)("AdrNr")), 0, BnData.Rows(0)("AdrNr")), Info, False, True).Replace("&", "&&")
                    lblBnAdresse.Text = funktionen.getObjAdresse(Info, ObjNr, False, False)
                    lblBnBezugsDatum.Text = DatumText(BnData.Rows(0)("BnBezugsDatum"))
                    lblBnAuszugsDatum.Text = DatumText(BnData.Rows(0)("BnAuszugsDatum"))
                End If
            End If

            ' -1 stands for no delivery address; VersAdressSelect treats only numbers above 0 as
            ' present.
            SubBnVersAdrNr = If(IsDBNull(zeile("SubVersAdrNr")), -1, zeile("SubVersAdrNr"))
            VersAdressSelect()
            ' The zeros make BankverbSelectSubBn read the numbers from the Sel fields, which is
            ' why those are set at the top.
            BankverbSelectSubBn(0, 0, 0)
            If GridNeuAufbauen Then
                VoGridSelect()
                WertsicherungGridSelect()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function DatumText(ByVal wert As Object) As String
        ' OrElse keeps CDate away from DBNull; dates up to the cut-off also count as unset.
        If IsDBNull(wert) OrElse CDate(wert) <= DateValue("01.01.1900") Then Return "nicht angegeben"
        Return Format(CDate(wert), "dd.MM.yyyy")
    End Function

    Private Sub DatenSpeichern()
        ' Returns while the form is loading or before the first query, so navigation and Leave
        ' events write nothing then.
        If Not FormGeladen Or SubBnData Is Nothing Then Exit Sub
        Try
            ' Commits the edit still pending in the bound controls to the row; without this, the
            ' last typed value would be missing from the update.
            Me.BindingContext(SubBnData).EndCurrentEdit()
            SubBnCon.update()
            ' Amounts typed into the grid are saved after the master row.
            VoSpeichern()
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        DatenSpeichern()
        BankverbSpeichern()
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        SubBnNeuanlage(True)
    End Sub

    Private Sub mnuSubBnNeu_Click(sender As Object, e As EventArgs) Handles mnuSubBnNeu.Click
        SubBnNeuanlage(False)
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        SubBESuchen(1, True)
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        SubBESuchen(2, True)
    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        SubBESuchen(3, True)
    End Sub

    ''' <summary>
    ''' navDirection: 0 erster, 1 voriger, 2 nächster, 3 letzter Sub-Bestandnehmer; die Eingaben des angezeigten werden
    ''' vorher gespeichert.
    ''' </summary>
    Private Sub SubBESuchen(ByVal navDirection As Integer, ByVal GridNeuAufbauen As Boolean)
        If SubBnData Is Nothing OrElse SubBnData.Rows.Count = 0 Then Exit Sub
        ' Saves the shown record first, so moving never drops its edits.
        DatenSpeichern()
        Dim pos As Integer
        Select Case navDirection
            Case 0 : pos = 0
            ' Clamped at both ends: on the first row, "previous" stays at 0, and with 5 rows at
            ' position 4, "next" gives Min(5, 4) = 4. Any code other than 0 to 2 goes to the last
            ' row.
            Case 1 : pos = Math.Max(SubBnDataPosition - 1, 0)
            Case 2 : pos = Math.Min(SubBnDataPosition + 1, SubBnData.Rows.Count - 1)
            Case Else : pos = SubBnData.Rows.Count - 1
        End Select
        SubBnDataPosition = pos
        Me.BindingContext(SubBnData).Position = pos
        DatensatzÄndern(True, GridNeuAufbauen)
        InWechsel = False
    End Sub

    ''' <summary>
    ''' Sucht den ersten Sub-Bestandnehmer zu den bis zum verlassenen Feld eingegebenen Nummern.
    ''' </summary>
    Private Sub SelNr_Leave(sender As Object, e As EventArgs) Handles SelObjNr.Leave, SelBeNr.Leave, SelSubBnNr.Leave
        If Not FormGeladen OrElse SubBnData Is Nothing Then Exit Sub
        ' The filter grows with the field that was left: SelObjNr filters by object only, SelBeNr
        ' adds the unit, and SelSubBnNr adds the Sub number; Val turns non-numeric text into 0.
        Dim filter As String = "SubBnObjNr = " & Val(SelObjNr.Text)
        If sender IsNot SelObjNr Then filter &= " AND SubBnBeNr = " & Val(SelBeNr.Text)
        If sender Is SelSubBnNr Then filter &= " AND SubBnSubBnNr = " & Val(SelSubBnNr.Text)
        ' Sorted so the first match has the lowest unit and Sub number; for example, leaving
        ' SelObjNr with 12 picks the first Sub-Bestandnehmer of object 12.
        Dim gefunden() As DataRow = SubBnData.Select(filter, "SubBnObjNr, SubBnBeNr, SubBnSubBnNr")
        If gefunden.Length = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Sub-Bestandnehmer unter dieser Auswahl gefunden.", ToolTipIcon.Info)
            ' Redisplays the current record without reloading the Bestandnehmer or the grids,
            ' which puts its own numbers back into the Sel fields.
            DatensatzÄndern(False, False)
            Exit Sub
        End If
        If SubBnData.Rows.IndexOf(gefunden(0)) = SubBnDataPosition Then Exit Sub
        DatenSpeichern()
        SubBnDataPosition = SubBnData.Rows.IndexOf(gefunden(0))
        Me.BindingContext(SubBnData).Position = SubBnDataPosition
        DatensatzÄndern()
    End Sub

#Region "Vorschreibung"

    ''' <summary>
    ''' Die Vorschreibung der Bestandseinheit ab dem Bezugsdatum des neuen Sub-Bestandnehmers, nach Posten und Beginn geordnet.
    ''' </summary>
    Private Sub VoSelectBn(ByVal ObjNr As Integer, ByVal BeNr As Integer)
        ' Selects rows with VoPoBnNr = 0 whose period ends on or after NeuBezugsDatum. The date
        ' enters the SQL text through DateValue, so its string form must parse there.
        BnVoData = BnVoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoBnNr = 0 AND VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr &
                                            " AND VoPoBisDatum >= DateValue('" & NeuBezugsDatum & "') ORDER BY VoPoNr, VoPoAbDatum")
    End Sub

    ''' <summary>
    ''' Die Sub-Vorschreibung, die im Monat des Objekt-Monatsstatus gilt; VoSuche findet die Zeile eines Postens.
    ''' </summary>
    Private Sub VoSelectSubBn()
        Dim monatsEnde As Date = funktionen.dhLastDayinMonth(VerglMonStatus)
        ' A period is selected if it covers the month's first day (VerglMonStatus) or its last
        ' day. For example, a period starting on the 15th and running past the month end is
        ' included through the last day.
        SubBnVoData = SubBnVoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen WHERE SubVoPoObjNr = " & CInt(SelObjNr.Text) & " AND SubVoPoBeNr = " & CInt(SelBeNr.Text) &
                                                  " AND (DateValue('" & VerglMonStatus & "') BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum" &
                                                  " OR DateValue('" & monatsEnde & "') BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum) ORDER BY SubVoPoNr, SubVoPoAbDatum")
        VoSuche = New DataView(SubBnVoData)
        ' Sorted by Posten, so VoSuche can look up a Posten's row.
        VoSuche.Sort = "SubVoPoNr"
    End Sub

    ''' <summary>
    ''' Füllt das Vorschreibungs-Grid; ist der Monat geteilt, zeigt VoKlick den ersten (True) oder den zweiten Teil.
    ''' </summary>
    Private Sub VoGridSelect()
        Try
            VoSelectSubBn()
            Dim monatsEnde As Date = funktionen.dhLastDayinMonth(VerglMonStatus)
            Dim teilung As Date = Date.MaxValue
            For Each r As DataRow In SubBnVoData.Rows
                ' teilung becomes the earliest start after the month's first day; it stays
                ' Date.MaxValue when there is none.
                If CDate(r("SubVoPoAbDatum")) > VerglMonStatus And CDate(r("SubVoPoAbDatum")) < teilung Then teilung = CDate(r("SubVoPoAbDatum"))
            Next
            ' The month counts as split when that start falls inside it; for example, a period
            ' beginning on the 15th splits it into the 1st to the 14th and the 15th to the month
            ' end.
            Dim geteilt As Boolean = teilung <= monatsEnde
            mnuVonBis1.Visible = geteilt
            mnuVonBis2.Visible = geteilt
            mnuTeilungAufheben.Visible = geteilt
            mnuVoTeilen.Visible = Not geteilt
            If geteilt Then
                mnuVonBis1.Text = VerglMonStatus.ToShortDateString & " bis " & teilung.AddDays(-1).ToShortDateString
                mnuVonBis2.Text = teilung.ToShortDateString & " bis " & monatsEnde.ToShortDateString
                ' The menu item of the part already shown is disabled; VoKlick True shows the
                ' first part.
                mnuVonBis1.Enabled = Not VoKlick
                mnuVonBis2.Enabled = VoKlick
            End If
            lblVoVonBis.Text = "Vorschreibung " & If(geteilt, If(VoKlick, mnuVonBis1.Text, mnuVonBis2.Text), VerglMonStatus.ToShortDateString & " bis " & monatsEnde.ToShortDateString)
            ' The reference day decides which rows count: the month's first day for the first part
            ' or an unsplit month, and the split day for the second part.
            Dim stichtag As Date = If(geteilt And Not VoKlick, teilung, VerglMonStatus)

            gridVoTable = New DataTable
            For i As Integer = 0 To grdVorschr.ColumnCount - 1
                gridVoTable.Columns.Add(grdVorschr.Columns(i).HeaderText)
                ' Grid columns bind by their header text, which matches the column names just
                ' created.
                grdVorschr.Columns(i).DataPropertyName = grdVorschr.Columns(i).HeaderText
            Next
            Dim netto, brutto As Decimal
            For Each r As DataRow In SubBnVoData.Rows
                ' Skips rows not in effect on the reference day.
                If CDate(r("SubVoPoAbDatum")) > stichtag Or CDate(r("SubVoPoBisDatum")) < stichtag Then Continue For
                ' One query per row fetches the Posten's text and VAT rate; an unknown Posten
                ' shows an empty text and DBNull.
                PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & r("SubVoPoNr"))
                Dim bez As String = If(PoData.Rows.Count > 0, PoData.Rows(0)("PoBezeichnung").ToString, "")
                Dim poMwst As Object = If(PoData.Rows.Count > 0, PoData.Rows(0)("PoMwstProz"), DBNull.Value)
                ' Values are positional to the grid columns. The amount goes in as text formatted
                ' "##,##0.00" and is parsed back with CDec in the current culture, both below and
                ' in VoSpeichern.
                gridVoTable.Rows.Add(gridVoTable.Rows.Count + 1, r("SubVoPoNr"), bez, "", "", r("SubVoPoFremdWKz"), Format(r("SubVoPoBetrag"), "##,##0.00"), r("SubVoPoMwstProzent"), poMwst, "", "", "", r("SubVoPoFremdWBetrag"),
                                     Format(r("SubVoPoAbDatum"), "dd.MM.yyyy"), Format(r("SubVoPoBisDatum"), "dd.MM.yyyy"), "")
                ' The gross total is summed from the raw amounts.
                brutto += CDec(r("SubVoPoBetrag"))
            Next
            grdVorschr.DataSource = gridVoTable
            For i As Integer = 0 To grdVorschr.Rows.Count - 1
                ' Net is summed per grid row by PoBetragMwstCalc using the row index; the VAT
                ' shown is gross minus net, so gross 120 and net 100 give 20.
                netto += PoBetragMwstCalc(CDec(gridVoTable.Rows(i)(6)), i)
            Next
            lblVoBrutto.Text = Format(brutto, "##,##0.00")
            lblVoNetto.Text = Format(netto, "##,##0.00")
            lblVoMwst.Text = Format(brutto - netto, "##,##0.00")
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in VoGridSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Die im Grid eingetippten Beträge gehen in die angezeigten Zeilen der Sub-Vorschreibung (gleicher Posten und Beginn).
    ''' </summary>
    Private Sub VoSpeichern()
        If gridVoTable Is Nothing Or SubBnVoData Is Nothing Then Exit Sub
        For Each r As DataRow In gridVoTable.Rows
            ' A grid row finds its Sub-Vorschreibung by Posten and start date, with the date
            ' compared as "dd.MM.yyyy" text, as column 13 holds it.
            Dim vo As DataRow = SubBnVoData.Rows.Cast(Of DataRow).FirstOrDefault(Function(v) CInt(v("SubVoPoNr")) = CInt(r(1)) And Format(v("SubVoPoAbDatum"), "dd.MM.yyyy") = r(13).ToString)
            ' Only numeric, changed amounts are written back, so untouched rows stay unmodified
            ' when update runs.
            If vo IsNot Nothing AndAlso IsNumeric(r(6)) AndAlso CDec(r(6)) <> CDec(vo("SubVoPoBetrag")) Then vo("SubVoPoBetrag") = CDec(r(6))
        Next
        SubBnVoCon.update()
    End Sub

    Private Sub ReNewVoGrid()
        Me.grdVorschr.DataBindings.Clear()
        ' The old connection is closed and replaced so that the next query starts on a fresh
        ' object; SubBnVoData is cleared before VoGridSelect fills it again.
        SubBnVoCon.schließen()
        SubBnVoCon = NeueCon(Info.HvDbPfadMand)
        SubBnVoData = Nothing
        VoGridSelect()
    End Sub

    ''' <summary>
    ''' Teilt die Sub-Vorschreibung des Monats: jeder Posten erhält eine eigene Periode bis zum Monatsende.
    ''' </summary>
    Private Sub VorschreibungTeilen()
        Try
            VoSelectSubBn()
            lstOfBetragen = New Dictionary(Of Integer, Decimal)
            For Each r As DataRow In SubBnVoData.Rows
                ' Keyed by Posten; since the rows are ordered by Posten and start date, a Posten
                ' with two rows keeps the amount of the later-starting one.
                lstOfBetragen(CInt(r("SubVoPoNr"))) = CDec(r("SubVoPoBetrag"))
            Next
            Dim objVo As New quariRa.hvwVoAktualisieren(Info, False, True, False)
            objVo.bSubBn = True
            objVo.bVoTeilung = True
            For Each poNr As Integer In lstOfBetragen.Keys
                ' Each Posten gets a new period from the month's first day to its last, with the
                ' amount found, under Vo-Art 32, the same number that is passed to SaveAndCloseDb
                ' below.
                objVo.NeueVoPeriode(VerglMonStatus, funktionen.dhLastDayinMonth(VerglMonStatus), lstOfBetragen(poNr), CInt(SelObjNr.Text), CInt(SelBeNr.Text),
                                    poNr, 32, -1, #12:00:00 AM#, #12:00:00 AM#, 0, 0, 0, #12:00:00 AM#)
            Next
            objVo.SaveAndCloseDb(True, objVo.GetVoArtBezeichnung(32, SelObjNr.Text, SelBeNr.Text, 0, 0), 32, "", Nothing)
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Teilung erfolgreich durchgeführt.", ToolTipIcon.Info)
            ' Reloads the grid on a fresh connection so the new periods show.
            ReNewVoGrid()
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in VorschreibungTeilen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

#Region "Adressen und Bankverbindung"

    ''' <summary>
    ''' Der Neuanlage-Dialog für einen neuen Sub-Bestandnehmer (Nummern aus der gewählten Bestandseinheit) oder eine
    ''' Versandadresse des angezeigten, geschlossen und freigegeben (die Aufrufer lesen nur die Wahl); Nothing bei Abbruch.
    ''' </summary>
    Private Function getNeuAnlageForm(ByVal bNeuerSubBn As Boolean, ByVal bVersand As Boolean, ByVal SubBnNr As Integer) As hvwNeuAnlagen.frmBaseNeuAnlage
        Dim frm As New hvwNeuAnlagen.frmBaseNeuAnlage
        ' Stored in a field because NeueBnAdresse reads it later.
        bVersandAdr = bVersand
        frm.StammKennz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.SubBn
        frm.WindowTitle = If(bVersand, "Neue Versandadresse", "Neuer Sub-Bestandnehmer")
        frm.NeuanlageMsgBox = If(bVersand, "Versandadresse für Sub-Bestandnehmer ", "Sub-Bestandnehmer ")
        ' A new Sub-Bestandnehmer takes its object and unit from the first row of Bedata; a
        ' delivery address takes those of the displayed record.
        frm.NeueObjNr = If(bNeuerSubBn, Bedata.Rows(0)("BeObjNr"), CInt(SelObjNr.Text))
        frm.NeueBeNr = If(bNeuerSubBn, Bedata.Rows(0)("BeBeNr"), CInt(SelBeNr.Text))
        frm.NeueBnNr = SubBnNr
        frm.ShowDialog()
        frm.Dispose()
        If frm.bAbbruchDurchBenutzer Then Return Nothing
        Return frm
    End Function

    ''' <summary>
    ''' Legt die Adresse neu an oder weist eine vorhandene zu; Nothing, wenn keine gewählt wurde.
    ''' </summary>
    Private Function NeueBnAdresse(ByVal bNeueAdrAnlegen As Boolean) As DataRow
        Dim zeile As DataRow
        If bNeueAdrAnlegen Then
            zeile = hvwNeuAnlagen.mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.SubBn, True, bVersandAdr, -1)
        Else
            zeile = hvwNeuAnlagen.mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, bVersandAdr)
        End If
        ' Also returns Nothing when the returned address number is 0 or below.
        If IsNothing(zeile) OrElse zeile("ADRNummer") <= 0 Then Return Nothing
        Return zeile
    End Function

    Private Sub VersAdressSelect()
        ' Only numbers above 0 count; the -1 set for no address hides the fields and allows one to
        ' be created.
        Dim vorhanden As Boolean = SubBnVersAdrNr > 0
        VersAdressSichtbar(vorhanden)
        lblVersAdressenObjekt.Visible = vorhanden
        mnuVersAdrAnlegen.Enabled = Not vorhanden
        mnuVersAdrLöschen.Enabled = vorhanden
        lblVersAdrNr.Text = If(vorhanden, SubBnVersAdrNr.ToString, "")
        lblVersAdresseText.Text = If(vorhanden, funktionen.getAdressName(SubBnVersAdrNr, Info), "")
        If vorhanden Then lblVersAdressenObjekt.AdressNummer = SubBnVersAdrNr
    End Sub

    ''' <summary>
    ''' Liest die Bankverbindung des Sub-Bestandnehmers (0 steht für die angezeigte Nummer) und bindet die Felder daran.
    ''' </summary>
    Private Sub BankverbSelectSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer)
        ' Zero arguments are replaced by the displayed numbers from the Sel fields.
        If ObjNr = 0 Then ObjNr = CInt(SelObjNr.Text)
        If BeNr = 0 Then BeNr = CInt(SelBeNr.Text)
        If SubBnNr = 0 Then SubBnNr = CInt(SelSubBnNr.Text)
        EzData = EzCon.abfrageAusführen("SELECT * FROM SubBnBankVerbind WHERE SubEzObjNr = " & ObjNr & " AND SubEzBeNr = " & BeNr & " AND SubEzSubBnNr = " & SubBnNr)
        Dim vorhanden As Boolean = EzData.Rows.Count > 0
        For Each ctl As Control In tabBankverb.Controls
            ' Bindings are cleared even when no bank row exists, so the fields stop showing the
            ' previous record's data.
            ctl.DataBindings.Clear()
            If Not vorhanden Or Not EzData.Columns.Contains(If(ctl.Name.Length > 3, ctl.Name.Substring(3), "")) Then Continue For
            If TypeOf ctl Is ComboBox Then
                ' Combos bind SelectedIndex, with DBNull shown as 0; other fields bind Text. Each
                ' binds to the column named by the control name minus its three-letter prefix.
                ctl.DataBindings.Add("SelectedIndex", EzData, ctl.Name.Substring(3), True, DataSourceUpdateMode.OnPropertyChanged, 0)
            Else
                ctl.DataBindings.Add("Text", EzData, ctl.Name.Substring(3))
            End If
        Next
        SubBnBankverbSichtbar(vorhanden)
        mnuBankverbAnlegen.Enabled = Not vorhanden
        mnuBankverbLöschen.Enabled = vorhanden
    End Sub

    Private Sub BankverbSpeichern()
        If EzData Is Nothing Then Exit Sub
        Try
            ' EndCurrentEdit runs only when a row is present and not deleted, since a deleted row
            ' can't be edited; update still runs, so a deletion is written.
            If EzData.Rows.Count > 0 AndAlso EzData.Rows(0).RowState <> DataRowState.Deleted Then Me.BindingContext(EzData).EndCurrentEdit()
            EzCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in BankverbSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
