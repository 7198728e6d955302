<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmHauptbild
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Disposing this container disposes every component added to it.
    ''' </summary>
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
    ''' <summary>
    ''' The type comes from the version-numbered namespace combit.ListLabel24, so moving to another
    ''' List &amp; Label major version means changing this declaration and every other use of that
    ''' namespace.
    ''' </summary>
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

    Private Info As hvwZwInfo.hvwZwInfo
    Private aktivesForm As quariRa.hvwStandardForm
    Private updater As lanvoVan.frmUpdate
    Private eventLog As selreDex.EventLog
    ''' <summary>
    ''' A DateTime field starts at DateTime.MinValue, so before it is assigned it compares as
    ''' earlier than any real time.
    ''' </summary>
    Private lastUpdateInForm As System.DateTime
    Private regReader As RegReader.RegReader
    Private lizenz As hvwLiz.hvwLiz 'Lizenz
    Private berechtigungFactory As clsPermissionFactory 'speichert eine Liste mit Benutzern (benötigt für Berechtigungsverwaltung)
    Private usrLst As hvwUserListe
    Private funktionen As quariRa.quariRa 'Instanz der almeTia auf Formularebene
#Region " *** Deklaration der Standardform-Variablen *** "
    ''' <summary>
    ''' Each field holds at most one instance of its form and is Nothing until that form is first
    ''' created. A modeless form that has been closed is disposed, but the field still points to it,
    ''' so check IsDisposed as well as Nothing before reusing it.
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
    ''' <summary>
    ''' Same type as hvwSachKontenauszüge; because it is a separate field, both instances can exist
    ''' at once, and replacing one never changes the other.
    ''' </summary>
    Private hvwSachKontenauszügeSubVerw As hvwKontenDruck.frmSachkonten
    Private hvwVerständigung As hvwVerständigung.frmVerständigung
    Private hvwVerstEmailVersand As hvwVerständigung.frmEmailVersand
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
    ''' <summary>
    ''' Shares the type frmDebKredBildkonto with hvwKrBildkonto; the two references are independent,
    ''' so a Kr and a De instance can be open side by side.
    ''' </summary>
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
    ''' <summary>
    ''' hvwBkAbrEinzelBildanzeige, this field and hvwÖNORMBildanzeige all hold
    ''' frmBkAbrEinzelBildanzeige, each as its own independent instance.
    ''' </summary>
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
    Private obtaVia As obtaVia.frmBeiblatt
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
    ''' <summary>
    ''' Same type as hvwLohnverrechnung; the two fields never share an instance unless one is
    ''' assigned from the other.
    ''' </summary>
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
    ''' <summary>
    ''' Being a Const, this value is fixed when the assembly is built and is never read from the
    ''' registry at run time, whatever the region title says; changing it needs a rebuild.
    ''' </summary>
    Private Const InternVersion As String = "21-11-2013-2"
    ''' <summary>
    ''' Starts at 0, which is also the index of the first tab, so the value alone cannot tell "not
    ''' yet set" from "first tab selected".
    ''' </summary>
    Private TabCurrentIndex As Integer
    ''' <summary>
    ''' These strings start as Nothing, not as an empty string. Concatenating with &amp; treats
    ''' Nothing as empty, but Path.Combine throws ArgumentNullException on it.
    ''' </summary>
    Private HvMandDrivePathName As String
    Private HvAllgDrivePathName As String
    Private SilentShutdown As Boolean
#End Region
    ''' <summary>
    ''' Defaults to 0.0 until it is assigned; any size multiplied by it before then comes out as
    ''' zero.
    ''' </summary>
    Private ScaleFaktor As Double 'baut auf auf der Bildschirmauflösung
    ''' <summary>
    ''' Both fields start as Nothing, so code that reads them has to handle Nothing.
    ''' </summary>
    Private PreviousTab As TabPage
    Private CurrentTab As TabPage
    Private inAnmeld As Boolean 'wird nur beim Einsteigen ins Programm ausgelöst


    Private usrNr As Integer
    Private contextMnu As ContextMenuStrip
    ''' <summary>
    ''' Overwriting this field drops only the reference; a TabPage that is already in tabForms stays
    ''' there until it is removed from TabPages.
    ''' </summary>
    Private tp As TabPage

    Private varOldLogin As Boolean 'wird gebraucht um die Rechte der Buttons zu checken
    Private varAdminLogin As Boolean 'wird beim Klick auf Einstellungen verwendet, um zu überprüfen, ob einen Admin-Anmeldung passiert ist
    Private varErstEinstiegMandant As Boolean
    ''' <summary>
    ''' Also starts at DateTime.MinValue, so a test such as Now &gt;= TimeToRefresh is already true
    ''' before the field is set.
    ''' </summary>
    Private TimeToRefresh As Date
    Private bNoAutoRefresh As Boolean
    Private FehlerBeimTeamviewerStarten As String
    ''' <summary>
    ''' Nothing until a List is created and assigned; calling Add or reading Count before that
    ''' throws NullReferenceException.
    ''' </summary>
    Private tabHeaders As List(Of String) 'Liste der Tabs
    Private oldWidthNavBarControlPanel As Integer

    Private dokpfad As String

    ''' <summary>
    ''' As a public field, it can be set by any code holding a reference to this form, and no event
    ''' reports the change; it keeps its value until something writes it again.
    ''' </summary>
    Public AufrufVonStammAus As Boolean 'wird von anderen In Stammdaten aufgerufenen Formularen abgefragt, um zu sehen, von wo das Formular aufgerufen wurde

    'Jahresauswahl TreeNode neben 'Termin-Erinnerungen' mit größerer Schrift
    Private jahresAusw As TreeNode
    ''' <summary>
    ''' A TreeNode can belong to only one tree at a time; adding this node to another TreeView or
    ''' node collection while it is still attached throws an ArgumentException, so remove it first
    ''' or add a Clone.
    ''' </summary>
    Private prozAusw As TreeNode 'im Kontostand-TreeView Listview für Sachkonten-Bildkonto
    ''' <summary>
    ''' This is only a reference: the node stays in its tree until it is removed there, so setting
    ''' this field to Nothing does not take the node out of the view.
    ''' </summary>
    Private neuvRückgabe As TreeNode 'Rückgabe Knoten bei Änderung der Jahresauswahl für Kontostand-Knoten
End Class
