Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeStamm))
        Me.Label52.TabIndex = 31
        Me.Label52.Text = "Art:"
        '
        'inpBnKautionDatum
        '
        Me.inpBnKautionDatum.AnzDezimalzahlen = 0
        Me.inpBnKautionDatum.BearbNummer = 0
        Me.inpBnKautionDatum.Fehlermeldungen = False
        Me.inpBnKautionDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBnKautionDatum.KeinMinus = False
        Me.inpBnKautionDatum.KeinTausendPkt = False
        Me.inpBnKautionDatum.Location = New System.Drawing.Point(404, 12)
        Me.inpBnKautionDatum.MaxWert = 10.0R
        Me.inpBnKautionDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnKautionDatum.Name = "inpBnKautionDatum"
        Me.inpBnKautionDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnKautionDatum.oldWert = Nothing
        Me.inpBnKautionDatum.Size = New System.Drawing.Size(62, 20)
        Me.inpBnKautionDatum.TabIndex = 32
        Me.inpBnKautionDatum.WertVorStellen = False
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(311, 15)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(87, 13)
        Me.Label53.TabIndex = 33
        Me.Label53.Text = "vom (TT.MM.JJ):"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(22, 41)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(76, 26)
        Me.Label54.TabIndex = 34
        Me.Label54.Text = "Befr.Mietvertr.:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(TT.MM.JJ)"
        '
        'inpBnBuergeName
        '
        Me.inpBnBuergeName.AnzDezimalzahlen = 0
        Me.inpBnBuergeName.BearbNummer = 0
        Me.inpBnBuergeName.Fehlermeldungen = False
        Me.inpBnBuergeName.FeldType = InputFeld.InputField.EFeldType.sonstigerText
        Me.inpBnBuergeName.KeinMinus = False
        Me.inpBnBuergeName.KeinTausendPkt = False
        Me.inpBnBuergeName.Location = New System.Drawing.Point(250, 38)
        Me.inpBnBuergeName.MaxWert = 0.0R
        Me.inpBnBuergeName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnBuergeName.Name = "inpBnBuergeName"
        Me.inpBnBuergeName.NullerDatumMitBuchungsJahr = 0
        Me.inpBnBuergeName.oldWert = Nothing
        Me.inpBnBuergeName.Size = New System.Drawing.Size(243, 20)
        Me.inpBnBuergeName.TabIndex = 37
        Me.inpBnBuergeName.WertVorStellen = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(206, 41)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(38, 13)
        Me.Label55.TabIndex = 36
        Me.Label55.Text = "Bürge:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(197, 69)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(50, 13)
        Me.Label57.TabIndex = 81
        Me.Label57.Text = "frei verw:"
        '
        'inpBnFVText
        '
        Me.inpBnFVText.AnzDezimalzahlen = 0
        Me.inpBnFVText.BearbNummer = 0
        Me.inpBnFVText.Fehlermeldungen = False
        Me.inpBnFVText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnFVText.KeinMinus = False
        Me.inpBnFVText.KeinTausendPkt = False
        Me.inpBnFVText.Location = New System.Drawing.Point(250, 66)
        Me.inpBnFVText.MaxWert = 40.0R
        Me.inpBnFVText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnFVText.Name = "inpBnFVText"
        Me.inpBnFVText.NullerDatumMitBuchungsJahr = 0
        Me.inpBnFVText.oldWert = Nothing
        Me.inpBnFVText.Size = New System.Drawing.Size(243, 20)
        Me.inpBnFVText.TabIndex = 80
        Me.inpBnFVText.WertVorStellen = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(206, 41)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(30, 13)
        Me.Label56.TabIndex = 38
        Me.Label56.Text = "BLZ:"
        Me.Label56.Visible = False
        '
        'inpBnFVBLZ
        '
        Me.inpBnFVBLZ.AnzDezimalzahlen = 0
        Me.inpBnFVBLZ.BearbNummer = 0
        Me.inpBnFVBLZ.Fehlermeldungen = False
        Me.inpBnFVBLZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnFVBLZ.KeinMinus = False
        Me.inpBnFVBLZ.KeinTausendPkt = False
        Me.inpBnFVBLZ.Location = New System.Drawing.Point(250, 38)
        Me.inpBnFVBLZ.MaxWert = 5.0R
        Me.inpBnFVBLZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnFVBLZ.Name = "inpBnFVBLZ"
        Me.inpBnFVBLZ.NullerDatumMitBuchungsJahr = 0
        Me.inpBnFVBLZ.oldWert = Nothing
        Me.inpBnFVBLZ.Size = New System.Drawing.Size(52, 20)
        Me.inpBnFVBLZ.TabIndex = 39
        Me.inpBnFVBLZ.Visible = False
        Me.inpBnFVBLZ.WertVorStellen = False
        '
        'grpEinAuszug
        '
        Me.grpEinAuszug.BackColor = System.Drawing.Color.LightGray
        Me.grpEinAuszug.Controls.Add(Me.inpBnUebergabeDatum)
        Me.grpEinAuszug.Controls.Add(Me.inpBnBezugsdatum)
        Me.grpEinAuszug.Controls.Add(Me.Label33)
        Me.grpEinAuszug.Controls.Add(Me.inpBnAuszugsdatum)
        Me.grpEinAuszug.Controls.Add(Me.Label34)
        Me.grpEinAuszug.Controls.Add(Me.Label35)
        Me.grpEinAuszug.Location = New System.Drawing.Point(388, 48)
        Me.grpEinAuszug.Name = "grpEinAuszug"
        Me.grpEinAuszug.Size = New System.Drawing.Size(205, 104)
        Me.grpEinAuszug.TabIndex = 100011
        Me.grpEinAuszug.TabStop = False
        Me.grpEinAuszug.Text = "Ein.- u. Auszugsdatum"
        '
        'inpBnUebergabeDatum
        '
        Me.inpBnUebergabeDatum.AnzDezimalzahlen = 0
        Me.inpBnUebergabeDatum.BearbNummer = 0
        Me.inpBnUebergabeDatum.Fehlermeldungen = False
        Me.inpBnUebergabeDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBnUebergabeDatum.KeinMinus = False
        Me.inpBnUebergabeDatum.KeinTausendPkt = False
        Me.inpBnUebergabeDatum.Location = New System.Drawing.Point(98, 76)
        Me.inpBnUebergabeDatum.MaxWert = 10.0R
        Me.inpBnUebergabeDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnUebergabeDatum.Name = "inpBnUebergabeDatum"
        Me.inpBnUebergabeDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnUebergabeDatum.oldWert = Nothing
        Me.inpBnUebergabeDatum.Size = New System.Drawing.Size(62, 20)
        Me.inpBnUebergabeDatum.TabIndex = 10
        Me.inpBnUebergabeDatum.WertVorStellen = False
        '
        'inpBnBezugsdatum
        '
        Me.inpBnBezugsdatum.AnzDezimalzahlen = 0
        Me.inpBnBezugsdatum.BearbNummer = 0
        Me.inpBnBezugsdatum.Fehlermeldungen = False
        Me.inpBnBezugsdatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBnBezugsdatum.KeinMinus = False
        Me.inpBnBezugsdatum.KeinTausendPkt = False
        Me.inpBnBezugsdatum.Location = New System.Drawing.Point(97, 19)
        Me.inpBnBezugsdatum.MaxWert = 10.0R
        Me.inpBnBezugsdatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnBezugsdatum.Name = "inpBnBezugsdatum"
        Me.inpBnBezugsdatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnBezugsdatum.oldWert = Nothing
        Me.inpBnBezugsdatum.Size = New System.Drawing.Size(62, 20)
        Me.inpBnBezugsdatum.TabIndex = 6
        Me.inpBnBezugsdatum.WertVorStellen = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(15, 22)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 13)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "Einzugsdatum:"
        '
        'inpBnAuszugsdatum
        '
        Me.inpBnAuszugsdatum.AnzDezimalzahlen = 0
        Me.inpBnAuszugsdatum.BearbNummer = 0
        Me.inpBnAuszugsdatum.Fehlermeldungen = False
        Me.inpBnAuszugsdatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBnAuszugsdatum.KeinMinus = False
        Me.inpBnAuszugsdatum.KeinTausendPkt = False
        Me.inpBnAuszugsdatum.Location = New System.Drawing.Point(97, 43)
        Me.inpBnAuszugsdatum.MaxLength = 10
        Me.inpBnAuszugsdatum.MaxWert = 10.0R
        Me.inpBnAuszugsdatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnAuszugsdatum.Name = "inpBnAuszugsdatum"
        Me.inpBnAuszugsdatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnAuszugsdatum.oldWert = Nothing
        Me.inpBnAuszugsdatum.Size = New System.Drawing.Size(62, 20)
        Me.inpBnAuszugsdatum.TabIndex = 8
        Me.inpBnAuszugsdatum.WertVorStellen = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 46)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(79, 13)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "Auszugsdatum:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 79)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(86, 13)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "Übergabedatum:"
        '
        'grpPVASAP
        '
        Me.grpPVASAP.BackColor = System.Drawing.Color.LightGray
        Me.grpPVASAP.Controls.Add(Me.cmdEntferneZusatzText)
        Me.grpPVASAP.Controls.Add(Me.cmdNeuerZusatzText)
        Me.grpPVASAP.Controls.Add(Me.lvZusatzTexte)
        Me.grpPVASAP.Location = New System.Drawing.Point(637, 304)
        Me.grpPVASAP.Name = "grpPVASAP"
        Me.grpPVASAP.Size = New System.Drawing.Size(328, 110)
        Me.grpPVASAP.TabIndex = 100010
        Me.grpPVASAP.TabStop = False
        Me.grpPVASAP.Text = "Zusatz-Texte für VO A4:"
        '
        'cmdEntferneZusatzText
        '
        Me.cmdEntferneZusatzText.Location = New System.Drawing.Point(94, 19)
        Me.cmdEntferneZusatzText.Name = "cmdEntferneZusatzText"
        Me.cmdEntferneZusatzText.Size = New System.Drawing.Size(21, 21)
        Me.cmdEntferneZusatzText.TabIndex = 100020
        Me.cmdEntferneZusatzText.Text = "-"
        Me.cmdEntferneZusatzText.UseVisualStyleBackColor = True
        '
        'cmdNeuerZusatzText
        '
        Me.cmdNeuerZusatzText.Location = New System.Drawing.Point(67, 19)
        Me.cmdNeuerZusatzText.Name = "cmdNeuerZusatzText"
        Me.cmdNeuerZusatzText.Size = New System.Drawing.Size(21, 21)
        Me.cmdNeuerZusatzText.TabIndex = 100019
        Me.cmdNeuerZusatzText.Text = "+"
        Me.cmdNeuerZusatzText.UseVisualStyleBackColor = True
        '
        'lvZusatzTexte
        '
        Me.lvZusatzTexte.BackColor = System.Drawing.Color.LightGray
        Me.lvZusatzTexte.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colZuTxtNr, Me.colZuTxtTitel})
        Me.lvZusatzTexte.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lvZusatzTexte.FullRowSelect = True
        Me.lvZusatzTexte.GridLines = True
        Me.lvZusatzTexte.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvZusatzTexte.HideSelection = False
        Me.lvZusatzTexte.Location = New System.Drawing.Point(3, 16)
        Me.lvZusatzTexte.Name = "lvZusatzTexte"
        Me.lvZusatzTexte.Size = New System.Drawing.Size(322, 91)
        Me.lvZusatzTexte.TabIndex = 100018
        Me.lvZusatzTexte.UseCompatibleStateImageBehavior = False
        Me.lvZusatzTexte.View = System.Windows.Forms.View.Details
        '
        'colZuTxtNr
        '
        Me.colZuTxtNr.Text = "#"
        Me.colZuTxtNr.Width = 27
        '
        'colZuTxtTitel
        '
        Me.colZuTxtTitel.Text = "Titel"
        Me.colZuTxtTitel.Width = 277
        '
        'grpBNSteuer
        '
        Me.grpBNSteuer.BackColor = System.Drawing.Color.LightGray
        Me.grpBNSteuer.Controls.Add(Me.cmbBnVorsteuerkuerzung)
        Me.grpBNSteuer.Controls.Add(Me.cmbBnMwstProzent)
        Me.grpBNSteuer.Controls.Add(Me.Label47)
        Me.grpBNSteuer.Controls.Add(Me.cmbBnMwstAusweis)
        Me.grpBNSteuer.Controls.Add(Me.Label48)
        Me.grpBNSteuer.Controls.Add(Me.Label81)
        Me.grpBNSteuer.Controls.Add(Me.Label49)
        Me.grpBNSteuer.Controls.Add(Me.inpBnUID)
        Me.grpBNSteuer.Location = New System.Drawing.Point(637, 206)
        Me.grpBNSteuer.Name = "grpBNSteuer"
        Me.grpBNSteuer.Size = New System.Drawing.Size(328, 92)
        Me.grpBNSteuer.TabIndex = 100009
        Me.grpBNSteuer.TabStop = False
        Me.grpBNSteuer.Text = "BN-Steuer"
        '
        'cmbBnVorsteuerkuerzung
        '
        Me.cmbBnVorsteuerkuerzung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnVorsteuerkuerzung.FormattingEnabled = True
        Me.cmbBnVorsteuerkuerzung.Items.AddRange(New Object() {"Nein", "Ja", "Garage"})
        Me.cmbBnVorsteuerkuerzung.Location = New System.Drawing.Point(111, 37)
        Me.cmbBnVorsteuerkuerzung.Name = "cmbBnVorsteuerkuerzung"
        Me.cmbBnVorsteuerkuerzung.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnVorsteuerkuerzung.TabIndex = 86
        '
        'cmbBnMwstProzent
        '
        Me.cmbBnMwstProzent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnMwstProzent.FormattingEnabled = True
        Me.cmbBnMwstProzent.Items.AddRange(New Object() {"0", "10", "20", "7", "19"})
        Me.cmbBnMwstProzent.Location = New System.Drawing.Point(111, 14)
        Me.cmbBnMwstProzent.Name = "cmbBnMwstProzent"
        Me.cmbBnMwstProzent.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnMwstProzent.TabIndex = 19
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(12, 17)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(59, 13)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "Bn-Mwst%:"
        '
        'cmbBnMwstAusweis
        '
        Me.cmbBnMwstAusweis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnMwstAusweis.FormattingEnabled = True
        Me.cmbBnMwstAusweis.Location = New System.Drawing.Point(247, 14)
        Me.cmbBnMwstAusweis.Name = "cmbBnMwstAusweis"
        Me.cmbBnMwstAusweis.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnMwstAusweis.TabIndex = 21
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(169, 17)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(77, 13)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "Mwst-Ausweis:"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(12, 40)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(93, 13)
        Me.Label81.TabIndex = 87
        Me.Label81.Text = "Vorsteuerkürzung:"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(14, 66)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(47, 13)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "BN-UID:"
        '
        'inpBnUID
        '
        Me.inpBnUID.AnzDezimalzahlen = 0
        Me.inpBnUID.BearbNummer = 0
        Me.inpBnUID.Fehlermeldungen = False
        Me.inpBnUID.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnUID.KeinMinus = False
        Me.inpBnUID.KeinTausendPkt = False
        Me.inpBnUID.Location = New System.Drawing.Point(67, 63)
        Me.inpBnUID.MaxWert = 15.0R
        Me.inpBnUID.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnUID.Name = "inpBnUID"
        Me.inpBnUID.NullerDatumMitBuchungsJahr = 0
        Me.inpBnUID.oldWert = Nothing
        Me.inpBnUID.Size = New System.Drawing.Size(240, 20)
        Me.inpBnUID.TabIndex = 24
        Me.inpBnUID.WertVorStellen = False
        '
        'cmdAdrÄndern
        '
        Me.cmdAdrÄndern.Image = CType(resources.GetObject("cmdAdrÄndern.Image"), System.Drawing.Image)
        Me.cmdAdrÄndern.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdAdrÄndern.Location = New System.Drawing.Point(288, 118)
        Me.cmdAdrÄndern.Name = "cmdAdrÄndern"
        Me.cmdAdrÄndern.Size = New System.Drawing.Size(82, 35)
        Me.cmdAdrÄndern.TabIndex = 85
        Me.cmdAdrÄndern.Text = "Ändern"
        Me.cmdAdrÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdAdrÄndern.UseVisualStyleBackColor = True
        Me.cmdAdrÄndern.Visible = False
        '
        'lblAdressText
        '
        Me.lblAdressText.BackColor = System.Drawing.Color.LightGray
        Me.lblAdressText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressText.Location = New System.Drawing.Point(130, 62)
        Me.lblAdressText.Name = "lblAdressText"
        Me.lblAdressText.Size = New System.Drawing.Size(240, 91)
        Me.lblAdressText.TabIndex = 84
        Me.lblAdressText.Text = "#"
        Me.lblAdressText.Visible = False
        '
        'lblAdrNr
        '
        Me.lblAdrNr.AutoSize = True
        Me.lblAdrNr.Location = New System.Drawing.Point(94, 41)
        Me.lblAdrNr.Name = "lblAdrNr"
        Me.lblAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblAdrNr.TabIndex = 83
        Me.lblAdrNr.Text = "Label30"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(9, 40)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(79, 13)
        Me.Label83.TabIndex = 82
        Me.Label83.Text = "Adressnummer:"
        '
        'inpBnEMail
        '
        Me.inpBnEMail.AnzDezimalzahlen = 0
        Me.inpBnEMail.BearbNummer = 0
        Me.inpBnEMail.Fehlermeldungen = False
        Me.inpBnEMail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnEMail.KeinMinus = False
        Me.inpBnEMail.KeinTausendPkt = False
        Me.inpBnEMail.Location = New System.Drawing.Point(265, 465)
        Me.inpBnEMail.MaxWert = 255.0R
        Me.inpBnEMail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnEMail.Name = "inpBnEMail"
        Me.inpBnEMail.NullerDatumMitBuchungsJahr = 0
        Me.inpBnEMail.oldWert = Nothing
        Me.inpBnEMail.Size = New System.Drawing.Size(240, 20)
        Me.inpBnEMail.TabIndex = 26
        Me.inpBnEMail.Visible = False
        Me.inpBnEMail.WertVorStellen = False
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(179, 468)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(80, 13)
        Me.Label50.TabIndex = 25
        Me.Label50.Text = "E-Mail-Adresse:"
        Me.Label50.Visible = False
        '
        'grpMahnung
        '
        Me.grpMahnung.BackColor = System.Drawing.Color.LightGray
        Me.grpMahnung.Controls.Add(Me.chkBnMahnstufeNullStellen)
        Me.grpMahnung.Controls.Add(Me.lblLetzterMahnSaldo)
        Me.grpMahnung.Controls.Add(Me.Label46)
        Me.grpMahnung.Controls.Add(Me.Label45)
        Me.grpMahnung.Controls.Add(Me.inpBnZahlungsziel)
        Me.grpMahnung.Controls.Add(Me.Label44)
        Me.grpMahnung.Controls.Add(Me.inpBnMahnanzahl)
        Me.grpMahnung.Controls.Add(Me.Label43)
        Me.grpMahnung.Controls.Add(Me.inpBnMahnstufe)
        Me.grpMahnung.Controls.Add(Me.Label42)
        Me.grpMahnung.Controls.Add(Me.inpBnStundDatum)
        Me.grpMahnung.Controls.Add(Me.Label41)
        Me.grpMahnung.Controls.Add(Me.inpBnStundbetr)
        Me.grpMahnung.Controls.Add(Me.cmbBnMahngebKz)
        Me.grpMahnung.Controls.Add(Me.Label40)
        Me.grpMahnung.Controls.Add(Me.cmbBnMahnKz)
        Me.grpMahnung.Controls.Add(Me.Label39)
        Me.grpMahnung.Location = New System.Drawing.Point(637, 48)
        Me.grpMahnung.Name = "grpMahnung"
        Me.grpMahnung.Size = New System.Drawing.Size(328, 152)
        Me.grpMahnung.TabIndex = 18
        Me.grpMahnung.TabStop = False
        Me.grpMahnung.Text = "Mahnungseinstellungen"
        '
        'chkBnMahnstufeNullStellen
        '
        Me.chkBnMahnstufeNullStellen.AutoSize = True
        Me.chkBnMahnstufeNullStellen.Location = New System.Drawing.Point(164, 113)
        Me.chkBnMahnstufeNullStellen.Name = "chkBnMahnstufeNullStellen"
        Me.chkBnMahnstufeNullStellen.Size = New System.Drawing.Size(143, 17)
        Me.chkBnMahnstufeNullStellen.TabIndex = 16
        Me.chkBnMahnstufeNullStellen.Text = "bei GH oder NS 0-stellen"
        Me.chkBnMahnstufeNullStellen.UseVisualStyleBackColor = True
        Me.chkBnMahnstufeNullStellen.Visible = False
        '
        'lblLetzterMahnSaldo
        '
        Me.lblLetzterMahnSaldo.AutoSize = True
        Me.lblLetzterMahnSaldo.Location = New System.Drawing.Point(8, 134)
        Me.lblLetzterMahnSaldo.Name = "lblLetzterMahnSaldo"
        Me.lblLetzterMahnSaldo.Size = New System.Drawing.Size(14, 13)
        Me.lblLetzterMahnSaldo.TabIndex = 15
        Me.lblLetzterMahnSaldo.Text = "#"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(125, 113)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 13)
        Me.Label46.TabIndex = 14
        Me.Label46.Text = "Tage"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(8, 113)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(69, 13)
        Me.Label45.TabIndex = 13
        Me.Label45.Text = "Zahlungsziel:"
        '
        'inpBnZahlungsziel
        '
        Me.inpBnZahlungsziel.AnzDezimalzahlen = 0
        Me.inpBnZahlungsziel.BearbNummer = 0
        Me.inpBnZahlungsziel.Fehlermeldungen = False
        Me.inpBnZahlungsziel.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnZahlungsziel.KeinMinus = True
        Me.inpBnZahlungsziel.KeinTausendPkt = True
        Me.inpBnZahlungsziel.Location = New System.Drawing.Point(83, 110)
        Me.inpBnZahlungsziel.MaxWert = 3.0R
        Me.inpBnZahlungsziel.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnZahlungsziel.Name = "inpBnZahlungsziel"
        Me.inpBnZahlungsziel.NullerDatumMitBuchungsJahr = 0
        Me.inpBnZahlungsziel.oldWert = Nothing
        Me.inpBnZahlungsziel.Size = New System.Drawing.Size(36, 20)
        Me.inpBnZahlungsziel.TabIndex = 12
        Me.inpBnZahlungsziel.WertVorStellen = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(143, 90)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(83, 13)
        Me.Label44.TabIndex = 11
        Me.Label44.Text = "Mahnhäufigkeit:"
        '
        'inpBnMahnanzahl
        '
        Me.inpBnMahnanzahl.AnzDezimalzahlen = 0
        Me.inpBnMahnanzahl.BearbNummer = 0
        Me.inpBnMahnanzahl.Fehlermeldungen = False
        Me.inpBnMahnanzahl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnMahnanzahl.KeinMinus = True
        Me.inpBnMahnanzahl.KeinTausendPkt = True
        Me.inpBnMahnanzahl.Location = New System.Drawing.Point(232, 87)
        Me.inpBnMahnanzahl.MaxWert = 5.0R
        Me.inpBnMahnanzahl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnMahnanzahl.Name = "inpBnMahnanzahl"
        Me.inpBnMahnanzahl.NullerDatumMitBuchungsJahr = 0
        Me.inpBnMahnanzahl.oldWert = Nothing
        Me.inpBnMahnanzahl.Size = New System.Drawing.Size(52, 20)
        Me.inpBnMahnanzahl.TabIndex = 10
        Me.inpBnMahnanzahl.WertVorStellen = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(17, 90)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 13)
        Me.Label43.TabIndex = 9
        Me.Label43.Text = "Mahnstufe:"
        '
        'inpBnMahnstufe
        '
        Me.inpBnMahnstufe.AnzDezimalzahlen = 0
        Me.inpBnMahnstufe.BearbNummer = 0
        Me.inpBnMahnstufe.Fehlermeldungen = False
        Me.inpBnMahnstufe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnMahnstufe.KeinMinus = True
        Me.inpBnMahnstufe.KeinTausendPkt = True
        Me.inpBnMahnstufe.Location = New System.Drawing.Point(83, 87)
        Me.inpBnMahnstufe.MaxWert = 5.0R
        Me.inpBnMahnstufe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnMahnstufe.Name = "inpBnMahnstufe"
        Me.inpBnMahnstufe.NullerDatumMitBuchungsJahr = 0
        Me.inpBnMahnstufe.oldWert = Nothing
        Me.inpBnMahnstufe.Size = New System.Drawing.Size(36, 20)
        Me.inpBnMahnstufe.TabIndex = 8
        Me.inpBnMahnstufe.WertVorStellen = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(4, 64)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(73, 13)
        Me.Label42.TabIndex = 7
        Me.Label42.Text = "St. bis MM.JJ:"
        '
        'inpBnStundDatum
        '
        Me.inpBnStundDatum.AnzDezimalzahlen = 0
        Me.inpBnStundDatum.BearbNummer = 0
        Me.inpBnStundDatum.Fehlermeldungen = False
        Me.inpBnStundDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBnStundDatum.KeinMinus = False
        Me.inpBnStundDatum.KeinTausendPkt = False
        Me.inpBnStundDatum.Location = New System.Drawing.Point(83, 61)
        Me.inpBnStundDatum.MaxWert = 7.0R
        Me.inpBnStundDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnStundDatum.Name = "inpBnStundDatum"
        Me.inpBnStundDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnStundDatum.oldWert = Nothing
        Me.inpBnStundDatum.Size = New System.Drawing.Size(83, 20)
        Me.inpBnStundDatum.TabIndex = 6
        Me.inpBnStundDatum.WertVorStellen = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(14, 41)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(63, 13)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Stund. Bet.:"
        '
        'inpBnStundbetr
        '
        Me.inpBnStundbetr.AnzDezimalzahlen = 2
        Me.inpBnStundbetr.BearbNummer = 0
        Me.inpBnStundbetr.Fehlermeldungen = False
        Me.inpBnStundbetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnStundbetr.KeinMinus = False
        Me.inpBnStundbetr.KeinTausendPkt = False
        Me.inpBnStundbetr.Location = New System.Drawing.Point(83, 38)
        Me.inpBnStundbetr.MaxWert = 13.0R
        Me.inpBnStundbetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnStundbetr.Name = "inpBnStundbetr"
        Me.inpBnStundbetr.NullerDatumMitBuchungsJahr = 0
        Me.inpBnStundbetr.oldWert = Nothing
        Me.inpBnStundbetr.Size = New System.Drawing.Size(83, 20)
        Me.inpBnStundbetr.TabIndex = 4
        Me.inpBnStundbetr.WertVorStellen = False
        '
        'cmbBnMahngebKz
        '
        Me.cmbBnMahngebKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnMahngebKz.FormattingEnabled = True
        Me.cmbBnMahngebKz.Location = New System.Drawing.Point(232, 14)
        Me.cmbBnMahngebKz.Name = "cmbBnMahngebKz"
        Me.cmbBnMahngebKz.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnMahngebKz.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(155, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(71, 13)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "Mahngeb JN:"
        '
        'cmbBnMahnKz
        '
        Me.cmbBnMahnKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnMahnKz.FormattingEnabled = True
        Me.cmbBnMahnKz.Location = New System.Drawing.Point(83, 14)
        Me.cmbBnMahnKz.Name = "cmbBnMahnKz"
        Me.cmbBnMahnKz.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnMahnKz.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 17)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(71, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Mahnung JN:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(422, 450)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(103, 13)
        Me.Label32.TabIndex = 5
        Me.Label32.Text = "Anrede (Kurz/Lang):"
        Me.Label32.Visible = False
        '
        'cmbBnAnredeSymbol
        '
        Me.cmbBnAnredeSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnAnredeSymbol.FormattingEnabled = True
        Me.cmbBnAnredeSymbol.Location = New System.Drawing.Point(531, 468)
        Me.cmbBnAnredeSymbol.Name = "cmbBnAnredeSymbol"
        Me.cmbBnAnredeSymbol.Size = New System.Drawing.Size(240, 21)
        Me.cmbBnAnredeSymbol.TabIndex = 4
        Me.cmbBnAnredeSymbol.Visible = False
        '
        'inpBnName2
        '
        Me.inpBnName2.AnzDezimalzahlen = 0
        Me.inpBnName2.BearbNummer = 0
        Me.inpBnName2.Fehlermeldungen = False
        Me.inpBnName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnName2.KeinMinus = False
        Me.inpBnName2.KeinTausendPkt = False
        Me.inpBnName2.Location = New System.Drawing.Point(130, 62)
        Me.inpBnName2.MaxWert = 40.0R
        Me.inpBnName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnName2.Name = "inpBnName2"
        Me.inpBnName2.NullerDatumMitBuchungsJahr = 0
        Me.inpBnName2.oldWert = Nothing
        Me.inpBnName2.Size = New System.Drawing.Size(240, 20)
        Me.inpBnName2.TabIndex = 3
        Me.inpBnName2.Visible = False
        Me.inpBnName2.WertVorStellen = False
        '
        'inpBnName
        '
        Me.inpBnName.AnzDezimalzahlen = 0
        Me.inpBnName.BearbNummer = 0
        Me.inpBnName.Fehlermeldungen = False
        Me.inpBnName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnName.KeinMinus = False
        Me.inpBnName.KeinTausendPkt = False
        Me.inpBnName.Location = New System.Drawing.Point(130, 40)
        Me.inpBnName.MaxWert = 40.0R
        Me.inpBnName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnName.Name = "inpBnName"
        Me.inpBnName.NullerDatumMitBuchungsJahr = 0
        Me.inpBnName.oldWert = Nothing
        Me.inpBnName.Size = New System.Drawing.Size(240, 20)
        Me.inpBnName.TabIndex = 2
        Me.inpBnName.Visible = False
        Me.inpBnName.WertVorStellen = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(9, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(115, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Bestandnehmer-Name:"
        Me.Label31.Visible = False
        '
        'tsBNStamm
        '
        Me.tsBNStamm.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.tsBNStamm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBnNeu, Me.mnuLeerstand, Me.mnuBnBildkonto, Me.mnuFaDaten, Me.mnuBnVorschr, Me.mnuSAP, Me.mnuHeizkosten, Me.mnuSubBn, Me.tsAdmin})
        Me.tsBNStamm.Location = New System.Drawing.Point(3, 3)
        Me.tsBNStamm.Name = "tsBNStamm"
        Me.tsBNStamm.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsBNStamm.Size = New System.Drawing.Size(967, 25)
        Me.tsBNStamm.TabIndex = 27
        Me.tsBNStamm.Text = "MenuStrip2"
        '
        'mnuBnNeu
        '
        Me.mnuBnNeu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBnNeu.Image = CType(resources.GetObject("mnuBnNeu.Image"), System.Drawing.Image)
        Me.mnuBnNeu.Name = "mnuBnNeu"
        Me.mnuBnNeu.Size = New System.Drawing.Size(207, 23)
        Me.mnuBnNeu.Text = "Neuen Bestandnehmer eröffnen"
        '
        'mnuLeerstand
        '
        Me.mnuLeerstand.BackColor = System.Drawing.Color.LightCoral
        Me.mnuLeerstand.Image = CType(resources.GetObject("mnuLeerstand.Image"), System.Drawing.Image)
        Me.mnuLeerstand.Name = "mnuLeerstand"
        Me.mnuLeerstand.Size = New System.Drawing.Size(137, 23)
        Me.mnuLeerstand.Text = "Leerstand eröffnen"
        '
        'mnuBnBildkonto
        '
        Me.mnuBnBildkonto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBnBildkonto.Image = CType(resources.GetObject("mnuBnBildkonto.Image"), System.Drawing.Image)
        Me.mnuBnBildkonto.Name = "mnuBnBildkonto"
        Me.mnuBnBildkonto.Size = New System.Drawing.Size(89, 23)
        Me.mnuBnBildkonto.Text = "Bildkonto"
        '
        'mnuFaDaten
        '
        Me.mnuFaDaten.Image = CType(resources.GetObject("mnuFaDaten.Image"), System.Drawing.Image)
        Me.mnuFaDaten.Name = "mnuFaDaten"
        Me.mnuFaDaten.Size = New System.Drawing.Size(128, 23)
        Me.mnuFaDaten.Text = "Finanzamtsdaten"
        '
        'mnuBnVorschr
        '
        Me.mnuBnVorschr.Name = "mnuBnVorschr"
        Me.mnuBnVorschr.Size = New System.Drawing.Size(95, 23)
        Me.mnuBnVorschr.Text = "Vorschreibung"
        Me.mnuBnVorschr.Visible = False
        '
        'mnuSAP
        '
        Me.mnuSAP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mnuSAP.Image = CType(resources.GetObject("mnuSAP.Image"), System.Drawing.Image)
        Me.mnuSAP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.mnuSAP.Name = "mnuSAP"
        Me.mnuSAP.Size = New System.Drawing.Size(31, 23)
        Me.mnuSAP.Visible = False
        '
        'mnuHeizkosten
        '
        Me.mnuHeizkosten.Image = CType(resources.GetObject("mnuHeizkosten.Image"), System.Drawing.Image)
        Me.mnuHeizkosten.Name = "mnuHeizkosten"
        Me.mnuHeizkosten.Size = New System.Drawing.Size(96, 23)
        Me.mnuHeizkosten.Text = "Heizkosten"
        '
        'mnuSubBn
        '
        Me.mnuSubBn.Enabled = False
        Me.mnuSubBn.Name = "mnuSubBn"
        Me.mnuSubBn.Size = New System.Drawing.Size(60, 23)
        Me.mnuSubBn.Text = "Sub-BN"
        '
        'tsAdmin
        '
        Me.tsAdmin.Name = "tsAdmin"
        Me.tsAdmin.Size = New System.Drawing.Size(55, 23)
        Me.tsAdmin.Text = "Admin"
        Me.tsAdmin.Visible = False
        '
        'lblAdressenObjekt
        '
        Me.lblAdressenObjekt.Adresse = Nothing
        Me.lblAdressenObjekt.AdressName = Nothing
        Me.lblAdressenObjekt.AdressNummer = 0
        Me.lblAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblAdressenObjekt.BnRow = Nothing
        Me.lblAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressenObjekt.Info = Nothing
        Me.lblAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblAdressenObjekt.Location = New System.Drawing.Point(12, 62)
        Me.lblAdressenObjekt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblAdressenObjekt.Name = "lblAdressenObjekt"
        Me.lblAdressenObjekt.Size = New System.Drawing.Size(357, 92)
        Me.lblAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.BnStamm
        Me.lblAdressenObjekt.TabIndex = 100016
        Me.lblAdressenObjekt.VersandAdresse = False
        '
        'tabVersAdr
        '
        Me.tabVersAdr.Controls.Add(Me.lblVersAdressenObjekt)
        Me.tabVersAdr.Controls.Add(Me.cmdVersAdresseÄndern)
        Me.tabVersAdr.Controls.Add(Me.lblVersAdrNr)
        Me.tabVersAdr.Controls.Add(Me.Label80)
        Me.tabVersAdr.Controls.Add(Me.Label66)
        Me.tabVersAdr.Controls.Add(Me.cmbVersandAnrede)
        Me.tabVersAdr.Controls.Add(Me.inpVersandName2)
        Me.tabVersAdr.Controls.Add(Me.inpVersandName)
        Me.tabVersAdr.Controls.Add(Me.Label67)
        Me.tabVersAdr.Controls.Add(Me.inpVersandOrt)
        Me.tabVersAdr.Controls.Add(Me.Label58)
        Me.tabVersAdr.Controls.Add(Me.inpVersandNationalitätSymb)
        Me.tabVersAdr.Controls.Add(Me.Label59)
        Me.tabVersAdr.Controls.Add(Me.inpVersandPlz)
        Me.tabVersAdr.Controls.Add(Me.Label60)
        Me.tabVersAdr.Controls.Add(Me.inpVersandTuerNr)
        Me.tabVersAdr.Controls.Add(Me.Label61)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStock)
        Me.tabVersAdr.Controls.Add(Me.Label62)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStiege)
        Me.tabVersAdr.Controls.Add(Me.Label63)
        Me.tabVersAdr.Controls.Add(Me.inpVersandBlock)
        Me.tabVersAdr.Controls.Add(Me.Label64)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStrasse)
        Me.tabVersAdr.Controls.Add(Me.Label65)
        Me.tabVersAdr.Controls.Add(Me.tsVersandAdr)
        Me.tabVersAdr.Controls.Add(Me.lblVersAdresseText)
        Me.tabVersAdr.Location = New System.Drawing.Point(4, 22)
        Me.tabVersAdr.Name = "tabVersAdr"
        Me.tabVersAdr.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVersAdr.Size = New System.Drawing.Size(973, 534)
        Me.tabVersAdr.TabIndex = 4
        Me.tabVersAdr.Text = "BN-VersAdr"
        Me.tabVersAdr.UseVisualStyleBackColor = True
        '
        'lblVersAdressenObjekt
        '
        Me.lblVersAdressenObjekt.Adresse = Nothing
        Me.lblVersAdressenObjekt.AdressName = Nothing
        Me.lblVersAdressenObjekt.AdressNummer = 0
        Me.lblVersAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblVersAdressenObjekt.BnRow = Nothing
        Me.lblVersAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVersAdressenObjekt.Info = Nothing
        Me.lblVersAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblVersAdressenObjekt.Location = New System.Drawing.Point(12, 73)
        Me.lblVersAdressenObjekt.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lblVersAdressenObjekt.Name = "lblVersAdressenObjekt"
        Me.lblVersAdressenObjekt.Size = New System.Drawing.Size(379, 95)
        Me.lblVersAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.BnStamm
        Me.lblVersAdressenObjekt.TabIndex = 41
        Me.lblVersAdressenObjekt.VersandAdresse = True
        '
        'cmdVersAdresseÄndern
        '
        Me.cmdVersAdresseÄndern.Image = CType(resources.GetObject("cmdVersAdresseÄndern.Image"), System.Drawing.Image)
        Me.cmdVersAdresseÄndern.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdVersAdresseÄndern.Location = New System.Drawing.Point(314, 133)
        Me.cmdVersAdresseÄndern.Name = "cmdVersAdresseÄndern"
        Me.cmdVersAdresseÄndern.Size = New System.Drawing.Size(78, 37)
        Me.cmdVersAdresseÄndern.TabIndex = 40
        Me.cmdVersAdresseÄndern.Text = "Ändern"
        Me.cmdVersAdresseÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdVersAdresseÄndern.UseVisualStyleBackColor = True
        Me.cmdVersAdresseÄndern.Visible = False
        '
        'lblVersAdrNr
        '
        Me.lblVersAdrNr.AutoSize = True
        Me.lblVersAdrNr.Location = New System.Drawing.Point(92, 38)
        Me.lblVersAdrNr.Name = "lblVersAdrNr"
        Me.lblVersAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblVersAdrNr.TabIndex = 38
        Me.lblVersAdrNr.Text = "Label30"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(7, 38)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(79, 13)
        Me.Label80.TabIndex = 37
        Me.Label80.Text = "Adressnummer:"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(19, 83)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(103, 13)
        Me.Label66.TabIndex = 36
        Me.Label66.Text = "Anrede (Kurz/Lang):"
        Me.Label66.Visible = False
        '
        'cmbVersandAnrede
        '
        Me.cmbVersandAnrede.FormattingEnabled = True
        Me.cmbVersandAnrede.Location = New System.Drawing.Point(128, 80)
        Me.cmbVersandAnrede.Name = "cmbVersandAnrede"
        Me.cmbVersandAnrede.Size = New System.Drawing.Size(255, 21)
        Me.cmbVersandAnrede.TabIndex = 35
        Me.cmbVersandAnrede.Visible = False
        '
        'inpVersandName2
        '
        Me.inpVersandName2.AnzDezimalzahlen = 0
        Me.inpVersandName2.BearbNummer = 0
        Me.inpVersandName2.Fehlermeldungen = False
        Me.inpVersandName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandName2.KeinMinus = False
        Me.inpVersandName2.KeinTausendPkt = False
        Me.inpVersandName2.Location = New System.Drawing.Point(128, 57)
        Me.inpVersandName2.MaxWert = 40.0R
        Me.inpVersandName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandName2.Name = "inpVersandName2"
        Me.inpVersandName2.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandName2.oldWert = Nothing
        Me.inpVersandName2.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandName2.TabIndex = 34
        Me.inpVersandName2.Visible = False
        Me.inpVersandName2.WertVorStellen = False
        '
        'inpVersandName
        '
        Me.inpVersandName.AnzDezimalzahlen = 0
        Me.inpVersandName.BearbNummer = 0
        Me.inpVersandName.Fehlermeldungen = False
        Me.inpVersandName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandName.KeinMinus = False
        Me.inpVersandName.KeinTausendPkt = False
        Me.inpVersandName.Location = New System.Drawing.Point(128, 35)
        Me.inpVersandName.MaxWert = 40.0R
        Me.inpVersandName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandName.Name = "inpVersandName"
        Me.inpVersandName.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandName.oldWert = Nothing
        Me.inpVersandName.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandName.TabIndex = 33
        Me.inpVersandName.Visible = False
        Me.inpVersandName.WertVorStellen = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(7, 38)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(115, 13)
        Me.Label67.TabIndex = 32
        Me.Label67.Text = "Bestandnehmer-Name:"
        Me.Label67.Visible = False
        '
        'inpVersandOrt
        '
        Me.inpVersandOrt.AnzDezimalzahlen = 0
        Me.inpVersandOrt.BearbNummer = 0
        Me.inpVersandOrt.Fehlermeldungen = False
        Me.inpVersandOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandOrt.KeinMinus = False
        Me.inpVersandOrt.KeinTausendPkt = False
        Me.inpVersandOrt.Location = New System.Drawing.Point(128, 199)
        Me.inpVersandOrt.MaxWert = 40.0R
        Me.inpVersandOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandOrt.Name = "inpVersandOrt"
        Me.inpVersandOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandOrt.oldWert = Nothing
        Me.inpVersandOrt.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandOrt.TabIndex = 31
        Me.inpVersandOrt.Visible = False
        Me.inpVersandOrt.WertVorStellen = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(98, 202)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(24, 13)
        Me.Label58.TabIndex = 30
        Me.Label58.Text = "Ort:"
        Me.Label58.Visible = False
        '
        'inpVersandNationalitätSymb
        '
        Me.inpVersandNationalitätSymb.AnzDezimalzahlen = 0
        Me.inpVersandNationalitätSymb.BearbNummer = 0
        Me.inpVersandNationalitätSymb.Fehlermeldungen = False
        Me.inpVersandNationalitätSymb.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandNationalitätSymb.KeinMinus = False
        Me.inpVersandNationalitätSymb.KeinTausendPkt = False
        Me.inpVersandNationalitätSymb.Location = New System.Drawing.Point(331, 176)
        Me.inpVersandNationalitätSymb.MaxWert = 6.0R
        Me.inpVersandNationalitätSymb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandNationalitätSymb.Name = "inpVersandNationalitätSymb"
        Me.inpVersandNationalitätSymb.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandNationalitätSymb.oldWert = Nothing
        Me.inpVersandNationalitätSymb.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandNationalitätSymb.TabIndex = 29
        Me.inpVersandNationalitätSymb.Visible = False
        Me.inpVersandNationalitätSymb.WertVorStellen = False
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(225, 179)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(100, 13)
        Me.Label59.TabIndex = 28
        Me.Label59.Text = "Nationalitätssymbol:"
        Me.Label59.Visible = False
        '
        'inpVersandPlz
        '
        Me.inpVersandPlz.AnzDezimalzahlen = 0
        Me.inpVersandPlz.BearbNummer = 0
        Me.inpVersandPlz.Fehlermeldungen = False
        Me.inpVersandPlz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandPlz.KeinMinus = False
        Me.inpVersandPlz.KeinTausendPkt = False
        Me.inpVersandPlz.Location = New System.Drawing.Point(128, 176)
        Me.inpVersandPlz.MaxWert = 5.0R
        Me.inpVersandPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandPlz.Name = "inpVersandPlz"
        Me.inpVersandPlz.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandPlz.oldWert = Nothing
        Me.inpVersandPlz.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandPlz.TabIndex = 27
        Me.inpVersandPlz.Visible = False
        Me.inpVersandPlz.WertVorStellen = False
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(92, 179)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(30, 13)
        Me.Label60.TabIndex = 26
        Me.Label60.Text = "PLZ:"
        Me.Label60.Visible = False
        '
        'inpVersandTuerNr
        '
        Me.inpVersandTuerNr.AnzDezimalzahlen = 0
        Me.inpVersandTuerNr.BearbNummer = 0
        Me.inpVersandTuerNr.Fehlermeldungen = False
        Me.inpVersandTuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandTuerNr.KeinMinus = False
        Me.inpVersandTuerNr.KeinTausendPkt = False
        Me.inpVersandTuerNr.Location = New System.Drawing.Point(128, 153)
        Me.inpVersandTuerNr.MaxWert = 10.0R
        Me.inpVersandTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandTuerNr.Name = "inpVersandTuerNr"
        Me.inpVersandTuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandTuerNr.oldWert = Nothing
        Me.inpVersandTuerNr.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandTuerNr.TabIndex = 25
        Me.inpVersandTuerNr.Visible = False
        Me.inpVersandTuerNr.WertVorStellen = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(96, 156)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(26, 13)
        Me.Label61.TabIndex = 24
        Me.Label61.Text = "Tür:"
        Me.Label61.Visible = False
        '
        'inpVersandStock
        '
        Me.inpVersandStock.AnzDezimalzahlen = 0
        Me.inpVersandStock.BearbNummer = 0
        Me.inpVersandStock.Fehlermeldungen = False
        Me.inpVersandStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStock.KeinMinus = False
        Me.inpVersandStock.KeinTausendPkt = False
        Me.inpVersandStock.Location = New System.Drawing.Point(331, 130)
        Me.inpVersandStock.MaxWert = 4.0R
        Me.inpVersandStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStock.Name = "inpVersandStock"
        Me.inpVersandStock.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStock.oldWert = Nothing
        Me.inpVersandStock.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandStock.TabIndex = 23
        Me.inpVersandStock.Visible = False
        Me.inpVersandStock.WertVorStellen = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(287, 133)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(38, 13)
        Me.Label62.TabIndex = 22
        Me.Label62.Text = "Stock:"
        Me.Label62.Visible = False
        '
        'inpVersandStiege
        '
        Me.inpVersandStiege.AnzDezimalzahlen = 0
        Me.inpVersandStiege.BearbNummer = 0
        Me.inpVersandStiege.Fehlermeldungen = False
        Me.inpVersandStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStiege.KeinMinus = False
        Me.inpVersandStiege.KeinTausendPkt = False
        Me.inpVersandStiege.Location = New System.Drawing.Point(234, 130)
        Me.inpVersandStiege.MaxWert = 4.0R
        Me.inpVersandStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStiege.Name = "inpVersandStiege"
        Me.inpVersandStiege.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStiege.oldWert = Nothing
        Me.inpVersandStiege.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandStiege.TabIndex = 21
        Me.inpVersandStiege.Visible = False
        Me.inpVersandStiege.WertVorStellen = False
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(186, 133)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 13)
        Me.Label63.TabIndex = 20
        Me.Label63.Text = "Stiege:"
        Me.Label63.Visible = False
        '
        'inpVersandBlock
        '
        Me.inpVersandBlock.AnzDezimalzahlen = 0
        Me.inpVersandBlock.BearbNummer = 0
        Me.inpVersandBlock.Fehlermeldungen = False
        Me.inpVersandBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandBlock.KeinMinus = False
        Me.inpVersandBlock.KeinTausendPkt = False
        Me.inpVersandBlock.Location = New System.Drawing.Point(128, 130)
        Me.inpVersandBlock.MaxWert = 4.0R
        Me.inpVersandBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandBlock.Name = "inpVersandBlock"
        Me.inpVersandBlock.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandBlock.oldWert = Nothing
        Me.inpVersandBlock.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandBlock.TabIndex = 19
        Me.inpVersandBlock.Visible = False
        Me.inpVersandBlock.WertVorStellen = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(85, 133)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(37, 13)
        Me.Label64.TabIndex = 18
        Me.Label64.Text = "Block:"
        Me.Label64.Visible = False
        '
        'inpVersandStrasse
        '
        Me.inpVersandStrasse.AnzDezimalzahlen = 0
        Me.inpVersandStrasse.BearbNummer = 0
        Me.inpVersandStrasse.Fehlermeldungen = False
        Me.inpVersandStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStrasse.KeinMinus = False
        Me.inpVersandStrasse.KeinTausendPkt = False
        Me.inpVersandStrasse.Location = New System.Drawing.Point(128, 107)
        Me.inpVersandStrasse.MaxWert = 40.0R
        Me.inpVersandStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStrasse.Name = "inpVersandStrasse"
        Me.inpVersandStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStrasse.oldWert = Nothing
        Me.inpVersandStrasse.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandStrasse.TabIndex = 17
        Me.inpVersandStrasse.Visible = False
        Me.inpVersandStrasse.WertVorStellen = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(36, 110)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(86, 13)
        Me.Label65.TabIndex = 16
        Me.Label65.Text = "Straße, HausNr.:"
        Me.Label65.Visible = False
        '
        'tsVersandAdr
        '
        Me.tsVersandAdr.ImageScalingSize = New System.Drawing.Size(19, 19)
        Me.tsVersandAdr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVersAdrAnlegen, Me.mnuVersAdrLöschen})
        Me.tsVersandAdr.Location = New System.Drawing.Point(3, 3)
        Me.tsVersandAdr.Name = "tsVersandAdr"
        Me.tsVersandAdr.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsVersandAdr.Size = New System.Drawing.Size(967, 25)
        Me.tsVersandAdr.TabIndex = 0
        Me.tsVersandAdr.Text = "MenuStrip1"
        '
        'mnuVersAdrAnlegen
        '
        Me.mnuVersAdrAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuVersAdrAnlegen.Image = CType(resources.GetObject("mnuVersAdrAnlegen.Image"), System.Drawing.Image)
        Me.mnuVersAdrAnlegen.Name = "mnuVersAdrAnlegen"
        Me.mnuVersAdrAnlegen.Size = New System.Drawing.Size(163, 23)
        Me.mnuVersAdrAnlegen.Text = "Versandadresse anlegen"
        '
        'mnuVersAdrLöschen
        '
        Me.mnuVersAdrLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuVersAdrLöschen.Image = CType(resources.GetObject("mnuVersAdrLöschen.Image"), System.Drawing.Image)
        Me.mnuVersAdrLöschen.Name = "mnuVersAdrLöschen"
        Me.mnuVersAdrLöschen.Size = New System.Drawing.Size(162, 23)
        Me.mnuVersAdrLöschen.Text = "Versandadresse löschen"
        '
        'lblVersAdresseText
        '
        Me.lblVersAdresseText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVersAdresseText.Location = New System.Drawing.Point(10, 74)
        Me.lblVersAdresseText.Name = "lblVersAdresseText"
        Me.lblVersAdresseText.Size = New System.Drawing.Size(382, 95)
        Me.lblVersAdresseText.TabIndex = 39
        Me.lblVersAdresseText.Text = "#"
        Me.lblVersAdresseText.Visible = False
        '
        'tabBankverb
        '
        Me.tabBankverb.BackColor = System.Drawing.Color.Silver
        Me.tabBankverb.Controls.Add(Me.GroupBox3)
        Me.tabBankverb.Controls.Add(Me.tsBankverbindung)
        Me.tabBankverb.Location = New System.Drawing.Point(4, 22)
        Me.tabBankverb.Name = "tabBankverb"
        Me.tabBankverb.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBankverb.Size = New System.Drawing.Size(973, 534)
        Me.tabBankverb.TabIndex = 5
        Me.tabBankverb.Text = "BN-BankVerb"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox3.Controls.Add(Me.Label106)
        Me.GroupBox3.Controls.Add(Me.inpEzSignatur)
        Me.GroupBox3.Controls.Add(Me.Label105)
        Me.GroupBox3.Controls.Add(Me.inpEzNummer)
        Me.GroupBox3.Controls.Add(Me.toolstripEinzug)
        Me.GroupBox3.Controls.Add(Me.lblEzErwuenschtAmText)
        Me.GroupBox3.Controls.Add(Me.inpEzErwuenschtAm)
        Me.GroupBox3.Controls.Add(Me.Label68)
        Me.GroupBox3.Controls.Add(Me.lblBankName)
        Me.GroupBox3.Controls.Add(Me.inpEzBelegNr)
        Me.GroupBox3.Controls.Add(Me.cmbEzEinzugKz)
        Me.GroupBox3.Controls.Add(Me.Label69)
        Me.GroupBox3.Controls.Add(Me.Label74)
        Me.GroupBox3.Controls.Add(Me.inpEzName)
        Me.GroupBox3.Controls.Add(Me.inpEzIBAN)
        Me.GroupBox3.Controls.Add(Me.Label70)
        Me.GroupBox3.Controls.Add(Me.Label73)
        Me.GroupBox3.Controls.Add(Me.inpEzBankltz)
        Me.GroupBox3.Controls.Add(Me.inpEzBankKontoNr)
        Me.GroupBox3.Controls.Add(Me.Label71)
    End Sub

End Class
