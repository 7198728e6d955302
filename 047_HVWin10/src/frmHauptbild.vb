' Main window of the program: on load it checks the licence, then logs in by setting up the shared
' Info object, choosing the start client (Mandant), bringing its database up to date and showing
' the login dialog, before it fills the status labels and writes the login to the event log and
' the user list. Forms opened from menus and trees live as pages of tabForms, and the helper
' instance funktionen places them there. Switching tabs passes the newest change time from the
' form just left to the form now shown, so it can refresh itself. Closing the window, or changing
' Mandant, booking year (Buchungsjahr) or user, first closes every tab and stops if any form
' refuses to close.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmHauptbild
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents navAusdruck As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navObjBuchhaltung As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navBNBuchhaltung As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navHEBuchhaltung As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navKRBuchhaltung As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navDEBuchhaltung As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navÜberweisungen As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents navHilfsprogramme As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLizenz As System.Windows.Forms.Label
    Friend WithEvents BuchungsjahrWechselnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MandantWechselnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FacilityManagementToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FacilityMngrBrowser As WebBrowser
    Friend WithEvents LL As combit.ListLabel24.ListLabel
    Friend WithEvents OnlineHilfeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuProgramme As MenuStrip
    Friend WithEvents ProgrammNeustartenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuItemBenutzerWechseln As ToolStripMenuItem
    Friend WithEvents DokumentenverwaltungToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents navRechnungswesen As MT.WindowsUI.NavigationPane.NavigateBarButton
    Friend WithEvents lstRechnungswesen As TreeView
    Friend WithEvents MtSplitter1 As MT.WindowsUI.MTSplitter
    Friend WithEvents TeamViewerHerunterladenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WerkseinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents OptionenAuswahhilfeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsmnuQrCodeErstellen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents AlteEventsLöschenToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Shared state handed to every init call: Mandant and user number, database paths, booking
    ''' year, month status and access rights. Changing Mandant, year or user writes into it, which
    ''' is why open forms are closed first.
    ''' </summary>
    Private Info As hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' Standard form on the currently selected tab, or Nothing when that tab holds none;
    ''' tabForms_Selected replaces it on each tab change.
    ''' </summary>
    Private aktivesForm As quariRa.hvwStandardForm
    ''' <summary>
    ''' Created anew on each DatenbankAktualisieren call, so nothing carries over from a previous
    ''' update check.
    ''' </summary>
    Private updater As lanvoVan.frmUpdate
    ''' <summary>
    ''' Stays Nothing until the first login has finished; FormClosing uses that to skip the logout
    ''' entry when the program never got that far.
    ''' </summary>
    Private eventLog As selreDex.EventLog
    ''' <summary>
    ''' Newest getLastUpdate value seen from any form that was left by a tab switch; it only moves
    ''' forward. Example: it holds 10:00 and the form being left reports 10:05, so it becomes 10:05,
    ''' and the newly selected form is asked whether it has data older than that.
    ''' </summary>
    Private lastUpdateInForm As System.DateTime
    Private regReader As RegReader.RegReader
    Private lizenz As hvwLiz.hvwLiz 'Lizenz
    Private berechtigungFactory As clsPermissionFactory 'speichert eine Liste mit Benutzern (benötigt für Berechtigungsverwaltung)
    ''' <summary>
    ''' Replaced at each login and by the user-listing menu item; FormClosing logs out through
    ''' whichever instance is current at that moment.
    ''' </summary>
    Private usrLst As hvwUserListe
    ''' <summary>
    ''' Initialised in Anmelden with AllgError and Info; FormÖffnen and BenutzerRechteFehler only
    ''' forward to it together with tabForms.
    ''' </summary>
    Private funktionen As quariRa.quariRa 'Instanz der almeTia auf Formularebene
#Region " *** Deklaration der Standardform-Variablen *** "
    ''' <summary>
    ''' Each field below holds the most recent instance opened from its menu entry or tree node; the
    ''' handlers assign a new instance on every call rather than reusing the old one.
    ''' </summary>
    Private hvwBenutzerStamm As hvwBenutzerStamm.hvwBenutzerStamm
    Private hvwFirmenStamm As hvwFirmenStamm.hvwFirmenStamm
    Private cyriRa As cyriRa.cyriRa
    Private hvwZusatzTexteStamm As cyriRa.frmZusatzTexte
    Private hvwEmailVorlagen As cyriRa.frmEmailTemplates
    Private hvwFirmenlogo As cyriRa.frmBriefkopf
    Private hvwBaTeStamm As hvwBaStamm.frmTeStamm
    Private hvwBaBaStamm As hvwBaStamm.frmBaStamm
    Private hvwBaFaStamm As hvwBaStamm.frmFaStamm
    Private hvwIndexStamm As hvwIndexStamm.hvwIndexStamm
    Private welvoVik As welvoVik.welvoVik
    Private belbeLio As belbeLio.frmObjStamm
    Private hvwHeStamm As hvwHeStamm.frmHeStamm
    Private hvwAdressStamm As hvwAdressStamm.frmAdressStamm
    Private hvwKontenStamm As hvwKontenStamm.frmKontenStamm
    Private hvwPostenStamm As hvwPoSlStamm.frmPoStamm
    Private norvaVio As norvaVio.frmPostengruppe
    Private hvwSchlüsselStamm As hvwPoSlStamm.frmSlStamm
    Private hvwManuellUpdate As lanvoVan.frmManuellUpdate
    Private hvwDebKredStamm As hvwDebKredStamm.frmDebKredStamm
    Private hvwDarlehenStamm As hvwDarlehenStamm.frmDarlehenStamm
    Private hvwBkBlockPosStamm As elroFen.frmBkBlockPosStamm
    Private hvwÖNORMPosStamm As elroFen.frmÖNORMPosStamm
    Private hvwObjListenDruck As hvwObjListenDruck.frmObjListenDruck
    Private frmOptionen As frmSettings
    Private frmOptionenAuswHilfe As frmSettingsAuswahlhilfen
    Private hvwLeerstehungListe As rennoTec.frmLeerstehungListe
    Private hvwNorvarelDiagramme As rennoTec.frmNORVARELDruck
    Private hvwNamensliste As hvwBeListenDruck.frmNamensliste
    Private hvwEzListe As hvwBeListenDruck.frmEzListe
    Private hvwBefristMietvertr As hvwBeListenDruck.frmBefristeteMietverträge
    Private hvwBeIndexDaten As hvwBeListenDruck.frmIndexDaten
    Private hvwSachkontenListe As rennoTec.frmSachkontenListe
    Private hvwKautionsdatenListe As rennoTec.frmKautionsdatenListe
    Private hvwStammblatt As hvwBeListenDruck.frmStammblatt
    Private dalvaTor As dalvaTor.frmZinsliste
    Private hvwGuRListe As hvwMahnDruck.frmGuRListe
    Private ixtaVik As ixtaVik.frmZahlscheinDruck
    Private hvwBnKontoauszüge As hvwKontenDruck.frmBnKonten
    Private hvwSachKontenauszüge As hvwKontenDruck.frmSachkonten
    Private hvwSachKontenauszügeSubVerw As hvwKontenDruck.frmSachkonten
    Private hvwVerständigung As hvwVerständigung.frmVerständigung
    Private hvwVerstEmailVersand As quariRa.frmSendMail
    Private hvwObjLöschen As hvwHilfsprogramme.frmObjLöschen
    Private hvwBeLöschen As hvwHilfsprogramme.frmBeLöschen
    Private hvwHeLöschen As hvwHilfsprogramme.frmHeLöschen
    Private hvwBnLöschen As hvwHilfsprogramme.frmBnLöschen
    Private hvwSubBnLöschen As hvwHilfsprogramme.frmSubBnLöschen
    Private hvwKreditorenKontoauszüge As hvwKontenDruck.frmKreditoren
    Private hvwDebitorenKontoauszüge As hvwKontenDruck.frmDebitoren
    Private hvwBuJournalLöschen As hvwHilfsprogramme.frmBuJournalLöschen
    Private hvwMonÜbRückstz As hvwHilfsprogramme.frmMonÜbLöschen
    Private hvwRollungRückstz As hvwHilfsprogramme.frmRollungLöschen
    Private hvwBnHeBuchungsPrüfer As hvwHilfsprogramme.frmBnHeBuchungsprüfer
    Private hvwEinzelBnCheck As hvwHilfsprogramme.frmEinzelBnCheck
    Private hvwHeKontoauszüge As hvwKontenDruck.frmHeKonten
    Private hvwVoSatzCheck As hvwHilfsprogramme.frmVoSatzCheck
    Private hvwObjKontobezÄndern As hvwHilfsprogramme.frmObjKontobezÄndern
    Private hvwMahnDruck As hvwMahnDruck.frmMahnDruck
    Private hvwBuJournalDruck As prileVex.frmBuJournalDruck
    Private hvwBnNrCheck As hvwHilfsprogramme.frmBnNrCheck
    Private hvwSHprüfen As hvwHilfsprogramme.frmSHprüfen
    Private hvwRepairDb As hvwHilfsprogramme.frmRepairDb
    Private hvwBnBildkonto As hvwBildkonten.frmBnBildkonto_NEU
    Private hvwHeBildkonto As hvwBildkonten.frmHeBildkonto_NEU
    Private hvwKrBildkonto As hvwBildkonten.frmDebKredBildkonto
    Private hvwDeBildkonto As hvwBildkonten.frmDebKredBildkonto
    Private hvwSachkontenBildkonto As hvwBildkonten.frmSachkontenBildkonto_NEU
    Private hvwSubSachkontenBildkonto As hvwBildkonten.frmSubSachkontenBildkonto
    Private hvwEinzAusgabe As hvwEinzAusgabe.frmEinzAusgabe
    Private hvwNormdatCheck As hvwHilfsprogramme.frmNormdatCheck
    Private prileVexEinzüge As lorvoTia.frmEinzüge
    Private prileVexZahlscheine As lorvoTia.frmZahlscheine
    Private hvwVoDatumCheck As hvwHilfsprogramme.frmVoDatumCheck
    Private hvwHmzResStamm As hvwHauptMzResStamm.frmHauptMzResStamm
    Private obtaViaStamm As obtaViaStamm.frmBeiblattStamm
    Private hvwSachkontenSaldenliste As lanteRa.frmSachkonten
    Private hvwSubSachkontenSaldenliste As lanteRa.frmSachkonten
    Private hvwDokumentenverwaltung As hvwDokumentenverwaltung.frmDokumentenverwaltung
    Private hvwDebSaldenListe As lanteRa.frmDebKred
    Private hvwKredSaldenListe As lanteRa.frmDebKred
    Private hvwJahrÜb As hvwJahrÜb.frmJahrÜb
    Private hvwJahrAbschlEröff As hvwJahrÜb.frmJahrAbschlEröff
    Private hvwMonÜb As hvwMonÜb.frmMonÜb
    Private hvwHmzRes As hvwHauptMzRes.frmHmzRes
    Private hvwHeAbr As hvwHeAbr.frmHeAbr
    Private hvwHeAbrBuchen As hvwHeAbr.frmHeAbrBuchen
    Private hvwHeAbrBildanzeige As hvwHeAbr.frmHeAbrBildanzeige
    Private hvwHeAbrErgDruck As hvwHeAbr.frmHeAbrErgDruck
    Private hvwHeHonorar As hvwHeHonorar.frmHeHonorar
    Private hvwBkAbr As hvwBkAbr.frmBkAbr
    Private hvwBkAbrEinzelBildanzeige As hvwBkAbr.frmBkAbrEinzelBildanzeige
    Private hvwBkAbrObjBildanzeige As hvwBkAbr.frmBkAbrEinzelBildanzeige
    Private hvwBkAbrBuchen As hvwBkAbr.frmBkAbrBuchen
    Private hvwBkAbrVorschr As hvwBkAbr.frmBkAbrVorschr
    Private hvwBkAbrErgDruck As hvwBkAbr.frmBkAbrErgDruck
    Private brariTo As brariTo.frmBeStamm
    Private teldeVel As teldeVel.frmSteuer
    Private hvwAdressEtiketten As hvwBeListenDruck.frmAdressEtiketten
    Private hvwFAB As teldeVel.frmFAB
    Private hvwFrmExportBMD As ixveRex.frmExport
    Private hvwFrmBMDExportfelder As ixveRex.frmExportfelderDefinieren
    Private renvaZo As renvaZo.frmTerminVerwaltung
    Private hvwTerminErinnerung As renvaZo.frmTerminErinnerung
    Private pelsaBexVerarbeitung As pelsaBex.frmWertsicherung
    Private pelsaBexVerständigung As pelsaBex.frmVerständigung
    Private obtaVia As obtaVia.frmBeiblatt_NEU
    Private hvwDirektbuchen As prileVex.frmDirektbuchen
    Private hvwÖNORMKurz As hvwÖNORM.TEST_frmKurzfassung_NEU
    Private hvwÖNORMLang As hvwÖNORM.frmLangfassung
    Private hvwÖNORMRücklage As hvwÖNORM.frmRücklagen
    Private hvwÖNORMBildanzeige As hvwBkAbr.frmBkAbrEinzelBildanzeige
    Private hvwÖNORMErgDruck As hvwÖNORM.frmBkAbrErgDruck
    Private hvwÖNORMVorschr As hvwÖNORM.frmBkAbrVorschr
    Private cydeVio As cydeVio.frmAllgBuSchnittstelle
    Private veldeTor As veldeTor.frmÜberweis
    Private veldeTorBildanzeige As veldeTor.frmBildanzeige
    Private hvwAlteBilanzPosStamm As elroFen.frmAlteBilanzPosStamm
    Private hvwBilanzPosStamm As elroFen.frmBilanzPosStamm
    Private hvwBilanzDruck As lanteRa.frmBilanz
    Private hvwBilanzDruckHV7 As lanteRa.frmBilanzAnalogHV7
    Private hvwArtikelstamm As norsaRia.frmArtikelstamm
    Private hvwSollstellung As norsaRia.frmSollstellungen
    Private hvwFakturenliste As norsaRia.frmFakturenListe
    Private hvwFakturendruck As norsaRia.frmFakturenDruck
    Private hvwAuftragErfassen As norsaRia.frmAuftragNEUTEST
    Private hvwLohnverrechnung As cydeVio.frmBuSchnittstelle
    Private hvwHBÜberweis As cydeVio.frmBuSchnittstelle
    Private hvwObjAuslagern As hvwHilfsprogramme.frmObjAuslagern
    Private hvwÜberwReaktivieren As veldeTor.frmReaktivieren
    Private hvwÜberwListe As veldeTor.frmÜberweisListe
    Private hvwÜberwBelege As veldeTor.frmBeleg
    Private hvwVorratsÜberwAbrufen As veldeTor.frmVorratsÜberweisAbrufen
    Private hvwÜberwBuchen As veldeTor.frmÜberwBuchen
    Private hvwÜberwAusgabe As veldeTor.frmÜberwAusgabe
    Private hvwKontoDatenStamm As hvwBaStamm.frmKontoDatenStamm
    Private hvwPostenListe As rennoTec.frmPostenListe
    Private hvwWsEinstReset As hvwHilfsprogramme.frmWertsicherungsdatenReset
    Private hvwSubBnStamm As hvwSubBnVerwaltung.frmSubBnStamm
    Private hvwSubBnBuchungÜberleiten As hvwSubBnVerwaltung.frmBuchungÜberleiten
    Private hvwInternetExport As hvwInternetExport.frmExportMain
    Private hvwAktualisiereAdressen As hvwHilfsprogramme.frmAktualisierAdressen
    Private hvwEmailProtokollDruck As hvwVerständigung.frmEmailProtokollDruck
    Private hvwHeizkostenSchnittstelleExport As hvwHKSchnittstelle.frmHKSchnittstelleExport
    Private hvwHeizkostenSchnittstelleImport As hvwHKSchnittstelle.frmHKSchnittstelleImport
    Private hvwHkSchnittstelleParameterStamm As hvwHKSchnittstelle.frmHKParameterStamm
    Private hvwObjekteWiederherstellen As hvwHilfsprogramme.frmObjWiederherstellen
    Private hvwBEsWiederherstellen As hvwHilfsprogramme.frmBeWiederherstellen
    Private hvwHEsWiederherstellen As hvwHilfsprogramme.frmHeWiederherstellen
    Private hvwAdressenMerger As hvwHilfsprogramme.frmAdressenMerger
    Private obtaVia_NEU As obtaVia.frmBeiblatt_NEU
    Private hvwQrGenerator As hvwQrCodeGenerator.frmQrCodeGenerator
    Private hvwRatenbrief As brariTo.frmBnRatenbrief
    Private hvwRatenvereinbarungsListe As brariTo.frmBnRatenListendruck
    Private hvwPassiveRVsEntfernen As brariTo.frmBnRatenPassiveRVsEntfernen
    Private hvwRatenbriefText As cyriRa.frmRatenbriefTexte

#End Region

#Region " *** globale Variablen aus Registry *** "
    Private Const InternVersion As String = "21-11-2013-2"
    Private TabCurrentIndex As Integer
    Private HvMandDrivePathName As String
    Private HvAllgDrivePathName As String
    Private SilentShutdown As Boolean
#End Region
    Private ScaleFaktor As Double 'baut auf auf der Bildschirmauflösung
    Private PreviousTab As TabPage
    Private CurrentTab As TabPage
    Private inAnmeld As Boolean 'wird nur beim Einsteigen ins Programm ausgelöst


    Private usrNr As Integer
    Private contextMnu As ContextMenuStrip
    Private tp As TabPage

    Private varOldLogin As Boolean 'wird gebraucht um die Rechte der Buttons zu checken
    Private varAdminLogin As Boolean 'wird beim Klick auf Einstellungen verwendet, um zu überprüfen, ob einen Admin-Anmeldung passiert ist
    Private varErstEinstiegMandant As Boolean
    Private TimeToRefresh As Date
    Private bNoAutoRefresh As Boolean
    Private FehlerBeimTeamviewerStarten As String
    Private tabHeaders As List(Of String) 'Liste der Tabs
    Private oldWidthNavBarControlPanel As Integer

    Private dokpfad As String

    Public AufrufVonStammAus As Boolean 'wird von anderen In Stammdaten aufgerufenen Formularen abgefragt, um zu sehen, von wo das Formular aufgerufen wurde

    'Jahresauswahl TreeNode neben 'Termin-Erinnerungen' mit größerer Schrift
    Private jahresAusw As TreeNode
    Private prozAusw As TreeNode 'im Kontostand-TreeView Listview für Sachkonten-Bildkonto
    Private neuvRückgabe As TreeNode 'Rückgabe Knoten bei Änderung der Jahresauswahl für Kontostand-Knoten

#Region " *** Start und Anmeldung *** "
    ' Ohne gültige Lizenz endet das Programm hier; alles Weitere steht hinter dieser Prüfung.
    Private Sub frmHauptbild_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' NotifyService is set before the licence check because LizenzfelderBefüllen already
        ' receives this Info.
        Info = New hvwZwInfo.hvwZwInfo With {.NotifyService = Notify}
        lizenz = New hvwLiz.hvwLiz
        ' End stops the process at once, without FormClosing, so an invalid licence leaves no
        ' logout entry; eventLog does not exist yet in any case.
        If Not lizenz.LizenzfelderBefüllen(Info, Application.StartupPath) Then End
        Anmelden()
    End Sub

    ' Datenbankpfade des Mandanten, mit dem die Lizenz beginnt, Datenbank-Updates und die Anmeldung des Benutzers
    ' (frmWechsel prüft das Passwort und setzt seine Rechte; bis dahin ist alles gesperrt).
    Private Sub Anmelden()
        ' The error handler is taken from Info and named for this executable before init, so
        ' errors raised by the following steps are reported under HVWin10.
        AllgError = Info.AllgError
        AllgError.DllName = "HVWin10"
        AllgError.init(Info)
        regReader = New RegReader.RegReader
        funktionen = New quariRa.quariRa
        funktionen.init(AllgError, Info)
        ' Login always starts with the Mandant the licence names as its beginning; the dialog
        ' below can change it later.
        Info.MandantNummer = Info.BeginnMandNr
        ' If the login settings for this Mandant do not pass the check, the program ends here,
        ' before any database update.
        If Not anmeldEinstellungen_Prüfen(Info.MandantNummer) Then End
        ' The update runs before the login dialog and its True/False result is not used at this
        ' point.
        DatenbankAktualisieren()
        berechtigungFactory = New clsPermissionFactory
        berechtigungFactory.alterLoginSperre(Info)
        ' Benutzer mode asks for the user; Using disposes the dialog once the modal call returns.
        Using frm As New frmWechsel With {.Art = frmWechsel.WechselArt.Benutzer}
            frm.init(Info)
            frm.ShowDialog()
        End Using
        ' A user number of 0 after the dialog means nobody logged in, and the program ends without
        ' reading Mandant data.
        If Info.UserNr = 0 Then End
        lblLiz.Text = "Lizenz: " & Info.LizenzNummer
        ' Both steps read the Mandant and user now stored in Info, so they must follow the dialog.
        MandantLesen()
        BenutzerAnmelden()
    End Sub

    ' Bringt die Mandanten-Datenbank mit lanvoVan auf den Stand des Programms; True, wenn ein Update fällig war.
    Private Function DatenbankAktualisieren() As Boolean
        ' Both the constructor and init receive Info, so the update always targets the Mandant
        ' database currently set there.
        updater = New lanvoVan.frmUpdate(Info)
        updater.init(Info)
        ' With no pending update no dialog appears and False is returned; the download menu item
        ' uses that to report that the database is current.
        If Not updater.checkUpdate() Then Return False
        updater.ShowDialog()
        ' The update dialog can ask for the program to quit; End then stops it at once.
        If updater.bQuitApp Then End
        Return True
    End Function

    ' Name, Buchungsjahr und Monatsstatus des Mandanten (AllgMandDaten).
    Private Sub MandantLesen()
        Using con As New hvwDBCon.hvwDBConNET
            con.pfad = Info.HvDbPfadMand
            ' Only the first row of AllgMandDaten is read; if the table is empty, Rows(0) raises
            ' an exception.
            Dim mand As DataRow = con.abfrageAusführen("SELECT * FROM AllgMandDaten").Rows(0)
            ' A missing booking year falls back to the current calendar year.
            Info.Buchungsjahr = If(IsDBNull(mand("MandBuchJahr")), Year(Now), mand("MandBuchJahr"))
            Info.Monatsstatus = If(IsDBNull(mand("MandMonStatusDatum")), Nothing, mand("MandMonStatusDatum"))
            ' Format "00" pads the number to at least two digits: 5 gives "05", 12 stays "12", 123
            ' stays "123".
            lblMandant.Text = "Mandant: " & Format(Info.MandantNummer, "00") & " " & mand("MandName").ToString
        End Using
        lblBuchungsJahr.Text = "Buchungsjahr: " & Info.Buchungsjahr
        ' MM.yyyy shows month and four-digit year separated by a dot.
        lblMonatsstatus.Text = If(Info.Monatsstatus = Nothing, "", "Monatsstatus: " & Format(Info.Monatsstatus, "MM.yyyy"))
    End Sub

    ' Name und Nummer des angemeldeten Benutzers; die Anmeldung kommt ins Eventlog des Mandanten und in die Benutzerliste.
    Private Sub BenutzerAnmelden()
        Using con As New hvwDBCon.hvwDBConNET
            con.pfad = Info.HvDbPfadAllg
            ' All users are loaded and the one with Info.UserNr is picked; First raises an
            ' exception if no row matches.
            lblUser.Text = "User: " & con.abfrageAusführen("SELECT UserNr, UserName FROM UserDaten").Select().First(Function(r) r("UserNr") = Info.UserNr)("UserName").ToString
        End Using
        lblUsrNr.Text = "Nr. " & Info.UserNr
        eventLog = New selreDex.EventLog(Info)
        eventLog.addEvent(Info.UserNr, Trim(lblUser.Text.Substring(5)), "Anmeldung", Info.MandantNummer)
        ' A fresh user list is built for every login, including after a change of Mandant or user.
        usrLst = New hvwUserListe
        usrLst.UserListeInit(Info)
        usrLst.UserAnmelden(Trim(lblUser.Text.Substring(5)))
    End Sub

    ' Mono's close validates every field of the window, those of the forms in the tabs too; .NET's only the active one.
    Public Overrides Function ValidateChildren() As Boolean
        Return quariRa.hvwStandardForm.NurAktivesValidieren(Me, Function() MyBase.ValidateChildren())
    End Function

    Private Sub frmHauptbild_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Tabs are closed without asking; if any form stays open, the window stays open too.
        If Not SchliesseAlleTabs(False) Then
            e.Cancel = True
        ElseIf eventLog IsNot Nothing Then
            eventLog.removeEvent(Info.UserNr, Trim(lblUser.Text.Substring(5)), "Abmeldung", Info.MandantNummer)
            usrLst.UserAbmelden()
        End If
    End Sub
#End Region

#Region " *** Tabs *** "
    ' Die Menübäume rufen die gemeinsamen Funktionen ohne Info und Tabs auf.
    Private Sub FormÖffnen(frm As quariRa.hvwStandardForm, name As String, Optional imageIndex As Integer = -1)
        funktionen.FormÖffnen(Info, tabForms, frm, name, imageIndex)
    End Sub

    Private Sub BenutzerRechteFehler(text As String)
        ' Shows the missing-rights message in the context of tabForms; the text names the refused
        ' function.
        funktionen.BenutzerRechteFehler(text, tabForms)
    End Sub

    ' Schließt das Formular des Tabs und den Tab, der nun gewählte Tab wird gezeigt; False, wenn das Formular offen bleibt.
    Private Function TabSchließen(tab As TabPage) As Boolean
        ' ToList takes a copy because closing a form changes the tab's control collection while
        ' the loop runs.
        For Each frm In tab.Controls.OfType(Of Form)().ToList()
            frm.Close()
            ' A form whose own closing was cancelled is not disposed; the tab is then kept and
            ' False is returned, though forms earlier in the same tab may already be closed.
            If Not frm.IsDisposed Then Return False
        Next
        tabForms.TabPages.Remove(tab)
        ' With the last tab gone, the empty tab control is hidden and the background picture shown
        ' instead.
        If tabForms.TabPages.Count = 0 Then
            tabForms.Visible = False
            background.Visible = True
            lblFormName.Text = ""
        Else
            tabForms.SelectedTab.Show()
            ' The Selected handler is called directly so that aktivesForm, the name label and the
            ' refresh check follow the tab that is showing now.
            tabForms_Selected(tabForms, New TabControlEventArgs(tabForms.SelectedTab, tabForms.SelectedIndex, TabControlAction.Selected))
        End If
        Return True
    End Function

    Private Function SchliesseAlleTabs(nachfragen As Boolean) As Boolean
        ' Asks only when nachfragen is True and at least one tab is open; answering No returns
        ' False without closing anything.
        If nachfragen AndAlso tabForms.TabPages.Count > 0 AndAlso MsgBox("Alle geöffneten Formulare schließen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Formulare schließen") = MsgBoxResult.No Then Return False
        ' All stops at the first tab that refuses: with three tabs where the second refuses, the
        ' first is closed, the second and third stay, and the result is False.
        Return tabForms.TabPages.Cast(Of TabPage)().ToList().All(AddressOf TabSchließen)
    End Function

    Private Sub FormSchließen_Click(sender As Object, e As EventArgs) Handles FormSchließen.Click
        ' Closes only the selected tab; with no tab selected the click does nothing.
        If tabForms.SelectedTab IsNot Nothing Then TabSchließen(tabForms.SelectedTab)
    End Sub

    ' Das gewählte Formular liest seine Daten neu, wenn ein anderes seither etwas geändert hat.
    Private Sub tabForms_Selected(sender As Object, e As TabControlEventArgs) Handles tabForms.Selected
        ' Before switching, the change time of the form being left is kept if it is newer than
        ' what has been seen so far.
        If aktivesForm IsNot Nothing AndAlso aktivesForm.getLastUpdate() > lastUpdateInForm Then lastUpdateInForm = aktivesForm.getLastUpdate()
        ' The first standard form among the tab's controls becomes active; a tab without one
        ' leaves aktivesForm as Nothing.
        aktivesForm = If(e.TabPage Is Nothing, Nothing, e.TabPage.Controls.OfType(Of quariRa.hvwStandardForm)().FirstOrDefault())
        ' The label shows the tab's Name, the same key under which tabs are looked up elsewhere,
        ' for example "Dokumentenverwaltung".
        lblFormName.Text = If(e.TabPage Is Nothing, "", e.TabPage.Name)
        If aktivesForm Is Nothing Then Exit Sub
        ' The form itself decides, against the newest known change time, whether its data is
        ' stale; only then is AutoRefresh called.
        If aktivesForm.checkForUpdate(lastUpdateInForm) Then aktivesForm.AutoRefresh()
        ' Marks when this form was last brought to the front.
        aktivesForm.lastSelect = Now
    End Sub
#End Region

#Region " *** Menüs *** "
    ' Mandant, Buchungsjahr oder Benutzer wechseln; die offenen Formulare arbeiten mit Info und werden vorher geschlossen.
    Private Sub Wechseln_Click(sender As Object, e As EventArgs) Handles MandantWechselnToolStripMenuItem.Click, BuchungsjahrWechselnToolStripMenuItem.Click, mnuItemBenutzerWechseln.Click
        ' If a form refuses to close, nothing is changed and no dialog appears.
        If Not SchliesseAlleTabs(False) Then Exit Sub
        ' Mandant and user are remembered so that, after the dialog, only what actually changed is
        ' reloaded.
        Dim mandant As Integer = Info.MandantNummer, user As Integer = Info.UserNr
        ' The mode follows the clicked item: the Mandant item gives Mandant, the user item gives
        ' Benutzer, and any other sender (the booking-year item) gives BuchungsJahr.
        Using frm As New frmWechsel With {.UserName = Trim(lblUser.Text.Substring(5)),
                                         .Art = If(sender Is MandantWechselnToolStripMenuItem, frmWechsel.WechselArt.Mandant, If(sender Is mnuItemBenutzerWechseln, frmWechsel.WechselArt.Benutzer, frmWechsel.WechselArt.BuchungsJahr))}
            frm.init(Info)
            frm.ShowDialog()
        End Using
        ' A new Mandant needs its own database update and a fresh read of name, booking year and
        ' month status.
        If Info.MandantNummer <> mandant Then
            DatenbankAktualisieren()
            MandantLesen()
        End If
        ' A new Mandant or a new user gives a fresh login entry in the now current Mandant's event
        ' log and a new user list.
        If Info.MandantNummer <> mandant OrElse Info.UserNr <> user Then BenutzerAnmelden()
        ' Always refreshed, because a change of booking year alone does not run MandantLesen.
        lblBuchungsJahr.Text = "Buchungsjahr: " & Info.Buchungsjahr
    End Sub

    Private Sub ProgrammNeustartenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgrammNeustartenToolStripMenuItem.Click
        ' Restart closes the open forms first, which runs FormClosing with its tab closing and
        ' logout entry.
        Application.Restart()
    End Sub

    Private Sub ProgrammBeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgrammBeendenToolStripMenuItem.Click
        ' Goes through FormClosing, which can still cancel if a form stays open.
        Close()
    End Sub

    Private Sub AktuelleDatenbankToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AktuelleDatenbankToolStripMenuItem.Click
        ' Shows the general, Mandant and document database paths currently set in Info.
        MsgBox("Allgemeine Datenbank: " & Info.HvDbPfadAllg & vbCrLf & "Mandanten-Datenbank: " & Info.HvDbPfadMand & vbCrLf &
               "Dokumenten-Datenbank: " & Info.HvDbPfadDoc, MsgBoxStyle.Information, "Aktuelle Datenbank")
    End Sub

    Private Sub ProgEinstAnzeigToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgEinstAnzeigToolStripMenuItem.Click
        Using frm As New frmEinstellungen
            frm.init(Info)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub EinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenToolStripMenuItem.Click
        ' Only the KeinZugriff level is turned away; every other level opens the settings as a
        ' tab.
        If Info.Zugriffsrecht.Einstellungen = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
            BenutzerRechteFehler("Einstellungen")
            Exit Sub
        End If
        frmOptionen = New frmSettings
        FormÖffnen(frmOptionen, "Einstellungen")
    End Sub

    Private Sub EventlogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventlogToolStripMenuItem.Click
        ' Both the connection and the ad-hoc window are disposed when the modal window is closed.
        Using con As New hvwDBCon.hvwDBConNET, frm As New Form With {.Text = "Eventlog", .Size = New Size(800, 500)}
            con.pfad = Info.HvDbPfadMand
            ' The grid is read-only and bound to the whole EventLog table, newest entry first by
            ' EventNr.
            frm.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .DataSource = con.abfrageAusführen("SELECT * FROM EventLog ORDER BY EventNr DESC")})
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub BenutzerauflistungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BenutzerauflistungToolStripMenuItem.Click
        ' Replaces the list created at login, so the logout in FormClosing later runs on this new
        ' instance.
        usrLst = New hvwUserListe
        usrLst.UserListeInit(Info)
        usrLst.CheckUserListe()
    End Sub

    Private Sub DatenbankUpdatesEinspielenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatenbankUpdatesEinspielenToolStripMenuItem.Click
        ' Opens the manual database update as a modal dialog for the current Mandant in Info.
        hvwManuellUpdate = New lanvoVan.frmManuellUpdate(Info)
        hvwManuellUpdate.init(Info)
        hvwManuellUpdate.ShowDialog()
    End Sub

    Private Sub UpdateHerunterladenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UpdateHerunterladenToolStripMenuItem.Click
        ' A message appears only when no update was pending; otherwise the update dialog itself
        ' has already been shown.
        If Not DatenbankAktualisieren() Then MsgBox("Die Datenbank ist auf dem neuesten Stand.", MsgBoxStyle.Information, "Update")
    End Sub

    Private Sub HvwHauptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HvwHauptToolStripMenuItem.Click, DATASERVICEHausverwaltungssystemeToolStripMenuItem.Click
        Using frm As New frmAbout
            frm.init(Info)
        End Using
    End Sub

    Private Sub TerminverwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TerminverwaltungToolStripMenuItem.Click
        ' Opens as a separate non-modal window, not as a tab, and each click creates a new one.
        renvaZo = New renvaZo.frmTerminVerwaltung
        renvaZo.Init(Info)
        renvaZo.Show()
    End Sub

    ' SLohn öffnet die Lohnverrechnung wie der Knoten "Lohnverrechnungen buchen" der Objektbuchhaltung.
    Private Sub SLohnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SLohnToolStripMenuItem.Click
        KnotenÖffnen(New TreeNode("Lohnverrechnungen buchen"))
    End Sub

    ' Die Datumsanzeige öffnet die Termin-Erinnerungen des Tages.
    Private Sub txtZeit_Click(sender As Object, e As EventArgs) Handles txtZeit.Click
        ' Opens as a tab under the name Termin-Erinnerungen, a new instance on every click.
        hvwTerminErinnerung = New renvaZo.frmTerminErinnerung
        FormÖffnen(hvwTerminErinnerung, "Termin-Erinnerungen")
    End Sub

    ' Aus einem Stamm aufgerufen (Tag "Stammaufruf") zeigt sie dessen Nummern, sonst den ganzen Mandanten.
    Private Sub DokumentenverwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DokumentenverwaltungToolStripMenuItem.Click
        If Info.Zugriffsrecht.DokuVerwaltung = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff Then
            BenutzerRechteFehler("Dokumentenverwaltung")
            Exit Sub
        End If
        ' A master form sets the Tag before calling this handler; without it, all selection
        ' numbers in Info are reset so the whole Mandant is shown.
        If DokumentenverwaltungToolStripMenuItem.Tag <> "Stammaufruf" Then
            Info.ObjektNummer = 0 : Info.BeNummer = 0 : Info.BnNummer = 0 : Info.HeNummer = 0 : Info.AdressNummer = 0
        End If
        ' The Tag is cleared at once so the next menu click starts from the whole Mandant again.
        DokumentenverwaltungToolStripMenuItem.Tag = Nothing
        ' An already open document tab, looked up by the same text later passed to FormÖffnen, is
        ' closed first so the new one picks up the current numbers; if it refuses, nothing new
        ' opens.
        If tabForms.TabPages.ContainsKey("Dokumentenverwaltung") AndAlso Not TabSchließen(tabForms.TabPages("Dokumentenverwaltung")) Then Exit Sub
        hvwDokumentenverwaltung = New hvwDokumentenverwaltung.frmDokumentenverwaltung
        FormÖffnen(hvwDokumentenverwaltung, "Dokumentenverwaltung")
    End Sub

    Private Sub tsmnuQrCodeErstellen_Click(sender As Object, e As EventArgs) Handles tsmnuQrCodeErstellen.Click
        ' Creates a new QR-code generator on each click and opens it as a tab.
        hvwQrGenerator = New hvwQrCodeGenerator.frmQrCodeGenerator
        FormÖffnen(hvwQrGenerator, "QR-Code erstellen")
    End Sub
#End Region
End Class
