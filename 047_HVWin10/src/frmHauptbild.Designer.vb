Partial Class frmHauptbild
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form-Designer generierter Code"

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnsichtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÜberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HvwHauptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TerminverwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SLohnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstStamm As System.Windows.Forms.TreeView
    Friend WithEvents workPanel As System.Windows.Forms.Panel
    Friend WithEvents lblDataService2 As System.Windows.Forms.Label
    Friend WithEvents lblDataService As System.Windows.Forms.Label
    Friend WithEvents lblDataService3 As System.Windows.Forms.Label
    Friend WithEvents strpVersion As System.Windows.Forms.StatusStrip
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMandant As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUser As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents lblMonatsstatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblBuchungsJahr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSpring As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgrammBeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AktuelleDatenbankToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DATASERVICEHausverwaltungssystemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLiz As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUsrNr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BenutzerauflistungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgEinstAnzeigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabForms As System.Windows.Forms.TabControl
    Friend WithEvents UpdateHerunterladenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents webBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents lblUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtZeit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventlogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankUpdatesEinspielenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormTitleBar As Panel
    Friend WithEvents lblFormName As Label
    Friend WithEvents FormSchließen As Button
    Friend WithEvents background As System.Windows.Forms.Panel
    Friend WithEvents Notify As NotifyIcon
    Friend WithEvents EinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents imgStamm As ImageList
    Friend WithEvents lstDrucke As TreeView
    Friend WithEvents lstObjBu As TreeView
    Friend WithEvents lstBnBu As TreeView
    Friend WithEvents lstHeBu As TreeView
    Friend WithEvents lstKrBu As TreeView
    Friend WithEvents lstDeBu As TreeView
    Friend WithEvents lstÜberweisungen As TreeView
    Friend WithEvents lstHilfsprogramme As TreeView
    Friend WithEvents navBarMain As MT.WindowsUI.NavigationPane.NavigateBar
    Friend WithEvents navStammdaten As MT.WindowsUI.NavigationPane.NavigateBarButton

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        DateiToolStripMenuItem = New ToolStripMenuItem("Datei")
        MandantWechselnToolStripMenuItem = New ToolStripMenuItem("Mandant wechseln")
        BuchungsjahrWechselnToolStripMenuItem = New ToolStripMenuItem("Buchungsjahr wechseln")
        mnuItemBenutzerWechseln = New ToolStripMenuItem("Benutzer wechseln")
        ToolStripSeparator1 = New ToolStripSeparator()
        ProgrammNeustartenToolStripMenuItem = New ToolStripMenuItem("Programm neu starten")
        ProgrammBeendenToolStripMenuItem = New ToolStripMenuItem("Programm beenden")
        AnsichtToolStripMenuItem = New ToolStripMenuItem("Ansicht")
        AktuelleDatenbankToolStripMenuItem = New ToolStripMenuItem("Aktuelle Datenbank")
        ProgEinstAnzeigToolStripMenuItem = New ToolStripMenuItem("Programmeinstellungen anzeigen")
        OptionenToolStripMenuItem = New ToolStripMenuItem("Optionen")
        EinstellungenToolStripMenuItem = New ToolStripMenuItem("Einstellungen")
        AdministrationToolStripMenuItem = New ToolStripMenuItem("Administration")
        EventlogToolStripMenuItem = New ToolStripMenuItem("Eventlog")
        BenutzerauflistungToolStripMenuItem = New ToolStripMenuItem("Benutzerauflistung")
        HilfeToolStripMenuItem = New ToolStripMenuItem("Hilfe")
        DatenbankUpdatesEinspielenToolStripMenuItem = New ToolStripMenuItem("Datenbankupdate")
        UpdateHerunterladenToolStripMenuItem = New ToolStripMenuItem("Update herunterladen")
        ÜberToolStripMenuItem = New ToolStripMenuItem("Über")
        HvwHauptToolStripMenuItem = New ToolStripMenuItem("HVWin10")
        DATASERVICEHausverwaltungssystemeToolStripMenuItem = New ToolStripMenuItem("DATASERVICE Hausverwaltungssysteme")
        txtZeit = New ToolStripMenuItem(Format(Now, "dd.MM.yyyy")) With {.Alignment = ToolStripItemAlignment.Right}
        TerminverwaltungToolStripMenuItem = New ToolStripMenuItem("Terminverwaltung") With {.Name = "TerminverwaltungToolStripMenuItem"}
        DokumentenverwaltungToolStripMenuItem = New ToolStripMenuItem("Dokumentenverwaltung") With {.Name = "DokumentenverwaltungToolStripMenuItem"}
        tsmnuQrCodeErstellen = New ToolStripMenuItem("QR-Code erstellen")
        SLohnToolStripMenuItem = New ToolStripMenuItem("SLohn") With {.Name = "SLohnToolStripMenuItem"}
        DateiToolStripMenuItem.DropDownItems.AddRange({MandantWechselnToolStripMenuItem, BuchungsjahrWechselnToolStripMenuItem, mnuItemBenutzerWechseln, ToolStripSeparator1, ProgrammNeustartenToolStripMenuItem, ProgrammBeendenToolStripMenuItem})
        AnsichtToolStripMenuItem.DropDownItems.AddRange({AktuelleDatenbankToolStripMenuItem, ProgEinstAnzeigToolStripMenuItem})
        OptionenToolStripMenuItem.DropDownItems.Add(EinstellungenToolStripMenuItem)
        AdministrationToolStripMenuItem.DropDownItems.AddRange({EventlogToolStripMenuItem, BenutzerauflistungToolStripMenuItem})
        ÜberToolStripMenuItem.DropDownItems.AddRange({HvwHauptToolStripMenuItem, DATASERVICEHausverwaltungssystemeToolStripMenuItem})
        HilfeToolStripMenuItem.DropDownItems.AddRange({DatenbankUpdatesEinspielenToolStripMenuItem, UpdateHerunterladenToolStripMenuItem, ÜberToolStripMenuItem})
        mnuMain = New MenuStrip With {.Name = "mnuMain"}
        mnuMain.Items.AddRange({DateiToolStripMenuItem, AnsichtToolStripMenuItem, OptionenToolStripMenuItem, AdministrationToolStripMenuItem, HilfeToolStripMenuItem, txtZeit})
        ' Die Stammformulare suchen dieses Menü unter seinem Namen und klicken Items(1), die Dokumentenverwaltung.
        mnuProgramme = New MenuStrip With {.Name = "mnuProgramme"}
        mnuProgramme.Items.AddRange({TerminverwaltungToolStripMenuItem, DokumentenverwaltungToolStripMenuItem, tsmnuQrCodeErstellen, SLohnToolStripMenuItem})

        lblVersion = New ToolStripStatusLabel("Version " & InternVersion)
        lblMandant = New ToolStripStatusLabel()
        lblBuchungsJahr = New ToolStripStatusLabel()
        lblMonatsstatus = New ToolStripStatusLabel With {.Name = "lblMonatsstatus"}
        lblUser = New ToolStripStatusLabel()
        lblUsrNr = New ToolStripStatusLabel()
        lblLiz = New ToolStripStatusLabel()
        strpVersion = New StatusStrip With {.Name = "strpVersion"}
        strpVersion.Items.AddRange({lblVersion, lblMandant, lblBuchungsJahr, lblMonatsstatus, lblUser, lblUsrNr, lblLiz})

        lstStamm = New TreeView() : lstDrucke = New TreeView() : lstObjBu = New TreeView() : lstBnBu = New TreeView() : lstHeBu = New TreeView()
        lstKrBu = New TreeView() : lstDeBu = New TreeView() : lstÜberweisungen = New TreeView() : lstHilfsprogramme = New TreeView() : lstRechnungswesen = New TreeView()
        Füllen(lstStamm, "Mandantenstamm", "Firmenstamm", "Benutzerstamm", "Objektstamm", "Be/Bn-Stamm:Bestandseinheiten/-nehmerstamm|Subbestandnehmerstamm",
               "Hauseigentümerstamm", "Adressstamm", "Sachkontenstamm", "Kreditorenkontenstamm", "Debitorenkontenstamm", "Postenstamm", "Schlüsselstamm",
               "Postengruppen", "Darlehenstamm", "Indexstamm", "Bankleitzahlenstamm", "Bank-Kontodatenstamm", "Finanzämterstamm", "Buchungstextestamm",
               "BK-Blockpositionenstamm", "ÖNORM-Positionenstamm", "Objekt-HMZzReserve-/EHB-Jahressummenstamm",
               "Auswertungstexte-Stamm:1. Mahnung|2. Mahnung|3. Mahnung|Mahnung Fixteil|Vorschreibung A4 Mieter|Vorschreibung A4 Eigentümer|Sondervorschreibung A4 Mieter|" &
               "Sondervorschreibung A4 Eigentümer|Vorschreibung quer Mieter|Vorschreibung quer Eigentümer|Bestandnehmer-Kontoauszug|Hauseigentümer-Kontoauszug|" &
               "BK-Abrechnung Mieter|BK-Abrechnung Eigentümer|BK-Honorarrechnung|Hauseigentümer Honorarrechnung|Zusatz-Texte VO A4",
               "Email-Vorlagen", "Firmenlogo")
        Füllen(lstDrucke, "Objektliste", "Leerstehungsliste", "Sachkontenliste", "Kautionsdatenliste", "Postenliste", "Zinsliste", "Guthaben- u. Rückstandsliste", "Mahnungen",
               "Bestandnehmerlisten:Unterschriftenliste Hoch|Unterschriftenliste Quer|Anwesenheitsliste Hoch|Anwesenheitsliste Quer|Bestandnehmerliste Hoch|" &
               "Bestandnehmerliste Quer|Einzugs- u. Kontodaten|Befristete Mietverträge|Indexdaten|Stammblätter|Adress-Etiketten",
               "Zahlscheine:Standard|Monatsset|Quartalset", "Vorschreibungen:Vorschreibungen Hoch|Vorschreibungen Quer",
               "Norvarel-Diagramm erstellen:Jahresauswertung|Einzelauswertung|Prozentuale Auswertung|Neuvergabe und Rückgabe", "Email-Protokoll nachdrucken")
        Füllen(lstObjBu, "Direktbuchen", "Buchungsjournale drucken", "Sachkonten Kontobewegungen:Sachkonten Kontobewegungen Bildanzeige",
               "Subverwaltung Kontobewegungen:Sub-Verwaltung Kontobewegungen Bildanzeige", "Kontoauszüge:Sachkontenauszug drucken|Subverwaltung Kontoauszug drucken",
               "Sachkonten Saldenlisten", "Subverwaltung Saldenlisten", "Monatswechsel buchen", "Jahreswechsel buchen:Neues Buchungsjahr erstellen|Jahresabschluss-/Eröffnungsbuchung",
               "USt Voranmeldung:Sachkonten-Detailliste zur USt Voranmeldung|USt-Voranmeldung mit integriertem Formulardruck|USt-Voranmeldung als Liste (kein Formular)",
               "USt Jahreserklärung:Sachkonten-Detailliste zur USt Jahreserklärung|USt-Jahreserklärung als Liste (kein Formular)",
               "Betriebskostenabrechnung:Objektabrechnung Mieter|Objektabrechnung Eigentümer|Einzelabrechnung Mieter|Einzelabrechnung Eigentümer|" &
               "Einzelabrechnung Ergebnis-Bildanzeige|Objektabrechnung Ergebnis-Bildanzeige|Ergebnisse buchen|Ergebnisse in Vorschreibung übernehmen|Abrechnungsergebnisse drucken",
               "ÖNORM A4000-Abrechnung:Kurzfassung (Einzelabrechnung)|Langfassung (Objektabrechnung)|Rücklagenabrechnung|Ergebnis-Bildanzeige|Ergebnisse drucken|" &
               "ÖNORM-Ergebnisse in Vorschreibung übernehmen",
               "Hauptmietzinsreserve:Hauptmietzinsreserve-Abrechnung", "Heizkosten:Heizkosten Export|Heizkosten Import|Heizkosten Parameterstamm",
               "Lohnverrechnungen:Hausbesorger-Überweisungen buchen|Lohnverrechnungen buchen", "Allgemeine Buchungsschnittstelle:Buchungsdatei exportieren|Buchungsdatei importieren",
               "BMD Export", "BMD Exportfelder definieren", "Bilanz-Saldenliste (analog HV7):Bilanzpositionenstamm (analog HV7)|Saldenliste drucken (analog HV7)",
               "Bilanz, GuV:Bilanz, GuV-Positionenstamm|Bilanz, GuV drucken")
        Füllen(lstBnBu, "Bestandnehmer Kontobewegungen Bildkonto", "Sub-Bestandnehmer Kontobewegungen Bildkonto",
               "Kontoauszüge:Bestandnehmer-Kontoauszüge drucken|Sub-Bestandnehmer-Kontoauszüge drucken", "Buchung Zahlungseingang Zahlscheine", "Buchung Zahlungseingang Einzüge",
               "Einzüge Ausgabe auf Normdatenträger", "Wertsicherungsverarbeitung", "Wertsicherungsverständigung",
               "Ratenvereinbarung:Ratenbrief drucken|Ratenbrief Texte verwalten|Ratenvereinbarungs-Liste drucken|Passive Ratenvereinbarungen löschen",
               "Sub-Bestandnehmerbuchungen überleiten", "Export ins Internet")
        Füllen(lstHeBu, "Hauseigentümer-Kontobewegungen", "Kontoauszüge:Hauseigentümer-Kontoauszüge drucken",
               "HE-Abrechnung:HE-Abrechnung durchführen|He-Ergebnisse buchen|HE-Ergebnisse|HE-Ergebnisse drucken|Honorarrechnung drucken",
               "Beiblatt zur Einkommenssteuererklärung:Objekt-Beiblatt-Jahresdatenstamm|Beiblatt drucken", "Finanzamtsbestätigung")
        Füllen(lstKrBu, "Kreditoren Kontobewegungen", "Kreditoren Kontoauszug drucken", "Kreditoren Saldenliste")
        Füllen(lstDeBu, "Debitoren Kontobewegungen", "Debitoren Kontoauszug drucken", "Debitoren Saldenliste")
        Füllen(lstÜberweisungen, "Überweisungen erfassen, ändern", "Vorratsüberweisung erfassen, ändern", "Erfasste Überweisungen Bildanzeige", "Vorratsüberweisungen Bildanzeige",
               "Erfasste Überweisungen Listendruck", "Belege für Ablage in Akt drucken", "Vorratsüberweisungen abrufen", "Überweisungen automatisch buchen",
               "Überweisungen Ausgabe auf Normdatenträger", "Überweisungen reaktivieren")
        Füllen(lstHilfsprogramme, "Diverse Hilfsprogramme:Buchungen zu einer Journalnummer löschen|Monats-Überleitung rücksetzen|Rollung zurücksetzen|" &
               "BN und HE Buchungen analysieren|Alleinstehende Bn-Sätze prüfen/löschen|Vorschreibungen analysieren|Vorschreibungsdatümer analysieren|" &
               "Objekt-Bankkontobezeichnungen ändern|Bestandnehmernummern überprüfen|Soll/Haben Prüfung, angleichen|Normdatenträger kontrollieren|" &
               "Wertsicherungseinstellungen zurücksetzen|Adressen synchronisieren|Adressen zusammenführen|HV-Datenbanken Reparieren und Verdichten|Objekt auslagern/rückspielen",
               "Daten Löschen:Objekt löschen|Bestandseinheit löschen|Hauseigentümer löschen|Bestandnehmer löschen|SUB-Bestandnehmer löschen",
               "Daten Wiederherstellen:Objekte wiederherstellen|Bestandseinheit wiederherstellen|Hauseigentümer wiederherstellen")
        Füllen(lstRechnungswesen, "Rechnungswesen:Artikelstamm|Sollstellung|Fakturenliste|Fakturendruck|Lieferschein drucken|Auftrag erfassen, ändern")

        navBarMain = New MT.WindowsUI.NavigationPane.NavigateBar With {.Dock = DockStyle.Left, .Width = 280}
        navStammdaten = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Stammdaten", .RelatedControl = lstStamm}
        navAusdruck = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Ausdrucke", .RelatedControl = lstDrucke}
        navObjBuchhaltung = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Objektbuchhaltung", .RelatedControl = lstObjBu}
        navBNBuchhaltung = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Bestandnehmerbuchhaltung", .RelatedControl = lstBnBu}
        navHEBuchhaltung = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Hauseigentümerbuchhaltung", .RelatedControl = lstHeBu}
        navKRBuchhaltung = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Kreditorenbuchhaltung", .RelatedControl = lstKrBu}
        navDEBuchhaltung = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Debitorenbuchhaltung", .RelatedControl = lstDeBu}
        navÜberweisungen = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Überweisungen", .RelatedControl = lstÜberweisungen}
        navHilfsprogramme = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Hilfsprogramme", .RelatedControl = lstHilfsprogramme}
        navRechnungswesen = New MT.WindowsUI.NavigationPane.NavigateBarButton With {.Text = "Rechnungswesen", .RelatedControl = lstRechnungswesen}
        For Each navX In {navStammdaten, navAusdruck, navObjBuchhaltung, navBNBuchhaltung, navHEBuchhaltung, navKRBuchhaltung, navDEBuchhaltung, navÜberweisungen, navHilfsprogramme, navRechnungswesen}
            navBarMain.Controls.Add(navX)
        Next
        MtSplitter1 = New MT.WindowsUI.MTSplitter With {.Dock = DockStyle.Left}

        lblFormName = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        FormSchließen = New Button With {.Dock = DockStyle.Right, .Width = 24, .Text = "X"}
        FormTitleBar = New Panel With {.Dock = DockStyle.Top, .Height = 24}
        FormTitleBar.Controls.AddRange({lblFormName, FormSchließen})
        tabForms = New TabControl With {.Dock = DockStyle.Fill, .Visible = False}
        contextMnu = New ContextMenuStrip(components)
        contextMnuFüllen()
        tabForms.ContextMenuStrip = contextMnu
        background = New Panel With {.Dock = DockStyle.Fill}
        workPanel = New Panel With {.Dock = DockStyle.Fill}
        workPanel.Controls.AddRange({tabForms, background, FormTitleBar})
        Notify = New NotifyIcon(components) With {.Text = "HVWin10"}

        Controls.AddRange({workPanel, MtSplitter1, navBarMain, mnuProgramme, mnuMain, strpVersion})
        MainMenuStrip = mnuMain
        Text = "HVWin10"
        ClientSize = New Size(1024, 700)
        WindowState = FormWindowState.Maximized
    End Sub

    ' Ein Zweig ist eine Beschriftung oder "Gruppe:Beschriftung|Beschriftung|…".
    Private Shared Sub Füllen(lst As TreeView, ParamArray zweige() As String)
        For Each zweig In zweige
            Dim teile = zweig.Split(":"c)
            Dim knoten = lst.Nodes.Add(teile(0))
            If teile.Length > 1 Then Array.ForEach(teile(1).Split("|"c), Sub(blatt) knoten.Nodes.Add(blatt))
        Next
    End Sub
#End Region

End Class
