' Collects debtor or creditor balances per object and account into an in-memory table, then hands
' that table to List & Label for printing or template design. A print or design click calls
' BuildTabelle, which creates the table and calls TabelleFüllen. TabelleFüllen follows the radio
' buttons and walks either objects first through ObjVerarbeitung or accounts first through
' KontenVerarbeitung. Both walks build their balance query with ObjSaldenSelect and append only
' rows with some nonzero amount. The connection and table fields are shared by these routines, and
' AuswVerarbArt must be set before the form loads because menu captions, table names and account
' type codes all follow from it.
Option Explicit On

Imports hvwDBCon
Imports System.Data.SqlClient
Imports combit.ListLabel24
Public Class frmDebKred
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' The numeric values are concatenated straight into SQL as AdArtCode filters, and
    ''' ObjSaldenSelect hardcodes 1 and 2 for the same purpose, so these values must keep matching
    ''' the account type codes stored in AdDaten.
    ''' </summary>
    Public Enum Art
        Debitor = 1
        Kreditor = 2             '2018-10-29
    End Enum
    ''' <summary>
    ''' Each connection/table pair is reused across calls. TabelleFüllen loops over ObjData in the
    ''' object branch and over SSData in the account branch. It relies on the helper it calls not
    ''' overwriting the table it is iterating.
    ''' </summary>
    Dim ObjCon As New hvwDBConNET
    Dim ObjData As DataTable
    Dim Obj2Con As New hvwDBConNET
    Dim Obj2Data As DataTable
    Dim SSCon As New hvwDBConNET
    Dim SSData As DataTable
    Dim SS2Con As New hvwDBConNET
    Dim SS2Data As DataTable
    Dim SS3Con As New hvwDBConNET
    Dim SS3Data As DataTable
    ''' <summary>
    ''' Filled once in Load from funktionen.MandSelect. Only row 0 is read when the report variables
    ''' are set, so at least one row is required before printing or designing.
    ''' </summary>
    Dim MaData As DataTable
    ''' <summary>
    ''' Recreated by every BuildTabelle call, so each print or design run starts empty. Columns are
    ''' added without a type and therefore hold strings, including the amounts.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Public so the caller can choose debtor or creditor mode before showing the form. Load, both
    ''' traversals, ObjSaldenSelect and the report heading all branch on it.
    ''' </summary>
    Public AuswVerarbArt As Art = Art.Debitor
    ''' <summary>
    ''' Set by TabelleFüllen according to the chosen traversal and mode. It is later mapped to the
    ''' report's Druckvariante, so it is only meaningful after BuildTabelle has run.
    ''' </summary>
    Dim SaldenlistenTyp As SaldenlistenTyp.SaldenlistenVariante

    ''' <summary>
    ''' Closes all five shared connections. It is wired to both VisibleChanged and FormClosed, so it
    ''' runs on every visibility change as well as on close.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        SS3Con.schließen()
        SS2Con.schließen()
        SSCon.schließen()
        Obj2Con.schließen()
        ObjCon.schließen()
    End Sub


    ''' <summary>
    ''' Opens the account movement form as a child of the form's grandparent container. The boolean
    ''' passed to the constructor is True for debtors and False for creditors; any other value of
    ''' AuswVerarbArt falls back to True.
    ''' </summary>
    Private Sub BildKontenAnzeige()
        Dim BildForm As hvwBildkonten.frmDebKredBildkonto

        Try
            Select Case AuswVerarbArt
                Case Art.Debitor
                    BildForm = New hvwBildkonten.frmDebKredBildkonto(Info, True)
                Case Art.Kreditor
                    BildForm = New hvwBildkonten.frmDebKredBildkonto(Info, False)
                Case Else
                    BildForm = New hvwBildkonten.frmDebKredBildkonto(Info, True)
            End Select

            ' The caption follows the same debtor/creditor choice as the constructor flag. The
            ' last argument is handed through to funktionen.FormÖffnen unchanged.
            funktionen.FormÖffnen(Info, Me.Parent.Parent, BildForm, IIf(AuswVerarbArt = Art.Debitor, "Debitoren Kontobewegungen", "Kreditoren Kontobewegungen"), 26)

        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in BildKontenAnzeige"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the object picker modally. A chosen object number is passed into the BeAuswahl
    ''' selection control, which later supplies the object range and WHERE fragments used by both
    ''' traversals.
    ''' </summary>
    Private Sub ObjAuswahl()
        Dim ObjAusw As hvwAuswahlhilfen.frmObjekte = New hvwAuswahlhilfen.frmObjekte()
        Try
            ObjAusw.init(Info)
            ObjAusw.ShowDialog()
            ' A result of 0 or less means nothing was picked, and the current selection is left
            ' unchanged.
            If ObjAusw.ausgewählteNummer > 0 Then
                Me.BeAuswahl.AuswahlSetzen(ObjAusw.ausgewählteNummer)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in ObjektAuswahl"
            err.VbStandardFehler(ex)
        Finally
            ' Runs in Finally, so the dialog is released even when init or ShowDialog throws.
            If Not IsNothing(ObjAusw) Then ObjAusw.Dispose() : ObjAusw = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the account picker for the current mode, because AuswVerarbArt is passed to its
    ''' constructor. It writes the picked number into both range fields, which narrows the range to
    ''' that single account.
    ''' </summary>
    Private Sub KontenAuswahl()
        Try
            Dim KtoAuswahlFrm As hvwAuswahlhilfen.frmDebKred

            KtoAuswahlFrm = New hvwAuswahlhilfen.frmDebKred(AuswVerarbArt)
            KtoAuswahlFrm.init(Info)

            KtoAuswahlFrm.ShowDialog()

            ' Only a positive number is copied over; a cancelled dialog leaves both fields as they
            ' were.
            If KtoAuswahlFrm.ausgewählteNr > 0 Then
                inpKontoNrVon.Text = KtoAuswahlFrm.ausgewählteNr
                inpKontoNrBis.Text = KtoAuswahlFrm.ausgewählteNr
            End If
            KtoAuswahlFrm.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in KontenAuswahl"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the menu, points every shared connection at the client database path, loads the
    ''' client data and presets the period. Because the menu captions are chosen here, AuswVerarbArt
    ''' must already be set when the form loads.
    ''' </summary>
    Private Sub frmDebKred_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            err.DllName = "lanteRa"
            setMenu(False)
            ToolBar.Visible = False
            addMenuBarItem("mnuAuswahlObj", "Objekt-Auswahlhilfe")
            addMenuBarItem("mnuAuswahlKto", "Konto-Auswahlhilfe")

            ' Only Debitor and Kreditor add the mnuBildkonto item, and the handler below looks
            ' that item up by key.
            Select Case AuswVerarbArt
                Case Art.Debitor
                    addMenuBarItem("mnuBildkonto", "Debitoren Bildkontoanzeige")
                Case Art.Kreditor
                    addMenuBarItem("mnuBildkonto", "Kreditoren Bildkontoanzeige")
            End Select

            ' The lambdas discard the sender and event args and only call the parameterless
            ' routines.
            AddHandler MenuBar.Items("mnuBildkonto").Click, Sub() BildKontenAnzeige()
            AddHandler MenuBar.Items("mnuAuswahlObj").Click, Sub() ObjAuswahl()
            AddHandler MenuBar.Items("mnuAuswahlKto").Click, Sub() KontenAuswahl()

            ' Only user number 0 keeps the template Designer button visible.
            If Info.UserNr <> 0 Then
                Designer.Visible = False
            End If
            BeAuswahl.init(Info)
            ObjCon.pfad = Info.HvDbPfadMand
            Obj2Con.pfad = Info.HvDbPfadMand
            SSCon.pfad = Info.HvDbPfadMand
            SS2Con.pfad = Info.HvDbPfadMand              '2012-03-28
            SS3Con.pfad = Info.HvDbPfadMand              '2020-04-15

            ' The first row of this table feeds the client name and address variables of the
            ' report.
            MaData = funktionen.MandSelect(Info)

            ' The period field holds text in MM.yyyy form. TabelleFüllen builds a date by putting
            ' "01." in front of it, and the report takes its first two characters as the month.
            inpPeriodeAb.Text = Format(Info.Monatsstatus, "MM.yyyy")
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Defines the flat column set that the report template is bound to, then fills it. Any
    ''' exception raised while defining the columns is reported and the table stays unfilled.
    ''' TabelleFüllen catches its own errors.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("KontoDaten")
            ÜbergabeTabelle.Columns.Add("KontoNummer")
            ÜbergabeTabelle.Columns.Add("ObjektNummer")
            ÜbergabeTabelle.Columns.Add("SammelObjektNummer")
            ÜbergabeTabelle.Columns.Add("KontoBezeichnung")
            ÜbergabeTabelle.Columns.Add("ObjAnschrift")
            ÜbergabeTabelle.Columns.Add("PeriodeSoll")
            ÜbergabeTabelle.Columns.Add("PeriodeHaben")
            ÜbergabeTabelle.Columns.Add("GesamtSoll")
            ÜbergabeTabelle.Columns.Add("GesamtHaben")
            ÜbergabeTabelle.Columns.Add("AdrName")
            TabelleFüllen()
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derives the date range from the period field, then walks the records chosen in BeAuswahl. In
    ''' object mode one ObjVerarbeitung call is made per object. In account mode one
    ''' KontenVerarbeitung call is made per account. Each call appends its rows to ÜbergabeTabelle.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim AbrVonDatum, AbrBisDatum, AbrBisMonErster As DateTime
            Dim Pos1, Pos2 As Integer
            Dim AbrJahr As Integer
            Pos1 = 0 : Pos2 = 0

            ' Den ersten und letzten Tag im Buchungszeitraum feststellen:
            AbrVonDatum = "30.12.1899"
            ' AbrBisDatum is the last day of the month typed into the period field. The text must
            ' parse as a date once "01." is put in front, otherwise the catch below reports the
            ' error and no rows are produced.
            AbrBisDatum = funktionen.dhLastDayinMonth(CDate("01." & inpPeriodeAb.Text))
            ' The first day of the same month marks the start of the period columns; the totals
            ' run from AbrVonDatum, or from the cutoff in ObjSaldenSelect.
            AbrBisMonErster = DateSerial(AbrBisDatum.Year, AbrBisDatum.Month, 1)
            AbrJahr = AbrBisDatum.Year

            ' The object-first branch tells BeAuswahl to use selection mode 1 and supplies the
            ' SELECT head. BeAuswahl appends its own WHERE conditions and the ORDER BY.
            If Me.rdObjKonten.Checked = True Then
                Me.BeAuswahl.bSaldenListeSachkonten = 1
                BeAuswahl.SelectKlausel = "SELECT ObjNummer, ObjTypus, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjGueltigBisDatum FROM ObjDaten WHERE "
                BeAuswahl.OrderParamter = " ORDER BY ObjNummer"
                ObjData = BeAuswahl.getTable()
                ' getTable yields Nothing when no selection can be built. The routine then stops
                ' and the table stays empty, which the print and design handlers report as no
                ' records found.
                If ObjData Is Nothing Then Exit Sub
                If AuswVerarbArt = Art.Debitor Then
                    SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.DebitorenObjKto
                Else
                    SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.KreditorenObjKto
                End If
                ' When the object range starts at 0, object number 0 is processed once before the
                ' loop. It is handled with type 0, which uses "00000" instead of reading a row.
                If BeAuswahl.auswObjekt.vonObjNr = 0 Then
                    ObjVerarbeitung(0, AbrVonDatum, AbrBisDatum, AbrBisMonErster, Pos1)
                End If

                progBar.Value = 0
                progBar.Maximum = ObjData.Rows.Count
                ' Pos1 is the row index that ObjVerarbeitung reads from ObjData. It must advance
                ' for skipped rows too, so that it stays aligned with the loop position.
                For Each ObjRow As DataRow In ObjData.Rows
                    Dim lngObjNr As Integer = CInt(ObjRow("ObjNummer"))
                    ' The blocked-object list is created lazily on first use. If it is still
                    ' Nothing afterwards, no object is skipped.
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                    End If
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                        If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(lngObjNr) Then
                            ' A blocked object still moves the index on but does not step the
                            ' progress bar.
                            Pos1 = Pos1 + 1
                            Continue For
                        End If
                    End If
                    ' ObjVerarbeitung replaces SSData and SS2Data but not ObjData, so the loop and
                    ' Pos1 remain valid after the call.
                    ObjVerarbeitung(1, AbrVonDatum, AbrBisDatum, AbrBisMonErster, Pos1)
                    Pos1 = Pos1 + 1
                    progBar.PerformStep()
                    Application.DoEvents()
                Next
            ElseIf Me.rdKontenObj.Checked = True Then
                Me.BeAuswahl.bSaldenListeSachkonten = 3
                ' The enum is concatenated as a number, so the head ends with e.g. "AdArtCode = 2
                ' AND " for creditors, and BeAuswahl completes the condition.
                BeAuswahl.SelectKlausel = "SELECT * FROM AdDaten WHERE AdArtCode = " & AuswVerarbArt & " AND "
                BeAuswahl.OrderParamter = " ORDER BY AdNr"
                SSData = BeAuswahl.getTable
                If SSData Is Nothing Then Exit Sub
                If AuswVerarbArt = Art.Debitor Then
                    SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.DebitorenKtoObj
                Else
                    SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.KreditorenKtoObj
                End If

                progBar.Value = 0
                progBar.Maximum = SSData.Rows.Count
                ' Pos2 tracks the SSData row that KontenVerarbeitung reads. KontenVerarbeitung
                ' replaces ObjData and SS2Data but not SSData, so the index stays valid.
                For Each KontoRow As DataRow In SSData.Rows
                    KontenVerarbeitung(AbrVonDatum, AbrBisDatum, AbrBisMonErster, Pos2)
                    Pos2 = Pos2 + 1
                    ' Progressbar
                    progBar.PerformStep()
                    Application.DoEvents()
                Next
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one account, the SSData row at SSRowPos. It first lists the distinct objects that
    ''' have bookings on this account within the selected object range, skips blocked objects, and
    ''' then runs the balance query for each pair and appends nonzero rows.
    ''' </summary>
    Private Sub KontenVerarbeitung(ByVal AbrVonDatum As DateTime, ByVal AbrBisDatum As DateTime, ByVal AbrBisMonErster As DateTime, ByVal SSRowPos As Integer)
        Try
            Dim rowA As DataRow, rowS As DataRow
            Dim KontoNr As String, ObjNr As String
            Dim PrSoll As Decimal, PrHaben As Decimal, GesSoll As Decimal, GesHaben As Decimal
            Dim WhereKlausel As String
            PrSoll = 0 : PrHaben = 0 : GesSoll = 0 : GesHaben = 0

            ' The row is read once for the account number and released. Later lines index SSData
            ' again by the same position, so SSData must not change during the call.
            rowS = SSData.Rows(SSRowPos)

            ' The six-digit padding is cosmetic: for AdNr 42 this gives "000042", which SQL still
            ' reads as the number 42.
            KontoNr = Format(rowS("AdNr"), "000000")
            rowS = Nothing

            lblProgress.Text = "Verarbeite Konto: " & KontoNr
            Application.DoEvents()

            ' 2012-03-28 Anfang
            WhereKlausel = Me.BeAuswahl.auswObjekt.ktoSelectString(CInt(SSData.Rows(SSRowPos)("AdNr")))

            ' The object-range fragment from ktoSelectString names the column SsObjNr, so it is
            ' renamed to the booking table's object column. The appended ")" balances the
            ' fragment.
            If AuswVerarbArt = Art.Debitor Then
                WhereKlausel = Replace(WhereKlausel, "SsObjNr", "DbObjNr")
                WhereKlausel = WhereKlausel & ")"
                ' The GROUP BY reduces the bookings to one row per object and account, which gives
                ' each object with bookings on this account once, in object order.
                ObjData = ObjCon.abfrageAusführen _
                ("SELECT DbObjNr, DbKontoNr FROM DebitorenBuchungen WHERE DbKontoNr = " & KontoNr & WhereKlausel & " GROUP BY DbObjNr, DbKontoNr " & _
                 " ORDER BY DbObjNr")
            Else
                WhereKlausel = Replace(WhereKlausel, "SsObjNr", "KbObjNr")
                WhereKlausel = WhereKlausel & ")"
                ObjData = ObjCon.abfrageAusführen _
                ("SELECT KbObjNr, KbKontoNr FROM KreditorenBuchungen WHERE KbKontoNr = " & KontoNr & WhereKlausel & " GROUP BY KbObjNr, KbKontoNr " &
                 " ORDER BY KbObjNr")
            End If

            ' Each object found is checked against the blocked list in the same lazy way as in
            ' TabelleFüllen before any query runs for it.
            For Each ObjRow As DataRow In ObjData.Rows
                Dim lngObjNr As Integer
                If AuswVerarbArt = Art.Debitor Then
                    lngObjNr = CInt(ObjRow("DbObjNr"))
                Else
                    lngObjNr = CInt(ObjRow("KbObjNr"))
                End If
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(lngObjNr) Then
                        Continue For
                    End If
                End If
                ' The booking row is read again here only to format the object number as five
                ' digits, e.g. 7 becomes "00007".
                rowA = ObjRow
                If AuswVerarbArt = Art.Debitor Then
                    ObjNr = Format(rowA("DbObjNr"), "00000")
                Else
                    ObjNr = Format(rowA("KbObjNr"), "00000")
                End If

                ' The object number goes in as Pr_ObjNr and the account number as Pr_KontoNr,
                ' matching the parameter order of ObjSaldenSelect.
                SS2Data = SS2Con.abfrageAusführen(ObjSaldenSelect(AbrVonDatum, AbrBisDatum, AbrBisMonErster, ObjNr, KontoNr))

                For Each rowD As DataRow In SS2Data.Rows

                    Dim rowF As DataRow = rowD ' fügt einen Schutz vor NULL-Werten ein
                    With rowF
                        ' SUM subqueries return NULL when no bookings match, so each amount falls
                        ' back to 0 before any comparison or addition.
                        Dim PrSollMonat As Decimal = If(IsDBNull(.Item("KontoSaldoMonatSoll")), 0, .Item("KontoSaldoMonatSoll"))
                        Dim PrHabenMonat As Decimal = If(IsDBNull(.Item("KontoSaldoMonatHaben")), 0, .Item("KontoSaldoMonatHaben"))
                        Dim GesSollGesamt As Decimal = If(IsDBNull(.Item("KontoSaldoGesamtSoll")), 0, .Item("KontoSaldoGesamtSoll"))
                        Dim GesHabenGesamt As Decimal = If(IsDBNull(.Item("KontoSaldoGesamtHaben")), 0, .Item("KontoSaldoGesamtHaben"))

                        ' For ranges ending after the cutoff, ObjSaldenSelect supplies the
                        ' pre-cutoff sums in separate ATS columns. These are divided by 13.7603
                        ' and rounded to 2 places before being added to the totals. For example,
                        ' 1376.03 becomes 100.00.
                        If AbrBisDatum > DateValue("31.12.2001") Then
                            If IsDBNull(.Item("ATSKontoSaldoGesamtSoll")) Then
                                ' nix
                            Else
                                ' Division and rounding happen per side, so debit and credit are
                                ' each rounded on their own before being added.
                                GesSollGesamt += Math.Round((.Item("ATSKontoSaldoGesamtSoll") / 13.7603), 2)
                            End If

                            If IsDBNull(.Item("ATSKontoSaldoGesamtHaben")) Then
                                ' nix
                            Else
                                GesHabenGesamt += Math.Round((.Item("ATSKontoSaldoGesamtHaben") / 13.7603), 2)
                            End If
                        End If

                        ' Nur Datensätze ab gegebenem Stichtag die wirklich etwas enthalten:
                        If PrSollMonat <> 0 Or PrHabenMonat <> 0 Or GesSollGesamt <> 0 Or GesHabenGesamt <> 0 Then
                            ' jetzt Datensätze in Übergabetabelle schreiben
                            rowA = ÜbergabeTabelle.NewRow

                            ' The account number is formatted again as six digits and the object
                            ' number as five, so every row has the same key widths regardless of
                            ' which traversal produced it.
                            rowA.Item("KontoNummer") = Format(CInt(KontoNr), "000000")
                            ' The account's address name is looked up through AdrNr of the same
                            ' SSData row, once for every row written.
                            rowA.Item("KontoBezeichnung") = funktionen.getAdressName(SSData.AsEnumerable.ElementAtOrDefault(SSRowPos)("AdrNr"), Info)
                            rowA.Item("ObjektNummer") = Format(CInt(ObjNr), "00000")
                            ' ObjAnschrift runs a separate query on its own connection for each
                            ' written row.
                            rowA.Item("ObjAnschrift") = ObjAnschrift(CInt(ObjNr))
                            rowA.Item("PeriodeSoll") = PrSollMonat
                            rowA.Item("PeriodeHaben") = PrHabenMonat
                            rowA.Item("GesamtSoll") = GesSollGesamt
                            rowA.Item("GesamtHaben") = GesHabenGesamt
                            rowA.Item("AdrName") = ""

                            ÜbergabeTabelle.Rows.Add(rowA)
                        End If
                    End With

                Next

                rowA = Nothing

            Next
            ' 2012-03-28 Ende
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in KontenVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one object: the ObjData row at ObjRowPos when AuswKontoTypus is 1, or object 0 when
    ''' it is 0. It lists the accounts of the current type that fall in the account range, runs the
    ''' balance query for each, and appends nonzero rows. Here KontoNr holds the object number and
    ''' ObjNr holds the account number.
    ''' </summary>
    Private Sub ObjVerarbeitung(ByVal AuswKontoTypus As Integer, ByVal AbrVonDatum As DateTime, ByVal AbrBisDatum As DateTime, ByVal AbrBisMonErster As DateTime, ByVal ObjRowPos As Integer)
        Dim rowS As DataRow
        Dim rowA As DataRow
        Dim KontoNr As String, ObjNr As String

        Dim PrSoll As Decimal, PrHaben As Decimal, GesSoll As Decimal, GesHaben As Decimal
        Dim WhereKlausel As String

        Try
            PrSoll = 0 : PrHaben = 0 : GesSoll = 0 : GesHaben = 0

            ' Type 0 needs no ObjData row, which lets TabelleFüllen call it before the loop.
            If AuswKontoTypus = 0 Then
                KontoNr = "00000"
            Else
                ' The object number is padded to five digits, e.g. 12 becomes "00012", and that
                ' value is used as KontoNr for the rest of the call.
                KontoNr = Format(ObjData.Rows(ObjRowPos)("ObjNummer"), "00000")
            End If

            lblProgress.Text = "Verarbeite Konto: " & KontoNr
            Application.DoEvents()

            ' 2012-02-24 Anfang
            WhereKlausel = Me.BeAuswahl.auswObjekt.ktoSelectString(CInt(KontoNr))
            ' The account-range fragment from BeAuswahl is adapted to the AdDaten table: its
            ' column is renamed to AdNr and its single quotes are removed, so the values compare
            ' as numbers.
            WhereKlausel = WhereKlausel.Replace("SsKontoNr", "AdNr")
            WhereKlausel = WhereKlausel.Replace("'", "")
            ' A closing parenthesis is appended only when the fragment does not already end in
            ' "))", so an already closed fragment is not given an extra one.
            If Strings.Right(WhereKlausel, 2) = "))" Then
                'nur kontrolle
            Else
                WhereKlausel = WhereKlausel & ")"
            End If
            ' The result replaces the shared SSData. This is harmless in object mode because
            ' TabelleFüllen then iterates ObjData.
            SSData = SSCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = " & AuswVerarbArt & WhereKlausel & " ORDER BY AdNr")

            For Each rowS In SSData.Rows

                ' This holds the six-digit account number. The swapped name is kept consistently
                ' through the query and the output row below.
                ObjNr = Format(rowS("AdNr"), "000000")

                ' The object number (KontoNr) goes in as Pr_ObjNr and the account number (ObjNr)
                ' as Pr_KontoNr.
                SS2Data = SS2Con.abfrageAusführen(ObjSaldenSelect(AbrVonDatum, AbrBisDatum, AbrBisMonErster, KontoNr, ObjNr))

                For Each rowD As DataRow In SS2Data.Rows

                    Dim rowF As DataRow = rowD ' fügt einen Schutz vor NULL-Werten ein
                    With rowF
                        Dim PrSollMonat As Decimal = If(IsDBNull(.Item("KontoSaldoMonatSoll")), 0, .Item("KontoSaldoMonatSoll"))
                        Dim PrHabenMonat As Decimal = If(IsDBNull(.Item("KontoSaldoMonatHaben")), 0, .Item("KontoSaldoMonatHaben"))
                        Dim GesSollGesamt As Decimal = If(IsDBNull(.Item("KontoSaldoGesamtSoll")), 0, .Item("KontoSaldoGesamtSoll"))
                        Dim GesHabenGesamt As Decimal = If(IsDBNull(.Item("KontoSaldoGesamtHaben")), 0, .Item("KontoSaldoGesamtHaben"))

                        ' Same cutoff handling as in KontenVerarbeitung: the pre-cutoff sums are
                        ' divided by 13.7603, rounded to 2 places and added to the totals.
                        If AbrBisDatum > DateValue("31.12.2001") Then
                            If IsDBNull(.Item("ATSKontoSaldoGesamtSoll")) Then
                                ' nix
                            Else
                                GesSollGesamt += Math.Round((.Item("ATSKontoSaldoGesamtSoll") / 13.7603), 2)
                            End If

                            If IsDBNull(.Item("ATSKontoSaldoGesamtHaben")) Then
                                ' nix
                            Else
                                GesHabenGesamt += Math.Round((.Item("ATSKontoSaldoGesamtHaben") / 13.7603), 2)
                            End If
                        End If

                        ' Nur Datensätze ab gegebenem Stichtag die wirklich etwas enthalten:
                        If PrSollMonat <> 0 Or PrHabenMonat <> 0 Or GesSollGesamt <> 0 Or GesHabenGesamt <> 0 Then
                            ' jetzt Datensätze in Übergabetabelle schreiben
                            rowA = ÜbergabeTabelle.NewRow

                            ' The columns are filled from the swapped locals, so KontoNummer gets
                            ' the account and ObjektNummer the object, just as in
                            ' KontenVerarbeitung.
                            rowA.Item("KontoNummer") = Format(CInt(ObjNr), "000000")
                            rowA.Item("KontoBezeichnung") = funktionen.getAdressName(rowS("AdrNr"), Info)
                            ' Object 0 from the type 0 call appears as "00000" here, and its
                            ' address is looked up for object number 0.
                            rowA.Item("ObjektNummer") = Format(CInt(KontoNr), "00000")
                            rowA.Item("ObjAnschrift") = ObjAnschrift(CInt(KontoNr))
                            rowA.Item("PeriodeSoll") = PrSollMonat
                            rowA.Item("PeriodeHaben") = PrHabenMonat
                            rowA.Item("GesamtSoll") = GesSollGesamt
                            rowA.Item("GesamtHaben") = GesHabenGesamt
                            rowA.Item("AdrName") = ""

                            ÜbergabeTabelle.Rows.Add(rowA)
                        End If
                    End With

                Next

            Next
            ' 2012-02-24 Ende
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in ObjVerarbeitung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a query with one row per balance record of the given object and account. Each row
    ''' carries correlated SUM subqueries over the booking table, tied to AdNr, for debit ('S') and
    ''' credit ('H'). On error it returns an empty string.
    ''' </summary>
    Private Function ObjSaldenSelect(ByVal AbrVonDatum As DateTime, ByVal AbrBisDatum As DateTime, ByVal AbrBisMonErster As DateTime, _
                                        ByVal Pr_ObjNr As String, ByVal Pr_KontoNr As String) As String
        Dim SelectString As String = ""

        Try
            Dim Gesamt_Soll As String, Gesamt_Haben As String, Monat_Soll As String, Monat_Haben As String

            ' When the period ends after the cutoff, the totals are split: bookings up to the
            ' cutoff go into the ATS columns, and bookings from the next day through AbrBisDatum
            ' go into the regular total columns. Callers convert and add the ATS part.
            If AbrBisDatum > DateValue("31.12.2001") Then       ' Anpassung an die Währungsumstellung zum Jahreswechsel 2001/2002
                Dim Gesamt_Schwund_Soll As String, Gesamt_Schwund_Haben As String
                If AuswVerarbArt = Art.Debitor Then
                    ' Each subquery filters on the object passed in and on the AdNr of the joined
                    ' row, so the sums belong to exactly one object and account pair.
                    Gesamt_Schwund_Soll = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                    " AND DbSH = 'S' AND DbDatum <= datevalue('31.12.2001'))"
                    Gesamt_Schwund_Haben = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                    " AND DbSH = 'H' AND DbDatum <= datevalue('31.12.2001'))"

                    ' In this branch the total starts at the cutoff and not at AbrVonDatum, so no
                    ' booking is counted in both the ATS and the regular columns.
                    Gesamt_Soll = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                  " AND DbSH = 'S' AND DbDatum BETWEEN datevalue('01.01.2002') AND datevalue('" & AbrBisDatum & "'))"
                    Gesamt_Haben = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                   " AND DbSH = 'H' AND DbDatum BETWEEN datevalue('01.01.2002') AND datevalue('" & AbrBisDatum & "'))"

                    ' The period sums cover only the selected month, from its first day through
                    ' its last day.
                    Monat_Soll = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                 " AND DbSH = 'S' AND DbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"
                    Monat_Haben = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr" &
                                  " AND DbSH = 'H' AND  DbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"

                    ' The debtor balance table is joined to AdDaten with type code 1. If no
                    ' balance record exists for the pair, the query returns no rows and nothing is
                    ' written for it.
                    SelectString = "SELECT " & Gesamt_Schwund_Soll & " as ATSKontoSaldoGesamtSoll, " & Gesamt_Schwund_Haben & " as ATSKontoSaldoGesamtHaben, " & _
                                    Gesamt_Soll & " as KontoSaldoGesamtSoll, " & Gesamt_Haben & " as KontoSaldoGesamtHaben, " & Monat_Soll & " as KontoSaldoMonatSoll, " & Monat_Haben & " as KontoSaldoMonatHaben, " & _
                                    " AdNr, AdName, AdrNr  FROM DebitorenSalden INNER JOIN AdDaten ON DebitorenSalden.dsKontoNr = Addaten.AdNr " & _
                                    " WHERE dsObjNr = " & Pr_ObjNr & " AND AdArtCode = 1 AND DsKontoNr = " & Pr_KontoNr & " ORDER BY AdNr "
                Else
                    Gesamt_Schwund_Soll = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                    " AND KbSH = 'S' AND KbDatum <= datevalue('31.12.2001'))"
                    Gesamt_Schwund_Haben = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                    " AND KbSH = 'H' AND KbDatum <= datevalue('31.12.2001'))"

                    Gesamt_Soll = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                  " AND KbSH = 'S' AND KbDatum BETWEEN datevalue('01.01.2002') AND datevalue('" & AbrBisDatum & "'))"
                    Gesamt_Haben = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                   " AND KbSH = 'H' AND KbDatum BETWEEN datevalue('01.01.2002') AND datevalue('" & AbrBisDatum & "'))"

                    Monat_Soll = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                 " AND KbSH = 'S' AND KbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"
                    Monat_Haben = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " &
                                  " AND KbSH = 'H' AND KbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"


                    SelectString = "SELECT " & Gesamt_Schwund_Soll & " as ATSKontoSaldoGesamtSoll, " & Gesamt_Schwund_Haben & " as ATSKontoSaldoGesamtHaben, " & _
                                     Gesamt_Soll & " as KontoSaldoGesamtSoll, " & Gesamt_Haben & " as KontoSaldoGesamtHaben, " & Monat_Soll & " as KontoSaldoMonatSoll, " & Monat_Haben & " as KontoSaldoMonatHaben, " & _
                                     " AdNr, AdName, AdrNr  FROM KreditorenSalden INNER JOIN AdDaten ON KreditorenSalden.KsKontoNr = Addaten.AdNr " & _
                                     " WHERE KsObjNr = " & Pr_ObjNr & " AND AdArtCode = 2 AND KsKontoNr = " & Pr_KontoNr & " ORDER BY AdNr "

                End If

            Else
                ' 2012-02-24 Anfang
                If AuswVerarbArt = Art.Debitor Then
                    ' Before the cutoff, a single total from AbrVonDatum through AbrBisDatum is
                    ' used and no ATS columns are selected. The callers read the ATS columns only
                    ' in the other branch.
                    Gesamt_Soll = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                  " AND DbSH = 'S' AND DbDatum BETWEEN datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))"
                    Gesamt_Haben = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                   " AND DbSH = 'H' AND DbDatum BETWEEN datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))"

                    Monat_Soll = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr " & _
                                 " AND DbSH = 'S' AND DbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"
                    Monat_Haben = "(Select SUM(DbBetrag) from DebitorenBuchungen  WHERE DbObjNr = " & Pr_ObjNr & " AND DbKontoNr = AdNr" &
                                  " AND DbSH = 'H' AND DbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"

                    ' This statement has the same shape as the post-cutoff debtor query but
                    ' without the two ATS columns.
                    SelectString = "SELECT " & Gesamt_Soll & " as KontoSaldoGesamtSoll, " & Gesamt_Haben & " as KontoSaldoGesamtHaben, " & _
                                    Monat_Soll & " as KontoSaldoMonatSoll, " & Monat_Haben & " as KontoSaldoMonatHaben, " & _
                                    " AdNr, AdName, AdrNr  FROM DebitorenSalden INNER JOIN AdDaten ON DebitorenSalden.dsKontoNr = Addaten.AdNr " & _
                                    " WHERE dsObjNr = " & Pr_ObjNr & " AND AdArtCode = 1 AND DsKontoNr = " & Pr_KontoNr & " ORDER BY AdNr "
                Else
                    Gesamt_Soll = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                  " AND KbSH = 'S' AND KbDatum BETWEEN datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))"
                    Gesamt_Haben = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                   " AND KbSH = 'H' AND KbDatum BETWEEN datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))"

                    Monat_Soll = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                 " AND KbSH = 'S' AND KbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"
                    Monat_Haben = "(Select SUM(KbBetrag) from KreditorenBuchungen  WHERE KbObjNr = " & Pr_ObjNr & " AND KbKontoNr = AdNr " & _
                                  " AND KbSH = 'H' AND KbDatum BETWEEN datevalue('" & AbrBisMonErster & "') AND datevalue('" & AbrBisDatum & "'))"

                    SelectString = "SELECT " & Gesamt_Soll & " as KontoSaldoGesamtSoll, " & Gesamt_Haben & " as KontoSaldoGesamtHaben, " & _
                                     Monat_Soll & " as KontoSaldoMonatSoll, " & Monat_Haben & " as KontoSaldoMonatHaben, " & _
                                     " AdNr, AdName, AdNr  FROM KreditorenSalden INNER JOIN AdDaten ON KreditorenSalden.KsKontoNr = Addaten.AdNr " & _
                                     " WHERE KsObjNr = " & Pr_ObjNr & " AND AdArtCode = 2 AND KsKontoNr = " & Pr_KontoNr & " ORDER BY AdNr "

                End If

            End If
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in ObjSaldenSelect"
            err.VbStandardFehler(ex)
        End Try
        ' Returned outside the Try, so a failure while building the string gives the empty string
        ' to the caller's query.
        Return SelectString

    End Function

    ''' <summary>
    ''' Builds "Anschrift, Plz Ort" for one object from ObjDaten and returns an empty string when
    ''' the object is not found or the lookup fails.
    ''' </summary>
    Private Function ObjAnschrift(ByVal ObjNr As Integer) As String
        Try
            Dim SelectString As String = "", AnschString As String = ""
            Dim AnschData As DataTable
            ' A local connection that shadows the ObjCon field, so address lookups do not disturb
            ' the ObjData held by the traversals.
            Dim ObjCon As New hvwDBConNET

            ObjCon.pfad = Info.HvDbPfadMand
            AnschData = ObjCon.abfrageAusführen _
            ("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)
            ' An unknown object number, including 0, yields an empty address rather than an error.
            If AnschData.Rows.Count = 0 Then Return ""
            ' The three fields are joined with a comma and a space, for example "Street 1, 12345
            ' Town".
            AnschString = AnschData.Rows(0).Item("ObjAnschrift") & ", " & AnschData.Rows(0).Item("ObjPlz") & _
                " " & AnschData.Rows(0).Item("ObjOrt")
            Return AnschString
        Catch ex As Exception
            err.ProgrammName = "frmDebKred, in ObjAnschrift"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Picks the portrait or landscape template, checks the client version against it, then builds
    ''' the data and sets the report variables. The inDruckVerarbeitung flag blocks a second run
    ''' while one is in progress.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        Dim tmpStr As String = ""

        Select Case True
            Case rdHochformat.Checked
                tmpStr = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Hoch.lst"
            Case Else
                tmpStr = Info.HvDbPfadTemplate & "\Templates\Sachkonten Saldenliste_Quer.lst"
        End Select

        ' If funktionen.ClientUpdateIstAlt returns True, printing stops before any data is read.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, tmpStr) Then Exit Sub

        ' The guard is checked before it is set, and the Finally below always clears it, including
        ' on the early exit for an empty result.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True

            BuildTabelle()

            ' An empty table, whether from no matching data or from a caught error in the fill,
            ' only shows a notification balloon.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()

            ' Variables are added to the shared Info.ListLabel instance before each run, and the
            ' template reads them by these names.
            Info.ListLabel.Variables.Add("NurSumme", False)

            Info.ListLabel.Variables.Add("VonPeriode", inpPeriodeAb.Text)
            ' The first two characters of the MM.yyyy period text are the month, e.g. "03" from
            ' "03.yyyy". Both VonPeriode and BisPeriode receive the same full text.
            Info.ListLabel.Variables.Add("VonPeriode_Monat", _
        inpPeriodeAb.Text.Substring(0, 2))
            Info.ListLabel.Variables.Add("BisPeriode", inpPeriodeAb.Text)
            Info.ListLabel.Variables.Add("VonObjNr", inpObjNrVon.Text)
            Info.ListLabel.Variables.Add("BisObjNr", inpObjNrBis.Text)
            Info.ListLabel.Variables.Add("SummenZeileDrucken", _
        chkEndsummenzeile.Checked)

            ' Both object-first variants are passed to the template as 1. Every other variant is
            ' passed as its SaldenlistenTyp value.
            Info.ListLabel.Variables.Add("Druckvariante", IIf(SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.DebitorenObjKto Or _
                                         SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.KreditorenObjKto, 1, SaldenlistenTyp))

            Info.ListLabel.Variables.Add("Überschrift", IIf(AuswVerarbArt = Art.Kreditor, "Kreditorenkonto - Saldenliste", "Debitorenkonto - Saldenliste"))
            Info.ListLabel.Variables.Add("Subverwaltung", False)
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            tmpStr = ""
            ' The nation code is put in front with a hyphen only when it is set, giving "XX-12345
            ' Town". Otherwise the result is "12345 Town".
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                tmpStr = ""
            Else
                tmpStr = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", tmpStr & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            ' The table is bound as the report data source. AutoProjectFile repeats the template
            ' choice made at the top of the method.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)
            Select Case True
                Case rdHochformat.Checked
                    Info.ListLabel.AutoProjectFile = _
                        Info.HvDbPfadTemplate & _
                        "\Templates\Sachkonten Saldenliste_Hoch.lst"
                Case Else
                    Info.ListLabel.AutoProjectFile = _
                        Info.HvDbPfadTemplate & _
                        "\Templates\Sachkonten Saldenliste_Quer.lst"
            End Select
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            ' The shared printer dialog starts the actual output. The progress steps and the
            ' success text are set after it closes.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ee As combit.ListLabel24.ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmDebKred, in Druck_Starten"
            err.VbStandardFehler(ee)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the same data and variables as DruckStarten_Click but opens the List &amp; Label
    ''' designer on the chosen template. It has no version check and no reentrancy guard.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Dim tmpStr As String

        Try
            ' The designer needs at least one data row, so an empty result stops here with the
            ' same notification as in printing.
            BuildTabelle()

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()

            Info.ListLabel.Variables.Add("NurSumme", False)

            Info.ListLabel.Variables.Add("VonPeriode", inpPeriodeAb.Text)
            Info.ListLabel.Variables.Add("VonPeriode_Monat", _
        inpPeriodeAb.Text.Substring(0, 2))
            Info.ListLabel.Variables.Add("BisPeriode", inpPeriodeAb.Text)
            Info.ListLabel.Variables.Add("VonObjNr", inpObjNrVon.Text)
            Info.ListLabel.Variables.Add("BisObjNr", inpObjNrBis.Text)
            Info.ListLabel.Variables.Add("SummenZeileDrucken", _
        chkEndsummenzeile.Checked)

            Info.ListLabel.Variables.Add("Druckvariante", IIf(SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.DebitorenObjKto Or _
                                         SaldenlistenTyp = lanteRa.SaldenlistenTyp.SaldenlistenVariante.KreditorenObjKto, 1, SaldenlistenTyp))

            Info.ListLabel.Variables.Add("Überschrift", IIf(AuswVerarbArt = Art.Kreditor, "Kreditorenkonto - Saldenliste", "Debitorenkonto - Saldenliste"))
            Info.ListLabel.Variables.Add("Subverwaltung", False)
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            tmpStr = ""
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                tmpStr = ""
            Else
                tmpStr = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", tmpStr & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)

            Select Case True
                Case rdHochformat.Checked
                    Info.ListLabel.AutoProjectFile = _
                        Info.HvDbPfadTemplate & _
                        "\Templates\Sachkonten Saldenliste_Hoch.lst"
                Case Else
                    Info.ListLabel.AutoProjectFile = _
                        Info.HvDbPfadTemplate & _
                        "\Templates\Sachkonten Saldenliste_Quer.lst"
            End Select
            Application.DoEvents()
            ' The project is opened as a list project with a fixed file name, so the designer
            ' edits the template selected above.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FixedName
            Application.DoEvents()

            ' An ObjectDisposedException from the designer ends the method silently. Other List &
            ' Label errors reach the outer catch and are shown in a message box.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
                Exit Sub
            End Try
        Catch ee As combit.ListLabel24.ListLabelException
            MessageBox.Show("Information: " + ee.Message + Microsoft.VisualBasic.vbCrLf + _
              "This information was generated by a List & Label custom exception.", _
              "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
