<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class hvwStandardForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(hvwStandardForm))
        Me.ToolBar = New System.Windows.Forms.ToolStrip()
        Me.tscmdNeu = New System.Windows.Forms.ToolStripButton()
        Me.tscmdLoeschen = New System.Windows.Forms.ToolStripButton()
        Me.tscmdSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.tsMoveFirstDS = New System.Windows.Forms.ToolStripButton()
        Me.tsMovePrevDS = New System.Windows.Forms.ToolStripButton()
        Me.tsMoveNextDS = New System.Windows.Forms.ToolStripButton()
        Me.tsMoveLastDS = New System.Windows.Forms.ToolStripButton()
        Me.tsAuswahl = New System.Windows.Forms.ToolStripButton()
        Me.tscmdPeriode = New System.Windows.Forms.ToolStripButton()
        Me.tscmdPeriodeEnde = New System.Windows.Forms.ToolStripButton()
        Me.tscmdAbbruch = New System.Windows.Forms.ToolStripButton()
        Me.tscmdOK = New System.Windows.Forms.ToolStripButton()
        Me.tscmdRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tscmdHilfe = New System.Windows.Forms.ToolStripButton()
        Me.tscmdDokuVerw = New System.Windows.Forms.ToolStripButton()
        Me.tscmdAnrufliste = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsMenuItemNeuerAnruf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMenuItemAnrufeVerwalten = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdListLabelDesign = New System.Windows.Forms.ToolStripButton()
        Me.tscmdInaktiveObjBe = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsAlleObjBeAnzeigen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNurAktiveObjBe = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNurInaktiveObjBe = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdFirmenlogo = New System.Windows.Forms.ToolStripButton()
        Me.tscmdTerminVerw = New System.Windows.Forms.ToolStripButton()
        Me.tscmdTipp = New System.Windows.Forms.ToolStripButton()
        Me.imgToolstrip = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.contextMenuAdrNr = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NeueAdresseAnlegenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdressnummerÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdresseBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.hlpProvider = New System.Windows.Forms.HelpProvider()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolBar.SuspendLayout()
        Me.contextMenuAdrNr.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBar
        '
        Me.ToolBar.BackColor = System.Drawing.SystemColors.Control
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.ImageScalingSize = New System.Drawing.Size(80, 80)
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscmdNeu, Me.tscmdLoeschen, Me.tscmdSpeichern, Me.tsMoveFirstDS, Me.tsMovePrevDS, Me.tsMoveNextDS, Me.tsMoveLastDS, Me.tsAuswahl, Me.tscmdPeriode, Me.tscmdPeriodeEnde, Me.tscmdAbbruch, Me.tscmdOK, Me.tscmdRefresh, Me.tscmdHilfe, Me.tscmdDokuVerw, Me.tscmdAnrufliste, Me.tscmdListLabelDesign, Me.tscmdInaktiveObjBe, Me.tscmdFirmenlogo, Me.tscmdTerminVerw, Me.tscmdTipp})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(1443, 33)
        Me.ToolBar.TabIndex = 9999
        Me.ToolBar.TabStop = True
        Me.ToolBar.Text = "ToolStrip1"
        '
        'tscmdNeu
        '
        Me.tscmdNeu.AutoSize = False
        Me.tscmdNeu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdNeu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdNeu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdNeu.Name = "tscmdNeu"
        Me.tscmdNeu.Size = New System.Drawing.Size(30, 30)
        Me.tscmdNeu.Text = "ToolStripButton7"
        Me.tscmdNeu.ToolTipText = "Neu"
        '
        'tscmdLoeschen
        '
        Me.tscmdLoeschen.AutoSize = False
        Me.tscmdLoeschen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdLoeschen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdLoeschen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdLoeschen.Name = "tscmdLoeschen"
        Me.tscmdLoeschen.Size = New System.Drawing.Size(30, 30)
        Me.tscmdLoeschen.Text = "ToolStripButton8"
        Me.tscmdLoeschen.ToolTipText = "Löschen"
        '
        'tscmdSpeichern
        '
        Me.tscmdSpeichern.AutoSize = False
        Me.tscmdSpeichern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdSpeichern.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdSpeichern.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdSpeichern.Name = "tscmdSpeichern"
        Me.tscmdSpeichern.Size = New System.Drawing.Size(30, 30)
        Me.tscmdSpeichern.Text = "ToolStripButton1"
        Me.tscmdSpeichern.ToolTipText = "Speichern"
        '
        'tsMoveFirstDS
        '
        Me.tsMoveFirstDS.AutoSize = False
        Me.tsMoveFirstDS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMoveFirstDS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsMoveFirstDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMoveFirstDS.Name = "tsMoveFirstDS"
        Me.tsMoveFirstDS.Size = New System.Drawing.Size(30, 30)
        Me.tsMoveFirstDS.Text = "ToolStripButton3"
        Me.tsMoveFirstDS.ToolTipText = "Erster Datensatz"
        '
        'tsMovePrevDS
        '
        Me.tsMovePrevDS.AutoSize = False
        Me.tsMovePrevDS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMovePrevDS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsMovePrevDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMovePrevDS.Name = "tsMovePrevDS"
        Me.tsMovePrevDS.Size = New System.Drawing.Size(30, 30)
        Me.tsMovePrevDS.Text = "ToolStripButton2"
        Me.tsMovePrevDS.ToolTipText = "Voriger Datensatz"
        '
        'tsMoveNextDS
        '
        Me.tsMoveNextDS.AutoSize = False
        Me.tsMoveNextDS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMoveNextDS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsMoveNextDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMoveNextDS.Name = "tsMoveNextDS"
        Me.tsMoveNextDS.Size = New System.Drawing.Size(30, 30)
        Me.tsMoveNextDS.Text = "ToolStripButton4"
        Me.tsMoveNextDS.ToolTipText = "Nächster Datensatz"
        '
        'tsMoveLastDS
        '
        Me.tsMoveLastDS.AutoSize = False
        Me.tsMoveLastDS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsMoveLastDS.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsMoveLastDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsMoveLastDS.Name = "tsMoveLastDS"
        Me.tsMoveLastDS.Size = New System.Drawing.Size(30, 30)
        Me.tsMoveLastDS.Text = "ToolStripButton5"
        Me.tsMoveLastDS.ToolTipText = "Letzter Datensatz"
        '
        'tsAuswahl
        '
        Me.tsAuswahl.AutoSize = False
        Me.tsAuswahl.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAuswahl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAuswahl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAuswahl.Name = "tsAuswahl"
        Me.tsAuswahl.Size = New System.Drawing.Size(30, 30)
        Me.tsAuswahl.Text = "ToolStripButton1"
        Me.tsAuswahl.ToolTipText = "Auswahl-Hilfe"
        '
        'tscmdPeriode
        '
        Me.tscmdPeriode.AutoSize = False
        Me.tscmdPeriode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdPeriode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdPeriode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdPeriode.Name = "tscmdPeriode"
        Me.tscmdPeriode.Size = New System.Drawing.Size(30, 30)
        Me.tscmdPeriode.Text = "Periodeende"
        Me.tscmdPeriode.ToolTipText = "Periodenauswahl"
        '
        'tscmdPeriodeEnde
        '
        Me.tscmdPeriodeEnde.AutoSize = False
        Me.tscmdPeriodeEnde.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdPeriodeEnde.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdPeriodeEnde.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdPeriodeEnde.Name = "tscmdPeriodeEnde"
        Me.tscmdPeriodeEnde.Size = New System.Drawing.Size(30, 30)
        Me.tscmdPeriodeEnde.Text = "PeriodeEnde"
        Me.tscmdPeriodeEnde.ToolTipText = "Periodenauswahl Ende"
        '
        'tscmdAbbruch
        '
        Me.tscmdAbbruch.AutoSize = False
        Me.tscmdAbbruch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdAbbruch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdAbbruch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdAbbruch.Name = "tscmdAbbruch"
        Me.tscmdAbbruch.Size = New System.Drawing.Size(30, 30)
        Me.tscmdAbbruch.Text = "Abbruch"
        '
        'tscmdOK
        '
        Me.tscmdOK.AutoSize = False
        Me.tscmdOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdOK.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdOK.Name = "tscmdOK"
        Me.tscmdOK.Size = New System.Drawing.Size(30, 30)
        Me.tscmdOK.Text = "OK"
        '
        'tscmdRefresh
        '
        Me.tscmdRefresh.AutoSize = False
        Me.tscmdRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdRefresh.Image = My.Resources.Resources.refresh_128
        Me.tscmdRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdRefresh.Name = "tscmdRefresh"
        Me.tscmdRefresh.Size = New System.Drawing.Size(30, 30)
        Me.tscmdRefresh.Text = "Aktualisiere Daten"
        '
        'tscmdHilfe
        '
        Me.tscmdHilfe.AutoSize = False
        Me.tscmdHilfe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdHilfe.Image = My.Resources.Resources.help1
        Me.tscmdHilfe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdHilfe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdHilfe.Name = "tscmdHilfe"
        Me.tscmdHilfe.Size = New System.Drawing.Size(30, 30)
        Me.tscmdHilfe.Text = "Hilfe"
        '
        'tscmdDokuVerw
        '
        Me.tscmdDokuVerw.AutoSize = False
        Me.tscmdDokuVerw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdDokuVerw.Image = My.Resources.Resources.DOKVERW
        Me.tscmdDokuVerw.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdDokuVerw.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdDokuVerw.Name = "tscmdDokuVerw"
        Me.tscmdDokuVerw.Size = New System.Drawing.Size(30, 30)
        Me.tscmdDokuVerw.Text = "Dokumenten-Verwaltung"
        '
        'tscmdAnrufliste
        '
        Me.tscmdAnrufliste.AutoSize = False
        Me.tscmdAnrufliste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdAnrufliste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsMenuItemNeuerAnruf, Me.tsMenuItemAnrufeVerwalten})
        Me.tscmdAnrufliste.Image = My.Resources.Resources.phone_17_64
        Me.tscmdAnrufliste.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdAnrufliste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdAnrufliste.Name = "tscmdAnrufliste"
        Me.tscmdAnrufliste.Size = New System.Drawing.Size(30, 30)
        Me.tscmdAnrufliste.Text = "Anrufliste"
        '
        'tsMenuItemNeuerAnruf
        '
        Me.tsMenuItemNeuerAnruf.Name = "tsMenuItemNeuerAnruf"
        Me.tsMenuItemNeuerAnruf.Size = New System.Drawing.Size(164, 22)
        Me.tsMenuItemNeuerAnruf.Text = "Neuer Anruf"
        '
        'tsMenuItemAnrufeVerwalten
        '
        Me.tsMenuItemAnrufeVerwalten.Name = "tsMenuItemAnrufeVerwalten"
        Me.tsMenuItemAnrufeVerwalten.Size = New System.Drawing.Size(164, 22)
        Me.tsMenuItemAnrufeVerwalten.Text = "Anrufe verwalten"
        '
        'tscmdListLabelDesign
        '
        Me.tscmdListLabelDesign.AutoSize = False
        Me.tscmdListLabelDesign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdListLabelDesign.Image = My.Resources.Resources.DOKVERW
        Me.tscmdListLabelDesign.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdListLabelDesign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdListLabelDesign.Name = "tscmdListLabelDesign"
        Me.tscmdListLabelDesign.Size = New System.Drawing.Size(30, 30)
        Me.tscmdListLabelDesign.Text = "Designer Druck"
        '
        'tscmdInaktiveObjBe
        '
        Me.tscmdInaktiveObjBe.AutoSize = False
        Me.tscmdInaktiveObjBe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdInaktiveObjBe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAlleObjBeAnzeigen, Me.tsNurAktiveObjBe, Me.tsNurInaktiveObjBe})
        Me.tscmdInaktiveObjBe.Image = My.Resources.Resources.AlleObjekteBeAnzeigen__2_
        Me.tscmdInaktiveObjBe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdInaktiveObjBe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdInaktiveObjBe.Name = "tscmdInaktiveObjBe"
        Me.tscmdInaktiveObjBe.Size = New System.Drawing.Size(30, 30)
        Me.tscmdInaktiveObjBe.Text = "Inaktive"
        Me.tscmdInaktiveObjBe.ToolTipText = "Inaktive Objekte/BEs ein-/ausblenden"
        '
        'tsAlleObjBeAnzeigen
        '
        Me.tsAlleObjBeAnzeigen.Checked = True
        Me.tsAlleObjBeAnzeigen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsAlleObjBeAnzeigen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsAlleObjBeAnzeigen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAlleObjBeAnzeigen.Name = "tsAlleObjBeAnzeigen"
        Me.tsAlleObjBeAnzeigen.Size = New System.Drawing.Size(188, 22)
        Me.tsAlleObjBeAnzeigen.Text = "Alle anzeigen"
        '
        'tsNurAktiveObjBe
        '
        Me.tsNurAktiveObjBe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsNurAktiveObjBe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsNurAktiveObjBe.Name = "tsNurAktiveObjBe"
        Me.tsNurAktiveObjBe.Size = New System.Drawing.Size(188, 22)
        Me.tsNurAktiveObjBe.Text = "Nur aktive anzeigen"
        '
        'tsNurInaktiveObjBe
        '
        Me.tsNurInaktiveObjBe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsNurInaktiveObjBe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsNurInaktiveObjBe.Name = "tsNurInaktiveObjBe"
        Me.tsNurInaktiveObjBe.Size = New System.Drawing.Size(188, 22)
        Me.tsNurInaktiveObjBe.Text = "Nur inaktive anzeigen"
        '
        'tscmdFirmenlogo
        '
        Me.tscmdFirmenlogo.AutoSize = False
        Me.tscmdFirmenlogo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdFirmenlogo.Image = My.Resources.Resources.Briefkopf28x28_INAKTIV
        Me.tscmdFirmenlogo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdFirmenlogo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdFirmenlogo.Name = "tscmdFirmenlogo"
        Me.tscmdFirmenlogo.Size = New System.Drawing.Size(30, 30)
        Me.tscmdFirmenlogo.Text = "Firmenlogo"
        '
        'tscmdTerminVerw
        '
        Me.tscmdTerminVerw.AutoSize = False
        Me.tscmdTerminVerw.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdTerminVerw.Image = My.Resources.Resources.light_bulb_128
        Me.tscmdTerminVerw.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdTerminVerw.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdTerminVerw.Name = "tscmdTerminVerw"
        Me.tscmdTerminVerw.Size = New System.Drawing.Size(30, 30)
        Me.tscmdTerminVerw.Text = "Termin-Verwaltung"
        '
        'tscmdTipp
        '
        Me.tscmdTipp.AutoSize = False
        Me.tscmdTipp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tscmdTipp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tscmdTipp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdTipp.Name = "tscmdTipp"
        Me.tscmdTipp.Size = New System.Drawing.Size(30, 30)
        Me.tscmdTipp.Text = "Tipp anzeigen"
        Me.tscmdTipp.Visible = False
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'MenuBar
        '
        Me.MenuBar.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.MenuBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuBar.Size = New System.Drawing.Size(1604, 35)
        Me.MenuBar.TabIndex = 99999
        Me.MenuBar.TabStop = True
        Me.MenuBar.Text = "MenuStrip1"
        Me.MenuBar.Visible = False
        '
        'contextMenuAdrNr
        '
        Me.contextMenuAdrNr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeueAdresseAnlegenToolStripMenuItem, Me.AdressnummerÄndernToolStripMenuItem, Me.AdresseBearbeitenToolStripMenuItem})
        Me.contextMenuAdrNr.Name = "contextMenuAdrNr"
        Me.contextMenuAdrNr.Size = New System.Drawing.Size(284, 70)
        '
        'NeueAdresseAnlegenToolStripMenuItem
        '
        Me.NeueAdresseAnlegenToolStripMenuItem.Name = "NeueAdresseAnlegenToolStripMenuItem"
        Me.NeueAdresseAnlegenToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.NeueAdresseAnlegenToolStripMenuItem.Text = "neue Adresse anlegen"
        '
        'AdressnummerÄndernToolStripMenuItem
        '
        Me.AdressnummerÄndernToolStripMenuItem.Name = "AdressnummerÄndernToolStripMenuItem"
        Me.AdressnummerÄndernToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.AdressnummerÄndernToolStripMenuItem.Text = "vorhandene Adresse suchen/auswählen"
        '
        'AdresseBearbeitenToolStripMenuItem
        '
        Me.AdresseBearbeitenToolStripMenuItem.Name = "AdresseBearbeitenToolStripMenuItem"
        Me.AdresseBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(283, 22)
        Me.AdresseBearbeitenToolStripMenuItem.Text = "derzeitige Adresse bearbeiten"
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'hvwStandardForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1443, 860)
        Me.Controls.Add(Me.ToolBar)
        Me.Controls.Add(Me.MenuBar)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuBar
        Me.Name = "hvwStandardForm"
        Me.Text = "hvwStandardForm"
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.contextMenuAdrNr.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Public WithEvents tscmdNeu As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdLoeschen As System.Windows.Forms.ToolStripButton
    Public WithEvents tsMoveFirstDS As System.Windows.Forms.ToolStripButton
    Public WithEvents tsMovePrevDS As System.Windows.Forms.ToolStripButton
    Public WithEvents tsMoveNextDS As System.Windows.Forms.ToolStripButton
    Public WithEvents tsMoveLastDS As System.Windows.Forms.ToolStripButton
    Public WithEvents tsAuswahl As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdPeriode As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdSpeichern As System.Windows.Forms.ToolStripButton
    Public WithEvents imgToolstrip As System.Windows.Forms.ImageList
    Public WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Public WithEvents contextMenuAdrNr As System.Windows.Forms.ContextMenuStrip
    Public WithEvents AdressnummerÄndernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents AdresseBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents hlpProvider As System.Windows.Forms.HelpProvider
    Public WithEvents tscmdPeriodeEnde As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdAbbruch As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdOK As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdRefresh As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdHilfe As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdDokuVerw As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdAnrufliste As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsMenuItemNeuerAnruf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMenuItemAnrufeVerwalten As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tscmdListLabelDesign As System.Windows.Forms.ToolStripButton
    Friend WithEvents NeueAdresseAnlegenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsAlleObjBeAnzeigen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsNurAktiveObjBe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsNurInaktiveObjBe As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tscmdInaktiveObjBe As System.Windows.Forms.ToolStripDropDownButton
    Public WithEvents tscmdFirmenlogo As System.Windows.Forms.ToolStripButton
    Public WithEvents tscmdTerminVerw As System.Windows.Forms.ToolStripButton
    Friend WithEvents tscmdTipp As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
