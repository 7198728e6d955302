<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjSonderAbrech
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjSonderAbrech))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpAuswPeriodeVon = New InputFeld.InputField()
        Me.inpAuswPeriodeBis = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpSORechnungsbetrag = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbSOPosten = New System.Windows.Forms.ComboBox()
        Me.grpSonderabrechnung = New System.Windows.Forms.GroupBox()
        Me.cmdKalkulieren = New System.Windows.Forms.Button()
        Me.lblSaldo = New System.Windows.Forms.Label()
        Me.lblVorschreibung = New System.Windows.Forms.Label()
        Me.lblRechnungsbetrag = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lstvBeDaten = New System.Windows.Forms.ListView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tStipItemAktionen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemInVoÜbernehmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemAbbruchCloseForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItemKalkuliereBNs = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picAchtung = New System.Windows.Forms.PictureBox()
        Me.cmdInVoÜbernehmen = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.lblPoNrBezInfo = New System.Windows.Forms.Label()
        Me.grpSonderabrechnung.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.picAchtung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Abrechnungsperiode von Datum MM.JJ :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(114, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = " bis Datum MM.JJ :"
        '
        'inpAuswPeriodeVon
        '
        Me.inpAuswPeriodeVon.AnzDezimalzahlen = 0
        Me.inpAuswPeriodeVon.BearbNummer = 0
        Me.inpAuswPeriodeVon.Fehlermeldungen = False
        Me.inpAuswPeriodeVon.FeldType = CType(15, InputFeld.InputField.EFeldType)
        Me.inpAuswPeriodeVon.KeinMinus = False
        Me.inpAuswPeriodeVon.KeinTausendPkt = False
        Me.inpAuswPeriodeVon.Location = New System.Drawing.Point(222, 38)
        Me.inpAuswPeriodeVon.MaxWert = 7.0R
        Me.inpAuswPeriodeVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAuswPeriodeVon.Name = "inpAuswPeriodeVon"
        Me.inpAuswPeriodeVon.NullerDatumMitBuchungsJahr = 0
        Me.inpAuswPeriodeVon.oldWert = Nothing
        Me.inpAuswPeriodeVon.Size = New System.Drawing.Size(90, 20)
        Me.inpAuswPeriodeVon.TabIndex = 2
        Me.inpAuswPeriodeVon.WertVorStellen = False
        '
        'inpAuswPeriodeBis
        '
        Me.inpAuswPeriodeBis.AnzDezimalzahlen = 0
        Me.inpAuswPeriodeBis.BearbNummer = 0
        Me.inpAuswPeriodeBis.Fehlermeldungen = False
        Me.inpAuswPeriodeBis.FeldType = CType(15, InputFeld.InputField.EFeldType)
        Me.inpAuswPeriodeBis.KeinMinus = False
        Me.inpAuswPeriodeBis.KeinTausendPkt = False
        Me.inpAuswPeriodeBis.Location = New System.Drawing.Point(222, 62)
        Me.inpAuswPeriodeBis.MaxWert = 7.0R
        Me.inpAuswPeriodeBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAuswPeriodeBis.Name = "inpAuswPeriodeBis"
        Me.inpAuswPeriodeBis.NullerDatumMitBuchungsJahr = 0
        Me.inpAuswPeriodeBis.oldWert = Nothing
        Me.inpAuswPeriodeBis.Size = New System.Drawing.Size(90, 20)
        Me.inpAuswPeriodeBis.TabIndex = 3
        Me.inpAuswPeriodeBis.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 133)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(172, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Jahresgesamtbetrag lt. Rechnung :"
        '
        'inpSORechnungsbetrag
        '
        Me.inpSORechnungsbetrag.AnzDezimalzahlen = 2
        Me.inpSORechnungsbetrag.BearbNummer = 0
        Me.inpSORechnungsbetrag.Fehlermeldungen = False
        Me.inpSORechnungsbetrag.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpSORechnungsbetrag.KeinMinus = False
        Me.inpSORechnungsbetrag.KeinTausendPkt = False
        Me.inpSORechnungsbetrag.Location = New System.Drawing.Point(222, 130)
        Me.inpSORechnungsbetrag.MaxWert = 20.0R
        Me.inpSORechnungsbetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSORechnungsbetrag.Name = "inpSORechnungsbetrag"
        Me.inpSORechnungsbetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpSORechnungsbetrag.oldWert = Nothing
        Me.inpSORechnungsbetrag.Size = New System.Drawing.Size(134, 20)
        Me.inpSORechnungsbetrag.TabIndex = 5
        Me.inpSORechnungsbetrag.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(401, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Akontoposten :"
        '
        'cmbSOPosten
        '
        Me.cmbSOPosten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSOPosten.FormattingEnabled = True
        Me.cmbSOPosten.Location = New System.Drawing.Point(486, 130)
        Me.cmbSOPosten.Name = "cmbSOPosten"
        Me.cmbSOPosten.Size = New System.Drawing.Size(135, 21)
        Me.cmbSOPosten.TabIndex = 7
        '
        'grpSonderabrechnung
        '
        Me.grpSonderabrechnung.Controls.Add(Me.cmdKalkulieren)
        Me.grpSonderabrechnung.Controls.Add(Me.lblSaldo)
        Me.grpSonderabrechnung.Controls.Add(Me.lblVorschreibung)
        Me.grpSonderabrechnung.Controls.Add(Me.lblRechnungsbetrag)
        Me.grpSonderabrechnung.Controls.Add(Me.Label8)
        Me.grpSonderabrechnung.Controls.Add(Me.Label7)
        Me.grpSonderabrechnung.Controls.Add(Me.Label6)
        Me.grpSonderabrechnung.Controls.Add(Me.Label5)
        Me.grpSonderabrechnung.Controls.Add(Me.inpSORechnungsbetrag)
        Me.grpSonderabrechnung.Controls.Add(Me.cmbSOPosten)
        Me.grpSonderabrechnung.Controls.Add(Me.Label1)
        Me.grpSonderabrechnung.Controls.Add(Me.Label4)
        Me.grpSonderabrechnung.Controls.Add(Me.Label2)
        Me.grpSonderabrechnung.Controls.Add(Me.inpAuswPeriodeVon)
        Me.grpSonderabrechnung.Controls.Add(Me.Label3)
        Me.grpSonderabrechnung.Controls.Add(Me.inpAuswPeriodeBis)
        Me.grpSonderabrechnung.Location = New System.Drawing.Point(36, 72)
        Me.grpSonderabrechnung.Name = "grpSonderabrechnung"
        Me.grpSonderabrechnung.Size = New System.Drawing.Size(764, 344)
        Me.grpSonderabrechnung.TabIndex = 8
        Me.grpSonderabrechnung.TabStop = False
        Me.grpSonderabrechnung.Text = "Objekt Sonderkalkulation"
        '
        'cmdKalkulieren
        '
        Me.cmdKalkulieren.Enabled = False
        Me.cmdKalkulieren.Location = New System.Drawing.Point(486, 284)
        Me.cmdKalkulieren.Name = "cmdKalkulieren"
        Me.cmdKalkulieren.Size = New System.Drawing.Size(135, 33)
        Me.cmdKalkulieren.TabIndex = 15
        Me.cmdKalkulieren.Text = "Kalkulation starten"
        Me.cmdKalkulieren.UseVisualStyleBackColor = True
        '
        'lblSaldo
        '
        Me.lblSaldo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblSaldo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSaldo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblSaldo.Location = New System.Drawing.Point(201, 300)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(191, 17)
        Me.lblSaldo.TabIndex = 14
        Me.lblSaldo.Text = "0,00"
        '
        'lblVorschreibung
        '
        Me.lblVorschreibung.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblVorschreibung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVorschreibung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVorschreibung.Location = New System.Drawing.Point(201, 270)
        Me.lblVorschreibung.Name = "lblVorschreibung"
        Me.lblVorschreibung.Size = New System.Drawing.Size(191, 17)
        Me.lblVorschreibung.TabIndex = 13
        Me.lblVorschreibung.Text = "0,00"
        '
        'lblRechnungsbetrag
        '
        Me.lblRechnungsbetrag.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblRechnungsbetrag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRechnungsbetrag.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblRechnungsbetrag.Location = New System.Drawing.Point(201, 239)
        Me.lblRechnungsbetrag.Name = "lblRechnungsbetrag"
        Me.lblRechnungsbetrag.Size = New System.Drawing.Size(191, 17)
        Me.lblRechnungsbetrag.TabIndex = 12
        Me.lblRechnungsbetrag.Text = "0,00"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(35, 300)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "= Abrechnungssaldo"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(35, 270)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "-   Akontobetrag"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(35, 240)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Rechnungsbetrag"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 211)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Berechnung :"
        '
        'lstvBeDaten
        '
        Me.lstvBeDaten.HideSelection = False
        Me.lstvBeDaten.Location = New System.Drawing.Point(39, 428)
        Me.lstvBeDaten.Name = "lstvBeDaten"
        Me.lstvBeDaten.Size = New System.Drawing.Size(760, 230)
        Me.lstvBeDaten.TabIndex = 9
        Me.lstvBeDaten.UseCompatibleStateImageBehavior = False
        Me.lstvBeDaten.View = System.Windows.Forms.View.Details
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tStipItemAktionen})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(829, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tStipItemAktionen
        '
        Me.tStipItemAktionen.BackColor = System.Drawing.SystemColors.Control
        Me.tStipItemAktionen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemInVoÜbernehmen, Me.mnuItemAbbruchCloseForm, Me.mnuItemKalkuliereBNs})
        Me.tStipItemAktionen.Name = "tStipItemAktionen"
        Me.tStipItemAktionen.Size = New System.Drawing.Size(67, 20)
        Me.tStipItemAktionen.Text = "Aktionen"
        Me.tStipItemAktionen.Visible = False
        '
        'mnuItemInVoÜbernehmen
        '
        Me.mnuItemInVoÜbernehmen.Name = "mnuItemInVoÜbernehmen"
        Me.mnuItemInVoÜbernehmen.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemInVoÜbernehmen.Text = "In Vorschreibung übernehmen"
        '
        'mnuItemAbbruchCloseForm
        '
        Me.mnuItemAbbruchCloseForm.Name = "mnuItemAbbruchCloseForm"
        Me.mnuItemAbbruchCloseForm.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemAbbruchCloseForm.Text = "Abbrechen (Formular schließen)"
        '
        'mnuItemKalkuliereBNs
        '
        Me.mnuItemKalkuliereBNs.Name = "mnuItemKalkuliereBNs"
        Me.mnuItemKalkuliereBNs.Size = New System.Drawing.Size(244, 22)
        Me.mnuItemKalkuliereBNs.Text = "BNs kalkulieren"
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'picAchtung
        '
        Me.picAchtung.Image = CType(resources.GetObject("picAchtung.Image"), System.Drawing.Image)
        Me.picAchtung.Location = New System.Drawing.Point(74, 0)
        Me.picAchtung.Name = "picAchtung"
        Me.picAchtung.Size = New System.Drawing.Size(33, 24)
        Me.picAchtung.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAchtung.TabIndex = 11
        Me.picAchtung.TabStop = False
        Me.picAchtung.Visible = False
        '
        'cmdInVoÜbernehmen
        '
        Me.cmdInVoÜbernehmen.Enabled = False
        Me.cmdInVoÜbernehmen.Location = New System.Drawing.Point(39, 668)
        Me.cmdInVoÜbernehmen.Name = "cmdInVoÜbernehmen"
        Me.cmdInVoÜbernehmen.Size = New System.Drawing.Size(180, 33)
        Me.cmdInVoÜbernehmen.TabIndex = 12
        Me.cmdInVoÜbernehmen.Text = "In Vorschreibung übernehmen"
        Me.cmdInVoÜbernehmen.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbbrechen.Location = New System.Drawing.Point(664, 656)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(135, 33)
        Me.cmdAbbrechen.TabIndex = 13
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'lblPoNrBezInfo
        '
        Me.lblPoNrBezInfo.AutoSize = True
        Me.lblPoNrBezInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoNrBezInfo.ForeColor = System.Drawing.Color.Red
        Me.lblPoNrBezInfo.Location = New System.Drawing.Point(149, 9)
        Me.lblPoNrBezInfo.Name = "lblPoNrBezInfo"
        Me.lblPoNrBezInfo.Size = New System.Drawing.Size(518, 24)
        Me.lblPoNrBezInfo.TabIndex = 14
        Me.lblPoNrBezInfo.Text = "Die hier kallulierten Beträge gelten für den folgenden Posten:"
        Me.lblPoNrBezInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmObjSonderAbrech
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 721)
        Me.Controls.Add(Me.lblPoNrBezInfo)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdInVoÜbernehmen)
        Me.Controls.Add(Me.picAchtung)
        Me.Controls.Add(Me.lstvBeDaten)
        Me.Controls.Add(Me.grpSonderabrechnung)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmObjSonderAbrech"
        Me.Text = "frmObjSonderAbrech"
        Me.grpSonderabrechnung.ResumeLayout(False)
        Me.grpSonderabrechnung.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.picAchtung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents inpAuswPeriodeVon As InputFeld.InputField
    Friend WithEvents inpAuswPeriodeBis As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents inpSORechnungsbetrag As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbSOPosten As ComboBox
    Friend WithEvents grpSonderabrechnung As GroupBox
    Friend WithEvents lblRechnungsbetrag As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblSaldo As Label
    Friend WithEvents lblVorschreibung As Label
    Friend WithEvents lstvBeDaten As ListView
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents tStipItemAktionen As ToolStripMenuItem
    Friend WithEvents mnuItemInVoÜbernehmen As ToolStripMenuItem
    Friend WithEvents mnuItemAbbruchCloseForm As ToolStripMenuItem
    Friend WithEvents mnuItemKalkuliereBNs As ToolStripMenuItem
    Friend WithEvents Timer1 As Timer
    Friend WithEvents picAchtung As PictureBox
    Friend WithEvents cmdKalkulieren As Button
    Friend WithEvents cmdInVoÜbernehmen As Button
    Friend WithEvents cmdAbbrechen As Button
    Friend WithEvents lblPoNrBezInfo As Label
End Class
