' Holds the object master form's database containers and state fields, and runs its load sequence,
' access-right locking, connection setup, connection closing and removal of data bindings. On
' load, DatenbankVerbindungAufbauen first gives every container its database path. The form then
' reads mandator, object, bank code, property manager and tax office data, binds the controls and
' finally attaches the grid change handlers. WechselSperre is True for the whole load and is reset
' both at its end and in its error path. DataBindingEntfernen undoes the binding step by clearing
' bindings and detaching the save handlers, so the controls can be bound again without duplicate
' handlers.
Imports System.Data.SqlClient
Imports hvwDBCon
Imports hvwAllgError
Imports quariRa
Imports InputFeld
Imports hvwAuswahlhilfen
Imports hvwAdressStamm
Imports brariTo
Imports hvwHeStamm
Imports renvaZo
Imports GlobaleProperties

Partial Public Class frmObjStamm
   Inherits hvwStandardForm

#Region "Container für die Datenbankverbindungen"

   ''' <summary>
   ''' Each container receives its database path only in DatenbankVerbindungAufbauen and is closed
   ''' in DatenbankenSchließen, so none of them may be queried before Load has run that step.
   ''' </summary>
   Private OoCon As New hvwDBConNET
   Private OoFreiCon As New hvwDBConNET 'Container für die Verwendung der ObjektWhere-Klausel, zur Ermittlung freier Objekt-Nummern
   Private OoCopyCon As New hvwDBConNET 'Container für den Objekt-Kopiervorgang
   Private BeCon As New hvwDBConNET 'Anforderung von Beteiligtennummern und -daten
   Private MandCon As New hvwDBConNET

   ''' <summary>
   ''' BICCon, BlzCon, FaCon, KatCon and HZFirmenCon point to the general database (HvDbPfadAllg);
   ''' the other containers point to the mandator database.
   ''' </summary>
   Private BICCon As New hvwDBConNET
   Private BlzCon As New hvwDBConNET
   Private HeCon As New hvwDBConNET 'Anforderung von Hausverwaltungsnummer und -daten
   Private FaCon As New hvwDBConNET
   Private BeSchlChkCon As New hvwDBConNET
   Private BeSchlCon As New hvwDBConNET
   Private KatCon As New hvwDBConNET
   Private VorschrChkCon As New hvwDBConNET
   Private KkCon As New hvwDBConNET ' Konto-Container
   Private OkCon As New hvwDBConNET ' Objekt-Konto-Container
   Private BkKontenCon As New hvwDBConNET ' BankKonto-Container
   Private ObjSchlCon As New hvwDBConNET 'Objektschlüssel-Container
   Private ObjUpdateSchlCon As New hvwDBConNET 'Objektschlüssel zum Updatemodus Container
   Private ObjSchlCheckCon As New hvwDBConNET 'Objektschlüssel zur Überprüfung schon vorhandener Schlüssel
   Private AllgSchlCon As New hvwDBConNET
   Private OpCon As New hvwDBConNET ' Objekt-Postenhaltung-Container
   Private PostenCon As New hvwDBConNET ' Posten-Container (Hauptposten und Nebenposten)
   Private VorschrCon As New hvwDBConNET 'Neuer Vorschreibcontainer
   Private SubVorschrCon As New hvwDBConNET 'Subvorschreibcontainer
   Private SubBnCon As New hvwDBConNET 'BN-Subvorschreibcontainer
   Private BnEinzugCheckCon As New hvwDBConNET 'Bank-Einzugscheck-Container
   Private SchlCon As New hvwDBConNET 'allg. Schlüssel-Container
   Private ObjHZLiefCon As New hvwDBConNET 'Objekt heizlieferanten-Container
   Private HZFirmenCon As New hvwDBConNET 'Heizlieferanten-Firmen-Container
   Private gridTable As New DataTable
   Private WrkErstellen As New hvwDBConNET
   Private OoRefreshCon As New hvwDBConNET
   Private BeSchlNeuKalkCon As New hvwDBConNET
   Private bSchlWurdeKalk As Boolean = False
   Private aeKalk As Boolean = False
   Private PoCon As New hvwDBConNET
   Private HonorarCon As New hvwDBConNET

#End Region

   Private hvwMsg As New sylavoMessageBox

   Private frmAuswahlHilfeObj As New frmObjekte
   Private BLZAuswahlHilfe As New frmBankleitzahlen
   Private DataPosition As Integer = 0
   ''' <summary>
   ''' VB array bounds are inclusive, so this holds 31 factors with indices 0 to 30.
   ''' </summary>
   Private TabObjFaktor(30) As Double
   Private RollungJa As Boolean = False
   ''' <summary>
   ''' Load sets this to True while it initialises and resets it to False at its end or in its Catch
   ''' block, so the lock cannot stay set after a failed load.
   ''' </summary>
   Private WechselSperre As Boolean = False

   Private bNeuKalkulation As Boolean = False

   ''' <summary>
   ''' These fields, OkPosArtIndex included, all start at -1, before any value has been recorded in
   ''' them.
   ''' </summary>
   Private AltObjTypus As Integer = -1
   Private AltVorAnmeld As Integer = -1
   Private AltSachbezMwProzSelIndex As Integer = -1
   Private AltDruckAusw As Integer = -1
   Private AltBkHonorar As Integer = -1
   Private AltHeHonorar As Integer = -1
   Private AltObjMonUebKz As Integer = -1
   Private OkPosArtIndex As Integer = -1
   Private bInGridAufbau As Boolean = False
   Private KtoNummerAuwswahl As String = String.Empty
   Private bHas100ÜK As Boolean = False
   Private bStopSlNeuKalk As Boolean = False
   Private DataPositionHonorare As Integer = 0
   ''' <summary>
   ''' Load resets this to alleAnzeigen right before ObjekteSelect, whatever value it held before.
   ''' </summary>
   Private currentInaktAnzeige As InaktiveAnzeige = InaktiveAnzeige.alleAnzeigen
   Private wurdeNeuerHonorarDsAngelegt As Boolean = False
   Private bEditMode As Boolean = False

   Public Sub New()

      ' Dieser Aufruf ist für den Designer erforderlich.
      InitializeComponent()

      ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

   End Sub

   ''' <summary>
   ''' Each assignment, even of the same value, calls HonorarTypAnzeige, so setting the type also
   ''' refreshes its display.
   ''' </summary>
   Public Property BkHonorarTyp As HonorarTyp
      Get
         Return _bkHonorarTyp
      End Get
      Set(ByVal value As HonorarTyp)
         _bkHonorarTyp = value
         HonorarTypAnzeige()
      End Set
   End Property

   ''' <summary>
   ''' Works like BkHonorarTyp: every set stores the value and then redraws the honorarium type
   ''' display.
   ''' </summary>
   Public Property HeHonorarTyp As HonorarTyp
      Get
         Return _heHonorarTyp
      End Get
      Set(ByVal value As HonorarTyp)
         _heHonorarTyp = value
         HonorarTypAnzeige()
      End Set
   End Property

#Region "init"
   ''' <summary>
   ''' Passes the info object to the base class and stores it in Info; the load reads access rights
   ''' and database paths from Info, so init must run before the form loads. DllName tags error
   ''' reports from this form with this library's name.
   ''' </summary>
   Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
      MyBase.init(nf)
      Info = nf
      err.DllName = "belbeLio"
   End Sub
#End Region

#Region "Form Events"

   ''' <summary>
   ''' Raises bNoAutoRefresh as soon as closing starts, before the form is hidden.
   ''' </summary>
   Private Sub frmObjStamm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      bNoAutoRefresh = True
   End Sub

   Private Sub frmObjStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
      ' The test button and the position switch are visible only while a debugger is attached.
      Button1.Visible = Debugger.IsAttached
      tsSlPosWechsel.Visible = Debugger.IsAttached

      ' The access right is stored before the visibility check, so it is set even when the rest of
      ' the load is skipped.
      userRechteAufsForm = Info.Zugriffsrecht.ObjStamm
      ' A form loaded while hidden exits here: no connection paths are set, no data is read and no
      ' grid handlers are attached.
      If Not Visible Then Exit Sub

      Try
         SelObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
         inpObjSammelObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
         inpObjHeObjNr.MaxWert = HvwProperties.hvwProperties.MaxObjNrLength
         WechselSperre = True
         ' With AutoGenerateColumns off, binding shows only the columns defined in the designer,
         ' not one per table column.
         grdBkKonten.AutoGenerateColumns = False
         grdObjSchlDaten.AutoGenerateColumns = False
         grdObjVorschr.AutoGenerateColumns = False

         ' This must come before the Select calls below, because they query through containers
         ' that need their paths.
         DatenbankVerbindungAufbauen()

         SetToolstrip("1,2,9,10,11,", "1,9,10,11,")

         ' Toolbar items are addressed by fixed index, so reordering the toolbar changes which
         ' buttons these lines affect; the document and appointment buttons are enabled only when
         ' the matching right equals 0.
         ToolBar.Items(14).Visible = True
         ToolBar.Items(14).Enabled = Info.Zugriffsrecht.DokuVerwaltung = 0

         ToolBar.Items(15).Visible = True
         ToolBar.Items(15).Enabled = True

         ToolBar.Items(17).Visible = True
         ToolBar.Items(17).Enabled = True

         ToolBar.Items(19).Visible = True
         ToolBar.Items(19).Enabled = Info.Zugriffsrecht.TerminVerwaltung = 0

         tscmdNeu.ToolTipText = "Objekt Neuanlage"
         tsMoveFirstDS.ToolTipText = "Zum ersten Objekt springen"
         tsMovePrevDS.ToolTipText = "Zum vorherigen Objekt springen"
         tsMoveNextDS.ToolTipText = "Zum nächsten Objekt springen"
         tsMoveLastDS.ToolTipText = "Zum letzten Objekt springen"

         MenuBar.Visible = False

         'Werte aus DB holen
         MandSelect()
         ' The data is read in this order before DataBindingSetzen, which binds the controls to
         ' the loaded tables.
         currentInaktAnzeige = InaktiveAnzeige.alleAnzeigen
         ObjekteSelect()
         BlzSelect()
         HeSelect()
         FaSelect()
         Adresse = New hvwAdressObjekt(Info)

         'RadioBtnTags setzen
         SetRadioBtnsTags()

         ' Binding starts on the first object row.
         DataPosition = 0
         DataBindingSetzen()

         BuildgrdHeizlieferTable()

         'Eingabefelder aktivieren oder nicht
         If OoData.Rows.Count > 0 Then
            'Honorar-Daten auslesen
            HonorarSelect()
            ' Anzeige einrichten
            DatensatzÄndern(False)
         Else
            ' With no objects, every input on the form is disabled and no honorarium data is read.
            SetEnabled(Me, False)
         End If


         ' MandData must hold at least one row by now. If it is empty, Rows(0) throws, the Catch
         ' reports it, and nothing below runs: read-only locking, call lists and the grid handlers
         ' are all skipped.
         AllgMonatsstatus = CDate(MandData.Rows(0).Item("MandMonStatusDatum"))
         ' The label shows the status month as a two-digit month, a dot and a four-digit year.
         lblMonatsstatusAllg.Text = Format(AllgMonatsstatus, "MM.yyyy")

         'Lesezugriffsrechte?
         If Info.Zugriffsrecht.ObjStamm = 10 Then
            ' An ObjStamm right of 10 locks the form read-only; NurLesen is followed by disabling
            ' every item of the four sub-toolstrips and the selection, call list and heating
            ' supplier buttons one by one.
            funktionen.NurLesen(Me)

            For Each vo As ToolStripItem In tsVorschreibung.Items
               vo.Enabled = False
               Application.DoEvents()
            Next
            For Each vo As ToolStripItem In tsSchlüssel.Items
               vo.Enabled = False
               Application.DoEvents()
            Next
            For Each vo As ToolStripItem In tsKonten.Items
               vo.Enabled = False
               Application.DoEvents()
            Next
            For Each vo As ToolStripItem In tsBkKonten.Items
               vo.Enabled = False
               Application.DoEvents()
            Next
            cmdBankleitzAuswahlHilfe.Enabled = False
            cmdKontenAuswahlhilfe.Enabled = False
            tscmdAnrufliste.Enabled = False
            tsNeuerHeizlieferant.Enabled = False
         End If

         ' Wenn keine Anrufliste vorhanden, dann aussublenden
         CheckAnruflisten()

         lblObjSchlErklärung.Text = "Wenn Sie dem Objekt neue Schlüssel hinzufügen wollen, dann klicken Sie auf " &
            "die Auswahl ""Hinzufügen einer Schlüsselzeile"", erweitern die Zeilen um eine neue Schlüsselzeile und " &
            "wählen aus der allgemeinen Schlüsseltabelle den gewünschten Schlüssel aus."

         ' The BMD export checkbox is shown only for licence numbers 2180 or 99, or when UserNr is
         ' 0.
         If Info.LizenzNummer = 2180 Or Info.LizenzNummer = 99 Or Info.UserNr = 0 Then
            chkObjBmdExport.Visible = True
         Else
            chkObjBmdExport.Visible = False
         End If

         ' The lock is released before LoadPosten and before the handlers are attached below.
         WechselSperre = False

         LoadPosten()

         ' The grid change handlers are added only now, so the values written during the initial
         ' binding do not trigger them.
         AddHandler grdObjVorschr.CellValueChanged, AddressOf grdObjVorschr_CellValueChanged
         AddHandler grdObjVorschr.CurrentCellDirtyStateChanged, AddressOf grdObjVorschr_CurrentCellDirtyStateChanged

         AddHandler grdObjSchlDaten.CellValueChanged, AddressOf grdObjSchlDaten_CellValueChanged
         AddHandler grdObjSchlDaten.CurrentCellDirtyStateChanged, AddressOf grdObjSchlDaten_CurrentCellDirtyStateChanged
      Catch ex As Exception
         err.ProgrammName = "frmObjStamm, in FormLoad"
         err.VbStandardFehler(ex)
         ' Resetting the lock here keeps the form usable after a load error has been reported.
         WechselSperre = False

      End Try
   End Sub

   ''' <summary>
   ''' Enables or disables the second call list menu entry based on whether any call list has
   ''' AutoAufrufArt 1. With no such list it is disabled. For the read-only right 10 it is left
   ''' untouched, since Load has already disabled the whole call list button. Otherwise it is
   ''' enabled.
   ''' </summary>
   Private Sub CheckAnruflisten()
      ' A separate container is created here rather than one of the form's fields, and its path is
      ' set just before the query.
      Dim HerCon As New hvwDBConNET
      HerCon.pfad = Info.HvDbPfadMand

      Dim dtAnrufListe As DataTable = HerCon.abfrageAusführen("SELECT * FROM AnrufListen WHERE AnrufAufrufArt = 1")
      If dtAnrufListe.Rows.Count = 0 Then
         tscmdAnrufliste.DropDownItems(1).Enabled = False

      ElseIf Info.Zugriffsrecht.ObjStamm = 10 Then


      Else
         tscmdAnrufliste.DropDownItems(1).Enabled = True

      End If

   End Sub

#Region "Anzeige bei Focuswechsel aktualisieren"

   ''' <summary>
   ''' Refreshes the display every time the form becomes visible; becoming hidden does nothing.
   ''' </summary>
   Private Sub frmObjStamm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
      If Not Visible Then Exit Sub
      AutoRefresh()
   End Sub

#End Region

#End Region

#Region "Sonstige Prozeduren"

   ''' <summary>
   ''' Gives each container its database path: mandator-specific containers get HvDbPfadMand, shared
   ''' reference data (bank codes, BIC, tax offices, categories, heating supplier companies) gets
   ''' HvDbPfadAllg.
   ''' </summary>
   Private Sub DatenbankVerbindungAufbauen()
      'Hier setze ich die Pfade der notwendigen Datenbanken für diesen Mandanten.
      Try
         OoCon.pfad = Info.HvDbPfadMand
         OoCopyCon.pfad = Info.HvDbPfadMand
         OoFreiCon.pfad = Info.HvDbPfadMand
         BeCon.pfad = Info.HvDbPfadMand

         MandCon.pfad = Info.HvDbPfadMand

         BICCon.pfad = Info.HvDbPfadAllg
         BlzCon.pfad = Info.HvDbPfadAllg
         HeCon.pfad = Info.HvDbPfadMand
         FaCon.pfad = Info.HvDbPfadAllg
         BeSchlChkCon.pfad = Info.HvDbPfadMand
         BeSchlCon.pfad = Info.HvDbPfadMand
         KatCon.pfad = Info.HvDbPfadAllg
         VorschrChkCon.pfad = Info.HvDbPfadMand
         SubVorschrCon.pfad = Info.HvDbPfadMand
         SubBnCon.pfad = Info.HvDbPfadMand
         KkCon.pfad = Info.HvDbPfadMand
         OkCon.pfad = Info.HvDbPfadMand
         BkKontenCon.pfad = Info.HvDbPfadMand
         ObjSchlCon.pfad = Info.HvDbPfadMand
         AllgSchlCon.pfad = Info.HvDbPfadMand
         OpCon.pfad = Info.HvDbPfadMand
         PostenCon.pfad = Info.HvDbPfadMand
         VorschrCon.pfad = Info.HvDbPfadMand
         ObjSchlCheckCon.pfad = Info.HvDbPfadMand
         BnEinzugCheckCon.pfad = Info.HvDbPfadMand
         SchlCon.pfad = Info.HvDbPfadMand
         ObjUpdateSchlCon.pfad = Info.HvDbPfadMand
         OoRefreshCon.pfad = Info.HvDbPfadMand
         BeSchlNeuKalkCon.pfad = Info.HvDbPfadMand
         ObjHZLiefCon.pfad = Info.HvDbPfadMand
         HZFirmenCon.pfad = Info.HvDbPfadAllg
         PoCon.pfad = Info.HvDbPfadMand
         HonorarCon.pfad = Info.HvDbPfadMand
      Catch ex As Exception
         err.ProgrammName = "frmObjStamm, in DatenbankverbindungAufbauen"
         err.VbStandardFehler(ex)
      End Try
   End Sub
   ''' <summary>
   ''' Closes every container of the form, including WrkErstellen, which DatenbankVerbindungAufbauen
   ''' gives no path.
   ''' </summary>
   Public Overrides Sub DatenbankenSchließen()
      SchlCon.schließen()
      BnEinzugCheckCon.schließen()
      VorschrCon.schließen()

      SubVorschrCon.schließen()

      SubBnCon.schließen()
      PostenCon.schließen()

      OpCon.schließen()
      AllgSchlCon.schließen()
      ObjSchlCheckCon.schließen()
      ObjSchlCon.schließen()

      BkKontenCon.schließen()
      OkCon.schließen()
      KkCon.schließen()

      VorschrChkCon.schließen()

      KatCon.schließen()

      BeSchlCon.schließen()
      BeSchlChkCon.schließen()

      FaCon.schließen()
      HeCon.schließen()

      BlzCon.schließen()
      BICCon.schließen()

      MandCon.schließen()

      BeCon.schließen()
      OoCon.schließen()
      OoCopyCon.schließen()
      OoFreiCon.schließen()
      ObjHZLiefCon.schließen()
      HZFirmenCon.schließen()
      WrkErstellen.schließen()
      ObjUpdateSchlCon.schließen()
      OoRefreshCon.schließen()
      PoCon.schließen()
      BeSchlNeuKalkCon.schließen()
      HonorarCon.schließen()
   End Sub
   ''' <summary>
   ''' Detaches every TextBox directly inside the listed groups and tab page from its binding and
   ''' removes its Leave handler DatenSpeichern, so a later DataBindingSetzen cannot attach the save
   ''' handler twice. Only direct TextBox children are handled; other control types and controls
   ''' nested deeper keep their bindings. RemoveHandler for a handler that is not attached has no
   ''' effect, so calling this before any binding is harmless.
   ''' </summary>
   Private Sub DataBindingEntfernen()
      Try
         ' The address labels are not TextBoxes, so their bindings are cleared explicitly.
         lblObjAnschrift.DataBindings.Clear()
         lblObjPLZ.DataBindings.Clear()
         lblObjOrt.DataBindings.Clear()

         ' The tax office combo box and the BMD export checkbox save through their own events, so
         ' those handlers are removed separately.
         RemoveHandler cmbFinanzamt.SelectedIndexChanged, AddressOf FinanzamtÄnderungSpeichern
         chkObjBmdExport.DataBindings.Clear()
         RemoveHandler chkObjBmdExport.CheckedChanged, AddressOf DatenSpeichern

         For Each ctl As Control In grpAnschrift.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpBankverbindung.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpHeDaten.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpSammelObjekt.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In TabPage2.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpEinheitswert.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpEinhAlt.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpEinhNeu.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpVersFrei.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpDiverses.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         ' Account TextBoxes also lose their TextChanged handler, which sets the account name, and
         ' their Enter handler, which records the focused input field.
         For Each ctl As Control In grpKonten.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
               RemoveHandler ctl.TextChanged, AddressOf KontoNamenSetzen
               RemoveHandler ctl.Enter, AddressOf FokusiertesInputFeldSetzen
            End If
         Next

         For Each ctl As Control In grpÖNSchlüssel.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next

         For Each ctl As Control In grpZinslistenÜberschriften.Controls
            If TypeOf ctl Is TextBox Then
               ctl.DataBindings.Clear()
               RemoveHandler ctl.Leave, AddressOf DatenSpeichern
            End If
         Next
      Catch ex As Exception
         ' Any error while unbinding is reported under this procedure name, and the remaining
         ' groups are then skipped.
         err.ProgrammName = "frmObjStamm, in DataBindingEntfernen"
         err.VbStandardFehler(ex)
      End Try
   End Sub
#End Region


End Class
