' Builds the balance sheet or profit-and-loss listing for the firm (object number 0) and for each
' selected object, fills one flat table with header texts, account detail rows and position sums,
' and hands it to List & Label for printing or the designer. A run goes DruckVorbereitet →
' BuildTabelle → TabelleFüllen, which walks the objects and, for each, every balance position
' through ObjVerarbeitung and BilanzPosVerarb. BilanzPosSelect queries each position's account
' balances. Header texts and running subtotals travel between positions in the shared
' ÜbergabeObjekt, so positions must be processed in their sorted order, and that object is renewed
' per object. Each object's rows are also exported to a PDF during the fill, which is why the
' print dialog object must exist before the table is built.
Imports combit.ListLabel24

Public Class frmBilanz
    ''' <summary>
    ''' AeData holds the settings rows read by AESelect. AeCon is kept so that new default rows can
    ''' be written back with update.
    ''' </summary>
    Private AeData As DataTable
    Private AeCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' KkData first holds the accounts without a balance assignment. After that, every
    ''' BilanzPosSelect call overwrites it with the account balances of the position being
    ''' processed.
    ''' </summary>
    Private KkData As DataTable
    Private KkCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' BiData holds the positions of the chosen report type in hierarchy order. BilanzPosVerarb
    ''' also searches it for the heading texts of the higher levels.
    ''' </summary>
    Private BiData As DataTable
    Private BiCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' BuData is filled in TabelleFüllen by a query that tests whether the booking table of the
    ''' period year can be opened.
    ''' </summary>
    Private BuData As DataTable
    Private BuCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' ÜbergabeTabelle collects the rows of every object processed in one run and is recreated by
    ''' BuildTabelle. PdfÜbergabeTabelle receives one object's subset during the PDF export.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    Private PdfÜbergabeTabelle As DataTable
    ''' <summary>
    ''' OoData lists the objects to process. MandData's first row feeds the client variables of the
    ''' report.
    ''' </summary>
    Private OoData As DataTable
    Private MandData As DataTable

    ''' <summary>
    ''' These flags mirror the settings rows read by AESelect. A row that is missing and newly
    ''' created leaves its flag False.
    ''' </summary>
    Private VugSbkSaldenEinbeziehen As Boolean = False
    Private EndSummenZeileDrucken As Boolean = False
    Private NullSaldenEinbeziehen As Boolean = False
    ''' <summary>
    ''' Set when the user stops the run or when no positions exist; it makes DruckVorbereitet return
    ''' False.
    ''' </summary>
    Private VerarbAbgebrochen As Boolean = False

    ''' <summary>
    ''' Carries period data, the current header texts and the running sums between the processing
    ''' methods. TabelleFüllen replaces it at the start and again for each object, so sums never
    ''' carry from one object to the next.
    ''' </summary>
    Private ÜbergabeObjekt As ÜbergabeObjektClass

    ''' <summary>
    ''' Runs on every visibility change of the form and when it closes, and closes all four
    ''' connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        BuCon.schließen()
        BiCon.schließen()
        KkCon.schließen()
        AeCon.schließen()
    End Sub
    ''' <summary>
    ''' Points all four connections to the client database path and loads or creates the settings.
    ''' It also presets the period field with the month status as MM.yyyy; later code turns that
    ''' text into a full date by prefixing "01.".
    ''' </summary>
    Private Sub frmBilanz_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        err.DllName = "lanteRa"

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            KkCon.pfad = Info.HvDbPfadMand
            BiCon.pfad = Info.HvDbPfadMand
            BuCon.pfad = Info.HvDbPfadMand
            AeCon.pfad = Info.HvDbPfadMand

            AESelect()

            objAuswahl.init(Info)

            ' Only user number 0 gets the button that opens the List & Label designer.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

            inpPerDatum.Text = Format(Info.Monatsstatus, "MM.yyyy")
            rdBilanz.Checked = True

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Reads settings 25 to 27 into the flags. For each number not found, it adds a row with value
    ''' 0 and a describing text and writes it back at once, so the next load finds the row.
    ''' </summary>
    Private Sub AESelect()
        Try
            Dim dRows() As DataRow
            Dim dRow As DataRow

            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 25 OR AllgEinstNr = 26 OR AllgEinstNr = 27")
            With AeData

                dRows = .Select("AllgEinstNr = 25")
                If dRows.Count = 0 Then
                    dRow = AeData.NewRow
                    With dRow
                        .Item("AllgEinstNr") = 25
                        .Item("AllgEinstWert") = 0
                        .Item("AllgEinstText") = "Sachk.Saldenliste Vug/Sbk-Salden einbeziehen"
                    End With
                    AeData.Rows.Add(dRow)
                    ' EndCurrentEdit commits a pending binding edit on AeData before update sends
                    ' the new row to the database.
                    Me.BindingContext(AeData).EndCurrentEdit()
                    AeCon.update()
                Else
                    With dRows(0)
                        ' A stored 0 gives False, and any other value gives True.
                        VugSbkSaldenEinbeziehen = IIf((.Item("AllgEinstWert") = 0), False, True)
                    End With
                End If

                dRows = .Select("AllgEinstNr = 26")
                If dRows.Count = 0 Then
                    dRow = AeData.NewRow
                    With dRow
                        .Item("AllgEinstNr") = 26
                        .Item("AllgEinstWert") = 0
                        .Item("AllgEinstText") = "Sachk.Saldenliste Nullsalden eingeziehen"
                    End With
                    AeData.Rows.Add(dRow)
                    Me.BindingContext(AeData).EndCurrentEdit()
                    AeCon.update()
                Else
                    With dRows(0)
                        ' VB's implicit conversion to Boolean is used here, so 0 gives False and
                        ' any other number gives True.
                        NullSaldenEinbeziehen = .Item("AllgEinstWert")
                    End With
                End If

                dRows = .Select("AllgEinstNr = 27")
                If dRows.Count = 0 Then
                    dRow = AeData.NewRow
                    With dRow
                        .Item("AllgEinstNr") = 27
                        .Item("AllgEinstWert") = 0
                        .Item("AllgEinstText") = "Sachk.Saldenliste Endsummenzeile drucken"
                    End With
                    AeData.Rows.Add(dRow)
                    Me.BindingContext(AeData).EndCurrentEdit()
                    AeCon.update()
                Else
                    With dRows(0)
                        EndSummenZeileDrucken = .Item("AllgEinstWert")
                    End With
                End If

            End With
        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in AeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the hand-over table and then fills it. Columns added by name alone are String
    ''' columns. The table name "Tabelle" matches the name passed to SetDataBinding in
    ''' DruckVorbereitet and ExportObjektToPDF.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("Objekt")
            ÜbergabeTabelle.Columns.Add("AktPass")
            ÜbergabeTabelle.Columns.Add("ABC")
            ÜbergabeTabelle.Columns.Add("Röm")
            ÜbergabeTabelle.Columns.Add("Arab")
            ÜbergabeTabelle.Columns.Add("ABCklein")
            ÜbergabeTabelle.Columns.Add("KontoNr")
            ÜbergabeTabelle.Columns.Add("KontoText")
            ÜbergabeTabelle.Columns.Add("Summe")
            ÜbergabeTabelle.Columns.Add("SummenKZ")

            ' TabelleFüllen handles its own errors, so a failure partway through leaves the rows
            ' collected so far in the table.
            TabelleFüllen()

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drives the fill: probes the year's booking table, loads client data, warns about unassigned
    ''' accounts and loads the positions. It then processes the firm if chosen and each unblocked
    ''' object, exporting each one's rows to PDF right after processing it.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            ' Reset first, so a cancel from an earlier run does not block this one.
            VerarbAbgebrochen = False
            ÜbergabeObjekt = New ÜbergabeObjektClass
            ÜbergabeObjekt.init(Me)

            Try
                ' This query only tests whether the booking table of the period year exists. If
                ' opening fails with "Eingangstabelle" in the message, the user is warned, but
                ' processing continues.
                BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & ÜbergabeObjekt.PerDatumBuchjahr & " WHERE BuObjNr = 999999")
            Catch ex As Exception
                If ex.Message.Contains("Eingangstabelle") Then
                    MsgBox("Keine Obj-/Kanzlei-Buchungsdatei für Periodenauswahl-Jahr: " & ÜbergabeObjekt.PerDatumBuchjahr & " existent.", MsgBoxStyle.Exclamation, "Warnung")
                Else
                    err.ProgrammName = "frmBilanz, in TabelleFüllen, BuSelect"
                    err.VbStandardFehler(ex)
                End If
            End Try

            ' MandData is needed by SetListLabelVariables, which ExportObjektToPDF calls for every
            ' exported object below.
            MandData = funktionen.MandSelect(Info)

            ' Lists accounts of the year with KontoBilPosAktPass 0. Every loaded position has
            ' AktPass 1, 2 or 3, so these accounts match no position and are left out of every
            ' sum.
            KkData = KkCon.abfrageAusführen("SELECT KontoNr, KontoBezeichnung FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & ÜbergabeObjekt.AbrBisJJJJ & " AND KontoBilPosAktPass = 0 ORDER BY KontoNr")
            With KkData.Rows
                If .Count > 0 Then
                    If MsgBox("In Kontenstamm " & ÜbergabeObjekt.AbrBisJJJJ & " wurden " & .Count & " Konten  o h n e  Bilanzzuordnung gefunden." & vbNewLine & vbNewLine & _
                              "Verarbeitung abbrechen ... ""JA"" klicken" & vbNewLine & _
                              "fortsetzen ... ""NEIN"" klicken", _
                              CType(MsgBoxStyle.Information + MsgBoxStyle.YesNo, MsgBoxStyle), "Fehlende Bilanzpositionen") = MsgBoxResult.Yes Then
                        ' Answering Yes cancels, and the flag makes DruckVorbereitet stop before
                        ' printing.
                        VerarbAbgebrochen = True
                        Exit Sub
                    End If
                End If
            End With

            ' The balance sheet uses positions with AktPass 1 and 2, and the profit-and-loss
            ' report those with 3. The level sort order matters because header texts are carried
            ' from one position to the next.
            If rdBilanz.Checked = True Then
                BiData = BiCon.abfrageAusführen("SELECT * FROM BilanzPos WHERE BilPosAktPass BETWEEN 1 and 2 ORDER BY BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein")
            Else
                BiData = BiCon.abfrageAusführen("SELECT * FROM BilanzPos WHERE BilPosAktPass = 3 ORDER BY BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein")
            End If

            ' Without positions there is nothing to sum, so the run is cancelled.
            If BiData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Bilanzpositionen vorhanden.", ToolTipIcon.Error)
                VerarbAbgebrochen = True
                Exit Sub
            End If

            'Kanzlei verarbeiten----------------------Obj-Nummer 0 -------------------------------------
            Dim BSAktuell As Int32
            ' The firm is processed as object number 0, using the ÜbergabeObjekt created at the
            ' start of this method.
            If chkKanzlei.Checked = True Then

                BSAktuell = 0
                ObjVerarbeitung(BSAktuell)
                ExportObjektToPDF(0)

            End If
            '------------------------------------------------------------------------------------------------------------

            'Objekte verarbeiten----------------------
            BSAktuell = 1    ' { 0 = Kanzlei	1 = Obj}

            'SammelObjektliste, die zusammenzuzählen sind bei konsolidierte Obj-Bilanz
            If chckKonsolBilanz.Checked = True Then
                ' Both branches call getTable with minimum dates; only the identifier field set on
                ' objAuswahl differs.
                objAuswahl.ObjBezeichner = "ObjSammelObjNr"
                OoData = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            Else
                objAuswahl.ObjBezeichner = "ObjNummer"
                OoData = objAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            End If


            ' ObjVerarbeitung performs one step per position, so for example 4 objects with 50
            ' positions give a maximum of 200 steps.
            progBar.Maximum = OoData.Rows.Count * BiData.Rows.Count
            progBar.Value = 0

            For Each OoRow As DataRow In OoData.Rows
                Dim ObjektNr As Int32 = CInt(OoRow.Item("ObjNummer"))
                ' The blocked-object list is created on first use if it does not exist yet.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                ' Blocked objects are skipped entirely: they get no rows and no PDF.
                If (Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing) AndAlso
                   GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjektNr) Then
                    Continue For
                End If

                ÜbergabeObjekt = New ÜbergabeObjektClass
                ÜbergabeObjekt.init(Me)

                ' The ÜbergabeObjekt was renewed just above, so header texts and subtotals start
                ' unset and at zero for this object.
                ObjVerarbeitung(BSAktuell, OoRow)

                'export to PDF......................................................................
                ExportObjektToPDF(ÜbergabeObjekt.Pr_ObjNr)
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Processes every position for one object. AuswKontoTypus 0 means the firm with object number
    ''' 0. Any other value takes the number from ObjRow, which must then be given, or the access
    ''' fails into the catch.
    ''' </summary>
    Private Sub ObjVerarbeitung(AuswKontoTypus As Int32, Optional ObjRow As DataRow = Nothing)
        Try
            ÜbergabeObjekt.ObjZuZählen = False
            If AuswKontoTypus = 0 Then
                ÜbergabeObjekt.Pr_ObjNr = funktionen.FormatierteObjNr(0)
            Else
                ÜbergabeObjekt.Pr_ObjNr = funktionen.FormatierteObjNr(ObjRow.Item("ObjNummer"))
            End If

            lblProgress.Text = "Verarbeite Obj-Nr: " & ÜbergabeObjekt.Pr_ObjNr
            ' DoEvents lets the label and progress bar repaint during the long loop. Queued clicks
            ' can also run, and inDruckVerarbeitung keeps a second print from starting.
            Windows.Forms.Application.DoEvents()

            Dim zz As Int32 = 0
            For Each BiRow As DataRow In BiData.Rows
                BilanzPosVerarb(BiRow)
                zz += 1
                progBar.PerformStep()
                Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in ObjVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a value for a quoted SQL literal by doubling single quotes, so A'B becomes A''B.
    ''' DBNull and Nothing become empty text.
    ''' </summary>
    Private Function SqlText(Wert As Object) As String
        Return Convert.ToString(Wert).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Loads into KkData one row per account assigned to the given position. KontoSaldo is the
    ''' signed sum of that account's bookings up to AbrBisDatum, so bookings of 100 with sign 1 and
    ''' 30 with sign -1 give 70. Only the year table named by AbrBisJJJJ and accounts of that year
    ''' are used.
    ''' </summary>
    Private Sub BilanzPosSelect(BiRow As DataRow)
        Try
            With BiRow
                '---- konsolidierte Bilanz--------------------------
                If chckKonsolBilanz.Checked = True Then
                    Dim temp As String = "0"
                    ' In consolidated mode, the booking filter comes from temp rather than from
                    ' Pr_ObjNr.
                    If ÜbergabeObjekt.Pr_ObjNr = funktionen.FormatierteObjNr(0) Then
                        temp = "BuObjNr = 0"
                    Else
                        temp = "BuObjNr = 0"
                    End If


                    ' All five position keys must match exactly: the text keys are escaped with
                    ' SqlText, and BilPosAktPass is inserted as a number. The cut-off date goes in
                    ' as its default text form and is parsed by the database's datevalue, so that
                    ' form has to be one the database accepts.
                    KkData = KkCon.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as KontoSaldo, KontoNr, KontoBezeichnung, KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontobilPosArab, KontoBilPosABCklein" & _
                                              " FROM ObjKanzleiKontenstamm " & _
                                              " INNER JOIN ObjKanzleiBuchungen" & ÜbergabeObjekt.AbrBisJJJJ & _
                                              " ON  (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & ÜbergabeObjekt.AbrBisJJJJ & ".BuKontoNr) " & _
                                              " WHERE KontoJJ = " & ÜbergabeObjekt.AbrBisJJJJ & _
                                              " AND KontoBilPosAktPass = " & .Item("BilPosAktPass") & _
                                              " AND KontoBilPosABC = '" & SqlText(.Item("BilPosABC")) & "'" & _
                                              " AND KontoBilPosRöm = '" & SqlText(.Item("BilPosRöm")) & "'" & _
                                              " AND KontoBilPosArab = '" & SqlText(.Item("BilPosArab")) & "'" & _
                                              " AND KontoBilPosABCklein = '" & SqlText(.Item("BilPosABCklein")) & "'" & _
                                              " AND BuArt <> '90'" & _
                                              " AND BuBetrag <> 0" & _
                                              " AND BuDatum <= datevalue('" & ÜbergabeObjekt.AbrBisDatum & "')" & _
                                              " AND " & temp & _
                                              " GROUP BY" & _
                                              " KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontoBilPosArab, KontoBilPosABCklein, KontoNr, Kontobezeichnung" & _
                                              " ORDER BY" & _
                                              " KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontoBilPosArab, KontoBilPosABCklein, KontoNr ")
                Else
                    '---------------------------------------------------------
                    KkData = KkCon.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as KontoSaldo, KontoNr, KontoBezeichnung, KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontobilPosArab, KontoBilPosABCklein" & _
                                              " FROM ObjKanzleiKontenstamm " & _
                                              " INNER JOIN ObjKanzleiBuchungen" & ÜbergabeObjekt.AbrBisJJJJ & _
                                              " ON  (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & ÜbergabeObjekt.AbrBisJJJJ & ".BuKontoNr) " & _
                                              " WHERE KontoJJ = " & ÜbergabeObjekt.AbrBisJJJJ & _
                                              " AND KontoBilPosAktPass = " & .Item("BilPosAktPass") & _
                                              " AND KontoBilPosABC = '" & SqlText(.Item("BilPosABC")) & "'" & _
                                              " AND KontoBilPosRöm = '" & SqlText(.Item("BilPosRöm")) & "'" & _
                                              " AND KontoBilPosArab = '" & SqlText(.Item("BilPosArab")) & "'" & _
                                              " AND KontoBilPosABCklein = '" & SqlText(.Item("BilPosABCklein")) & "'" & _
                                              " AND BuArt <> '90'" & _
                                              " AND BuBetrag <> 0" & _
                                              " AND BuDatum <= datevalue('" & ÜbergabeObjekt.AbrBisDatum & "')" & _
                                              " AND BuObjNr = " & ÜbergabeObjekt.Pr_ObjNr & _
                                              " GROUP BY" & _
                                              " KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontoBilPosArab, KontoBilPosABCklein, KontoNr, Kontobezeichnung" & _
                                              " ORDER BY" & _
                                              " KontoBilPosAktPass, KontoBilPosABC, KontoBilPosRöm, KontoBilPosArab, KontoBilPosABCklein, KontoNr ")
                End If
                '---- Ende der konsolidierten Bilanz----------------------

            End With

        Catch ex As Exception
            ' A missing year table warns once per position and leaves KkData empty.
            If ex.Message.Contains("Eingangstabelle") Then
                MsgBox("Keine Obj-/Kanzlei-Buchungsdatei für Periodenauswahl-Jahr: " & ÜbergabeObjekt.PerDatumBuchjahr & " existent.", MsgBoxStyle.Exclamation, "Warnung")
                ' The new table has no columns, but BilanzPosVerarb only reads its row count and
                ' loops over its rows, so it sees zero accounts.
                KkData = New DataTable
                Exit Sub
            Else
                err.ProgrammName = "frmBilanz, in ObjVerarbeitung"
                err.VbStandardFehler(ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds one account's balance to BilanzPosSumme without writing a row; a DBNull balance counts
    ''' as 0.
    ''' </summary>
    Private Sub KontenzeileOhneDruck(KkRow As DataRow)
        With KkRow
            Dim Betrag As Decimal
            If IsDBNull(.Item("KontoSaldo")) Then
                Betrag = 0
            Else
                Betrag = .Item("KontoSaldo")
            End If
            ÜbergabeObjekt.BilanzPosSumme += Betrag
        End With

    End Sub

    ''' <summary>
    ''' Adds one account's balance to BilanzPosSumme and, unless chkKeinDetail is checked, writes a
    ''' detail row labelled with the current header texts. Both report types write the same row.
    ''' </summary>
    Private Sub Kontenzeile(KkRow As DataRow)
        With KkRow
            Dim Betrag As Decimal
            If IsDBNull(.Item("KontoSaldo")) Then
                Betrag = 0
            Else
                Betrag = .Item("KontoSaldo")
            End If
            ÜbergabeObjekt.BilanzPosSumme += Betrag

            '-----------------------------------------------------
            If rdBilanz.Checked = True Then
                '-----------------------------------------------------
                If chkKeinDetail.Checked = True Then
                Else
                    Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                    With ÜRow
                        .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                        .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                        .Item("ABC") = ÜbergabeObjekt.VorigeABC
                        .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                        .Item("Arab") = ÜbergabeObjekt.VorigeArab
                        .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                        .Item("KontoNr") = KkRow.Item("KontoNr")
                        .Item("KontoText") = KkRow.Item("KontoBezeichnung")
                        .Item("Summe") = Betrag
                        ' "SummenKz" reaches the "SummenKZ" column because DataTable column lookup
                        ' ignores case when only one column matches.
                        .Item("SummenKz") = 0
                    End With
                    ÜbergabeTabelle.Rows.Add(ÜRow)
                End If
            Else
                '-----------------------------------------------------
                If chkKeinDetail.Checked = True Then
                Else
                    Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                    With ÜRow
                        .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                        .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                        .Item("ABC") = ÜbergabeObjekt.VorigeABC
                        .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                        .Item("Arab") = ÜbergabeObjekt.VorigeArab
                        .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                        .Item("KontoNr") = KkRow.Item("KontoNr")
                        .Item("KontoText") = KkRow.Item("KontoBezeichnung")
                        .Item("Summe") = Betrag
                        .Item("SummenKz") = 0
                    End With
                    ÜbergabeTabelle.Rows.Add(ÜRow)
                End If
                '-----------------------------------------------------
            End If
        End With
    End Sub

    ''' <summary>
    ''' Processes one position: it updates the carried header texts, queries the position's
    ''' accounts, writes detail rows through Kontenzeile and then a sum or subtotal row. Header-only
    ''' positions, with all four sub-levels empty, write nothing; they only set the title that later
    ''' rows carry in their AktPass column.
    ''' </summary>
    Private Sub BilanzPosVerarb(BiRow As DataRow)
        Dim str As String = ""
        Try
            With BiRow
                ÜbergabeObjekt.ObjZuZählen = True

                '-----------------------------------------------------
                '..Vorige Pos Nur gefüllt unter rdbilanz;  unter Guv ""............
                '-----------------------------------------------------
                If (.Item("BilPosABC") = Nothing) And (.Item("BilPosRöm") = Nothing) And (.Item("BilPosArab") = Nothing) And (.Item("BilPosABCklein") = Nothing) Then
                    ' An AktPass outside 1 to 3 leaves str empty, so VorigeAktPass becomes empty.
                    Select Case .Item("BilPosAktPass")
                        Case 1
                            str = "AKTIVSEITE:"
                        Case 2
                            str = "PASSIVSEITE:"
                        Case 3
                            str = "Gewinn- und Verlustrechnung:"
                    End Select
                    ÜbergabeObjekt.VorigeAktPass = str
                    Exit Sub
                End If

                '-------------------------------------------------------------------------
                Dim RoAr() As DataRow = BiData.Select("BilPosRöm = '' AND BilPosArab = '' AND BilPosABC = '" & .Item("BilPosABC") & "'" & " AND BilPosAktPass = " & .Item("BilPosAktPass"))
                If RoAr.Count > 0 Then
                    If ÜbergabeObjekt.VorigeABC <> .Item("BilPosABC") & ".  " & RoAr(0).Item("BilPosText") Then
                        str = RoAr(0).Item("BilPosText")
                        ÜbergabeObjekt.VorigeABC = .Item("BilPosABC") & ".  " & str
                    Else
                    End If
                End If
                '-------------------------------------------------------------------------
                If .Item("BilPosRöm") <> Nothing Then
                    RoAr = BiData.Select("BilPosAktPass = " & .Item("BilPosAktPass") & " And BilPosABC = '" & .Item("BilPosABC") & "'" & " And BilPosRöm = '" & .Item("BilPosRöm") & "'" & " And BilPosArab = ''")
                    If RoAr.Count > 0 Then
                        str = RoAr(0).Item("BilPosText")
                        ÜbergabeObjekt.VorigeRöm = .Item("BilPosRöm") & ".  " & str
                    Else
                        ÜbergabeObjekt.VorigeRöm = ""
                    End If
                Else
                    ÜbergabeObjekt.VorigeRöm = ""
                End If
                '-------------------------------------------------------------------------
                Dim vpos As Boolean = True
                ' This lookup matches the position's own level combination, so the arabic text
                ' normally belongs to the position itself. A text equal to the current one leaves
                ' VorigeArab unchanged, and a missing or unmatched arabic level clears it.
                If .Item("BilPosArab") <> Nothing Then
                    RoAr = BiData.Select("BilPosRöm = '" & .Item("BilPosRöm") & "'" & " AND BilPosArab = " & "'" & .Item("BilPosArab") & "'" & " AND BilPosABC = " & "'" & .Item("BilPosABC") & "'" & " AND BilPosAktPass = " & .Item("BilPosAktPass"))
                    If RoAr.Count > 0 Then
                        If ÜbergabeObjekt.VorigeArab <> .Item("BilPosArab") & ".  " & RoAr(0).Item("BilPosText") Then
                            str = RoAr(0).Item("BilPosText")
                            ÜbergabeObjekt.VorigeArab = .Item("BilPosArab") & ".  " & str
                        Else
                            'ohne AusgabeZeile
                        End If
                    Else
                        ÜbergabeObjekt.VorigeArab = ""
                    End If
                Else
                    ÜbergabeObjekt.VorigeArab = ""
                End If
                '-------------------------------------------------------------------------
                If .Item("BilPosABCklein") <> Nothing Then
                    ÜbergabeObjekt.VorigeABCklein = .Item("BilPosABCklein") & ") " & .Item("BilPosText")
                Else
                    ÜbergabeObjekt.VorigeABCklein = ""
                End If

                '-------------------------------------------------------------------------
                'Ausgabestring für Status-Zeile
                'Laufende Nummer 'Füllen der BilPos
                Dim BiPos As String = Format(.Item("BilPosAktPass"), "000")
                BiPos &= Space(20)
                Mid(BiPos, 5, 3) = .Item("BilPosABC")
                Mid(BiPos, 9, 3) = .Item("BilPosRöm")
                Mid(BiPos, 13, 3) = .Item("BilPosArab")
                Mid(BiPos, 17, 3) = .Item("BilPosABCklein")
                '-------------------------------------------------------------------------
                '-------------------------------------------------------------------------

                lblProgress.Text = "Objekt: " & ÜbergabeObjekt.Pr_ObjNr & ", " & "Bilanz-Pos: " & BiPos & "  " & .Item("BilPosText")
                Windows.Forms.Application.DoEvents()

                ' First query of the position's accounts; KkData now holds their balances or is
                ' empty.
                BilanzPosSelect(BiRow)
                'Füllen der Kontendaten.....................
                With KkData.Rows
                    If .Count = 0 Then      '.. Kein Kontensaldo Eintrag
                        ' Arabic codes are compared as right-aligned three-character text. In the
                        ' GuV, positions 3, 8, 15 and 29 print subtotals even without bookings of
                        ' their own, so they bypass the empty handling.
                        If rdGuV.Checked And (BiRow.Item("BilPosArab") = "  3" Or BiRow.Item("BilPosArab") = "  8" Or BiRow.Item("BilPosArab") = " 15" Or BiRow.Item("BilPosArab") = " 29") Then

                        Else
                            ' With chckAlleAusgeben checked, a position without bookings still
                            ' gets a row with the text "Keine Buchungen" and no sum. Without it,
                            ' the second empty check below drops the position.
                            If chckAlleAusgeben.Checked = True Then
                                Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                                With ÜRow
                                    .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                    .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                    .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                    .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                    .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                    .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                    .Item("KontoText") = "Keine Buchungen"
                                End With
                                ÜbergabeTabelle.Rows.Add(ÜRow)
                                Exit Sub
                            End If
                        End If
                    End If
                End With

                ÜbergabeObjekt.BilanzPosSumme = 0

                'aus dbKontenstamm die KontoNr raussuchen die für diesen Bilanz Pos zuständig sind
                For Each KKRow As DataRow In KkData.Rows
                    ' This pass adds the balances without writing rows. BilanzPosSumme is zeroed
                    ' again before the second pass, so only that pass decides the printed value.
                    KontenzeileOhneDruck(KKRow)
                Next

                ' Queries the accounts a second time. An empty result ends the position here
                ' unless it is one of the GuV subtotal positions.
                BilanzPosSelect(BiRow)
                With KkData.Rows
                    If .Count = 0 Then      '.. Kein Kontensaldo Eintrag
                        'aber GuV, wo die Summe ortskundig also dann auch ohne Buchungen genommen wird, d.h. Verarbeitung und Zeilenausgabe erst im Anschluss.....
                        If rdGuV.Checked And (BiRow.Item("BilPosArab") = "  3" Or BiRow.Item("BilPosArab") = "  8" Or BiRow.Item("BilPosArab") = " 15" Or BiRow.Item("BilPosArab") = " 29") Then
                        Else
                            Exit Sub
                        End If
                    End If
                End With

                ÜbergabeObjekt.BilanzPosSumme = 0

                'aus dbKontenstamm die KontoNr raussuchen die für diesen Bilanz Pos zuständig sind
                For Each KKRow As DataRow In KkData.Rows
                    ' Writes the detail rows and rebuilds BilanzPosSumme from zero.
                    Kontenzeile(KKRow)
                Next

                Dim ix As Int32
                ' An empty arabic level gives ix 0, which falls into Case Else. Otherwise the text
                ' is converted to a number, so "  3" gives 3. Non-numeric text raises an error
                ' that the catch reports, and the position gets no sum row.
                If Trim(.Item("BilPosArab")) = Nothing Then
                    ix = 0
                Else
                    ix = .Item("BilPosArab")
                End If

                ' Summe...............
                If rdGuV.Checked = True Then
                    'Pos
                    Select Case ix
                        ' Positions 1 to 7 feed ZwiSumme1_7, and positions 1 and 2 also feed
                        ' ZwiSumme1_2. For example, sums of 500, -200 and 40 for positions 1 to 3
                        ' give ZwiSumme1_2 = 300 and ZwiSumme1_7 = 340 so far.
                        Case 1, 2, 3, 4, 5, 6, 7
                            With ÜbergabeObjekt
                                .ZwiSumme1_7 += .BilanzPosSumme
                                If ix < 3 Then
                                    .ZwiSumme1_2 += .BilanzPosSumme
                                End If
                            End With

                            ' Position 3 adds its own sum to ZwiSumme1_7 but prints ZwiSumme1_2 as
                            ' its sum, marked with SummenKZ 1. In the example above, its row shows
                            ' 300.
                            If ix = 3 And rdGuV.Checked = False Then
                                Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                                With ÜRow
                                    .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                    .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                    .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                    .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                    .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                    .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                    .Item("Summe") = ÜbergabeObjekt.ZwiSumme1_2
                                    .Item("SummenKZ") = 1 '0	1		Strich ausgeben, Summe
                                End With
                                ÜbergabeTabelle.Rows.Add(ÜRow)
                            ElseIf ix = 3 And rdGuV.Checked = True Then
                                Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                                With ÜRow
                                    .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                    .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                    .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                    .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                    .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                    .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                    .Item("Summe") = ÜbergabeObjekt.ZwiSumme1_2
                                    .Item("SummenKZ") = 1 '0	1		Strich ausgeben, Summe
                                End With
                                ÜbergabeTabelle.Rows.Add(ÜRow)

                            Else
                                ' The other positions from 1 to 7 print their own sum. SummenKZ is
                                ' 0 with chkKeinDetail and 1 without it.
                                Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                                With ÜRow
                                    .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                    .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                    .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                    .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                    .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                    .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                    .Item("Summe") = ÜbergabeObjekt.BilanzPosSumme
                                    If chkKeinDetail.Checked = True Then
                                        .Item("SummenKZ") = 0
                                    Else
                                        .Item("SummenKZ") = 1
                                    End If
                                End With
                                ÜbergabeTabelle.Rows.Add(ÜRow)
                            End If

                        ' Position 8 prints ZwiSumme1_7 instead of its own sum and adds to no
                        ' subtotal.
                        Case 8
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.ZwiSumme1_7
                                .Item("SummenKZ") = 1 '0	1		Strich ausgeben, Summe
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                        ' Positions 9 to 14 print their own sums and collect them in ZwiSumme9_14,
                        ' which position 15 prints.
                        Case 9, 10, 11, 12, 13, 14
                            ÜbergabeObjekt.ZwiSumme9_14 += ÜbergabeObjekt.BilanzPosSumme
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.BilanzPosSumme
                                If chkKeinDetail.Checked = True Then
                                    .Item("SummenKZ") = 0
                                Else
                                    .Item("SummenKZ") = 1
                                End If
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                        Case 15
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.ZwiSumme9_14
                                .Item("SummenKZ") = 1 '0	1		Strich ausgeben, Summe
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                        ' Positions 16 to 28 print their own sums and collect them in
                        ' ZwiSumme16_28, which position 29 prints.
                        Case 16 To 28
                            ÜbergabeObjekt.ZwiSumme16_28 += ÜbergabeObjekt.BilanzPosSumme
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.BilanzPosSumme
                                If chkKeinDetail.Checked = True Then
                                    .Item("SummenKZ") = 0
                                Else
                                    .Item("SummenKZ") = 1
                                End If
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                        Case 29
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.ZwiSumme16_28
                                .Item("SummenKZ") = 1 '0	1		Strich ausgeben, Summe
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                        ' GuV positions outside 1 to 29, including ix 0, print their own sum and
                        ' touch no subtotal.
                        Case Else
                            Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                            With ÜRow
                                .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                                .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                                .Item("ABC") = ÜbergabeObjekt.VorigeABC
                                .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                                .Item("Arab") = ÜbergabeObjekt.VorigeArab
                                .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                                .Item("Summe") = ÜbergabeObjekt.BilanzPosSumme
                                If chkKeinDetail.Checked = True Then
                                    .Item("SummenKZ") = 0
                                Else
                                    .Item("SummenKZ") = 1
                                End If
                            End With
                            ÜbergabeTabelle.Rows.Add(ÜRow)

                    End Select
                Else    'für die Bilanz
                    '---------------------------------
                    'für die Bilanz
                    '---------------------------------
                    If chkKeinDetail.Checked = True Then
                        ' In the balance sheet, a position sum row is written only with
                        ' chkKeinDetail. Otherwise the position appears only through its account
                        ' detail rows.
                        Dim ÜRow As DataRow = ÜbergabeTabelle.NewRow
                        With ÜRow
                            .Item("Objekt") = ÜbergabeObjekt.Pr_ObjNr
                            .Item("AktPass") = ÜbergabeObjekt.VorigeAktPass
                            .Item("ABC") = ÜbergabeObjekt.VorigeABC
                            .Item("Röm") = ÜbergabeObjekt.VorigeRöm
                            .Item("Arab") = ÜbergabeObjekt.VorigeArab
                            .Item("ABCklein") = ÜbergabeObjekt.VorigeABCklein
                            .Item("KontoText") = ""
                            .Item("Summe") = ÜbergabeObjekt.BilanzPosSumme
                            .Item("SummenKZ") = 1
                        End With
                        ÜbergabeTabelle.Rows.Add(ÜRow)
                    End If
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in BilanzPosVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the run must stop. When the period year equals the booking year, no
    ''' question is asked; otherwise the user has to confirm.
    ''' </summary>
    Private Function HinweisCheck() As Boolean
        Dim res As Boolean = False
        ' The period text MM.yyyy becomes a full date by prefixing day 01.
        Dim j As Int32 = DatePart("yyyy", CDate("01." & inpPerDatum.Text))
        If j = Info.Buchungsjahr Then Return False
        ' In jedem Falle eine Abfrage
        Dim str As String = "Hinweis: das Jahr in ""Periodenauswahl MM.JJJJ: """ & j & " ist ungleich dem VerarbeitungsJahr: " & Info.Buchungsjahr & " ." & vbNewLine & vbNewLine
        Dim strm As String = str & "Wollen Sie weiterverarbeiten ?"
        ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set. Only Yes
        ' continues; No, Cancel or closing the box returns True and cancels.
        If MsgBox(strm, MsgBoxStyle.Information Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore, "abweichendes Jahr in Periodenauswahl") <> MsgBoxResult.Yes Then
            res = True
        End If
        Return res
    End Function

    ''' <summary>
    ''' Fills and binds the table like a print run, then opens the designer on the chosen template
    ''' instead of printing. The fill also writes the per-object PDFs. Finally clears
    ''' inDruckVerarbeitung however the run ends.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As System.EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            If Not DruckVorbereitet() Then Exit Sub

            DruckToDesigner()

        Catch ex As Exception
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    Private Sub DruckToDesigner()
        Try
            '---------------------------------------------------------------------
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            Try
                ' A disposed-object exception from the designer is ignored. Other errors reach the
                ' outer handler and are shown as an information box.
                Info.ListLabel.Design()
            Catch excd As ObjectDisposedException

            End Try
            '---------------------------------------------------------------------
            lblProgress.Text = "Verarbeitung beendet."
            Windows.Forms.Application.DoEvents()

        Catch excombit As Exception
            MessageBox.Show("Information: " & excombit.Message + vbNewLine & _
                "This information was generated by a List & Label custom exception.", _
                "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Stops when ClientUpdateIstAlt reports an outdated client; otherwise fills the table and
    ''' opens the print dialog.
    ''' </summary>
    Private Sub DruckenStarten_Click(sender As System.Object, e As System.EventArgs) Handles DruckenStarten.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, _
                                             Info.ProgrammVersionServer, Info.DBVersion, _
                                             SetListLabelProjektPfad, False) Then Exit Sub

            If Not DruckVorbereitet() Then Exit Sub
            DruckToVorschau()

        Catch ex As Exception
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Blocks reentry, asks about a deviating year, creates the print dialog object, fills the
    ''' table, and binds it with variables and template. The dialog object is created before the
    ''' fill because ExportObjektToPDF uses it for each object. Returns True only for a bound,
    ''' non-empty table; a cancel, an empty table or an exception gives False, the last through the
    ''' default return value.
    ''' </summary>
    Private Function DruckVorbereitet() As Boolean
        If inDruckVerarbeitung Then Return False

        Try
            ' Set before any dialog or DoEvents call, so clicks during the fill are ignored; the
            ' calling handler resets it in its Finally.
            inDruckVerarbeitung = True
            '-------------------------------------------------------------------
            'Datum und Jahr checken
            If HinweisCheck() Then Return False
            '-------------------------------------------------------------------
            InitializePrintDialog()
            '............
            'Füllung der Tabelle.......................................
            'Erst Daten besorgen.
            BuildTabelle()

            If VerarbAbgebrochen = True Then Return False

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Return False
            End If

            '...........
            'Übergabe aller Variablen an das Druck-Template
            SetListLabelVariables()
            ' The full table is bound again because each PDF export during the fill bound only one
            ' object's rows.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = SetListLabelProjektPfad
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in BilanzPosVerarbeitung"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Fehler in der Verarbeitung...."
        End Try
    End Function

    ''' <summary>
    ''' Publishes the client name and address lines, the cut-off date and the chckAlleAusgeben state
    ''' as report variables. It reads the first MandData row, so MandData must contain at least one
    ''' row.
    ''' </summary>
    Private Sub SetListLabelVariables()
        Try
            Info.ListLabel.Variables.Add("MandantName1", MandData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MandData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MandData.Rows(0).Item("MandName3"))

            Info.ListLabel.Variables.Add("MandantAnschrift", MandData.Rows(0).Item("MandAnschrift"))
            Dim str As String = ""
            ' A nation code is put in front of postcode and town with a hyphen, so code D gives
            ' "D-" followed by the postcode. A null or empty code adds nothing.
            If IsDBNull(MandData.Rows(0).Item("MandNation")) OrElse MandData.Rows(0).Item("MandNation") = "" Then
                str = ""
            Else
                str = MandData.Rows(0).Item("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", str & MandData.Rows(0).Item("MandPlz") & " " & MandData.Rows(0).Item("MandOrt"))

            ' BilanzDatum is the cut-off date AbrBisDatum that also limits the bookings in
            ' BilanzPosSelect.
            Info.ListLabel.Variables.Add("BilanzDatum", ÜbergabeObjekt.AbrBisDatum)
            Info.ListLabel.Variables.Add("Nullsummen", chckAlleAusgeben.Checked)

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in BilanzPosVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Switches off List &amp; Label's own file selection and print option prompts, then shows the
    ''' project's print dialog modally and disposes it. The progress bar is set to its maximum at
    ''' the end.
    ''' </summary>
    Private Sub DruckToVorschau()
        Try
            Info.ListLabel.AutoShowSelectFile = False

            Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."

            Info.ListLabel.AutoShowPrintOptions = False

            progBar.PerformStep()
            Windows.Forms.Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            ' A new dialog object replaces the one created by InitializePrintDialog.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung abgeschlossen!"
            progBar.Value = progBar.Maximum

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in DruckToVorschau"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks one of four templates under the template path: Bilanz or GuV, each as portrait, or as
    ''' the "_Quer" landscape file when rdHochformat is not checked.
    ''' </summary>
    Private Function SetListLabelProjektPfad() As String
        If rdHochformat.Checked = True Then
            If rdBilanz.Checked Then
                Return Info.HvDbPfadTemplate + "\Templates\Bilanz.lst"
            Else
                Return Info.HvDbPfadTemplate + "\Templates\GuV.lst"
            End If
        Else
            If rdBilanz.Checked Then
                Return Info.HvDbPfadTemplate + "\Templates\Bilanz_Quer.lst"
            Else
                Return Info.HvDbPfadTemplate + "\Templates\GuV_Quer.lst"
            End If
        End If

    End Function

    ''' <summary>
    ''' Copies one object's rows into PdfÜbergabeTabelle, binds that table with the current template
    ''' and variables, and writes a PDF through hvwPrinter. An object without rows produces no file.
    ''' </summary>
    Private Sub ExportObjektToPDF(ObjNr As String)
        Try
            PdfÜbergabeTabelle = Nothing
            PdfÜbergabeTabelle = New DataTable
            PdfÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the column layout and table name but no rows.
            PdfÜbergabeTabelle = ÜbergabeTabelle.Clone

            ' Rows are matched by exact text in the Objekt column, so ObjNr must be written the
            ' same way as Pr_ObjNr was when the rows were added.
            Dim rows As DataRow() = ÜbergabeTabelle.Select("Objekt = '" & ObjNr & "'", "")

            If rows.Length = 0 Then
                Exit Sub
            End If

            For i As Int32 = 0 To rows.Length - 1
                PdfÜbergabeTabelle.ImportRow(rows(i))
                Windows.Forms.Application.DoEvents()
            Next

            If PdfÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            ' If the period text cannot be converted, the month status date is used for the file
            ' name.
            Dim PerDatum As Date = Info.Monatsstatus
            Try
                PerDatum = CDate(inpPerDatum.Text)
            Catch ex As Exception
            End Try


            Dim dateiname As String = ""
            ' For example, a landscape balance sheet gives "Bilanzliste_Quer_per_" followed by
            ' month and year as MM_yyyy and ".pdf".
            If rdBilanz.Checked Then
                dateiname = "Bilanzliste" & IIf(rdQuerformat.Checked, "_Quer_per_", "_per_") & Format(PerDatum, "MM_yyyy") & ".pdf"
            End If
            If rdGuV.Checked Then
                dateiname = "GuVliste" & IIf(rdQuerformat.Checked, "_Quer_per_", "_per_") & Format(PerDatum, "MM_yyyy") & ".pdf"
            End If

            Windows.Forms.Application.DoEvents()

            SetListLabelVariables()

            ' This binding replaces the previous one; DruckVorbereitet binds the full table again
            ' after the fill.
            Info.ListLabel.SetDataBinding(PdfÜbergabeTabelle, "Tabelle")


            Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoProjectFile = SetListLabelProjektPfad

            'Interaktion zur Fristverhinderung..
            Windows.Forms.Application.DoEvents()
            ' CDbl requires numeric text. The firm's 0 sets intArt to 6, and every property sets
            ' it to 1.
            If CDbl(ObjNr) = 0 Then
                hvwPrinter.intArt = 6
            Else
                hvwPrinter.intArt = 1
            End If

            ' The file name does not contain the object; hvwPrinter receives the object number
            ' separately.
            hvwPrinter.ObjNr = ObjNr

            hvwPrinter.DirectPDF(dateiname, False)

        Catch ex As Exception
            err.ProgrammName = "frmBilanz, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the print dialog object used by the PDF exports during the fill. intArt 1 is the
    ''' default, which ExportObjektToPDF overrides per object, and document storage follows
    ''' SaveToDokuVerw.
    ''' </summary>
    Private Sub InitializePrintDialog()
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = funktionen.SaveToDokuVerw(Info)
    End Sub

    ''' <summary>
    ''' Holds the values shared while one object is processed: period dates, header texts carried
    ''' from position to position, and the running position sum and subtotals. A new instance starts
    ''' with unset texts and zero sums.
    ''' </summary>
    Private Class ÜbergabeObjektClass
        ''' <summary>
        ''' This private instance is separate from the form's funktionen and supplies
        ''' dhLastDayinMonth.
        ''' </summary>
        Private funktionen As New quariRa.quariRa
        Private frm As frmBilanz
        '...........
        Public AbrVonDatum As Date
        ''' <summary>
        ''' AbrBisDatum is the cut-off date for bookings in BilanzPosSelect and the BilanzDatum
        ''' variable.
        ''' </summary>
        Public AbrBisDatum As Date
        ''' <summary>
        ''' Chooses the booking table suffix and the account master year in every account query.
        ''' </summary>
        Public AbrBisJJJJ As Int32
        Public AbrBisMonErster As Date
        ''' <summary>
        ''' The year of the period text, named in the warnings and used for the booking table probed
        ''' in TabelleFüllen.
        ''' </summary>
        Public PerDatumBuchjahr As Int32
        '..............
        Public VorigeAktPass As String
        Public VorigeABC As String
        Public VorigeRöm As String
        Public VorigeArab As String
        Public VorigeABCklein As String
        '....................................
        Public ObjZuZählen As Boolean
        Public Pr_ObjNr As String
        '.......................

        Public BilanzPosSumme As Decimal = 0
        ''' <summary>
        ''' The subtotals accumulate across one object's GuV positions and are printed by positions
        ''' 3, 8, 15 and 29.
        ''' </summary>
        Public ZwiSumme1_2 As Decimal = 0
        Public ZwiSumme1_7 As Decimal = 0
        Public ZwiSumme9_14 As Decimal = 0
        Public ZwiSumme16_28 As Decimal = 0

        Public ObjSummeSoll As Decimal = 0
        Public ObjSummeHaben As Decimal = 0
        '...........................
        Public Sub init(f As frmBilanz)
            frm = f

            ' January 1 of the period year, built as day.month text plus year and converted
            ' implicitly to Date.
            AbrVonDatum = "01.01." & CDate("01." & frm.inpPerDatum.Text).Year
            ' Prefixing "01." turns the MM.yyyy field into the first of the period month before
            ' dhLastDayinMonth is applied.
            AbrBisDatum = funktionen.dhLastDayinMonth(CDate("01." & frm.inpPerDatum.Text))
            AbrBisJJJJ = AbrBisDatum.Year
            ' The first day of the AbrBisDatum month.
            AbrBisMonErster = DateSerial(AbrBisDatum.Year, AbrBisDatum.Month, 1)

            ' Taken from the same period text as AbrBisDatum, so both normally name the same year.
            PerDatumBuchjahr = DatePart("yyyy", CDate("01." & frm.inpPerDatum.Text))
        End Sub
    End Class


End Class
