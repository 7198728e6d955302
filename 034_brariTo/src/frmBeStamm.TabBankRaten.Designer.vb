Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim cm As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeStamm))
        Me.GroupBox3.Controls.Add(Me.Label72)
        Me.GroupBox3.Controls.Add(Me.inpEzBIC)
        Me.GroupBox3.Controls.Add(Me.lblEzErwuenschtAmText2)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 49)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(357, 310)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        '
        'toolstripEinzug
        '
        Me.toolstripEinzug.Dock = System.Windows.Forms.DockStyle.None
        Me.toolstripEinzug.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstripEinzug.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.toolstripEinzug.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsEzEinzugKz})
        Me.toolstripEinzug.Location = New System.Drawing.Point(84, 165)
        Me.toolstripEinzug.Name = "toolstripEinzug"
        Me.toolstripEinzug.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.toolstripEinzug.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolstripEinzug.Size = New System.Drawing.Size(224, 25)
        Me.toolstripEinzug.TabIndex = 19
        Me.toolstripEinzug.TabStop = True
        Me.toolstripEinzug.Text = "ToolStrip1"
        '
        'tsEzEinzugKz
        '
        Me.tsEzEinzugKz.AutoSize = False
        Me.tsEzEinzugKz.AutoToolTip = False
        Me.tsEzEinzugKz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsEzEinzugKz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmnuEinzugNein, Me.tsmnuEinzugJa, Me.tsmnuNurGuthaben})
        Me.tsEzEinzugKz.Image = CType(cm.GetObject("tsEzEinzugKz.Image"), System.Drawing.Image)
        Me.tsEzEinzugKz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsEzEinzugKz.Name = "tsEzEinzugKz"
        Me.tsEzEinzugKz.Size = New System.Drawing.Size(220, 20)
        Me.tsEzEinzugKz.Text = "EinzugKz"
        Me.tsEzEinzugKz.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tsmnuEinzugNein
        '
        Me.tsmnuEinzugNein.Name = "tsmnuEinzugNein"
        Me.tsmnuEinzugNein.Size = New System.Drawing.Size(209, 22)
        Me.tsmnuEinzugNein.Text = "Nein kein Einzug"
        '
        'tsmnuEinzugJa
        '
        Me.tsmnuEinzugJa.Checked = True
        Me.tsmnuEinzugJa.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmnuEinzugJa.Name = "tsmnuEinzugJa"
        Me.tsmnuEinzugJa.Size = New System.Drawing.Size(209, 22)
        Me.tsmnuEinzugJa.Text = "Ja Einzug"
        '
        'tsmnuNurGuthaben
        '
        Me.tsmnuNurGuthaben.Name = "tsmnuNurGuthaben"
        Me.tsmnuNurGuthaben.Size = New System.Drawing.Size(209, 22)
        Me.tsmnuNurGuthaben.Text = "nur GuthabenAuszahlung"
        '
        'lblEzErwuenschtAmText
        '
        Me.lblEzErwuenschtAmText.AutoSize = True
        Me.lblEzErwuenschtAmText.Location = New System.Drawing.Point(6, 200)
        Me.lblEzErwuenschtAmText.Name = "lblEzErwuenschtAmText"
        Me.lblEzErwuenschtAmText.Size = New System.Drawing.Size(73, 13)
        Me.lblEzErwuenschtAmText.TabIndex = 18
        Me.lblEzErwuenschtAmText.Text = "Nicht vor dem"
        '
        'inpEzErwuenschtAm
        '
        Me.inpEzErwuenschtAm.AnzDezimalzahlen = 0
        Me.inpEzErwuenschtAm.BearbNummer = 0
        Me.inpEzErwuenschtAm.Fehlermeldungen = False
        Me.inpEzErwuenschtAm.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpEzErwuenschtAm.KeinMinus = True
        Me.inpEzErwuenschtAm.KeinTausendPkt = True
        Me.inpEzErwuenschtAm.Location = New System.Drawing.Point(84, 197)
        Me.inpEzErwuenschtAm.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpEzErwuenschtAm.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzErwuenschtAm.Name = "inpEzErwuenschtAm"
        Me.inpEzErwuenschtAm.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzErwuenschtAm.oldWert = Nothing
        Me.inpEzErwuenschtAm.Size = New System.Drawing.Size(25, 20)
        Me.inpEzErwuenschtAm.TabIndex = 17
        Me.inpEzErwuenschtAm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.inpEzErwuenschtAm.WertVorStellen = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(24, 31)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(54, 13)
        Me.Label68.TabIndex = 2
        Me.Label68.Text = "Beleg-Nr.:"
        '
        'lblBankName
        '
        Me.lblBankName.AutoSize = True
        Me.lblBankName.Location = New System.Drawing.Point(151, 77)
        Me.lblBankName.Name = "lblBankName"
        Me.lblBankName.Size = New System.Drawing.Size(0, 13)
        Me.lblBankName.TabIndex = 16
        '
        'inpEzBelegNr
        '
        Me.inpEzBelegNr.AnzDezimalzahlen = 0
        Me.inpEzBelegNr.BearbNummer = 0
        Me.inpEzBelegNr.Fehlermeldungen = False
        Me.inpEzBelegNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpEzBelegNr.KeinMinus = True
        Me.inpEzBelegNr.KeinTausendPkt = True
        Me.inpEzBelegNr.Location = New System.Drawing.Point(84, 28)
        Me.inpEzBelegNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpEzBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzBelegNr.Name = "inpEzBelegNr"
        Me.inpEzBelegNr.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzBelegNr.oldWert = Nothing
        Me.inpEzBelegNr.Size = New System.Drawing.Size(61, 20)
        Me.inpEzBelegNr.TabIndex = 3
        Me.inpEzBelegNr.WertVorStellen = False
        '
        'cmbEzEinzugKz
        '
        Me.cmbEzEinzugKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEzEinzugKz.FormattingEnabled = True
        Me.cmbEzEinzugKz.Items.AddRange(New Object() {"Nein kein Einzug", "Ja Einzug", "nur GuthabenAuszahlung"})
        Me.cmbEzEinzugKz.Location = New System.Drawing.Point(84, 165)
        Me.cmbEzEinzugKz.Name = "cmbEzEinzugKz"
        Me.cmbEzEinzugKz.Size = New System.Drawing.Size(116, 21)
        Me.cmbEzEinzugKz.TabIndex = 15
        Me.cmbEzEinzugKz.Visible = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(40, 54)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(38, 13)
        Me.Label69.TabIndex = 4
        Me.Label69.Text = "Name:"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(36, 169)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(42, 13)
        Me.Label74.TabIndex = 14
        Me.Label74.Text = "Einzug:"
        '
        'inpEzName
        '
        Me.inpEzName.AnzDezimalzahlen = 0
        Me.inpEzName.BearbNummer = 0
        Me.inpEzName.Fehlermeldungen = False
        Me.inpEzName.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpEzName.KeinMinus = False
        Me.inpEzName.KeinTausendPkt = False
        Me.inpEzName.Location = New System.Drawing.Point(84, 51)
        Me.inpEzName.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpEzName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzName.Name = "inpEzName"
        Me.inpEzName.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzName.oldWert = Nothing
        Me.inpEzName.Size = New System.Drawing.Size(235, 20)
        Me.inpEzName.TabIndex = 5
        Me.inpEzName.WertVorStellen = False
        '
        'inpEzIBAN
        '
        Me.inpEzIBAN.AnzDezimalzahlen = 0
        Me.inpEzIBAN.BearbNummer = 0
        Me.inpEzIBAN.Fehlermeldungen = False
        Me.inpEzIBAN.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpEzIBAN.KeinMinus = False
        Me.inpEzIBAN.KeinTausendPkt = False
        Me.inpEzIBAN.Location = New System.Drawing.Point(84, 139)
        Me.inpEzIBAN.MaxWert = New Decimal(New Integer() {34, 0, 0, 0})
        Me.inpEzIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzIBAN.Name = "inpEzIBAN"
        Me.inpEzIBAN.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzIBAN.oldWert = Nothing
        Me.inpEzIBAN.Size = New System.Drawing.Size(173, 20)
        Me.inpEzIBAN.TabIndex = 13
        Me.inpEzIBAN.WertVorStellen = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(48, 77)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(30, 13)
        Me.Label70.TabIndex = 6
        Me.Label70.Text = "BLZ:"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(43, 142)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(35, 13)
        Me.Label73.TabIndex = 12
        Me.Label73.Text = "IBAN:"
        '
        'inpEzBankltz
        '
        Me.inpEzBankltz.AnzDezimalzahlen = 0
        Me.inpEzBankltz.BearbNummer = 0
        Me.inpEzBankltz.Fehlermeldungen = False
        Me.inpEzBankltz.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpEzBankltz.KeinMinus = True
        Me.inpEzBankltz.KeinTausendPkt = True
        Me.inpEzBankltz.Location = New System.Drawing.Point(84, 74)
        Me.inpEzBankltz.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpEzBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzBankltz.Name = "inpEzBankltz"
        Me.inpEzBankltz.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzBankltz.oldWert = Nothing
        Me.inpEzBankltz.Size = New System.Drawing.Size(61, 20)
        Me.inpEzBankltz.TabIndex = 7
        Me.inpEzBankltz.WertVorStellen = False
        '
        'inpEzBankKontoNr
        '
        Me.inpEzBankKontoNr.AnzDezimalzahlen = 0
        Me.inpEzBankKontoNr.BearbNummer = 0
        Me.inpEzBankKontoNr.Fehlermeldungen = False
        Me.inpEzBankKontoNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpEzBankKontoNr.KeinMinus = True
        Me.inpEzBankKontoNr.KeinTausendPkt = True
        Me.inpEzBankKontoNr.Location = New System.Drawing.Point(84, 118)
        Me.inpEzBankKontoNr.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpEzBankKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzBankKontoNr.Name = "inpEzBankKontoNr"
        Me.inpEzBankKontoNr.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzBankKontoNr.oldWert = Nothing
        Me.inpEzBankKontoNr.Size = New System.Drawing.Size(173, 20)
        Me.inpEzBankKontoNr.TabIndex = 11
        Me.inpEzBankKontoNr.WertVorStellen = False
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(51, 98)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(27, 13)
        Me.Label71.TabIndex = 8
        Me.Label71.Text = "BIC:"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(23, 121)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(55, 13)
        Me.Label72.TabIndex = 10
        Me.Label72.Text = "Konto-Nr.:"
        '
        'inpEzBIC
        '
        Me.inpEzBIC.AnzDezimalzahlen = 0
        Me.inpEzBIC.BearbNummer = 0
        Me.inpEzBIC.Fehlermeldungen = False
        Me.inpEzBIC.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpEzBIC.KeinMinus = False
        Me.inpEzBIC.KeinTausendPkt = False
        Me.inpEzBIC.Location = New System.Drawing.Point(84, 95)
        Me.inpEzBIC.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpEzBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzBIC.Name = "inpEzBIC"
        Me.inpEzBIC.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpEzBIC.oldWert = Nothing
        Me.inpEzBIC.Size = New System.Drawing.Size(115, 20)
        Me.inpEzBIC.TabIndex = 9
        Me.inpEzBIC.WertVorStellen = False
        '
        'lblEzErwuenschtAmText2
        '
        Me.lblEzErwuenschtAmText2.AutoSize = True
        Me.lblEzErwuenschtAmText2.Location = New System.Drawing.Point(108, 200)
        Me.lblEzErwuenschtAmText2.Name = "lblEzErwuenschtAmText2"
        Me.lblEzErwuenschtAmText2.Size = New System.Drawing.Size(58, 13)
        Me.lblEzErwuenschtAmText2.TabIndex = 20
        Me.lblEzErwuenschtAmText2.Text = ". einziehen"
        '
        'tsBankverbindung
        '
        Me.tsBankverbindung.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.tsBankverbindung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBankverbAnlegen, Me.mnuBankverbLöschen})
        Me.tsBankverbindung.Location = New System.Drawing.Point(3, 3)
        Me.tsBankverbindung.Name = "tsBankverbindung"
        Me.tsBankverbindung.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsBankverbindung.Size = New System.Drawing.Size(967, 25)
        Me.tsBankverbindung.TabIndex = 1
        Me.tsBankverbindung.Text = "MenuStrip3"
        '
        'mnuBankverbAnlegen
        '
        Me.mnuBankverbAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBankverbAnlegen.Image = CType(cm.GetObject("mnuBankverbAnlegen.Image"), System.Drawing.Image)
        Me.mnuBankverbAnlegen.Name = "mnuBankverbAnlegen"
        Me.mnuBankverbAnlegen.Size = New System.Drawing.Size(170, 23)
        Me.mnuBankverbAnlegen.Text = "Bankverbindung anlegen"
        '
        'mnuBankverbLöschen
        '
        Me.mnuBankverbLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBankverbLöschen.Image = CType(cm.GetObject("mnuBankverbLöschen.Image"), System.Drawing.Image)
        Me.mnuBankverbLöschen.Name = "mnuBankverbLöschen"
        Me.mnuBankverbLöschen.Size = New System.Drawing.Size(169, 23)
        Me.mnuBankverbLöschen.Text = "Bankverbindung löschen"
        '
        'BeFreiVerw1
        '
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw10)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw9)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw8)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw7)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw6)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw5)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw4)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw3)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw2)
        Me.BeFreiVerw1.Controls.Add(Me.inpBeFreiVerw1)
        Me.BeFreiVerw1.Controls.Add(Me.Label29)
        Me.BeFreiVerw1.Location = New System.Drawing.Point(4, 22)
        Me.BeFreiVerw1.Name = "BeFreiVerw1"
        Me.BeFreiVerw1.Padding = New System.Windows.Forms.Padding(3)
        Me.BeFreiVerw1.Size = New System.Drawing.Size(973, 534)
        Me.BeFreiVerw1.TabIndex = 6
        Me.BeFreiVerw1.Text = "BE-FreieVerw1"
        Me.BeFreiVerw1.UseVisualStyleBackColor = True
        '
        'inpBeFreiVerw10
        '
        Me.inpBeFreiVerw10.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw10.BearbNummer = 0
        Me.inpBeFreiVerw10.Fehlermeldungen = False
        Me.inpBeFreiVerw10.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw10.KeinMinus = False
        Me.inpBeFreiVerw10.KeinTausendPkt = False
        Me.inpBeFreiVerw10.Location = New System.Drawing.Point(9, 237)
        Me.inpBeFreiVerw10.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw10.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw10.Name = "inpBeFreiVerw10"
        Me.inpBeFreiVerw10.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw10.oldWert = Nothing
        Me.inpBeFreiVerw10.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw10.TabIndex = 10
        Me.inpBeFreiVerw10.WertVorStellen = False
        '
        'inpBeFreiVerw9
        '
        Me.inpBeFreiVerw9.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw9.BearbNummer = 0
        Me.inpBeFreiVerw9.Fehlermeldungen = False
        Me.inpBeFreiVerw9.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw9.KeinMinus = False
        Me.inpBeFreiVerw9.KeinTausendPkt = False
        Me.inpBeFreiVerw9.Location = New System.Drawing.Point(9, 214)
        Me.inpBeFreiVerw9.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw9.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw9.Name = "inpBeFreiVerw9"
        Me.inpBeFreiVerw9.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw9.oldWert = Nothing
        Me.inpBeFreiVerw9.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw9.TabIndex = 9
        Me.inpBeFreiVerw9.WertVorStellen = False
        '
        'inpBeFreiVerw8
        '
        Me.inpBeFreiVerw8.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw8.BearbNummer = 0
        Me.inpBeFreiVerw8.Fehlermeldungen = False
        Me.inpBeFreiVerw8.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw8.KeinMinus = False
        Me.inpBeFreiVerw8.KeinTausendPkt = False
        Me.inpBeFreiVerw8.Location = New System.Drawing.Point(9, 191)
        Me.inpBeFreiVerw8.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw8.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw8.Name = "inpBeFreiVerw8"
        Me.inpBeFreiVerw8.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw8.oldWert = Nothing
        Me.inpBeFreiVerw8.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw8.TabIndex = 8
        Me.inpBeFreiVerw8.WertVorStellen = False
        '
        'inpBeFreiVerw7
        '
        Me.inpBeFreiVerw7.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw7.BearbNummer = 0
        Me.inpBeFreiVerw7.Fehlermeldungen = False
        Me.inpBeFreiVerw7.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw7.KeinMinus = False
        Me.inpBeFreiVerw7.KeinTausendPkt = False
        Me.inpBeFreiVerw7.Location = New System.Drawing.Point(9, 168)
        Me.inpBeFreiVerw7.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw7.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw7.Name = "inpBeFreiVerw7"
        Me.inpBeFreiVerw7.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw7.oldWert = Nothing
        Me.inpBeFreiVerw7.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw7.TabIndex = 7
        Me.inpBeFreiVerw7.WertVorStellen = False
        '
        'inpBeFreiVerw6
        '
        Me.inpBeFreiVerw6.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw6.BearbNummer = 0
        Me.inpBeFreiVerw6.Fehlermeldungen = False
        Me.inpBeFreiVerw6.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw6.KeinMinus = False
        Me.inpBeFreiVerw6.KeinTausendPkt = False
        Me.inpBeFreiVerw6.Location = New System.Drawing.Point(9, 145)
        Me.inpBeFreiVerw6.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw6.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw6.Name = "inpBeFreiVerw6"
        Me.inpBeFreiVerw6.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw6.oldWert = Nothing
        Me.inpBeFreiVerw6.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw6.TabIndex = 6
        Me.inpBeFreiVerw6.WertVorStellen = False
        '
        'inpBeFreiVerw5
        '
        Me.inpBeFreiVerw5.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw5.BearbNummer = 0
        Me.inpBeFreiVerw5.Fehlermeldungen = False
        Me.inpBeFreiVerw5.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw5.KeinMinus = False
        Me.inpBeFreiVerw5.KeinTausendPkt = False
        Me.inpBeFreiVerw5.Location = New System.Drawing.Point(9, 122)
        Me.inpBeFreiVerw5.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw5.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw5.Name = "inpBeFreiVerw5"
        Me.inpBeFreiVerw5.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw5.oldWert = Nothing
        Me.inpBeFreiVerw5.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw5.TabIndex = 5
        Me.inpBeFreiVerw5.WertVorStellen = False
        '
        'inpBeFreiVerw4
        '
        Me.inpBeFreiVerw4.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw4.BearbNummer = 0
        Me.inpBeFreiVerw4.Fehlermeldungen = False
        Me.inpBeFreiVerw4.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw4.KeinMinus = False
        Me.inpBeFreiVerw4.KeinTausendPkt = False
        Me.inpBeFreiVerw4.Location = New System.Drawing.Point(9, 99)
        Me.inpBeFreiVerw4.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw4.Name = "inpBeFreiVerw4"
        Me.inpBeFreiVerw4.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw4.oldWert = Nothing
        Me.inpBeFreiVerw4.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw4.TabIndex = 4
        Me.inpBeFreiVerw4.WertVorStellen = False
        '
        'inpBeFreiVerw3
        '
        Me.inpBeFreiVerw3.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw3.BearbNummer = 0
        Me.inpBeFreiVerw3.Fehlermeldungen = False
        Me.inpBeFreiVerw3.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw3.KeinMinus = False
        Me.inpBeFreiVerw3.KeinTausendPkt = False
        Me.inpBeFreiVerw3.Location = New System.Drawing.Point(9, 76)
        Me.inpBeFreiVerw3.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw3.Name = "inpBeFreiVerw3"
        Me.inpBeFreiVerw3.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw3.oldWert = Nothing
        Me.inpBeFreiVerw3.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw3.TabIndex = 3
        Me.inpBeFreiVerw3.WertVorStellen = False
        '
        'inpBeFreiVerw2
        '
        Me.inpBeFreiVerw2.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw2.BearbNummer = 0
        Me.inpBeFreiVerw2.Fehlermeldungen = False
        Me.inpBeFreiVerw2.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw2.KeinMinus = False
        Me.inpBeFreiVerw2.KeinTausendPkt = False
        Me.inpBeFreiVerw2.Location = New System.Drawing.Point(9, 53)
        Me.inpBeFreiVerw2.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw2.Name = "inpBeFreiVerw2"
        Me.inpBeFreiVerw2.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw2.oldWert = Nothing
        Me.inpBeFreiVerw2.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw2.TabIndex = 2
        Me.inpBeFreiVerw2.WertVorStellen = False
        '
        'inpBeFreiVerw1
        '
        Me.inpBeFreiVerw1.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw1.BearbNummer = 0
        Me.inpBeFreiVerw1.Fehlermeldungen = False
        Me.inpBeFreiVerw1.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw1.KeinMinus = False
        Me.inpBeFreiVerw1.KeinTausendPkt = False
        Me.inpBeFreiVerw1.Location = New System.Drawing.Point(9, 30)
        Me.inpBeFreiVerw1.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw1.Name = "inpBeFreiVerw1"
        Me.inpBeFreiVerw1.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw1.oldWert = Nothing
        Me.inpBeFreiVerw1.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw1.TabIndex = 1
        Me.inpBeFreiVerw1.WertVorStellen = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(145, 13)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Felder zur freien Verwendung"
        '
        'BeFreiVerw2
        '
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw20)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw19)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw18)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw17)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw16)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw15)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw14)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw13)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw12)
        Me.BeFreiVerw2.Controls.Add(Me.inpBeFreiVerw11)
        Me.BeFreiVerw2.Controls.Add(Me.Label30)
        Me.BeFreiVerw2.Location = New System.Drawing.Point(4, 22)
        Me.BeFreiVerw2.Name = "BeFreiVerw2"
        Me.BeFreiVerw2.Padding = New System.Windows.Forms.Padding(3)
        Me.BeFreiVerw2.Size = New System.Drawing.Size(973, 534)
        Me.BeFreiVerw2.TabIndex = 7
        Me.BeFreiVerw2.Text = "BE-FreieVerw2"
        Me.BeFreiVerw2.UseVisualStyleBackColor = True
        '
        'inpBeFreiVerw20
        '
        Me.inpBeFreiVerw20.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw20.BearbNummer = 0
        Me.inpBeFreiVerw20.Fehlermeldungen = False
        Me.inpBeFreiVerw20.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw20.KeinMinus = False
        Me.inpBeFreiVerw20.KeinTausendPkt = False
        Me.inpBeFreiVerw20.Location = New System.Drawing.Point(9, 237)
        Me.inpBeFreiVerw20.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw20.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw20.Name = "inpBeFreiVerw20"
        Me.inpBeFreiVerw20.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw20.oldWert = Nothing
        Me.inpBeFreiVerw20.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw20.TabIndex = 21
        Me.inpBeFreiVerw20.WertVorStellen = False
        '
        'inpBeFreiVerw19
        '
        Me.inpBeFreiVerw19.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw19.BearbNummer = 0
        Me.inpBeFreiVerw19.Fehlermeldungen = False
        Me.inpBeFreiVerw19.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw19.KeinMinus = False
        Me.inpBeFreiVerw19.KeinTausendPkt = False
        Me.inpBeFreiVerw19.Location = New System.Drawing.Point(9, 214)
        Me.inpBeFreiVerw19.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw19.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw19.Name = "inpBeFreiVerw19"
        Me.inpBeFreiVerw19.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw19.oldWert = Nothing
        Me.inpBeFreiVerw19.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw19.TabIndex = 20
        Me.inpBeFreiVerw19.WertVorStellen = False
        '
        'inpBeFreiVerw18
        '
        Me.inpBeFreiVerw18.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw18.BearbNummer = 0
        Me.inpBeFreiVerw18.Fehlermeldungen = False
        Me.inpBeFreiVerw18.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw18.KeinMinus = False
        Me.inpBeFreiVerw18.KeinTausendPkt = False
        Me.inpBeFreiVerw18.Location = New System.Drawing.Point(9, 191)
        Me.inpBeFreiVerw18.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw18.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw18.Name = "inpBeFreiVerw18"
        Me.inpBeFreiVerw18.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw18.oldWert = Nothing
        Me.inpBeFreiVerw18.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw18.TabIndex = 19
        Me.inpBeFreiVerw18.WertVorStellen = False
        '
        'inpBeFreiVerw17
        '
        Me.inpBeFreiVerw17.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw17.BearbNummer = 0
        Me.inpBeFreiVerw17.Fehlermeldungen = False
        Me.inpBeFreiVerw17.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw17.KeinMinus = False
        Me.inpBeFreiVerw17.KeinTausendPkt = False
        Me.inpBeFreiVerw17.Location = New System.Drawing.Point(9, 168)
        Me.inpBeFreiVerw17.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw17.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw17.Name = "inpBeFreiVerw17"
        Me.inpBeFreiVerw17.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw17.oldWert = Nothing
        Me.inpBeFreiVerw17.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw17.TabIndex = 18
        Me.inpBeFreiVerw17.WertVorStellen = False
        '
        'inpBeFreiVerw16
        '
        Me.inpBeFreiVerw16.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw16.BearbNummer = 0
        Me.inpBeFreiVerw16.Fehlermeldungen = False
        Me.inpBeFreiVerw16.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw16.KeinMinus = False
        Me.inpBeFreiVerw16.KeinTausendPkt = False
        Me.inpBeFreiVerw16.Location = New System.Drawing.Point(9, 145)
        Me.inpBeFreiVerw16.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw16.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw16.Name = "inpBeFreiVerw16"
        Me.inpBeFreiVerw16.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw16.oldWert = Nothing
        Me.inpBeFreiVerw16.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw16.TabIndex = 17
        Me.inpBeFreiVerw16.WertVorStellen = False
        '
        'inpBeFreiVerw15
        '
        Me.inpBeFreiVerw15.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw15.BearbNummer = 0
        Me.inpBeFreiVerw15.Fehlermeldungen = False
        Me.inpBeFreiVerw15.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw15.KeinMinus = False
        Me.inpBeFreiVerw15.KeinTausendPkt = False
        Me.inpBeFreiVerw15.Location = New System.Drawing.Point(9, 122)
        Me.inpBeFreiVerw15.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw15.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw15.Name = "inpBeFreiVerw15"
        Me.inpBeFreiVerw15.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw15.oldWert = Nothing
        Me.inpBeFreiVerw15.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw15.TabIndex = 16
        Me.inpBeFreiVerw15.WertVorStellen = False
        '
        'inpBeFreiVerw14
        '
        Me.inpBeFreiVerw14.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw14.BearbNummer = 0
        Me.inpBeFreiVerw14.Fehlermeldungen = False
        Me.inpBeFreiVerw14.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw14.KeinMinus = False
        Me.inpBeFreiVerw14.KeinTausendPkt = False
        Me.inpBeFreiVerw14.Location = New System.Drawing.Point(9, 99)
        Me.inpBeFreiVerw14.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw14.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw14.Name = "inpBeFreiVerw14"
        Me.inpBeFreiVerw14.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw14.oldWert = Nothing
        Me.inpBeFreiVerw14.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw14.TabIndex = 15
        Me.inpBeFreiVerw14.WertVorStellen = False
        '
        'inpBeFreiVerw13
        '
        Me.inpBeFreiVerw13.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw13.BearbNummer = 0
        Me.inpBeFreiVerw13.Fehlermeldungen = False
        Me.inpBeFreiVerw13.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw13.KeinMinus = False
        Me.inpBeFreiVerw13.KeinTausendPkt = False
        Me.inpBeFreiVerw13.Location = New System.Drawing.Point(9, 76)
        Me.inpBeFreiVerw13.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw13.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw13.Name = "inpBeFreiVerw13"
        Me.inpBeFreiVerw13.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw13.oldWert = Nothing
        Me.inpBeFreiVerw13.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw13.TabIndex = 14
        Me.inpBeFreiVerw13.WertVorStellen = False
        '
        'inpBeFreiVerw12
        '
        Me.inpBeFreiVerw12.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw12.BearbNummer = 0
        Me.inpBeFreiVerw12.Fehlermeldungen = False
        Me.inpBeFreiVerw12.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw12.KeinMinus = False
        Me.inpBeFreiVerw12.KeinTausendPkt = False
        Me.inpBeFreiVerw12.Location = New System.Drawing.Point(9, 53)
        Me.inpBeFreiVerw12.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw12.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw12.Name = "inpBeFreiVerw12"
        Me.inpBeFreiVerw12.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw12.oldWert = Nothing
        Me.inpBeFreiVerw12.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw12.TabIndex = 13
        Me.inpBeFreiVerw12.WertVorStellen = False
        '
        'inpBeFreiVerw11
        '
        Me.inpBeFreiVerw11.AnzDezimalzahlen = 0
        Me.inpBeFreiVerw11.BearbNummer = 0
        Me.inpBeFreiVerw11.Fehlermeldungen = False
        Me.inpBeFreiVerw11.FeldType = CType(20, InputFeld.InputField.EFeldType)
        Me.inpBeFreiVerw11.KeinMinus = False
        Me.inpBeFreiVerw11.KeinTausendPkt = False
        Me.inpBeFreiVerw11.Location = New System.Drawing.Point(9, 30)
        Me.inpBeFreiVerw11.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpBeFreiVerw11.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiVerw11.Name = "inpBeFreiVerw11"
        Me.inpBeFreiVerw11.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpBeFreiVerw11.oldWert = Nothing
        Me.inpBeFreiVerw11.Size = New System.Drawing.Size(657, 20)
        Me.inpBeFreiVerw11.TabIndex = 12
        Me.inpBeFreiVerw11.WertVorStellen = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 14)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(145, 13)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Felder zur freien Verwendung"
        '
        'tabRatenvereinbarung
        '
        Me.tabRatenvereinbarung.Controls.Add(Me.SplitContainer1)
        Me.tabRatenvereinbarung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabRatenvereinbarung.Location = New System.Drawing.Point(4, 22)
        Me.tabRatenvereinbarung.Name = "tabRatenvereinbarung"
        Me.tabRatenvereinbarung.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRatenvereinbarung.Size = New System.Drawing.Size(973, 534)
        Me.tabRatenvereinbarung.TabIndex = 9
        Me.tabRatenvereinbarung.Text = "BN-Ratenvereinbarung"
        Me.tabRatenvereinbarung.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpRatenvereinbarung)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grpRatenbriefText)
        Me.SplitContainer1.Size = New System.Drawing.Size(967, 528)
        Me.SplitContainer1.SplitterDistance = 389
        Me.SplitContainer1.TabIndex = 3
        '
        'grpRatenvereinbarung
        '
        Me.grpRatenvereinbarung.BackColor = System.Drawing.Color.Transparent
        Me.grpRatenvereinbarung.Controls.Add(Me.tsRatenzahlungsDaten)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label88)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblDatumLetzteRate)
        Me.grpRatenvereinbarung.Controls.Add(Me.chkRzdAbgeschlossen)
        Me.grpRatenvereinbarung.Controls.Add(Me.inpRzdAbDatum)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label89)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label36)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblGesamtbetragInklZinsen)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label82)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblIntervallsRate)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label84)
        Me.grpRatenvereinbarung.Controls.Add(Me.inpRzdGesamtkapital)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label86)
        Me.grpRatenvereinbarung.Controls.Add(Me.inpRzdLaufzeitInMonate)
        Me.grpRatenvereinbarung.Controls.Add(Me.Label87)
        Me.grpRatenvereinbarung.Controls.Add(Me.inpRzdZinssatz)
        Me.grpRatenvereinbarung.Controls.Add(Me.cmbRatenintervall)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblIntervallHeader)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblZinssatzHeader)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblLaufzeitHeader)
        Me.grpRatenvereinbarung.Controls.Add(Me.lblGesamtkapitalHeader)
        Me.grpRatenvereinbarung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRatenvereinbarung.Location = New System.Drawing.Point(0, 0)
        Me.grpRatenvereinbarung.Name = "grpRatenvereinbarung"
        Me.grpRatenvereinbarung.Size = New System.Drawing.Size(389, 528)
        Me.grpRatenvereinbarung.TabIndex = 1
        Me.grpRatenvereinbarung.TabStop = False
        Me.grpRatenvereinbarung.Text = "Ratenzahlung erstellen:"
        '
        'tsRatenzahlungsDaten
        '
        Me.tsRatenzahlungsDaten.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.tsRatenzahlungsDaten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRatenzAnlegen, Me.mnuRatenzLöschen, Me.mnuRateInVoÜbernehmen})
        Me.tsRatenzahlungsDaten.Location = New System.Drawing.Point(3, 16)
        Me.tsRatenzahlungsDaten.Name = "tsRatenzahlungsDaten"
        Me.tsRatenzahlungsDaten.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsRatenzahlungsDaten.Size = New System.Drawing.Size(383, 25)
        Me.tsRatenzahlungsDaten.TabIndex = 100045
        Me.tsRatenzahlungsDaten.Text = "MenuStrip3"
        '
        'mnuRatenzAnlegen
        '
        Me.mnuRatenzAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuRatenzAnlegen.Image = CType(cm.GetObject("mnuRatenzAnlegen.Image"), System.Drawing.Image)
        Me.mnuRatenzAnlegen.Name = "mnuRatenzAnlegen"
        Me.mnuRatenzAnlegen.Size = New System.Drawing.Size(100, 23)
        Me.mnuRatenzAnlegen.Text = "RZ eröffnen"
        '
        'mnuRatenzLöschen
        '
        Me.mnuRatenzLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuRatenzLöschen.Image = CType(cm.GetObject("mnuRatenzLöschen.Image"), System.Drawing.Image)
        Me.mnuRatenzLöschen.Name = "mnuRatenzLöschen"
        Me.mnuRatenzLöschen.Size = New System.Drawing.Size(96, 23)
        Me.mnuRatenzLöschen.Text = "RZ löschen"
        '
        'mnuRateInVoÜbernehmen
        '
        Me.mnuRateInVoÜbernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuRateInVoÜbernehmen.Image = CType(cm.GetObject("mnuRateInVoÜbernehmen.Image"), System.Drawing.Image)
        Me.mnuRateInVoÜbernehmen.Name = "mnuRateInVoÜbernehmen"
        Me.mnuRateInVoÜbernehmen.Size = New System.Drawing.Size(138, 23)
        Me.mnuRateInVoÜbernehmen.Text = "in VO übernehmen"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(44, 224)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(129, 13)
        Me.Label88.TabIndex = 100044
        Me.Label88.Text = "Fälligkeit der letzten Rate:"
        '
        'lblDatumLetzteRate
        '
        Me.lblDatumLetzteRate.AutoSize = True
        Me.lblDatumLetzteRate.Location = New System.Drawing.Point(196, 224)
        Me.lblDatumLetzteRate.Name = "lblDatumLetzteRate"
        Me.lblDatumLetzteRate.Size = New System.Drawing.Size(124, 13)
        Me.lblDatumLetzteRate.TabIndex = 100043
        Me.lblDatumLetzteRate.Text = "{{ MM.yyyy letzte Rate }}"
        '
        'chkRzdAbgeschlossen
        '
        Me.chkRzdAbgeschlossen.AutoSize = True
        Me.chkRzdAbgeschlossen.Location = New System.Drawing.Point(47, 377)
        Me.chkRzdAbgeschlossen.Name = "chkRzdAbgeschlossen"
        Me.chkRzdAbgeschlossen.Size = New System.Drawing.Size(204, 17)
        Me.chkRzdAbgeschlossen.TabIndex = 100042
        Me.chkRzdAbgeschlossen.Text = "Ratenvereinbarung ist abgeschlossen"
        Me.chkRzdAbgeschlossen.UseVisualStyleBackColor = True
        '
        'inpRzdAbDatum
        '
        Me.inpRzdAbDatum.AnzDezimalzahlen = 0
        Me.inpRzdAbDatum.BearbNummer = 0
        Me.inpRzdAbDatum.Fehlermeldungen = False
        Me.inpRzdAbDatum.FeldType = CType(10, InputFeld.InputField.EFeldType)
        Me.inpRzdAbDatum.KeinMinus = True
        Me.inpRzdAbDatum.KeinTausendPkt = True
        Me.inpRzdAbDatum.Location = New System.Drawing.Point(195, 184)
        Me.inpRzdAbDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpRzdAbDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRzdAbDatum.Name = "inpRzdAbDatum"
        Me.inpRzdAbDatum.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpRzdAbDatum.oldWert = Nothing
        Me.inpRzdAbDatum.Size = New System.Drawing.Size(102, 20)
        Me.inpRzdAbDatum.TabIndex = 100041
        Me.inpRzdAbDatum.WertVorStellen = False
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(44, 187)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(97, 13)
        Me.Label89.TabIndex = 100040
        Me.Label89.Text = "1. Fälligkeitsmonat:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(44, 335)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(133, 13)
        Me.Label36.TabIndex = 100039
        Me.Label36.Text = "Gesamtbetrag inkl. Zinsen:"
        '
        'lblGesamtbetragInklZinsen
        '
        Me.lblGesamtbetragInklZinsen.AutoSize = True
        Me.lblGesamtbetragInklZinsen.Location = New System.Drawing.Point(196, 335)
        Me.lblGesamtbetragInklZinsen.Name = "lblGesamtbetragInklZinsen"
        Me.lblGesamtbetragInklZinsen.Size = New System.Drawing.Size(144, 13)
        Me.lblGesamtbetragInklZinsen.TabIndex = 100038
        Me.lblGesamtbetragInklZinsen.Text = "{{ GesamtbetragInklZinsen }}"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(44, 298)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(131, 13)
        Me.Label82.TabIndex = 100037
        Me.Label82.Text = "Rate inkl. Zinsen / Monat:"
        '
        'lblIntervallsRate
        '
        Me.lblIntervallsRate.AutoSize = True
        Me.lblIntervallsRate.Location = New System.Drawing.Point(196, 298)
        Me.lblIntervallsRate.Name = "lblIntervallsRate"
        Me.lblIntervallsRate.Size = New System.Drawing.Size(91, 13)
        Me.lblIntervallsRate.TabIndex = 100036
        Me.lblIntervallsRate.Text = "{{ intervall-Rate }}"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(303, 75)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(13, 13)
        Me.Label84.TabIndex = 100035
        Me.Label84.Text = "€"
        '
        'inpRzdGesamtkapital
        '
        Me.inpRzdGesamtkapital.AnzDezimalzahlen = 2
        Me.inpRzdGesamtkapital.BearbNummer = 0
        Me.inpRzdGesamtkapital.Fehlermeldungen = False
        Me.inpRzdGesamtkapital.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpRzdGesamtkapital.KeinMinus = True
        Me.inpRzdGesamtkapital.KeinTausendPkt = False
        Me.inpRzdGesamtkapital.Location = New System.Drawing.Point(195, 72)
        Me.inpRzdGesamtkapital.MaxWert = New Decimal(New Integer() {25, 0, 0, 0})
        Me.inpRzdGesamtkapital.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRzdGesamtkapital.Name = "inpRzdGesamtkapital"
        Me.inpRzdGesamtkapital.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpRzdGesamtkapital.oldWert = Nothing
        Me.inpRzdGesamtkapital.Size = New System.Drawing.Size(102, 20)
        Me.inpRzdGesamtkapital.TabIndex = 100023
        Me.inpRzdGesamtkapital.WertVorStellen = False
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(245, 112)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(43, 13)
        Me.Label86.TabIndex = 100034
        Me.Label86.Text = "Monate"
        '
        'inpRzdLaufzeitInMonate
        '
        Me.inpRzdLaufzeitInMonate.AnzDezimalzahlen = 0
        Me.inpRzdLaufzeitInMonate.BearbNummer = 0
        Me.inpRzdLaufzeitInMonate.Fehlermeldungen = False
        Me.inpRzdLaufzeitInMonate.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpRzdLaufzeitInMonate.KeinMinus = True
        Me.inpRzdLaufzeitInMonate.KeinTausendPkt = True
        Me.inpRzdLaufzeitInMonate.Location = New System.Drawing.Point(195, 109)
        Me.inpRzdLaufzeitInMonate.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpRzdLaufzeitInMonate.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRzdLaufzeitInMonate.Name = "inpRzdLaufzeitInMonate"
        Me.inpRzdLaufzeitInMonate.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpRzdLaufzeitInMonate.oldWert = Nothing
        Me.inpRzdLaufzeitInMonate.Size = New System.Drawing.Size(46, 20)
        Me.inpRzdLaufzeitInMonate.TabIndex = 100026
        Me.inpRzdLaufzeitInMonate.WertVorStellen = False
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(245, 149)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(15, 13)
        Me.Label87.TabIndex = 100033
        Me.Label87.Text = "%"
        '
        'inpRzdZinssatz
        '
        Me.inpRzdZinssatz.AnzDezimalzahlen = 2
        Me.inpRzdZinssatz.BearbNummer = 0
        Me.inpRzdZinssatz.Fehlermeldungen = False
        Me.inpRzdZinssatz.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpRzdZinssatz.KeinMinus = True
        Me.inpRzdZinssatz.KeinTausendPkt = True
        Me.inpRzdZinssatz.Location = New System.Drawing.Point(195, 146)
        Me.inpRzdZinssatz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpRzdZinssatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRzdZinssatz.Name = "inpRzdZinssatz"
        Me.inpRzdZinssatz.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpRzdZinssatz.oldWert = Nothing
        Me.inpRzdZinssatz.Size = New System.Drawing.Size(46, 20)
        Me.inpRzdZinssatz.TabIndex = 100028
        Me.inpRzdZinssatz.WertVorStellen = False
        '
        'cmbRatenintervall
        '
        Me.cmbRatenintervall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRatenintervall.Enabled = False
        Me.cmbRatenintervall.FormattingEnabled = True
        Me.cmbRatenintervall.Location = New System.Drawing.Point(195, 258)
        Me.cmbRatenintervall.Name = "cmbRatenintervall"
        Me.cmbRatenintervall.Size = New System.Drawing.Size(102, 21)
        Me.cmbRatenintervall.TabIndex = 100030
        '
        'lblIntervallHeader
        '
        Me.lblIntervallHeader.AutoSize = True
        Me.lblIntervallHeader.Location = New System.Drawing.Point(44, 261)
        Me.lblIntervallHeader.Name = "lblIntervallHeader"
        Me.lblIntervallHeader.Size = New System.Drawing.Size(75, 13)
        Me.lblIntervallHeader.TabIndex = 100029
        Me.lblIntervallHeader.Text = "Ratenintervall:"
        '
        'lblZinssatzHeader
        '
        Me.lblZinssatzHeader.AutoSize = True
        Me.lblZinssatzHeader.Location = New System.Drawing.Point(44, 149)
        Me.lblZinssatzHeader.Name = "lblZinssatzHeader"
        Me.lblZinssatzHeader.Size = New System.Drawing.Size(49, 13)
        Me.lblZinssatzHeader.TabIndex = 100027
        Me.lblZinssatzHeader.Text = "Zinssatz:"
        '
        'lblLaufzeitHeader
        '
        Me.lblLaufzeitHeader.AutoSize = True
        Me.lblLaufzeitHeader.Location = New System.Drawing.Point(44, 112)
        Me.lblLaufzeitHeader.Name = "lblLaufzeitHeader"
        Me.lblLaufzeitHeader.Size = New System.Drawing.Size(47, 13)
        Me.lblLaufzeitHeader.TabIndex = 100025
        Me.lblLaufzeitHeader.Text = "Laufzeit:"
        '
        'lblGesamtkapitalHeader
        '
        Me.lblGesamtkapitalHeader.AutoSize = True
        Me.lblGesamtkapitalHeader.Location = New System.Drawing.Point(44, 75)
        Me.lblGesamtkapitalHeader.Name = "lblGesamtkapitalHeader"
        Me.lblGesamtkapitalHeader.Size = New System.Drawing.Size(81, 13)
        Me.lblGesamtkapitalHeader.TabIndex = 100024
        Me.lblGesamtkapitalHeader.Text = "Gesamt-Kapital:"
        '
        'grpRatenbriefText
        '
        Me.grpRatenbriefText.Controls.Add(Me.Label90)
        Me.grpRatenbriefText.Controls.Add(Me.tbSelektierteTextzeile)
        Me.grpRatenbriefText.Controls.Add(Me.tsRatenbriefTexte)
        Me.grpRatenbriefText.Controls.Add(Me.lvRatenbriefText)
        Me.grpRatenbriefText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRatenbriefText.Location = New System.Drawing.Point(0, 0)
        Me.grpRatenbriefText.Name = "grpRatenbriefText"
        Me.grpRatenbriefText.Size = New System.Drawing.Size(574, 528)
        Me.grpRatenbriefText.TabIndex = 2
        Me.grpRatenbriefText.TabStop = False
        Me.grpRatenbriefText.Text = "Ratenbrief Text"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(11, 224)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(99, 13)
        Me.Label90.TabIndex = 100045
        Me.Label90.Text = "Inhalt der Textzeile:"
        '
        'tbSelektierteTextzeile
        '
        Me.tbSelektierteTextzeile.Location = New System.Drawing.Point(12, 258)
        Me.tbSelektierteTextzeile.Multiline = True
        Me.tbSelektierteTextzeile.Name = "tbSelektierteTextzeile"
        Me.tbSelektierteTextzeile.Size = New System.Drawing.Size(545, 148)
        Me.tbSelektierteTextzeile.TabIndex = 100044
        '
        'tsRatenbriefTexte
        '
        Me.tsRatenbriefTexte.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.tsRatenbriefTexte.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRatentextZeileHinzufügen, Me.mnuRatentextZeileLöschen, Me.mnuRatenvereinbarungDrucken})
        Me.tsRatenbriefTexte.Location = New System.Drawing.Point(3, 16)
        Me.tsRatenbriefTexte.Name = "tsRatenbriefTexte"
        Me.tsRatenbriefTexte.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsRatenbriefTexte.Size = New System.Drawing.Size(568, 25)
        Me.tsRatenbriefTexte.TabIndex = 100043
        Me.tsRatenbriefTexte.Text = "MenuStrip3"
        '
        'mnuRatentextZeileHinzufügen
        '
        Me.mnuRatentextZeileHinzufügen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuRatentextZeileHinzufügen.Image = CType(cm.GetObject("mnuRatentextZeileHinzufügen.Image"), System.Drawing.Image)
        Me.mnuRatentextZeileHinzufügen.Name = "mnuRatentextZeileHinzufügen"
        Me.mnuRatentextZeileHinzufügen.Size = New System.Drawing.Size(145, 23)
        Me.mnuRatentextZeileHinzufügen.Text = "Textzeile hinzufügen"
        '
        'mnuRatentextZeileLöschen
        '
        Me.mnuRatentextZeileLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuRatentextZeileLöschen.Image = CType(cm.GetObject("mnuRatentextZeileLöschen.Image"), System.Drawing.Image)
        Me.mnuRatentextZeileLöschen.Name = "mnuRatentextZeileLöschen"
        Me.mnuRatentextZeileLöschen.Size = New System.Drawing.Size(136, 23)
        Me.mnuRatentextZeileLöschen.Text = "Textzeile entfernen"
        '
        'mnuRatenvereinbarungDrucken
        '
        Me.mnuRatenvereinbarungDrucken.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuRatenvereinbarungDrucken.Image = CType(cm.GetObject("mnuRatenvereinbarungDrucken.Image"), System.Drawing.Image)
        Me.mnuRatenvereinbarungDrucken.Name = "mnuRatenvereinbarungDrucken"
        Me.mnuRatenvereinbarungDrucken.Size = New System.Drawing.Size(138, 23)
        Me.mnuRatenvereinbarungDrucken.Text = "Ratenbrief drucken"
        '
        'lvRatenbriefText
        '
        Me.lvRatenbriefText.BackColor = System.Drawing.Color.LightGray
        Me.lvRatenbriefText.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colRanking, Me.colText, Me.colTitle})
        Me.lvRatenbriefText.FullRowSelect = True
        Me.lvRatenbriefText.GridLines = True
        Me.lvRatenbriefText.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvRatenbriefText.HideSelection = False
        Me.lvRatenbriefText.Location = New System.Drawing.Point(12, 67)
        Me.lvRatenbriefText.Name = "lvRatenbriefText"
        Me.lvRatenbriefText.Size = New System.Drawing.Size(545, 135)
        Me.lvRatenbriefText.TabIndex = 100021
        Me.lvRatenbriefText.UseCompatibleStateImageBehavior = False
        Me.lvRatenbriefText.View = System.Windows.Forms.View.Details
        '
        'colRanking
        '
        Me.colRanking.Text = "#"
        Me.colRanking.Width = 27
        '
        'colText
        '
        Me.colText.Text = "Text"
        Me.colText.Width = 350
        '
        'colTitle
        '
        Me.colTitle.Text = "Titel"
        Me.colTitle.Width = 150
        '
        'tabBeAusstattung
        '
        Me.tabBeAusstattung.Controls.Add(Me.inpFreieVerwendung)
        Me.tabBeAusstattung.Controls.Add(Me.Label104)
        Me.tabBeAusstattung.Controls.Add(Me.inpgueltigAb)
        Me.tabBeAusstattung.Controls.Add(Me.Label103)
        Me.tabBeAusstattung.Controls.Add(Me.MenuStrip1)
        Me.tabBeAusstattung.Controls.Add(Me.grpVorschau)
        Me.tabBeAusstattung.Controls.Add(Me.GroupBox4)
        Me.tabBeAusstattung.Controls.Add(Me.grpAbstellplätze)
        Me.tabBeAusstattung.Controls.Add(Me.grpHeizung)
        Me.tabBeAusstattung.Controls.Add(Me.grpSonstiges)
        Me.tabBeAusstattung.Controls.Add(Me.grpBoden)
        Me.tabBeAusstattung.Controls.Add(Me.grpAllgemein)
        Me.tabBeAusstattung.Location = New System.Drawing.Point(4, 22)
        Me.tabBeAusstattung.Name = "tabBeAusstattung"
        Me.tabBeAusstattung.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBeAusstattung.Size = New System.Drawing.Size(973, 534)
        Me.tabBeAusstattung.TabIndex = 10
        Me.tabBeAusstattung.Text = "BE-Ausstattung"
        Me.tabBeAusstattung.UseVisualStyleBackColor = True
        '
        'inpFreieVerwendung
        '
        Me.inpFreieVerwendung.Location = New System.Drawing.Point(115, 473)
        Me.inpFreieVerwendung.MaxLength = 255
        Me.inpFreieVerwendung.Multiline = True
        Me.inpFreieVerwendung.Name = "inpFreieVerwendung"
        Me.inpFreieVerwendung.Size = New System.Drawing.Size(815, 50)
        Me.inpFreieVerwendung.TabIndex = 36
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(46, 489)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(63, 13)
        Me.Label104.TabIndex = 35
        Me.Label104.Text = "Kommentar:"
        '
        'inpgueltigAb
        '
        Me.inpgueltigAb.AnzDezimalzahlen = 0
        Me.inpgueltigAb.BearbNummer = 0
        Me.inpgueltigAb.Fehlermeldungen = False
        Me.inpgueltigAb.FeldType = CType(15, InputFeld.InputField.EFeldType)
        Me.inpgueltigAb.KeinMinus = False
        Me.inpgueltigAb.KeinTausendPkt = False
        Me.inpgueltigAb.Location = New System.Drawing.Point(16, 64)
        Me.inpgueltigAb.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpgueltigAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpgueltigAb.Name = "inpgueltigAb"
        Me.inpgueltigAb.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpgueltigAb.oldWert = Nothing
        Me.inpgueltigAb.Size = New System.Drawing.Size(93, 20)
        Me.inpgueltigAb.TabIndex = 34
        Me.inpgueltigAb.Text = "12.1899"
        Me.inpgueltigAb.WertVorStellen = False
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(13, 42)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(96, 13)
        Me.Label103.TabIndex = 33
        Me.Label103.Text = "Gültig ab MM.JJJJ:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAusstattungNeu, Me.tsAusstattungLöschen, Me.tsAusstattungDrucken})
        Me.MenuStrip1.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.MenuStrip1.Size = New System.Drawing.Size(967, 25)
        Me.MenuStrip1.TabIndex = 32
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsAusstattungNeu
        '
        Me.tsAusstattungNeu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsAusstattungNeu.Image = CType(cm.GetObject("tsAusstattungNeu.Image"), System.Drawing.Image)
        Me.tsAusstattungNeu.Name = "tsAusstattungNeu"
        Me.tsAusstattungNeu.Size = New System.Drawing.Size(165, 23)
        Me.tsAusstattungNeu.Text = "BE-Ausstattung anlegen"
        '
        'tsAusstattungLöschen
        '
        Me.tsAusstattungLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsAusstattungLöschen.Enabled = False
        Me.tsAusstattungLöschen.Image = CType(cm.GetObject("tsAusstattungLöschen.Image"), System.Drawing.Image)
        Me.tsAusstattungLöschen.Name = "tsAusstattungLöschen"
        Me.tsAusstattungLöschen.Size = New System.Drawing.Size(174, 23)
        Me.tsAusstattungLöschen.Text = "BE-Ausstattung entfernen"
        '
        'tsAusstattungDrucken
        '
        Me.tsAusstattungDrucken.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsAusstattungDrucken.Image = CType(cm.GetObject("tsAusstattungDrucken.Image"), System.Drawing.Image)
        Me.tsAusstattungDrucken.Name = "tsAusstattungDrucken"
    End Sub

End Class
