' Prepares the direct-booking form when it loads. For the debugger or user 0 it enlarges the form
' and shows extra controls, and for some sessions it adds an idle handler, a message filter and a
' one-second timer. It then builds the five-item menu bar with its click handlers, opens the
' databases, sets a default booking date, clears the totals and loads the booking tables and the
' object list. Order matters: DatenbankenPfade must create dbMandant and dbTmpSpace before any
' mandant query or work-table step. Finally all controls are disabled if any direct-booking right
' is KeinZugriff.
Imports quariRa.funktionen

Partial Public Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    ''' <summary>
    ''' Enter saves a single booking only while the first menu item ("Einzelbuchung speichern") is
    ''' selected. Any other key, or any other selected item, leaves the event unhandled.
    ''' </summary>
    Private Sub frmDirektbuchen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If MenuBar.Items(0).Selected = True Then
            If e.KeyChar = ChrW(Keys.Return) Then
                EinzelbuchungSpeichern()
            End If
        Else
            Exit Sub
        End If
    End Sub

    Private Sub frmDirektbuchen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set first so every error reported through err in this form carries this module name.
        err.DllName = "prileVex"
        ' Both conditions are always evaluated. When either holds, the form grows to 1100 pixels
        ' so the result and status labels fit. Each of the three count combos gets "Random"
        ' followed by 1 to 9 and starts on "Random" (index 0).
        If System.Diagnostics.Debugger.IsAttached = True Or Info.UserNr = 0 Then
            Me.Height = 1100
            lblErgebnisseDelRows.Height = 405
            lblErgebnisseAutoGen.Height = 200
            lblErgebnisseAutoGen.Width = 503
            lblErgebnisseAutoGen.Location = New Point(9, 839)
            lblStatus.Height = 65
            lblStatus.Width = 503
            lblStatus.Location = New Point(9, 761)
            cmbAnzBuchungskreise.Items.AddRange(New String() {"Random", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
            cmbAnzEinzelBUs.Items.AddRange(New String() {"Random", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
            cmbAnzZuLöschenderProKreis.Items.AddRange(New String() {"Random", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
            Me.cmbAnzBuchungskreise.SelectedIndex = 0
            Me.cmbAnzEinzelBUs.SelectedIndex = 0
            Me.cmbAnzZuLöschenderProKreis.SelectedIndex = 0

            lblHeader1.Visible = True
            lblHeader2.Visible = True
            lblHeader3.Visible = True
            Button1.Visible = True
            chkSilentModeAutoGen.Visible = True
            cmbAnzBuchungskreise.Visible = True
            cmbAnzEinzelBUs.Visible = True
            cmbAnzZuLöschenderProKreis.Visible = True
        End If
        Try   ' Auto-Gen-Timer und TimerFunktion
            ' The idle handler, message filter and timer are registered only under these
            ' conditions. In every other session, Timer_Exipred never runs.
            If System.Diagnostics.Debugger.IsAttached = True Or Info.LizenzNummer = 2127 Or Info.UserNr = 0 Then
                AddHandler Application.Idle, AddressOf Application_OnIdle
                ' Passing Me works because the form implements IMessageFilter, so it sees
                ' application messages before they are dispatched.
                Application.AddMessageFilter(Me)
                _timer = New System.Windows.Forms.Timer
                ' Adds the event and the event handler for the method that will process the timer event to the timer.
                AddHandler Me._timer.Tick, AddressOf Timer_Exipred
                ' The interval is in milliseconds, so 1000 gives one tick per second.
                _timer.Interval = 1000      ' 1 sec
                Me._timer.Start()
            End If
            Me.ToolBar.Visible = False
            setMenu(False)
            addMenuBarItem("mnuEinzelbuchungSpeichern", "Einzelbuchung speichern", "Speichern")
            addMenuBarItem("mnuBuchungskreisAbschließen", "Buchungskreis abschließen", "Ok")
            addMenuBarItem("mnuJournalDrucken", "Journal drucken", "Drucken")
            addMenuBarItem("mnuBuchungLöschen", "Buchung löschen", "Löschen")
            addMenuBarItem("mnuBuchungCancelEdit", "Bearbeiten abbrechen", "Abbrechen")

            grdErfassteBuchungen.AutoGenerateColumns = False
            ' Objektnummernlängen einstellen ...
            inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            inpGegObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            ' DB-Pfad einstellen:
            DatenbankenPfade()

            Adresse = New hvwAdressStamm.hvwAdressObjekt(Info)

            ' The enum value is used directly as the combo index, so the combo items must keep the
            ' enum's order.
            cmbBuchArt.SelectedIndex = EinzelBuchungsArtInComboBox.SachkontoEinzel
            cmbGegBuchArt.SelectedIndex = 0

            ' The date keeps today's day and month but takes the booking year. If that combination
            ' is not a valid date, the first of the month is used instead. For example, the 29th
            ' of February in a non-leap booking year becomes the 1st of February.
            If Info.Buchungsjahr = Today.Year Then
                Me.inpDatum.Text = Today.ToShortDateString
            Else
                If IsDate(Today.Day.ToString("D2") & "." & Today.Month.ToString("D2") & "." & Info.Buchungsjahr) Then
                    Me.inpDatum.Text = CDate(Today.Day.ToString("D2") & "." & Today.Month.ToString("D2") & "." & Info.Buchungsjahr)
                Else
                    Me.inpDatum.Text = CDate("01" & "." & Today.Month.ToString("D2") & "." & Info.Buchungsjahr)
                End If
            End If
            inpDatum.BuJahr = Info.Buchungsjahr
            lblJournalNr.Text = ""
            lblBuchungsjahr.Text = Info.Buchungsjahr
            lblNochZuVerbuchen.Text = Format(0, "0.00")
            lblGegenBuchung.Text = Format(0, "0.00")
            lblSummeBuchungen.Text = Format(0, "0.00")
            lblObjBezeichnung.Text = ""
            lblKontoBezeichnung.Text = ""
            lblEinzelKontoBezeichnung.Text = ""
            lblEinzelObjBezeichnung.Text = ""
            lblVermieter.Text = ""

            ' Resets the flag so a new journal number can be taken for the first booking circle of
            ' this session.
            JournalNrBereitsEntnommen = False
            MaData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten")
            AESelect_NEU()
            If KtnSaldenAnzeigen = True Then
                Me.grpSalden.Visible = True
            Else
                Me.grpSalden.Visible = False
            End If
            If Info.Paket = 2 Or Info.MandantNummer = 98 Then
                RwVerarb = True
            Else
                RwVerarb = False
            End If
            LadeBuchungstabellen()
            KkData = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Info.Buchungsjahr)
            ' The key on KontoNr allows lookups by account number with Rows.Find. It fails if the
            ' year's rows contain a duplicate KontoNr.
            KkData.PrimaryKey = New DataColumn() {KkData.Columns("KontoNr")}

            ' These counters, sums and journal placement numbers start at zero on every load. The
            ' labels above are set again in the "0,00" form.
            BuZähler = 0
            BuZählerInnerhalbBuKreis = 0
            Me.lblAnzahlBuchungen.Text = BuZähler
            AbstGegBu = 0
            Me.lblGegenBuchung.Text = "0,00"
            Me.lblSummeBuchungen.Text = "0,00"
            Me.lblNochZuVerbuchen.Text = "0,00"
            JournalPlazierungNr = 0
            SB_JournalPlazierungNr = 0
            BuchungsArt = "O"
            Me.lblGegKtoSaldo.Text = Nothing
            Me.lblKtoSaldo.Text = Nothing
            Me.lblBetragNetto.Text = Nothing
            Me.lblBetragUst.Text = Nothing

            ' A failed work-table setup stops loading only when a debugger is attached. Otherwise
            ' loading continues without the table.
            If WorktabelleErstellen() = False Then
                If System.Diagnostics.Debugger.IsAttached = True Then Throw New System.Exception("Work-Table (TmpSpace) konnte nicht erstellt werden !!!")
            End If

            If Überweis = True Then
                UeData = dbMandant.GetDatenAsDataTable("SELECT * FROM Überweisungen WHERE UeAktivKz = 999 ORDER BY UeNr")
            End If

            ' The item indexes 0 to 4 rely on the order of the addMenuBarItem calls above.
            ' Reordering those calls changes which action each item triggers.
            AddHandler MenuBar.Items(0).Click, Sub() EinzelbuchungSpeichern()
            AddHandler MenuBar.Items(1).Click, Sub() BuchungskreisAbschließen()
            AddHandler MenuBar.Items(2).Click, Sub() JournalDrucken()
            AddHandler MenuBar.Items(3).Click, Sub() BuchungEntfernen()
            AddHandler MenuBar.Items(4).Click, Sub() CancelBuchungsEdit()
            ShowEditMode()
            LadeObjektListe()

            Try
                ' Any exception here is swallowed, so the rest of the load still runs.
                If Info.LizenzNummer = 2113 Then
                    MenuBar.Items(3).Enabled = False
                End If
            Catch ex As Exception

            End Try

            ' If even one of the five direct-booking rights is KeinZugriff, every top-level
            ' control is disabled, and with it everything it contains.
            If Info.Zugriffsrecht.HeDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Or
               Info.Zugriffsrecht.BeBnDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Or
               Info.Zugriffsrecht.DebDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Or
               Info.Zugriffsrecht.KredDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Or
               Info.Zugriffsrecht.ObjDirektbuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
                For Each ctrl As Control In MyBase.Controls
                    ctrl.Enabled = False
                Next
            End If
            Me.MenuBar.TabIndex = 26
            ' Input starts in the date field.
            Me.inpDatum.Focus()

        Catch ex As Exception
            ' Any failure in the load steps is reported under this program name, and the form
            ' stays open in whatever state it reached.
            err.ProgrammName = "frmDirektbuchen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the mandant database, creates the work database for this form, and keeps its path in
    ''' WorkDbPfad. It then passes both paths and the form name to DbModelller.EinmaligErzeugen.
    ''' </summary>
    Private Sub DatenbankenPfade()
        ' MandDB:
        dbMandant = New hvwDbAccessor.DbAccessor(Info.HvDbPfadMand, False, Me.err)
        ' WorkDB:
        Dim WrkDirBuch As String = funktionen.WorkDBanlegen("WrkDirBuch", Info, True)
        dbTmpSpace = New hvwDbAccessor.DbAccessor(WrkDirBuch, False, Me.err)
        WorkDbPfad = WrkDirBuch
        DbModelller.EinmaligErzeugen(Info.HvDbPfadMand, WrkDirBuch, Me.Name)
    End Sub

End Class
