Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()

        '
        'tsAusstattungDrucken
        '
        Me.tsAusstattungDrucken.Size = New System.Drawing.Size(192, 23)
        Me.tsAusstattungDrucken.Text = "Ausstattung als Liste drucken"
        '
        'grpVorschau
        '
        Me.grpVorschau.Controls.Add(Me.picPreview5)
        Me.grpVorschau.Controls.Add(Me.picPreview4)
        Me.grpVorschau.Controls.Add(Me.picPreview3)
        Me.grpVorschau.Controls.Add(Me.picPreview2)
        Me.grpVorschau.Controls.Add(Me.picPreview1)
        Me.grpVorschau.Controls.Add(Me.pictureBoxSelected)
        Me.grpVorschau.Controls.Add(Me.ListViewAustattung)
        Me.grpVorschau.Controls.Add(Me.cmdOpenPfadBildAusstattung)
        Me.grpVorschau.Controls.Add(Me.inpbildPfad)
        Me.grpVorschau.Controls.Add(Me.Label91)
        Me.grpVorschau.Location = New System.Drawing.Point(616, 42)
        Me.grpVorschau.Name = "grpVorschau"
        Me.grpVorschau.Size = New System.Drawing.Size(314, 423)
        Me.grpVorschau.TabIndex = 31
        Me.grpVorschau.TabStop = False
        Me.grpVorschau.Text = "Vorschau"
        '
        'picPreview5
        '
        Me.picPreview5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview5.Location = New System.Drawing.Point(250, 360)
        Me.picPreview5.Name = "picPreview5"
        Me.picPreview5.Size = New System.Drawing.Size(55, 55)
        Me.picPreview5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview5.TabIndex = 9
        Me.picPreview5.TabStop = False
        '
        'picPreview4
        '
        Me.picPreview4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview4.Location = New System.Drawing.Point(189, 360)
        Me.picPreview4.Name = "picPreview4"
        Me.picPreview4.Size = New System.Drawing.Size(55, 55)
        Me.picPreview4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview4.TabIndex = 8
        Me.picPreview4.TabStop = False
        '
        'picPreview3
        '
        Me.picPreview3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview3.Location = New System.Drawing.Point(128, 360)
        Me.picPreview3.Name = "picPreview3"
        Me.picPreview3.Size = New System.Drawing.Size(55, 55)
        Me.picPreview3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview3.TabIndex = 7
        Me.picPreview3.TabStop = False
        '
        'picPreview2
        '
        Me.picPreview2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview2.Location = New System.Drawing.Point(67, 360)
        Me.picPreview2.Name = "picPreview2"
        Me.picPreview2.Size = New System.Drawing.Size(55, 55)
        Me.picPreview2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview2.TabIndex = 6
        Me.picPreview2.TabStop = False
        '
        'picPreview1
        '
        Me.picPreview1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview1.Location = New System.Drawing.Point(6, 360)
        Me.picPreview1.Name = "picPreview1"
        Me.picPreview1.Size = New System.Drawing.Size(55, 55)
        Me.picPreview1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview1.TabIndex = 5
        Me.picPreview1.TabStop = False
        '
        'pictureBoxSelected
        '
        Me.pictureBoxSelected.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictureBoxSelected.Location = New System.Drawing.Point(6, 139)
        Me.pictureBoxSelected.Name = "pictureBoxSelected"
        Me.pictureBoxSelected.Size = New System.Drawing.Size(299, 215)
        Me.pictureBoxSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBoxSelected.TabIndex = 4
        Me.pictureBoxSelected.TabStop = False
        '
        'ListViewAustattung
        '
        Me.ListViewAustattung.HideSelection = False
        Me.ListViewAustattung.LargeImageList = Me.ListViewLargeImageList
        Me.ListViewAustattung.Location = New System.Drawing.Point(6, 45)
        Me.ListViewAustattung.MultiSelect = False
        Me.ListViewAustattung.Name = "ListViewAustattung"
        Me.ListViewAustattung.Size = New System.Drawing.Size(299, 88)
        Me.ListViewAustattung.SmallImageList = Me.ListViewSmallImageList
        Me.ListViewAustattung.TabIndex = 3
        Me.ListViewAustattung.UseCompatibleStateImageBehavior = False
        Me.ListViewAustattung.View = System.Windows.Forms.View.SmallIcon
        '
        'ListViewLargeImageList
        '
        Me.ListViewLargeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewLargeImageList.ImageSize = New System.Drawing.Size(35, 35)
        Me.ListViewLargeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewSmallImageList.ImageSize = New System.Drawing.Size(17, 17)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdOpenPfadBildAusstattung
        '
        Me.cmdOpenPfadBildAusstattung.Location = New System.Drawing.Point(282, 18)
        Me.cmdOpenPfadBildAusstattung.Name = "cmdOpenPfadBildAusstattung"
        Me.cmdOpenPfadBildAusstattung.Size = New System.Drawing.Size(23, 20)
        Me.cmdOpenPfadBildAusstattung.TabIndex = 2
        Me.cmdOpenPfadBildAusstattung.Text = "..."
        Me.cmdOpenPfadBildAusstattung.UseVisualStyleBackColor = True
        '
        'inpbildPfad
        '
        Me.inpbildPfad.AnzDezimalzahlen = 0
        Me.inpbildPfad.BearbNummer = 0
        Me.inpbildPfad.Fehlermeldungen = False
        Me.inpbildPfad.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpbildPfad.KeinMinus = False
        Me.inpbildPfad.KeinTausendPkt = False
        Me.inpbildPfad.Location = New System.Drawing.Point(44, 19)
        Me.inpbildPfad.MaxWert = New Decimal(New Integer() {800, 0, 0, 0})
        Me.inpbildPfad.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpbildPfad.Name = "inpbildPfad"
        Me.inpbildPfad.NullerDatumMitBuchungsJahr = 0
        Me.inpbildPfad.oldWert = Nothing
        Me.inpbildPfad.Size = New System.Drawing.Size(232, 20)
        Me.inpbildPfad.TabIndex = 1
        Me.inpbildPfad.WertVorStellen = False
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(6, 22)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(32, 13)
        Me.Label91.TabIndex = 0
        Me.Label91.Text = "Pfad:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdMarkAsNotAusg)
        Me.GroupBox4.Controls.Add(Me.cmdMarkAsAusg)
        Me.GroupBox4.Controls.Add(Me.cmdLoeschenSchlAusstattung)
        Me.GroupBox4.Controls.Add(Me.cmdNeuSchlAusstattung)
        Me.GroupBox4.Controls.Add(Me.listSchluesselAusg)
        Me.GroupBox4.Controls.Add(Me.Label92)
        Me.GroupBox4.Controls.Add(Me.listSchluessel)
        Me.GroupBox4.Controls.Add(Me.Label93)
        Me.GroupBox4.Controls.Add(Me.lblSchlAusgegben)
        Me.GroupBox4.Controls.Add(Me.Label94)
        Me.GroupBox4.Controls.Add(Me.lblSchlGes)
        Me.GroupBox4.Controls.Add(Me.Label95)
        Me.GroupBox4.Location = New System.Drawing.Point(416, 42)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(194, 423)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Schlüssel"
        '
        'cmdMarkAsNotAusg
        '
        Me.cmdMarkAsNotAusg.Location = New System.Drawing.Point(9, 382)
        Me.cmdMarkAsNotAusg.Name = "cmdMarkAsNotAusg"
        Me.cmdMarkAsNotAusg.Size = New System.Drawing.Size(179, 33)
        Me.cmdMarkAsNotAusg.TabIndex = 11
        Me.cmdMarkAsNotAusg.Text = "Als ""nicht Ausgegeben"" markieren"
        Me.cmdMarkAsNotAusg.UseVisualStyleBackColor = True
        '
        'cmdMarkAsAusg
        '
        Me.cmdMarkAsAusg.Location = New System.Drawing.Point(9, 221)
        Me.cmdMarkAsAusg.Name = "cmdMarkAsAusg"
        Me.cmdMarkAsAusg.Size = New System.Drawing.Size(179, 33)
        Me.cmdMarkAsAusg.TabIndex = 10
        Me.cmdMarkAsAusg.Text = "Als ""Ausgegeben"" markieren"
        Me.cmdMarkAsAusg.UseVisualStyleBackColor = True
        '
        'cmdLoeschenSchlAusstattung
        '
        Me.cmdLoeschenSchlAusstattung.Location = New System.Drawing.Point(114, 189)
        Me.cmdLoeschenSchlAusstattung.Name = "cmdLoeschenSchlAusstattung"
        Me.cmdLoeschenSchlAusstattung.Size = New System.Drawing.Size(74, 33)
        Me.cmdLoeschenSchlAusstattung.TabIndex = 9
        Me.cmdLoeschenSchlAusstattung.Text = "Löschen"
        Me.cmdLoeschenSchlAusstattung.UseVisualStyleBackColor = True
        '
        'cmdNeuSchlAusstattung
        '
        Me.cmdNeuSchlAusstattung.Location = New System.Drawing.Point(9, 189)
        Me.cmdNeuSchlAusstattung.Name = "cmdNeuSchlAusstattung"
        Me.cmdNeuSchlAusstattung.Size = New System.Drawing.Size(74, 33)
        Me.cmdNeuSchlAusstattung.TabIndex = 8
        Me.cmdNeuSchlAusstattung.Text = "Neu"
        Me.cmdNeuSchlAusstattung.UseVisualStyleBackColor = True
        '
        'listSchluesselAusg
        '
        Me.listSchluesselAusg.FormattingEnabled = True
        Me.listSchluesselAusg.Location = New System.Drawing.Point(9, 281)
        Me.listSchluesselAusg.Name = "listSchluesselAusg"
        Me.listSchluesselAusg.Size = New System.Drawing.Size(179, 95)
        Me.listSchluesselAusg.TabIndex = 7
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(6, 262)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(127, 13)
        Me.Label92.TabIndex = 6
        Me.Label92.Text = "Ausgegebenen Schlüssel"
        '
        'listSchluessel
        '
        Me.listSchluessel.FormattingEnabled = True
        Me.listSchluessel.Location = New System.Drawing.Point(9, 91)
        Me.listSchluessel.Name = "listSchluessel"
        Me.listSchluessel.Size = New System.Drawing.Size(179, 95)
        Me.listSchluessel.TabIndex = 5
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(6, 72)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(154, 13)
        Me.Label93.TabIndex = 4
        Me.Label93.Text = "Nicht ausgegebenen Schlüssel"
        '
        'lblSchlAusgegben
        '
        Me.lblSchlAusgegben.AutoSize = True
        Me.lblSchlAusgegben.Location = New System.Drawing.Point(114, 35)
        Me.lblSchlAusgegben.Name = "lblSchlAusgegben"
        Me.lblSchlAusgegben.Size = New System.Drawing.Size(13, 13)
        Me.lblSchlAusgegben.TabIndex = 3
        Me.lblSchlAusgegben.Text = "0"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(6, 35)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(102, 13)
        Me.Label94.TabIndex = 2
        Me.Label94.Text = "davon ausgegeben:"
        '
        'lblSchlGes
        '
        Me.lblSchlGes.AutoSize = True
        Me.lblSchlGes.Location = New System.Drawing.Point(114, 16)
        Me.lblSchlGes.Name = "lblSchlGes"
        Me.lblSchlGes.Size = New System.Drawing.Size(13, 13)
        Me.lblSchlGes.TabIndex = 1
        Me.lblSchlGes.Text = "0"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(6, 19)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(77, 13)
        Me.Label95.TabIndex = 0
        Me.Label95.Text = "Gesamtanzahl:"
        '
        'grpAbstellplätze
        '
        Me.grpAbstellplätze.Controls.Add(Me.chkGarage)
        Me.grpAbstellplätze.Controls.Add(Me.chkAbstellplDach)
        Me.grpAbstellplätze.Controls.Add(Me.chkAbstellpl)
        Me.grpAbstellplätze.Controls.Add(Me.inpanzAuto)
        Me.grpAbstellplätze.Controls.Add(Me.Label96)
        Me.grpAbstellplätze.Location = New System.Drawing.Point(115, 395)
        Me.grpAbstellplätze.Name = "grpAbstellplätze"
        Me.grpAbstellplätze.Size = New System.Drawing.Size(294, 70)
        Me.grpAbstellplätze.TabIndex = 29
        Me.grpAbstellplätze.TabStop = False
        Me.grpAbstellplätze.Text = "Autoabstellplätze"
        '
        'chkGarage
        '
        Me.chkGarage.AutoSize = True
        Me.chkGarage.Location = New System.Drawing.Point(231, 45)
        Me.chkGarage.Name = "chkGarage"
        Me.chkGarage.Size = New System.Drawing.Size(61, 17)
        Me.chkGarage.TabIndex = 9
        Me.chkGarage.Text = "Garage"
        Me.chkGarage.UseVisualStyleBackColor = True
        '
        'chkAbstellplDach
        '
        Me.chkAbstellplDach.AutoSize = True
        Me.chkAbstellplDach.Location = New System.Drawing.Point(89, 45)
        Me.chkAbstellplDach.Name = "chkAbstellplDach"
        Me.chkAbstellplDach.Size = New System.Drawing.Size(136, 17)
        Me.chkAbstellplDach.TabIndex = 8
        Me.chkAbstellplDach.Text = "Abstellplatz (überdacht)"
        Me.chkAbstellplDach.UseVisualStyleBackColor = True
        '
        'chkAbstellpl
        '
        Me.chkAbstellpl.AutoSize = True
        Me.chkAbstellpl.Location = New System.Drawing.Point(6, 45)
        Me.chkAbstellpl.Name = "chkAbstellpl"
        Me.chkAbstellpl.Size = New System.Drawing.Size(77, 17)
        Me.chkAbstellpl.TabIndex = 7
        Me.chkAbstellpl.Text = "Abstelplatz"
        Me.chkAbstellpl.UseVisualStyleBackColor = True
        '
        'inpanzAuto
        '
        Me.inpanzAuto.AnzDezimalzahlen = 0
        Me.inpanzAuto.BearbNummer = 0
        Me.inpanzAuto.Fehlermeldungen = False
        Me.inpanzAuto.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzAuto.KeinMinus = True
        Me.inpanzAuto.KeinTausendPkt = True
        Me.inpanzAuto.Location = New System.Drawing.Point(51, 19)
        Me.inpanzAuto.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzAuto.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzAuto.Name = "inpanzAuto"
        Me.inpanzAuto.NullerDatumMitBuchungsJahr = 0
        Me.inpanzAuto.oldWert = Nothing
        Me.inpanzAuto.Size = New System.Drawing.Size(33, 20)
        Me.inpanzAuto.TabIndex = 6
        Me.inpanzAuto.WertVorStellen = False
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(3, 22)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(42, 13)
        Me.Label96.TabIndex = 0
        Me.Label96.Text = "Anzahl:"
        '
        'grpHeizung
        '
        Me.grpHeizung.Controls.Add(Me.chkSolar)
        Me.grpHeizung.Controls.Add(Me.chkStrom)
        Me.grpHeizung.Controls.Add(Me.chkfesteBrenn)
        Me.grpHeizung.Controls.Add(Me.chkGas)
        Me.grpHeizung.Controls.Add(Me.chkOel)
        Me.grpHeizung.Controls.Add(Me.chkEtage)
        Me.grpHeizung.Controls.Add(Me.chkZentral)
        Me.grpHeizung.Location = New System.Drawing.Point(115, 323)
        Me.grpHeizung.Name = "grpHeizung"
        Me.grpHeizung.Size = New System.Drawing.Size(295, 66)
        Me.grpHeizung.TabIndex = 28
        Me.grpHeizung.TabStop = False
        Me.grpHeizung.Text = "Heizung"
        '
        'chkSolar
        '
        Me.chkSolar.AutoSize = True
        Me.chkSolar.Location = New System.Drawing.Point(183, 42)
        Me.chkSolar.Name = "chkSolar"
        Me.chkSolar.Size = New System.Drawing.Size(50, 17)
        Me.chkSolar.TabIndex = 6
        Me.chkSolar.Text = "Solar"
        Me.chkSolar.UseVisualStyleBackColor = True
        '
        'chkStrom
        '
        Me.chkStrom.AutoSize = True
        Me.chkStrom.Location = New System.Drawing.Point(122, 43)
        Me.chkStrom.Name = "chkStrom"
        Me.chkStrom.Size = New System.Drawing.Size(53, 17)
        Me.chkStrom.TabIndex = 5
        Me.chkStrom.Text = "Strom"
        Me.chkStrom.UseVisualStyleBackColor = True
        '
        'chkfesteBrenn
        '
        Me.chkfesteBrenn.AutoSize = True
        Me.chkfesteBrenn.Location = New System.Drawing.Point(122, 19)
        Me.chkfesteBrenn.Name = "chkfesteBrenn"
        Me.chkfesteBrenn.Size = New System.Drawing.Size(109, 17)
        Me.chkfesteBrenn.TabIndex = 4
        Me.chkfesteBrenn.Text = "Feste Brennstoffe"
        Me.chkfesteBrenn.UseVisualStyleBackColor = True
        '
        'chkGas
        '
        Me.chkGas.AutoSize = True
        Me.chkGas.Location = New System.Drawing.Point(71, 42)
        Me.chkGas.Name = "chkGas"
        Me.chkGas.Size = New System.Drawing.Size(45, 17)
        Me.chkGas.TabIndex = 3
        Me.chkGas.Text = "Gas"
        Me.chkGas.UseVisualStyleBackColor = True
        '
        'chkOel
        '
        Me.chkOel.AutoSize = True
        Me.chkOel.Location = New System.Drawing.Point(71, 19)
        Me.chkOel.Name = "chkOel"
        Me.chkOel.Size = New System.Drawing.Size(36, 17)
        Me.chkOel.TabIndex = 2
        Me.chkOel.Text = "Öl"
        Me.chkOel.UseVisualStyleBackColor = True
        '
        'chkEtage
        '
        Me.chkEtage.AutoSize = True
        Me.chkEtage.Location = New System.Drawing.Point(6, 42)
        Me.chkEtage.Name = "chkEtage"
        Me.chkEtage.Size = New System.Drawing.Size(54, 17)
        Me.chkEtage.TabIndex = 1
        Me.chkEtage.Text = "Etage"
        Me.chkEtage.UseVisualStyleBackColor = True
        '
        'chkZentral
        '
        Me.chkZentral.AutoSize = True
        Me.chkZentral.Location = New System.Drawing.Point(6, 19)
        Me.chkZentral.Name = "chkZentral"
        Me.chkZentral.Size = New System.Drawing.Size(59, 17)
        Me.chkZentral.TabIndex = 0
        Me.chkZentral.Text = "Zentral"
        Me.chkZentral.UseVisualStyleBackColor = True
        '
        'grpSonstiges
        '
        Me.grpSonstiges.Controls.Add(Me.optNeubau)
        Me.grpSonstiges.Controls.Add(Me.optAltbau)
        Me.grpSonstiges.Controls.Add(Me.chkWanne)
        Me.grpSonstiges.Controls.Add(Me.chkDusche)
        Me.grpSonstiges.Controls.Add(Me.chkMoebl)
        Me.grpSonstiges.Controls.Add(Me.chkTeilmoebl)
        Me.grpSonstiges.Controls.Add(Me.chkGarten)
        Me.grpSonstiges.Controls.Add(Me.chkBalkon)
        Me.grpSonstiges.Location = New System.Drawing.Point(115, 231)
        Me.grpSonstiges.Name = "grpSonstiges"
        Me.grpSonstiges.Size = New System.Drawing.Size(295, 86)
        Me.grpSonstiges.TabIndex = 27
        Me.grpSonstiges.TabStop = False
        Me.grpSonstiges.Text = "Sonstiges"
        '
        'optNeubau
        '
        Me.optNeubau.AutoSize = True
        Me.optNeubau.Location = New System.Drawing.Point(82, 18)
        Me.optNeubau.Name = "optNeubau"
        Me.optNeubau.Size = New System.Drawing.Size(63, 17)
        Me.optNeubau.TabIndex = 7
        Me.optNeubau.TabStop = True
        Me.optNeubau.Text = "Neubau"
        Me.optNeubau.UseVisualStyleBackColor = True
        '
        'optAltbau
        '
        Me.optAltbau.AutoSize = True
        Me.optAltbau.Location = New System.Drawing.Point(6, 18)
        Me.optAltbau.Name = "optAltbau"
        Me.optAltbau.Size = New System.Drawing.Size(55, 17)
        Me.optAltbau.TabIndex = 6
        Me.optAltbau.TabStop = True
        Me.optAltbau.Text = "Altbau"
        Me.optAltbau.UseVisualStyleBackColor = True
        '
        'chkWanne
        '
        Me.chkWanne.AutoSize = True
        Me.chkWanne.Location = New System.Drawing.Point(183, 64)
        Me.chkWanne.Name = "chkWanne"
        Me.chkWanne.Size = New System.Drawing.Size(61, 17)
        Me.chkWanne.TabIndex = 5
        Me.chkWanne.Text = "Wanne"
        Me.chkWanne.UseVisualStyleBackColor = True
        '
        'chkDusche
        '
        Me.chkDusche.AutoSize = True
        Me.chkDusche.Location = New System.Drawing.Point(183, 41)
        Me.chkDusche.Name = "chkDusche"
        Me.chkDusche.Size = New System.Drawing.Size(63, 17)
        Me.chkDusche.TabIndex = 4
        Me.chkDusche.Text = "Dusche"
        Me.chkDusche.UseVisualStyleBackColor = True
        '
        'chkMoebl
        '
        Me.chkMoebl.AutoSize = True
        Me.chkMoebl.Location = New System.Drawing.Point(82, 64)
        Me.chkMoebl.Name = "chkMoebl"
        Me.chkMoebl.Size = New System.Drawing.Size(63, 17)
        Me.chkMoebl.TabIndex = 3
        Me.chkMoebl.Text = "Möbliert"
        Me.chkMoebl.UseVisualStyleBackColor = True
        '
        'chkTeilmoebl
        '
        Me.chkTeilmoebl.AutoSize = True
        Me.chkTeilmoebl.Location = New System.Drawing.Point(82, 41)
        Me.chkTeilmoebl.Name = "chkTeilmoebl"
        Me.chkTeilmoebl.Size = New System.Drawing.Size(79, 17)
        Me.chkTeilmoebl.TabIndex = 2
        Me.chkTeilmoebl.Text = "Teilmöbliert"
        Me.chkTeilmoebl.UseVisualStyleBackColor = True
        '
        'chkGarten
        '
        Me.chkGarten.AutoSize = True
        Me.chkGarten.Location = New System.Drawing.Point(6, 64)
        Me.chkGarten.Name = "chkGarten"
        Me.chkGarten.Size = New System.Drawing.Size(58, 17)
        Me.chkGarten.TabIndex = 1
        Me.chkGarten.Text = "Garten"
        Me.chkGarten.UseVisualStyleBackColor = True
        '
        'chkBalkon
        '
        Me.chkBalkon.AutoSize = True
        Me.chkBalkon.Location = New System.Drawing.Point(6, 41)
        Me.chkBalkon.Name = "chkBalkon"
        Me.chkBalkon.Size = New System.Drawing.Size(59, 17)
        Me.chkBalkon.TabIndex = 0
        Me.chkBalkon.Text = "Balkon"
        Me.chkBalkon.UseVisualStyleBackColor = True
        '
        'grpBoden
        '
        Me.grpBoden.Controls.Add(Me.chkFliesen)
        Me.grpBoden.Controls.Add(Me.chkKunststoff)
        Me.grpBoden.Controls.Add(Me.chkLaminat)
        Me.grpBoden.Controls.Add(Me.chkHolz)
        Me.grpBoden.Controls.Add(Me.chkParkett)
        Me.grpBoden.Location = New System.Drawing.Point(115, 162)
        Me.grpBoden.Name = "grpBoden"
        Me.grpBoden.Size = New System.Drawing.Size(295, 63)
        Me.grpBoden.TabIndex = 26
        Me.grpBoden.TabStop = False
        Me.grpBoden.Text = "Boden"
        '
        'chkFliesen
        '
        Me.chkFliesen.AutoSize = True
        Me.chkFliesen.Location = New System.Drawing.Point(183, 19)
        Me.chkFliesen.Name = "chkFliesen"
        Me.chkFliesen.Size = New System.Drawing.Size(59, 17)
        Me.chkFliesen.TabIndex = 4
        Me.chkFliesen.Text = "Fliesen"
        Me.chkFliesen.UseVisualStyleBackColor = True
        '
        'chkKunststoff
        '
        Me.chkKunststoff.AutoSize = True
        Me.chkKunststoff.Location = New System.Drawing.Point(82, 42)
        Me.chkKunststoff.Name = "chkKunststoff"
        Me.chkKunststoff.Size = New System.Drawing.Size(73, 17)
        Me.chkKunststoff.TabIndex = 3
        Me.chkKunststoff.Text = "Kunststoff"
        Me.chkKunststoff.UseVisualStyleBackColor = True
        '
        'chkLaminat
        '
        Me.chkLaminat.AutoSize = True
        Me.chkLaminat.Location = New System.Drawing.Point(82, 19)
        Me.chkLaminat.Name = "chkLaminat"
        Me.chkLaminat.Size = New System.Drawing.Size(63, 17)
        Me.chkLaminat.TabIndex = 2
        Me.chkLaminat.Text = "Laminat"
        Me.chkLaminat.UseVisualStyleBackColor = True
        '
        'chkHolz
        '
        Me.chkHolz.AutoSize = True
        Me.chkHolz.Location = New System.Drawing.Point(6, 42)
        Me.chkHolz.Name = "chkHolz"
        Me.chkHolz.Size = New System.Drawing.Size(47, 17)
        Me.chkHolz.TabIndex = 1
        Me.chkHolz.Text = "Holz"
        Me.chkHolz.UseVisualStyleBackColor = True
        '
        'chkParkett
        '
        Me.chkParkett.AutoSize = True
        Me.chkParkett.Location = New System.Drawing.Point(6, 19)
        Me.chkParkett.Name = "chkParkett"
        Me.chkParkett.Size = New System.Drawing.Size(60, 17)
        Me.chkParkett.TabIndex = 0
        Me.chkParkett.Text = "Parkett"
        Me.chkParkett.UseVisualStyleBackColor = True
        '
        'grpAllgemein
        '
        Me.grpAllgemein.Controls.Add(Me.chkKeller)
        Me.grpAllgemein.Controls.Add(Me.inpanzAbstellplatz)
        Me.grpAllgemein.Controls.Add(Me.Label97)
        Me.grpAllgemein.Controls.Add(Me.inpanzWC)
        Me.grpAllgemein.Controls.Add(Me.Label98)
        Me.grpAllgemein.Controls.Add(Me.inpanzKueche)
        Me.grpAllgemein.Controls.Add(Me.Label99)
        Me.grpAllgemein.Controls.Add(Me.inpanzKabinette)
        Me.grpAllgemein.Controls.Add(Me.Label100)
        Me.grpAllgemein.Controls.Add(Me.inpanzBad)
        Me.grpAllgemein.Controls.Add(Me.Label101)
        Me.grpAllgemein.Controls.Add(Me.inpanzZimmer)
        Me.grpAllgemein.Controls.Add(Me.Label102)
        Me.grpAllgemein.Location = New System.Drawing.Point(115, 42)
        Me.grpAllgemein.Name = "grpAllgemein"
        Me.grpAllgemein.Size = New System.Drawing.Size(295, 114)
        Me.grpAllgemein.TabIndex = 25
        Me.grpAllgemein.TabStop = False
        Me.grpAllgemein.Text = "Allgemein"
        '
        'chkKeller
        '
        Me.chkKeller.AutoSize = True
        Me.chkKeller.Location = New System.Drawing.Point(6, 91)
        Me.chkKeller.Name = "chkKeller"
        Me.chkKeller.Size = New System.Drawing.Size(52, 17)
        Me.chkKeller.TabIndex = 12
        Me.chkKeller.Text = "Keller"
        Me.chkKeller.UseVisualStyleBackColor = True
        '
        'inpanzAbstellplatz
        '
        Me.inpanzAbstellplatz.AnzDezimalzahlen = 0
        Me.inpanzAbstellplatz.BearbNummer = 0
        Me.inpanzAbstellplatz.Fehlermeldungen = False
        Me.inpanzAbstellplatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzAbstellplatz.KeinMinus = True
        Me.inpanzAbstellplatz.KeinTausendPkt = True
        Me.inpanzAbstellplatz.Location = New System.Drawing.Point(249, 65)
        Me.inpanzAbstellplatz.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzAbstellplatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzAbstellplatz.Name = "inpanzAbstellplatz"
        Me.inpanzAbstellplatz.NullerDatumMitBuchungsJahr = 0
        Me.inpanzAbstellplatz.oldWert = Nothing
        Me.inpanzAbstellplatz.Size = New System.Drawing.Size(33, 20)
        Me.inpanzAbstellplatz.TabIndex = 11
        Me.inpanzAbstellplatz.WertVorStellen = False
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(138, 68)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(105, 13)
        Me.Label97.TabIndex = 10
        Me.Label97.Text = "Anzahl Abstellräume:"
        '
        'inpanzWC
        '
        Me.inpanzWC.AnzDezimalzahlen = 0
        Me.inpanzWC.BearbNummer = 0
        Me.inpanzWC.Fehlermeldungen = False
        Me.inpanzWC.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzWC.KeinMinus = True
        Me.inpanzWC.KeinTausendPkt = True
        Me.inpanzWC.Location = New System.Drawing.Point(249, 42)
        Me.inpanzWC.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzWC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzWC.Name = "inpanzWC"
        Me.inpanzWC.NullerDatumMitBuchungsJahr = 0
        Me.inpanzWC.oldWert = Nothing
        Me.inpanzWC.Size = New System.Drawing.Size(33, 20)
        Me.inpanzWC.TabIndex = 9
        Me.inpanzWC.WertVorStellen = False
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(180, 45)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(63, 13)
        Me.Label98.TabIndex = 8
        Me.Label98.Text = "Anzahl WC:"
        '
        'inpanzKueche
        '
        Me.inpanzKueche.AnzDezimalzahlen = 0
        Me.inpanzKueche.BearbNummer = 0
        Me.inpanzKueche.Fehlermeldungen = False
        Me.inpanzKueche.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzKueche.KeinMinus = True
        Me.inpanzKueche.KeinTausendPkt = True
        Me.inpanzKueche.Location = New System.Drawing.Point(249, 19)
        Me.inpanzKueche.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzKueche.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzKueche.Name = "inpanzKueche"
        Me.inpanzKueche.NullerDatumMitBuchungsJahr = 0
        Me.inpanzKueche.oldWert = Nothing
        Me.inpanzKueche.Size = New System.Drawing.Size(33, 20)
        Me.inpanzKueche.TabIndex = 7
        Me.inpanzKueche.WertVorStellen = False
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(161, 22)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(82, 13)
        Me.Label99.TabIndex = 6
        Me.Label99.Text = "Anzahl Küchen:"
        '
        'inpanzKabinette
        '
        Me.inpanzKabinette.AnzDezimalzahlen = 0
        Me.inpanzKabinette.BearbNummer = 0
        Me.inpanzKabinette.Fehlermeldungen = False
        Me.inpanzKabinette.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzKabinette.KeinMinus = True
        Me.inpanzKabinette.KeinTausendPkt = True
        Me.inpanzKabinette.Location = New System.Drawing.Point(99, 65)
        Me.inpanzKabinette.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzKabinette.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzKabinette.Name = "inpanzKabinette"
        Me.inpanzKabinette.NullerDatumMitBuchungsJahr = 0
        Me.inpanzKabinette.oldWert = Nothing
        Me.inpanzKabinette.Size = New System.Drawing.Size(33, 20)
        Me.inpanzKabinette.TabIndex = 5
        Me.inpanzKabinette.WertVorStellen = False
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(3, 68)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(90, 13)
        Me.Label100.TabIndex = 4
        Me.Label100.Text = "Anzahl Kabinette:"
        '
        'inpanzBad
        '
        Me.inpanzBad.AnzDezimalzahlen = 0
        Me.inpanzBad.BearbNummer = 0
        Me.inpanzBad.Fehlermeldungen = False
        Me.inpanzBad.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzBad.KeinMinus = True
        Me.inpanzBad.KeinTausendPkt = True
        Me.inpanzBad.Location = New System.Drawing.Point(99, 42)
        Me.inpanzBad.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzBad.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzBad.Name = "inpanzBad"
        Me.inpanzBad.NullerDatumMitBuchungsJahr = 0
        Me.inpanzBad.oldWert = Nothing
        Me.inpanzBad.Size = New System.Drawing.Size(33, 20)
        Me.inpanzBad.TabIndex = 3
        Me.inpanzBad.WertVorStellen = False
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(20, 45)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(73, 13)
        Me.Label101.TabIndex = 2
        Me.Label101.Text = "Anzahl Bäder:"
        '
        'inpanzZimmer
        '
        Me.inpanzZimmer.AnzDezimalzahlen = 0
        Me.inpanzZimmer.BearbNummer = 0
        Me.inpanzZimmer.Fehlermeldungen = False
        Me.inpanzZimmer.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzZimmer.KeinMinus = True
        Me.inpanzZimmer.KeinTausendPkt = True
        Me.inpanzZimmer.Location = New System.Drawing.Point(99, 19)
        Me.inpanzZimmer.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzZimmer.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzZimmer.Name = "inpanzZimmer"
        Me.inpanzZimmer.NullerDatumMitBuchungsJahr = 0
        Me.inpanzZimmer.oldWert = Nothing
        Me.inpanzZimmer.Size = New System.Drawing.Size(33, 20)
        Me.inpanzZimmer.TabIndex = 1
        Me.inpanzZimmer.WertVorStellen = False
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(14, 22)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(79, 13)
        Me.Label102.TabIndex = 0
        Me.Label102.Text = "Anzahl Zimmer:"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(111, 16)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(104, 13)
        Me.Label75.TabIndex = 20
        Me.Label75.Text = "Objekt-Monatsstatus"
        '
        'lblObjMonStat
        '
        Me.lblObjMonStat.AutoSize = True
        Me.lblObjMonStat.Location = New System.Drawing.Point(111, 35)
        Me.lblObjMonStat.Name = "lblObjMonStat"
        Me.lblObjMonStat.Size = New System.Drawing.Size(14, 13)
        Me.lblObjMonStat.TabIndex = 21
        Me.lblObjMonStat.Text = "#"
        '
        'lblPeriodenAuswahl
        '
        Me.lblPeriodenAuswahl.AutoSize = True
        Me.lblPeriodenAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodenAuswahl.ForeColor = System.Drawing.Color.DarkRed
        Me.lblPeriodenAuswahl.Location = New System.Drawing.Point(12, 547)
        Me.lblPeriodenAuswahl.Name = "lblPeriodenAuswahl"
        Me.lblPeriodenAuswahl.Size = New System.Drawing.Size(19, 20)
        Me.lblPeriodenAuswahl.TabIndex = 22
        Me.lblPeriodenAuswahl.Text = "#"
        Me.lblPeriodenAuswahl.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox1.Controls.Add(Me.btnNavigateAllTest)
        Me.GroupBox1.Controls.Add(Me.lblRatenzahlungAktiv)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.SelObjNr)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.SelBeNr)
        Me.GroupBox1.Controls.Add(Me.SelBnNr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblBnName)
        Me.GroupBox1.Controls.Add(Me.lblBnAdresse)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(487, 99)
        Me.GroupBox1.TabIndex = 100001
        Me.GroupBox1.TabStop = False
        '
        'btnNavigateAllTest
        '
        Me.btnNavigateAllTest.BackColor = System.Drawing.Color.Maroon
        Me.btnNavigateAllTest.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.btnNavigateAllTest.Location = New System.Drawing.Point(282, 4)
        Me.btnNavigateAllTest.Name = "btnNavigateAllTest"
        Me.btnNavigateAllTest.Size = New System.Drawing.Size(101, 23)
        Me.btnNavigateAllTest.TabIndex = 16
        Me.btnNavigateAllTest.Text = "Navigate Test"
        Me.btnNavigateAllTest.UseVisualStyleBackColor = False
        Me.btnNavigateAllTest.Visible = False
        '
        'lblRatenzahlungAktiv
        '
        Me.lblRatenzahlungAktiv.AutoSize = True
        Me.lblRatenzahlungAktiv.ForeColor = System.Drawing.Color.Red
        Me.lblRatenzahlungAktiv.Location = New System.Drawing.Point(17, 61)
        Me.lblRatenzahlungAktiv.Name = "lblRatenzahlungAktiv"
        Me.lblRatenzahlungAktiv.Size = New System.Drawing.Size(99, 13)
        Me.lblRatenzahlungAktiv.TabIndex = 15
        Me.lblRatenzahlungAktiv.Text = "Ratenzahlung aktiv"
        Me.lblRatenzahlungAktiv.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblBnBezugsDatum)
        Me.GroupBox2.Controls.Add(Me.lblBnAuszugsDatum)
        Me.GroupBox2.Controls.Add(Me.lblObjMonStat)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label75)
        Me.GroupBox2.Location = New System.Drawing.Point(761, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 99)
        Me.GroupBox2.TabIndex = 100002
        Me.GroupBox2.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(19, 234)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(59, 13)
        Me.Label105.TabIndex = 21
        Me.Label105.Text = "Einzug-Nr.:"
        '
        'inpEzNummer
        '
        Me.inpEzNummer.AnzDezimalzahlen = 0
        Me.inpEzNummer.BearbNummer = 0
        Me.inpEzNummer.Enabled = False
        Me.inpEzNummer.Fehlermeldungen = False
        Me.inpEzNummer.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpEzNummer.KeinMinus = False
        Me.inpEzNummer.KeinTausendPkt = False
        Me.inpEzNummer.Location = New System.Drawing.Point(84, 231)
        Me.inpEzNummer.MaxWert = New Decimal(New Integer() {14, 0, 0, 0})
        Me.inpEzNummer.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzNummer.Name = "inpEzNummer"
        Me.inpEzNummer.NullerDatumMitBuchungsJahr = 0
        Me.inpEzNummer.oldWert = Nothing
        Me.inpEzNummer.Size = New System.Drawing.Size(115, 20)
        Me.inpEzNummer.TabIndex = 22
        Me.inpEzNummer.WertVorStellen = False
        '
        'Label106
        '
        Me.Label106.Location = New System.Drawing.Point(19, 257)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(59, 29)
        Me.Label106.TabIndex = 23
        Me.Label106.Text = "Datum der Signatur:"
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'inpEzSignatur
        '
        Me.inpEzSignatur.AnzDezimalzahlen = 0
        Me.inpEzSignatur.BearbNummer = 0
        Me.inpEzSignatur.Enabled = False
        Me.inpEzSignatur.Fehlermeldungen = False
        Me.inpEzSignatur.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpEzSignatur.KeinMinus = False
        Me.inpEzSignatur.KeinTausendPkt = False
        Me.inpEzSignatur.Location = New System.Drawing.Point(84, 261)
        Me.inpEzSignatur.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpEzSignatur.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEzSignatur.Name = "inpEzSignatur"
        Me.inpEzSignatur.NullerDatumMitBuchungsJahr = 0
        Me.inpEzSignatur.oldWert = Nothing
        Me.inpEzSignatur.Size = New System.Drawing.Size(115, 20)
        Me.inpEzSignatur.TabIndex = 24
        Me.inpEzSignatur.WertVorStellen = False
        '
        'frmBeStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1048, 772)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblPeriodenAuswahl)
        Me.Controls.Add(Me.TabControl)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmBeStamm"
        Me.Text = " "
        Me.Controls.SetChildIndex(Me.TabControl, 0)
        Me.Controls.SetChildIndex(Me.lblPeriodenAuswahl, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.TabControl.ResumeLayout(False)
        Me.tabBeStamm.ResumeLayout(False)
        Me.tabBeStamm.PerformLayout()
        Me.grpBEArtTypus.ResumeLayout(False)
        Me.grpBEArtTypus.PerformLayout()
        Me.grpWertsich.ResumeLayout(False)
        Me.grpWertsich.PerformLayout()
        Me.grpBeAdresse.ResumeLayout(False)
        Me.grpBeAdresse.PerformLayout()
        Me.tabBeVorschr.ResumeLayout(False)
        Me.tabBeVorschr.PerformLayout()
        CType(Me.grdStaffelmiete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVorschr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsVorschreibung.ResumeLayout(False)
        Me.tsVorschreibung.PerformLayout()
        Me.tabWertsich.ResumeLayout(False)
        Me.grpKategorien.ResumeLayout(False)
        Me.grpKategorien.PerformLayout()
        CType(Me.grdWertsicherung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBeSchl.ResumeLayout(False)
        CType(Me.grdBeSchl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBnStamm.ResumeLayout(False)
        Me.tabBnStamm.PerformLayout()
        Me.grpWaermKosten.ResumeLayout(False)
        Me.grpWaermKosten.PerformLayout()
        Me.grpVorOption.ResumeLayout(False)
        Me.grpVorOption.PerformLayout()
        Me.grpKaution.ResumeLayout(False)
        Me.grpKaution.PerformLayout()
        Me.grpEinAuszug.ResumeLayout(False)
        Me.grpEinAuszug.PerformLayout()
        Me.grpPVASAP.ResumeLayout(False)
        Me.grpBNSteuer.ResumeLayout(False)
        Me.grpBNSteuer.PerformLayout()
        Me.grpMahnung.ResumeLayout(False)
        Me.grpMahnung.PerformLayout()
        Me.tsBNStamm.ResumeLayout(False)
        Me.tsBNStamm.PerformLayout()
        Me.tabVersAdr.ResumeLayout(False)
        Me.tabVersAdr.PerformLayout()
        Me.tsVersandAdr.ResumeLayout(False)
        Me.tsVersandAdr.PerformLayout()
        Me.tabBankverb.ResumeLayout(False)
        Me.tabBankverb.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.toolstripEinzug.ResumeLayout(False)
        Me.toolstripEinzug.PerformLayout()
        Me.tsBankverbindung.ResumeLayout(False)
        Me.tsBankverbindung.PerformLayout()
        Me.BeFreiVerw1.ResumeLayout(False)
        Me.BeFreiVerw1.PerformLayout()
        Me.BeFreiVerw2.ResumeLayout(False)
        Me.BeFreiVerw2.PerformLayout()
        Me.tabRatenvereinbarung.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.grpRatenvereinbarung.ResumeLayout(False)
        Me.grpRatenvereinbarung.PerformLayout()
        Me.tsRatenzahlungsDaten.ResumeLayout(False)
        Me.tsRatenzahlungsDaten.PerformLayout()
        Me.grpRatenbriefText.ResumeLayout(False)
        Me.grpRatenbriefText.PerformLayout()
        Me.tsRatenbriefTexte.ResumeLayout(False)
        Me.tsRatenbriefTexte.PerformLayout()
        Me.tabBeAusstattung.ResumeLayout(False)
        Me.tabBeAusstattung.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpVorschau.ResumeLayout(False)
        Me.grpVorschau.PerformLayout()
        CType(Me.picPreview5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.grpAbstellplätze.ResumeLayout(False)
        Me.grpAbstellplätze.PerformLayout()
        Me.grpHeizung.ResumeLayout(False)
        Me.grpHeizung.PerformLayout()
        Me.grpSonstiges.ResumeLayout(False)
        Me.grpSonstiges.PerformLayout()
        Me.grpBoden.ResumeLayout(False)
        Me.grpBoden.PerformLayout()
        Me.grpAllgemein.ResumeLayout(False)
        Me.grpAllgemein.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
