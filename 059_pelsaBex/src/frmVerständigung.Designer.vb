Partial Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl()
        Me.inpAuswertDatum = New InputFeld.InputField()
        Me.lblAuswertDatum = New System.Windows.Forms.Label()
        Me.chkSubBn = New System.Windows.Forms.CheckBox()
        Me.chkZahlschein = New System.Windows.Forms.CheckBox()
        Me.chckOhneTabelle = New System.Windows.Forms.CheckBox()
        Me.chkTextDauerrechnung = New System.Windows.Forms.CheckBox()
        Me.inpTextDauerrech = New InputFeld.InputField()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.cmdWertsZahlsDirektdruck = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Auswahl
        '
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Be
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Mehrere
        Me.Auswahl.ObjBezeichner = "IvObjNr"
        Me.Auswahl.BeBezeichner = "IvBeNr"
        Me.Auswahl.TabellenBezeichner = "BeWertsBriefe1"
        Me.Auswahl.Location = New System.Drawing.Point(12, 27)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.Size = New System.Drawing.Size(470, 122)
        Me.Auswahl.TabIndex = 0
        '
        'lblAuswertDatum
        '
        Me.lblAuswertDatum.AutoSize = True
        Me.lblAuswertDatum.Location = New System.Drawing.Point(12, 165)
        Me.lblAuswertDatum.Name = "lblAuswertDatum"
        Me.lblAuswertDatum.Text = "Briefdatum:"
        '
        'inpAuswertDatum
        '
        Me.inpAuswertDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAuswertDatum.Location = New System.Drawing.Point(130, 162)
        Me.inpAuswertDatum.MaxWert = 10.0R
        Me.inpAuswertDatum.Name = "inpAuswertDatum"
        Me.inpAuswertDatum.Size = New System.Drawing.Size(100, 20)
        Me.inpAuswertDatum.TabIndex = 1
        '
        'chkSubBn
        '
        Me.chkSubBn.AutoSize = True
        Me.chkSubBn.Location = New System.Drawing.Point(12, 195)
        Me.chkSubBn.Name = "chkSubBn"
        Me.chkSubBn.TabIndex = 2
        Me.chkSubBn.Text = "SUB-Bestandnehmer verarbeiten"
        '
        'chkZahlschein
        '
        Me.chkZahlschein.AutoSize = True
        Me.chkZahlschein.Location = New System.Drawing.Point(12, 218)
        Me.chkZahlschein.Name = "chkZahlschein"
        Me.chkZahlschein.TabIndex = 3
        Me.chkZahlschein.Text = "Zahlscheine drucken"
        '
        'chckOhneTabelle
        '
        Me.chckOhneTabelle.AutoSize = True
        Me.chckOhneTabelle.Location = New System.Drawing.Point(12, 241)
        Me.chckOhneTabelle.Name = "chckOhneTabelle"
        Me.chckOhneTabelle.TabIndex = 4
        Me.chckOhneTabelle.Text = "Richtwerte ohne Tabelle"
        '
        'chkTextDauerrechnung
        '
        Me.chkTextDauerrechnung.AutoSize = True
        Me.chkTextDauerrechnung.Location = New System.Drawing.Point(12, 264)
        Me.chkTextDauerrechnung.Name = "chkTextDauerrechnung"
        Me.chkTextDauerrechnung.TabIndex = 5
        Me.chkTextDauerrechnung.Text = "gilt als Dauerrechnung"
        '
        'inpTextDauerrech
        '
        Me.inpTextDauerrech.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextDauerrech.Location = New System.Drawing.Point(12, 287)
        Me.inpTextDauerrech.MaxWert = 200.0R
        Me.inpTextDauerrech.Name = "inpTextDauerrech"
        Me.inpTextDauerrech.Size = New System.Drawing.Size(470, 20)
        Me.inpTextDauerrech.TabIndex = 6
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 325)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(135, 34)
        Me.DruckStarten.TabIndex = 7
        Me.DruckStarten.Text = "Druck starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'cmdWertsZahlsDirektdruck
        '
        Me.cmdWertsZahlsDirektdruck.Location = New System.Drawing.Point(155, 325)
        Me.cmdWertsZahlsDirektdruck.Name = "cmdWertsZahlsDirektdruck"
        Me.cmdWertsZahlsDirektdruck.Size = New System.Drawing.Size(135, 34)
        Me.cmdWertsZahlsDirektdruck.TabIndex = 8
        Me.cmdWertsZahlsDirektdruck.Text = "Zahlscheine drucken"
        Me.cmdWertsZahlsDirektdruck.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(398, 325)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(84, 34)
        Me.Designer.TabIndex = 9
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 370)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(470, 21)
        Me.progBar.Step = 1
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 396)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'frmVerständigung
        '
        Me.ClientSize = New System.Drawing.Size(500, 420)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Auswahl, Me.lblAuswertDatum, Me.inpAuswertDatum, Me.chkSubBn, Me.chkZahlschein,
            Me.chckOhneTabelle, Me.chkTextDauerrechnung, Me.inpTextDauerrech, Me.DruckStarten, Me.cmdWertsZahlsDirektdruck, Me.Designer, Me.progBar, Me.lblProgress})
        Me.Name = "frmVerständigung"
        Me.Text = "Wertsicherungsverständigung"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblAuswertDatum As System.Windows.Forms.Label
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents cmdWertsZahlsDirektdruck As System.Windows.Forms.Button
End Class
