' Synchronises address master data for tenants (Bestandnehmer), debtors and creditors, house
' owners and shipping addresses into a central address store, driven from this form. tscmdOK_Click
' checks that at least one area is ticked, blanks NULL tenant names, locks the controls and calls
' AktualisiereAdressen. That method loads each selected table through its own connection field and
' hands every row to one hvwAktualisiereStamm instance per run. It writes newly assigned address
' numbers back into the row, then calls update on that connection. Each added or edited address
' becomes a line in the shared ÜbergabeTabelle, which can afterwards be printed or opened in the
' report designer; cancelling sets bVerarbeitungAbbrechen, which the loops check at the end of
' each processed row.
Imports hvwDBCon
Imports hvwAdressStamm
Imports JetOleDb
Imports System.Windows.Forms
Imports combit.ListLabel24

Public Class frmAktualisierAdressen
    ''' <summary>
    ''' Each area has a connection and DataTable pair: BnData is filled through BnCon in BnSelect
    ''' and written back with BnCon.update, and the same pairing holds for AdCon/AdData and
    ''' HeCon/HeData.
    ''' </summary>
    Dim BnCon As New hvwDBConNET
    Dim BnData As DataTable
    Dim AdCon As New hvwDBConNET
    Dim AdData As DataTable
    Dim HeCon As New hvwDBConNET
    Dim HeData As DataTable
    ''' <summary>
    ''' VersData is replaced on every GetVersandAdrRow call, so a row taken from it is only current
    ''' until the next tenant row is looked up.
    ''' </summary>
    Dim VersCon As New hvwDBConNET
    Dim VersData As DataTable
    ''' <summary>
    ''' Created anew at the start of each run; after each AktualStammDaten or AddNewEditVersand
    ''' call, bWasEdited and AdressNummer describe that last call, while CountNeue and CountEdits
    ''' add up over the run.
    ''' </summary>
    Dim AdressenAktualisierer As hvwAktualisiereStamm
    ''' <summary>
    ''' Stays Nothing until the first change is recorded, when BuildTabelle creates it; it is set
    ''' back to Nothing at every end of a run, so a report only holds the changes of one run.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Set by tscmdAbbruch_Click and polled inside the loops; the click can only be handled while a
    ''' loop runs because the loops call Application.DoEvents. AbbruchMeldung resets it to False.
    ''' </summary>
    Dim bVerarbeitungAbbrechen As Boolean = False
    ''' <summary>
    ''' Built at run time by CreateProgBar, once per processed area, rather than placed in the
    ''' designer.
    ''' </summary>
    Dim VerarbFortschritt As ProgressBar

    ''' <summary>
    ''' Points the four connections at the client database, fills the info text and adapts the
    ''' controls to the current user and access right.
    ''' </summary>
    Private Sub frmAktualisierAdressen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "frmAktualisierAdressen"
        SetToolstrip("1,2,9,10,", "0,1,2,3,4,5,6,7,8,9,10,12,")
        MenuBar.Visible = False

        DatenBankConnects()

        lblInfo.Text = "Diese Verarbeitung synchronisiert Ihre Adress-Daten von HVW32 zu HVWin10." _
                    & vbNewLine & vbNewLine _
                    & " Es können folgende Adress-Daten geprüft und ggf abgegelichen werden:" _
                    & vbNewLine & " 1.) Bestandnehmer-Daten " _
                    & vbNewLine & " 2.) Debitoren- und Kreditoren-Daten " _
                    & vbNewLine & " 3.) Hauseigentümer-Daten " _
                    & vbNewLine & " 4.) Versand-Adressen " _
                    & vbNewLine & vbNewLine _
                    & " Wählen Sie die Stammdaten aus, die Sie synchronisieren möchten. " _
                    & vbNewLine & " Sie können die daraus resultierende Auswertung auch ausdrucken (standardmäßig JA)."
        lblInfo.AutoSize = True

        ' Only user number 0 sees the designer checkbox, and for that user it starts ticked, so
        ' DruckVerarbeitung opens the designer instead of printing; for everyone else it is
        ' unticked and hidden.
        If Info.UserNr = 0 Then
            chkDesigner.Visible = True
            chkDesigner.Checked = True
        Else
            chkDesigner.Checked = False
            chkDesigner.Visible = False
        End If

        lblStatus.Text = ""
        ' Moves the progress label to the group box's left edge; CreateProgBar positions the bar
        ' relative to this label.
        lblProgress.Left = grpStammAuswahl.Left + 7

        If Info.Zugriffsrecht.AdressenSync = 10 Then
            funktionen.nurLesen(Me)
        End If

    End Sub

    ''' <summary>
    ''' Closes all four connections whether or not a run has taken place.
    ''' </summary>
    Private Sub frmAktualisierAdressen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DatenBankDisConnects()
    End Sub

    ''' <summary>
    ''' Only sets the database path; no query runs until one of the Select functions or
    ''' GetVersandAdrRow uses the connection.
    ''' </summary>
    Private Sub DatenBankConnects()
        BnCon.pfad = Info.HvDbPfadMand
        AdCon.pfad = Info.HvDbPfadMand
        HeCon.pfad = Info.HvDbPfadMand
        VersCon.pfad = Info.HvDbPfadMand
    End Sub

    Private Sub DatenBankDisConnects()
        BnCon.schließen()
        AdCon.schließen()
        HeCon.schließen()
        VersCon.schließen()
    End Sub

    ''' <summary>
    ''' Removes and disposes any earlier bar first, so only one bar is on the form, then fits a new
    ''' one between lblProgress and lblStatus with Maximum equal to the row count.
    ''' </summary>
    Private Sub CreateProgBar(MaxSize As Integer)
        If IsNothing(VerarbFortschritt) = False Then
            Me.Controls.Remove(VerarbFortschritt)
            VerarbFortschritt.Dispose()
            VerarbFortschritt = Nothing
        End If

        VerarbFortschritt = New ProgressBar
        VerarbFortschritt.Left = lblProgress.Left + 3
        VerarbFortschritt.Top = lblStatus.Top - 1
        VerarbFortschritt.Height = 18
        ' The width fills the space up to lblStatus, leaving a 10-pixel gap.
        VerarbFortschritt.Width = lblStatus.Left - VerarbFortschritt.Left - 10

        VerarbFortschritt.Minimum = 0
        VerarbFortschritt.Maximum = MaxSize

        ' More than 500 rows gives Step 1 and fewer than 100 gives Step 10. For 100 to 500 rows
        ' the control keeps its own Step, which is 10 on a new WinForms ProgressBar. PerformStep
        ' stops at Maximum, so with 50 rows and Step 10 the bar is full after 5 rows.
        If MaxSize > 500 Then
            VerarbFortschritt.Step = 1
        ElseIf MaxSize < 100 Then
            VerarbFortschritt.Step = 10
        End If
        VerarbFortschritt.Value = 0
        Me.Controls.Add(VerarbFortschritt)
    End Sub

    Private Sub UpdatePBar(strPercentage As String)

    End Sub

    ''' <summary>
    ''' Chooses where SetProgressBarText places its text: 5 pixels from the left, or centred
    ''' horizontally.
    ''' </summary>
    Enum ProgressBarTextLocation
        Left
        Centered
    End Enum

    ''' <summary>
    ''' Draws text straight onto the bar through a Graphics obtained from Target. With no text
    ''' given, it shows the fill percentage: Minimum 0, Maximum 200 and Value 50 give 50/200*100 =
    ''' 25, shown as "25%". The text is always centred vertically, using half the bar height minus
    ''' half the measured text height.
    ''' </summary>
    Private Sub SetProgressBarText(ByVal Target As ProgressBar, ByVal Text As String, _
ByVal Location As ProgressBarTextLocation, ByVal TextColor As Color, _
ByVal TextFont As Font)
        ' A missing target is rejected before anything is drawn.
        If Target Is Nothing Then Throw New ArgumentException("Null Target")

        If String.IsNullOrEmpty(Text) Then _
            Text = CInt(Fix((Target.Value - Target.Minimum) / (Target.Maximum - Target.Minimum) * 100)) _
                     .ToString() & "%"

        Using G As Graphics = Target.CreateGraphics()
            G.DrawString(Text, TextFont, New SolidBrush(TextColor), New PointF( _
                If(Location = ProgressBarTextLocation.Left, 5, VerarbFortschritt.Width / 2 - _
                    G.MeasureString(Text, TextFont).Width / 2), VerarbFortschritt.Height / 2 - _
                    G.MeasureString(Text, TextFont).Height / 2))
        End Using
    End Sub

    ''' <summary>
    ''' Runs the whole synchronisation on the UI thread. While it runs, only the cancel button is
    ''' enabled, and the selection, OK button and print checkbox are locked; they are unlocked again
    ''' once AktualisiereAdressen returns, whether it finished, was cancelled or failed.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(sender As Object, e As EventArgs)
        ' Nothing ticked means nothing happens and no message is shown.
        If chkBnStamm.Checked = False And chkDebKredStamm.Checked = False And _
            chkHeStamm.Checked = False And chkVersand.Checked = False Then
            Exit Sub
        End If

        ' Blanks NULL tenant names in the database before BnSelect reads them, so BnName reaches
        ' TabelleFüllen's String parameter and the "leer" check as text rather than DBNull.
        KorrigiereDbNullNamen()

        tscmdAbbruch.Enabled = True
        tscmdOK.Enabled = False
        grpStammAuswahl.Enabled = False
        chkListeDrucken.Enabled = False
        chkDesigner.Focus()

        AktualisiereAdressen()

        tscmdAbbruch.Enabled = False
        tscmdOK.Enabled = True
        grpStammAuswahl.Enabled = True
        chkListeDrucken.Enabled = True

    End Sub

    ''' <summary>
    ''' Works through three phases in fixed order: tenants together with their shipping addresses,
    ''' then debtors and creditors, then house owners. In each phase, a row whose address number is
    ''' in the inactive list is skipped. A row with a number is passed on for comparison, while a
    ''' row without one is passed with -1 so that a new address is created and its number stored in
    ''' the row. Each phase ends with update on its connection, so a cancel or error in a later
    ''' phase does not undo earlier phases.
    ''' </summary>
    Private Sub AktualisiereAdressen()
        Try
            ' A new instance for each run. It is closed and released at the end of the run, in
            ' AbbruchMeldung or after an error.
            AdressenAktualisierer = New hvwAktualisiereStamm(Info)
            Dim iCounter As Integer = 0
            Dim dProduct As Double = 0.0

            Dim inaktiveAdressen As New List(Of Integer)
            inaktiveAdressen = New List(Of Integer)

            ' The inactive list is read once per run; if the query returns Nothing, the list stays
            ' empty and no row is skipped.
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = db.abfrageAusführen("SELECT ADRNummer, AdrMergedWithAdrNr " _
                                                          & " FROM AdressStamm_InaktiveAdr " _
                                                          & " ORDER BY ADRNummer, AdrMergedWithAdrNr")
                If dt IsNot Nothing Then
                    ' The list holds column 0, ADRNummer: the addresses merged away, not the ones
                    ' they were merged into.
                    inaktiveAdressen = dt.AsEnumerable().Select(Function(r) CInt(r(0))).ToList
                End If
            End Using

            ' The tenant table is also loaded when only shipping addresses are ticked, because
            ' shipping addresses are looked up by the tenant's ObjNr, BeNr and BnNr.
            If chkBnStamm.Checked = True Or chkVersand.Checked = True Then
                progBar.Value = 0
                If BnSelect() = True Then
                    CreateProgBar(BnData.Rows.Count)

                    For i As Integer = 0 To BnData.Rows.Count - 1
                        If chkVersand.Checked = True Then
                            lblProgress.Text = "Prüfe Bestandnehmer inkl. Versandadressen " & BnData.Rows(i)("BnObjNr") & " / " &
                                                BnData.Rows(i)("BnBeNr") & " / " & BnData.Rows(i)("BnBnNr") & " Fortschritt: " & CStr(i + 1) _
                                                & "/" & BnData.Rows.Count
                        Else
                            lblProgress.Text = "Prüfe Bestandnehmer " & BnData.Rows(i)("BnObjNr") & " / " &
                                                BnData.Rows(i)("BnBeNr") & " / " & BnData.Rows(i)("BnBnNr") & " Fortschritt: " & CStr(i + 1) _
                                                & "/" & BnData.Rows.Count
                        End If
                        ' Rounded percentage of rows done: with 3 rows, i = 0 gives 100/3*1 =
                        ' 33.33, shown as "33%", and i = 1 gives 66.67, shown as "67%".
                        dProduct = CInt(100 / BnData.Rows.Count * (i + 1))
                        lblStatus.Text = dProduct.ToString & "%"

                        VerarbFortschritt.PerformStep()
                        VerarbFortschritt.Refresh()
                        ' Lets the label and bar repaint and lets a click on the cancel button be
                        ' processed during the loop.
                        Application.DoEvents()

                        ' Zero-padded key for the report: ObjNr 12, BeNr 3 and BnNr 1 give "00012
                        ' / 0003 / 01".
                        Dim tmpOE_NrString As String = CInt(BnData.Rows(i)("BnObjNr")).ToString("D5") & " / " &
                                                    CInt(BnData.Rows(i)("BnBeNr")).ToString("D4") & " / " &
                                                    CInt(BnData.Rows(i)("BnBnNr")).ToString("D2")

                        If chkBnStamm.Checked = True Then
                            ' A tenant whose AdrNr is DBNull or 999999 goes down the "no address
                            ' yet" path below.
                            Dim Skip As Boolean = False
                            If IsDBNull(BnData.Rows(i)("AdrNr")) Then
                                Skip = True
                            Else
                                If BnData.Rows(i)("AdrNr") = 999999 Then
                                    Skip = True
                                End If
                            End If

                            If Skip = False Then
                                ' An inactive address skips the rest of this row, including its
                                ' shipping-address part and the cancel check.
                                If inaktiveAdressen.Contains(CInt(BnData.Rows(i)("AdrNr"))) Then
                                    Continue For
                                End If
                                ' An existing address is compared and possibly updated; only when
                                ' bWasEdited is True does the report get a line, marked as an
                                ' edit.
                                AdressenAktualisierer.AktualStammDaten(BnData.Rows(i)("AdrNr"),
                                                               BnData.Rows(i), hvwAktualisiereStamm.AdressenTyp.BN)
                                If AdressenAktualisierer.bWasEdited = True Then
                                    If IsNothing(ÜbergabeTabelle) = True Then
                                        BuildTabelle()
                                    End If
                                    TabelleFüllen(0, tmpOE_NrString, BnData.Rows(i)("BnName"), BnData.Rows(i)("AdrNr"), False)
                                End If
                            Else
                                ' A name containing "leer" (any letter case) gets no new address.
                                ' AdressNummer is set to 0, and that 0 is then written into AdrNr
                                ' and reported as an added row. Any other name is passed with -1,
                                ' which creates an address.
                                If LCase(BnData.Rows(i)("BnName").ToString).Contains("leer") Then
                                    AdressenAktualisierer.AdressNummer = 0
                                Else
                                    AdressenAktualisierer.AktualStammDaten(-1,
                                                               BnData.Rows(i), hvwAktualisiereStamm.AdressenTyp.BN)
                                End If

                                ' Writing the new number into the DataRow is what lets
                                ' BnCon.update store the link back in the tenant table.
                                BnData.Rows(i)("AdrNr") = AdressenAktualisierer.AdressNummer
                                If IsNothing(ÜbergabeTabelle) = True Then
                                    BuildTabelle()
                                End If
                                TabelleFüllen(0, tmpOE_NrString, BnData.Rows(i)("BnName"), AdressenAktualisierer.AdressNummer, True)
                            End If
                        End If

                        ' A tenant with no matching VersandAdressen row produces nothing here.
                        ' With a VersAdrNr, the existing shipping address is updated and reported
                        ' only if edited; without one, a new address is created and its number is
                        ' stored in VersAdrNr.
                        If chkVersand.Checked = True Then
                            If IsDBNull(BnData.Rows(i)("VersAdrNr")) = False Then
                                Dim VersandAdresse As DataRow = GetVersandAdrRow(BnData.Rows(i)("BnObjNr"),
                                                                                 BnData.Rows(i)("BnBeNr"), BnData.Rows(i)("BnBnNr"))
                                ' The inactive check runs after the lookup query, so the query is
                                ' made even for skipped addresses.
                                If inaktiveAdressen.Contains(CInt(BnData.Rows(i)("VersAdrNr"))) Then
                                    Continue For
                                End If

                                If IsNothing(VersandAdresse) = False Then
                                    AdressenAktualisierer.AddNewEditVersand(BnData.Rows(i)("VersAdrNr"), VersandAdresse)
                                    If AdressenAktualisierer.bWasEdited = True Then
                                        If IsNothing(ÜbergabeTabelle) = True Then
                                            BuildTabelle()
                                        End If
                                        TabelleFüllen(4, tmpOE_NrString, VersandAdresse("VersandName"),
                                                      BnData.Rows(i)("VersAdrNr"), False)
                                    End If
                                End If
                            Else
                                Dim VersandAdresse As DataRow = GetVersandAdrRow(BnData.Rows(i)("BnObjNr"),
                                                                                 BnData.Rows(i)("BnBeNr"), BnData.Rows(i)("BnBnNr"))

                                If IsNothing(VersandAdresse) = False Then
                                    AdressenAktualisierer.AddNewEditVersand(-1, VersandAdresse)
                                    BnData.Rows(i)("VersAdrNr") = AdressenAktualisierer.AdressNummer
                                    If IsNothing(ÜbergabeTabelle) = True Then
                                        BuildTabelle()
                                    End If
                                    TabelleFüllen(4, tmpOE_NrString, VersandAdresse("VersandName"),
                                                  AdressenAktualisierer.AdressNummer, True)
                                End If
                            End If
                        End If
                        ' On cancel, the rows changed so far are written back before
                        ' AbbruchMeldung runs; Exit Sub then also skips all later phases.
                        If bVerarbeitungAbbrechen = True Then
                            BnCon.update()
                            AbbruchMeldung()
                            Exit Sub
                        Else
                            Application.DoEvents()
                        End If
                    Next
                End If
                ' Reached also when BnSelect found no rows, in which case there is nothing changed
                ' to write.
                BnCon.update()
            End If

            iCounter = 1

            ' Unlike the tenant phase, this phase has no 999999 or "leer" handling: only a DBNull
            ' AdrNr leads to a new address.
            If chkDebKredStamm.Checked = True Then
                If DebKredSelect() = True Then
                    CreateProgBar(AdData.Rows.Count)

                    For i As Integer = 0 To AdData.Rows.Count - 1
                        lblProgress.Text = "Prüfe Debitoren/Kreditoren " & AdData.Rows(i)("AdNr") & " Fortschritt: " & CStr(i + 1) _
                                                & "/" & AdData.Rows.Count
                        lblProgress.Refresh()
                        dProduct = CInt(100 / AdData.Rows.Count * (i + 1))
                        VerarbFortschritt.PerformStep()
                        VerarbFortschritt.Refresh()
                        VerarbFortschritt.Update()
                        lblStatus.Text = dProduct.ToString & "%"
                        lblStatus.Refresh()
                        Application.DoEvents()

                        ' The debtor/creditor number is used unpadded as the report key.
                        Dim tmpOE_NrString As String = AdData.Rows(i)("AdNr")

                        ' Every AdArtCode other than 1, not only 2, is handled in the creditor
                        ' branch below.
                        If AdData.Rows(i)("AdArtCode") = 1 Then         '(es ist intern ein int.... 1 = Debitor ; 2 = Kreditor)
                            If IsDBNull(AdData.Rows(i)("AdrNr")) = False Then
                                If inaktiveAdressen.Contains(CInt(AdData.Rows(i)("AdrNr"))) Then
                                    Continue For
                                End If

                                AdressenAktualisierer.AktualStammDaten(AdData.Rows(i)("AdrNr"),
                                                               AdData.Rows(i), hvwAktualisiereStamm.AdressenTyp.Deb)
                                If AdressenAktualisierer.bWasEdited = True Then
                                    If IsNothing(ÜbergabeTabelle) = True Then
                                        BuildTabelle()
                                    End If
                                    ' Report kind 1 is debtor; the creditor branch uses kind 2, so
                                    ' GetStammId prints "D" or "K".
                                    TabelleFüllen(1, tmpOE_NrString, AdData.Rows(i)("AdName"),
                                                  AdData.Rows(i)("AdrNr"), False)
                                End If
                            Else
                                AdressenAktualisierer.AktualStammDaten(-1,
                                                               AdData.Rows(i), hvwAktualisiereStamm.AdressenTyp.Deb)
                                AdData.Rows(i)("AdrNr") = AdressenAktualisierer.AdressNummer

                                If IsNothing(ÜbergabeTabelle) = True Then
                                    BuildTabelle()
                                End If
                                TabelleFüllen(1, tmpOE_NrString, AdData.Rows(i)("AdName"),
                                                  AdressenAktualisierer.AdressNummer, True)
                            End If
                        Else                                            '(es ist intern ein int.... 1 = Debitor ; 2 = Kreditor)
                            If IsDBNull(AdData.Rows(i)("AdrNr")) = False Then
                                If inaktiveAdressen.Contains(CInt(AdData.Rows(i)("AdrNr"))) Then
                                    Continue For
                                End If

                                AdressenAktualisierer.AktualStammDaten(AdData.Rows(i)("AdrNr"),
                                                               AdData.Rows(i), hvwAktualisiereStamm.AdressenTyp.Kred)
                                If AdressenAktualisierer.bWasEdited = True Then
                                    If IsNothing(ÜbergabeTabelle) = True Then
                                        BuildTabelle()
                                    End If
                                    TabelleFüllen(2, tmpOE_NrString, AdData.Rows(i)("AdName"),
                                                              AdData.Rows(i)("AdrNr"), False)
                                End If
                            Else
                                AdressenAktualisierer.AktualStammDaten(-1,
                                                               AdData.Rows(i), hvwAktualisiereStamm.AdressenTyp.Kred)
                                AdData.Rows(i)("AdrNr") = AdressenAktualisierer.AdressNummer

                                If IsNothing(ÜbergabeTabelle) = True Then
                                    BuildTabelle()
                                End If
                                TabelleFüllen(2, tmpOE_NrString, AdData.Rows(i)("AdName"),
                                                        AdressenAktualisierer.AdressNummer, True)
                            End If
                        End If

                        ' Same cancel handling as the tenant phase: save this phase's rows,
                        ' report, then stop.
                        If bVerarbeitungAbbrechen = True Then
                            AdCon.update()
                            AbbruchMeldung()
                            Exit Sub
                        Else
                            Application.DoEvents()
                        End If
                    Next
                End If
                AdCon.update()
            End If

            iCounter = 1

            ' House owners follow the same pattern as debtors: skip inactive, compare existing,
            ' create on DBNull.
            If chkHeStamm.Checked = True Then
                If HeSelect() = True Then
                    CreateProgBar(HeData.Rows.Count)

                    For i As Integer = 0 To HeData.Rows.Count - 1
                        lblProgress.Text = "Prüfe Hauseigentümer " & HeData.Rows(i)("HeObjNr") &
                                                HeData.Rows(i)("HeHeNr") & " Fortschritt: " & CStr(i + 1) _
                                                & "/" & HeData.Rows.Count
                        lblProgress.Refresh()
                        dProduct = CInt(100 / HeData.Rows.Count * (i + 1))
                        VerarbFortschritt.PerformStep()
                        VerarbFortschritt.Refresh()
                        VerarbFortschritt.Update()
                        lblStatus.Text = dProduct.ToString & "%"
                        lblStatus.Refresh()
                        Application.DoEvents()

                        ' Report key for house owners: ObjNr 7 and HeNr 2 give "00007 / 02".
                        Dim tmpOE_NrString As String = CInt(HeData.Rows(i)("HeObjNr")).ToString("D5") & " / " &
                                                        CInt(HeData.Rows(i)("HeHeNr")).ToString("D2")
                        If IsDBNull(HeData.Rows(i)("AdrNr")) = False Then
                            If inaktiveAdressen.Contains(CInt(HeData.Rows(i)("AdrNr"))) Then
                                Continue For
                            End If

                            AdressenAktualisierer.AktualStammDaten(HeData.Rows(i)("AdrNr"),
                                                               HeData.Rows(i), hvwAktualisiereStamm.AdressenTyp.HE)
                            If AdressenAktualisierer.bWasEdited = True Then
                                If IsNothing(ÜbergabeTabelle) = True Then
                                    BuildTabelle()
                                End If
                                TabelleFüllen(3, tmpOE_NrString, HeData.Rows(i)("HeName"),
                                              HeData.Rows(i)("AdrNr"), False)
                            End If
                        Else
                            AdressenAktualisierer.AktualStammDaten(-1,
                                                               HeData.Rows(i), hvwAktualisiereStamm.AdressenTyp.HE)
                            HeData.Rows(i)("AdrNr") = AdressenAktualisierer.AdressNummer

                            If IsNothing(ÜbergabeTabelle) = True Then
                                BuildTabelle()
                            End If
                            TabelleFüllen(3, tmpOE_NrString, HeData.Rows(i)("HeName"),
                                              AdressenAktualisierer.AdressNummer, True)
                        End If

                        ' Markierung für weiteres einbuchen in HVWin...  ist hier nicht zu wissen, ob die Mail auch gesendet werden soll....   
                        If HeData.Rows(i).IsNull("HeEmailVersandJN") = True Then
                            ' Every processed house-owner row with a NULL e-mail flag gets 0,
                            ' whether or not its address changed; HeCon.update stores it. Rows
                            ' skipped as inactive are not touched.
                            HeData.Rows(i)("HeEmailVersandJN") = 0
                        End If

                        If bVerarbeitungAbbrechen = True Then
                            HeCon.update()
                            AbbruchMeldung()
                            Exit Sub
                        Else
                            Application.DoEvents()
                        End If
                    Next
                End If
                HeCon.update()
            End If

            ' Both counters come from the helper and cover all phases of this run. Printing
            ' happens only when something changed and printing is ticked; the closing summary text
            ' is set after printing returns.
            If AdressenAktualisierer.CountNeue = 0 And AdressenAktualisierer.CountEdits = 0 Then
                lblProgress.Text = "Verarbeitung abgeschlossen - Es wurden keine Unterschiede festgestellt."
                Info.NotifyService.ShowBalloonTip(5000, "Keine Unterschiede", "Alle Adressen sind korrekt synchronisiert.", ToolTipIcon.Info)
            Else
                If chkListeDrucken.Checked = True Then
                    lblProgress.Text = "Verarbeitung abgeschlossen - Druck wird vorbereitet."
                    DruckVerarbeitung()
                End If
                lblProgress.Text = "Verarbeitung abgeschlossen - Es wurden " &
                    AdressenAktualisierer.CountNeue.ToString & " Adressen angelegt und " &
                    AdressenAktualisierer.CountEdits.ToString & " bearbeitet."
            End If

            ' Closing and releasing the helper and the report table here means the next OK click
            ' starts with fresh counters and an empty report.
            AdressenAktualisierer.CloseDatabase()
            AdressenAktualisierer = Nothing
            ÜbergabeTabelle = Nothing

        Catch ex As Exception
            ' On any error the message goes through the shared error handler and the helper is
            ' closed. The DataTable of the phase that failed is not written back, because its
            ' update call is not reached.
            err.ProgrammName = err.DllName & ", in AktualisiereAdressen"
            err.VbStandardFehler(ex)
            AdressenAktualisierer.CloseDatabase()
            AdressenAktualisierer = Nothing
            ÜbergabeTabelle = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only a Yes answer sets the flag. The running loop notices it at the end of its current row,
    ''' when it next checks, so the cancel takes effect after that row and not at once.
    ''' </summary>
    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As EventArgs)
        Dim AntwortAbbruch As MsgBoxResult = MsgBox("Verarbeitung ist noch nicht abgeschlossen!" & vbCrLf &
                                                    "Wollen Sie wirklich abbrechen dann bestätigen Sie mit JA",
                                                    MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question,
                                                    "Abbrechen?")
        If AntwortAbbruch = MsgBoxResult.No Then
            Exit Sub
        End If
        bVerarbeitungAbbrechen = True
    End Sub

    ''' <summary>
    ''' Called from inside a phase loop after that phase's update. It reports how much was done,
    ''' offers printing only when changes exist and printing is ticked, then closes the helper and
    ''' resets the bar, the status text and the flag for the next run.
    ''' </summary>
    Private Sub AbbruchMeldung()
        Info.NotifyService.ShowBalloonTip(5000, "Abbruch", "Verarbeitung vom Benutzer abgebrochen.", ToolTipIcon.Info)
        lblProgress.Text = "Verarbeitung wurde vom Benutzer abgebrochen."
        If AdressenAktualisierer.CountNeue = 0 And AdressenAktualisierer.CountEdits = 0 Then
            lblProgress.Text = "Verarbeitung abgebrochen - Bis zum Zeitpunkt des Abbruchs wurden keine Unterschiede festgestellt."
        Else
            If chkListeDrucken.Checked = True Then
                Dim AntwortDrucken As MsgBoxResult = MsgBox("Sie habe die Verarbeitung vorzeitig beendet. Wollen Sie die Auswertung bis zum Zeitpunkt des Abbruchs ausdrucken",
                                                            MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question,
                                                            "Drucken?")
                If AntwortDrucken = vbYes Then
                    lblProgress.Text = "Verarbeitung abgebrochen - Druck wird vorbereitet."
                    DruckVerarbeitung()
                End If
            End If

            lblProgress.Text = "Verarbeitung abgebrochen - Bis zum Zeitpunkt des Abbruchs wurden " & AdressenAktualisierer.CountNeue.ToString &
                            " Adresse(n) angelegt und " & AdressenAktualisierer.CountEdits.ToString & " bearbeitet."
        End If

        AdressenAktualisierer.CloseDatabase()
        AdressenAktualisierer = Nothing
        ÜbergabeTabelle = Nothing
        ' The bar always exists here, because the flag is only checked inside loops that run after
        ' CreateProgBar.
        VerarbFortschritt.Value = 0
        lblStatus.Text = ""
        bVerarbeitungAbbrechen = False

    End Sub

    ''' <summary>
    ''' Uses its own short-lived connection, which is disposed at the end of the Using block, and
    ''' only touches BnName of BestandnehmerDaten.
    ''' </summary>
    Private Sub KorrigiereDbNullNamen()
        ' erstmal einen NULL-Namen in "" korrigieren...  
        Using db As New hvwDBConNET
            db.pfad = Info.HvDbPfadMand
            Dim DbQuery As String = "UPDATE BestandnehmerDaten" _
                                            & " SET BnName = '' WHERE BnName IS NULL;"
            db.abfrageAusführen(DbQuery)
        End Using
    End Sub

    ''' <summary>
    ''' Blanks NULLs in fieldName and in its numbered variants fieldName2 up to fieldName plus
    ''' anzahl. For example, ("T", "Name", 3) updates Name, Name2 and Name3, while an anzahl below 2
    ''' updates only the base field. A failing statement stops the remaining ones and is reported
    ''' through err.
    ''' </summary>
    Private Sub RunTheUpdateQuery(tableName As String, fieldName As String, anzahl As Integer, dbCon As hvwDBConNET)
        ' erstmal einen NULL-Namen in "" korrigieren...  
        ' anzahl ist die Anzahl der mal index von 1 auf der MDB + 1
        Try
            Dim DbQuery As String = "UPDATE " & tableName & " SET " & fieldName & " = '' WHERE " & fieldName & " IS NULL;"
            dbCon.abfrageAusführen(DbQuery)
            For i As Integer = 2 To anzahl
                DbQuery = "UPDATE " & tableName & " SET " & fieldName & CStr(i) & " = '' WHERE " & fieldName & CStr(i) & " IS NULL;"
                dbCon.abfrageAusführen(DbQuery)
            Next
        Catch ex As Exception
            err.ProgrammName = err.DllName & ", in RunTheUpdateQuery"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads all tenants, sorted by object, unit and tenant number, which is the order the report
    ''' lines appear in; returns True only when at least one row exists.
    ''' </summary>
    Private Function BnSelect() As Boolean
        BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" _
                                        & " ORDER BY BnObjNr, BnBeNr, BnBnNr")
        If BnData.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sorting by AdArtCode first groups the debtor rows (code 1) before the others, so the report
    ''' lists them in that order.
    ''' </summary>
    Private Function DebKredSelect() As Boolean
        AdData = AdCon.abfrageAusführen("SELECT * FROM AdDaten" _
                                        & " ORDER BY AdArtCode, AdNr")
        If AdData.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sorted by object and house-owner number; returns True only when at least one row exists.
    ''' </summary>
    Private Function HeSelect() As Boolean
        HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten" _
                                        & " ORDER BY HeObjNr, HeHeNr")
        If HeData.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs one query per tenant row and returns only the first matching shipping address, or
    ''' Nothing when there is none.
    ''' </summary>
    Private Function GetVersandAdrRow(ObjNr As Integer, BeNr As Integer, BnNr As Integer) As DataRow
        VersData = VersCon.abfrageAusführen("SELECT * FROM VersandAdressen" _
                                        & " WHERE VersandObjNr = " & ObjNr & " AND VersandBeNr = " & BeNr _
                                        & " AND VersandBnNr = " & BnNr)
        If VersData.Rows.Count > 0 Then
            Return VersData.Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The designer checkbox is only visible, and ticked by default, for user number 0, so other
    ''' users always go to DruckeAuswertung.
    ''' </summary>
    Private Sub DruckVerarbeitung()
        If chkDesigner.Checked = False Then
            DruckeAuswertung()
        Else
            DesignerModeDruck()
        End If
    End Sub

    ''' <summary>
    ''' The columns are added without a data type and hold the values as text; the table name
    ''' matches the data source name used in SetDataBinding.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = New DataTable
        ÜbergabeTabelle.TableName = "AdressenAuswertung"
        ÜbergabeTabelle.Columns.Add("StammID")
        ÜbergabeTabelle.Columns.Add("StammNummer")
        ÜbergabeTabelle.Columns.Add("AdressName")
        ÜbergabeTabelle.Columns.Add("AdressNummer")
        ÜbergabeTabelle.Columns.Add("AddOrEditKz")
    End Sub

    ''' <summary>
    ''' Appends one report line. Callers create the table with BuildTabelle first, because it is
    ''' Nothing until then. AddOrEditKz is 1 for a newly created address and 0 for an edited one.
    ''' </summary>
    Private Sub TabelleFüllen(StammArt As Integer, StammNummer As String,
                              AdressName As String, AdressNr As Integer, AddOrEdit As Boolean)
        Dim zeile As DataRow = ÜbergabeTabelle.NewRow

        zeile("StammID") = GetStammId(StammArt)
        zeile("StammNummer") = StammNummer
        zeile("AdressName") = AdressName
        zeile("AdressNummer") = AdressNr
        If AddOrEdit = True Then
            zeile("AddOrEditKz") = 1
        Else
            zeile("AddOrEditKz") = 0
        End If

        ÜbergabeTabelle.Rows.Add(zeile)
    End Sub

    ''' <summary>
    ''' Maps the report kind used by the callers to a letter: 0 tenant "B", 1 debtor "D", 2 creditor
    ''' "K", 3 house owner "H", 4 shipping "V"; any other value gives "ERROR".
    ''' </summary>
    Private Function GetStammId(StammArt As Integer) As String
        Select Case StammArt
            Case 0
                Return "B"
            Case 1
                Return "D"
            Case 2
                Return "K"
            Case 3
                Return "H"
            Case 4
                Return "V"
            Case Else
                Return "ERROR"
        End Select
    End Function

    '=========================
    ' Drucken der Auswertung
    '=========================

    Private Sub DruckeAuswertung()
        ' Prints the report table without asking for a project file or print options, then opens
        ' the print dialog. Only ListLabelException is handled here; other exceptions reach the
        ' Catch in AktualisiereAdressen, which is on the call path both after a normal run and
        ' from AbbruchMeldung.
        Try
            ' An empty table gives a balloon message and no printing.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()
            lblProgress.Text = "Übergabe Datensätze an Druckmodul..."
            Application.DoEvents()

            ' The data source name must match the one the project file expects; both printing and
            ' designer mode use "AdressenAuswertung".
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "AdressenAuswertung")
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Druckvorlage laden..."
            Application.DoEvents()
            ' Printing and designer mode share the same project file below the template path.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\AdressenSync.lst"
            progBar.PerformStep()
            Application.DoEvents()

            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal '  Default...
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False 'Deaktiviert die Anzeige des Optionen - Fensters vor der Ausgabe

            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            ' The report engine settings above live on the shared Info.ListLabel, so the dialog is
            ' initialised with Info and printing happens from that modal dialog.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmKautionsdatenListe, in Druck_Starten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the report designer on the same data and project file instead of printing. Combining
    ''' FileAlsoNew with List lets the designer work on a project file that does not exist yet.
    ''' </summary>
    Private Sub DesignerModeDruck()
        Try
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "AdressenAuswertung")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\AdressenSync.lst"

            Application.DoEvents()
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            Application.DoEvents()
            Try
                ' An ObjectDisposedException from the designer is caught and ignored, so the
                ' method returns normally; a ListLabelException is shown in a message box instead
                ' of going through err.
                Info.ListLabel.Design()

            Catch ex2 As ObjectDisposedException
            End Try
        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class
