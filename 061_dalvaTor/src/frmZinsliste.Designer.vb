<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZinsliste
    Inherits quariRa.hvwStandardForm

    Private Sub InitializeComponent()
        Me.pnlZinsliste = New System.Windows.Forms.FlowLayoutPanel()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.rdMonStatus = New System.Windows.Forms.RadioButton()
        Me.rdMonAuswahl = New System.Windows.Forms.RadioButton()
        Me.inpMonAuswahl = New InputFeld.InputField()
        Me.rdPeriode = New System.Windows.Forms.RadioButton()
        Me.inpPeriodeVon = New InputFeld.InputField()
        Me.inpPeriodeBis = New InputFeld.InputField()
        Me.chkSubBn = New System.Windows.Forms.CheckBox()
        Me.chkNurPostenAuswahl = New System.Windows.Forms.CheckBox()
        Me.cmbPostenNr = New System.Windows.Forms.ComboBox()
        Me.chkPoNr = New System.Windows.Forms.CheckBox()
        Me.chkPreisProQM = New System.Windows.Forms.CheckBox()
        Me.chkWEGNutzfl = New System.Windows.Forms.CheckBox()
        Me.chkAntNutzfl = New System.Windows.Forms.CheckBox()
        Me.chkGesamtFl = New System.Windows.Forms.CheckBox()
        Me.chkRechDuplikat = New System.Windows.Forms.CheckBox()
        Me.chkMietstatistik = New System.Windows.Forms.CheckBox()
        Me.chkVersandAdresse = New System.Windows.Forms.CheckBox()
        Me.chkLeerBefr = New System.Windows.Forms.CheckBox()
        Me.chkEinAuszugdatum = New System.Windows.Forms.CheckBox()
        Me.chkÜbergabedatum = New System.Windows.Forms.CheckBox()
        Me.chkNurSummen = New System.Windows.Forms.CheckBox()
        Me.chkSeperatInfo = New System.Windows.Forms.CheckBox()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.cmdLeererDesigner = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.pnlZinsliste.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlZinsliste
        '
        Me.pnlZinsliste.AutoScroll = True
        Me.pnlZinsliste.Controls.AddRange(New System.Windows.Forms.Control() {Me.BeAuswahl, Me.rdMonStatus, Me.rdMonAuswahl, Me.inpMonAuswahl, Me.rdPeriode, Me.inpPeriodeVon, Me.inpPeriodeBis, Me.chkSubBn, Me.chkNurPostenAuswahl, Me.cmbPostenNr, Me.chkPoNr, Me.chkPreisProQM, Me.chkWEGNutzfl, Me.chkAntNutzfl, Me.chkGesamtFl, Me.chkRechDuplikat, Me.chkMietstatistik, Me.chkVersandAdresse, Me.chkLeerBefr, Me.chkEinAuszugdatum, Me.chkÜbergabedatum, Me.chkNurSummen, Me.chkSeperatInfo, Me.DruckStarten, Me.Designer, Me.cmdLeererDesigner, Me.progBar, Me.lblProgress})
        Me.pnlZinsliste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlZinsliste.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlZinsliste.Name = "pnlZinsliste"
        Me.pnlZinsliste.WrapContents = False
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.rbtZinsliste
        Me.BeAuswahl.AuswahlNachAdrNr = True
        Me.BeAuswahl.BnBezeichner = "BnBnNr"
        Me.BeAuswahl.Name = "BeAuswahl"
        '
        'rdMonStatus
        '
        Me.rdMonStatus.AutoSize = True
        Me.rdMonStatus.Name = "rdMonStatus"
        Me.rdMonStatus.Text = "Monatsstatus"
        '
        'rdMonAuswahl
        '
        Me.rdMonAuswahl.AutoSize = True
        Me.rdMonAuswahl.Name = "rdMonAuswahl"
        Me.rdMonAuswahl.Text = "Monatsauswahl:"
        '
        'rdPeriode
        '
        Me.rdPeriode.AutoSize = True
        Me.rdPeriode.Name = "rdPeriode"
        Me.rdPeriode.Text = "Periode von - bis:"
        '
        'inpMonAuswahl
        '
        Me.inpMonAuswahl.Enabled = False
        Me.inpMonAuswahl.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonAuswahl.MaxWert = 7.0R
        Me.inpMonAuswahl.Name = "inpMonAuswahl"
        '
        'inpPeriodeVon
        '
        Me.inpPeriodeVon.Enabled = False
        Me.inpPeriodeVon.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPeriodeVon.MaxWert = 7.0R
        Me.inpPeriodeVon.Name = "inpPeriodeVon"
        '
        'inpPeriodeBis
        '
        Me.inpPeriodeBis.Enabled = False
        Me.inpPeriodeBis.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPeriodeBis.MaxWert = 7.0R
        Me.inpPeriodeBis.Name = "inpPeriodeBis"
        '
        'chkSubBn
        '
        Me.chkSubBn.AutoSize = True
        Me.chkSubBn.Name = "chkSubBn"
        Me.chkSubBn.Text = "nur Sub-Bestandnehmer"
        '
        'chkNurPostenAuswahl
        '
        Me.chkNurPostenAuswahl.AutoSize = True
        Me.chkNurPostenAuswahl.Name = "chkNurPostenAuswahl"
        Me.chkNurPostenAuswahl.Text = "nur Posten:"
        '
        'chkPoNr
        '
        Me.chkPoNr.AutoSize = True
        Me.chkPoNr.Name = "chkPoNr"
        Me.chkPoNr.Text = "Postennummern anzeigen"
        '
        'chkPreisProQM
        '
        Me.chkPreisProQM.AutoSize = True
        Me.chkPreisProQM.Name = "chkPreisProQM"
        Me.chkPreisProQM.Text = "Preis pro m² anzeigen"
        '
        'chkWEGNutzfl
        '
        Me.chkWEGNutzfl.AutoSize = True
        Me.chkWEGNutzfl.Name = "chkWEGNutzfl"
        Me.chkWEGNutzfl.Text = "Nutzflächen anzeigen"
        '
        'chkAntNutzfl
        '
        Me.chkAntNutzfl.AutoSize = True
        Me.chkAntNutzfl.Name = "chkAntNutzfl"
        Me.chkAntNutzfl.Text = "Anteile und Nutzflächen anzeigen"
        '
        'chkGesamtFl
        '
        Me.chkGesamtFl.AutoSize = True
        Me.chkGesamtFl.Name = "chkGesamtFl"
        Me.chkGesamtFl.Text = "Gesamtfläche anzeigen"
        '
        'chkRechDuplikat
        '
        Me.chkRechDuplikat.AutoSize = True
        Me.chkRechDuplikat.Name = "chkRechDuplikat"
        Me.chkRechDuplikat.Text = "als Rechnungsduplikat"
        '
        'chkMietstatistik
        '
        Me.chkMietstatistik.AutoSize = True
        Me.chkMietstatistik.Name = "chkMietstatistik"
        Me.chkMietstatistik.Text = "Mietstatistik"
        '
        'chkVersandAdresse
        '
        Me.chkVersandAdresse.AutoSize = True
        Me.chkVersandAdresse.Name = "chkVersandAdresse"
        Me.chkVersandAdresse.Text = "mit Versandadressen"
        '
        'chkLeerBefr
        '
        Me.chkLeerBefr.AutoSize = True
        Me.chkLeerBefr.Name = "chkLeerBefr"
        Me.chkLeerBefr.Text = "Befristungen anzeigen"
        '
        'chkEinAuszugdatum
        '
        Me.chkEinAuszugdatum.AutoSize = True
        Me.chkEinAuszugdatum.Name = "chkEinAuszugdatum"
        Me.chkEinAuszugdatum.Text = "Ein- und Auszugsdatum anzeigen"
        '
        'chkÜbergabedatum
        '
        Me.chkÜbergabedatum.AutoSize = True
        Me.chkÜbergabedatum.Name = "chkÜbergabedatum"
        Me.chkÜbergabedatum.Text = "Übergabedatum anzeigen"
        '
        'chkNurSummen
        '
        Me.chkNurSummen.AutoSize = True
        Me.chkNurSummen.Name = "chkNurSummen"
        Me.chkNurSummen.Text = "nur Summen"
        '
        'chkSeperatInfo
        '
        Me.chkSeperatInfo.AutoSize = True
        Me.chkSeperatInfo.Name = "chkSeperatInfo"
        Me.chkSeperatInfo.Text = "Wertsicherung gesondert anzeigen"
        '
        'cmbPostenNr
        '
        Me.cmbPostenNr.Enabled = False
        Me.cmbPostenNr.Name = "cmbPostenNr"
        '
        'DruckStarten
        '
        Me.DruckStarten.AutoSize = True
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Text = "Verarbeitung starten"
        '
        'Designer
        '
        Me.Designer.AutoSize = True
        Me.Designer.Name = "Designer"
        Me.Designer.Text = "Design"
        '
        'cmdLeererDesigner
        '
        Me.cmdLeererDesigner.AutoSize = True
        Me.cmdLeererDesigner.Name = "cmdLeererDesigner"
        Me.cmdLeererDesigner.Text = "Design (leer)"
        '
        'progBar
        '
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(417, 21)
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'frmZinsliste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 760)
        Me.Controls.Add(Me.pnlZinsliste)
        Me.Name = "frmZinsliste"
        Me.Text = "Zinsliste"
        Me.Controls.SetChildIndex(Me.pnlZinsliste, 0)
        Me.pnlZinsliste.ResumeLayout(False)
        Me.pnlZinsliste.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlZinsliste As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkGesamtFl As System.Windows.Forms.CheckBox
    Friend WithEvents chkVersandAdresse As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeerBefr As System.Windows.Forms.CheckBox
    Friend WithEvents chkEinAuszugdatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkÜbergabedatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkNurSummen As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeperatInfo As System.Windows.Forms.CheckBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents cmdLeererDesigner As System.Windows.Forms.Button
End Class
