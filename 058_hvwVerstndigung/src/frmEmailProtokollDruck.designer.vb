<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailProtokollDruck
    Inherits quariRa.hvwStandardForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailProtokollDruck))
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpPeriodeBis = New InputFeld.InputField()
        Me.inpPeriodeVon = New InputFeld.InputField()
        Me.inpMonAuswahl = New InputFeld.InputField()
        Me.rdPeriode = New System.Windows.Forms.RadioButton()
        Me.rdMonAuswahl = New System.Windows.Forms.RadioButton()
        Me.rdMonStatus = New System.Windows.Forms.RadioButton()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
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
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.SammelBes
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BnBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Text
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 55)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBezeichner = "BnObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 40
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(18, 418)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 39
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(21, 434)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(330, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 38
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.inpPeriodeBis)
        Me.GroupBox2.Controls.Add(Me.inpPeriodeVon)
        Me.GroupBox2.Controls.Add(Me.inpMonAuswahl)
        Me.GroupBox2.Controls.Add(Me.rdPeriode)
        Me.GroupBox2.Controls.Add(Me.rdMonAuswahl)
        Me.GroupBox2.Controls.Add(Me.rdMonStatus)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 219)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(161, 167)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Perioden-Auswahlart"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 143)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "bis:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "von:"
        '
        'inpPeriodeBis
        '
        Me.inpPeriodeBis.AnzDezimalzahlen = 0
        Me.inpPeriodeBis.BearbNummer = 0
        Me.inpPeriodeBis.Enabled = False
        Me.inpPeriodeBis.Fehlermeldungen = False
        Me.inpPeriodeBis.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpPeriodeBis.KeinMinus = False
        Me.inpPeriodeBis.KeinTausendPkt = False
        Me.inpPeriodeBis.Location = New System.Drawing.Point(36, 140)
        Me.inpPeriodeBis.MaxWert = 7.0R
        Me.inpPeriodeBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeBis.Name = "inpPeriodeBis"
        Me.inpPeriodeBis.NullerDatumMitBuchungsJahr = 0
        Me.inpPeriodeBis.oldWert = Nothing
        Me.inpPeriodeBis.Size = New System.Drawing.Size(76, 20)
        Me.inpPeriodeBis.TabIndex = 5
        Me.inpPeriodeBis.WertVorStellen = False
        '
        'inpPeriodeVon
        '
        Me.inpPeriodeVon.AnzDezimalzahlen = 0
        Me.inpPeriodeVon.BearbNummer = 0
        Me.inpPeriodeVon.Enabled = False
        Me.inpPeriodeVon.Fehlermeldungen = False
        Me.inpPeriodeVon.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpPeriodeVon.KeinMinus = False
        Me.inpPeriodeVon.KeinTausendPkt = False
        Me.inpPeriodeVon.Location = New System.Drawing.Point(36, 114)
        Me.inpPeriodeVon.MaxWert = 7.0R
        Me.inpPeriodeVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeVon.Name = "inpPeriodeVon"
        Me.inpPeriodeVon.NullerDatumMitBuchungsJahr = 0
        Me.inpPeriodeVon.oldWert = Nothing
        Me.inpPeriodeVon.Size = New System.Drawing.Size(76, 20)
        Me.inpPeriodeVon.TabIndex = 4
        Me.inpPeriodeVon.WertVorStellen = False
        '
        'inpMonAuswahl
        '
        Me.inpMonAuswahl.AnzDezimalzahlen = 0
        Me.inpMonAuswahl.BearbNummer = 0
        Me.inpMonAuswahl.Enabled = False
        Me.inpMonAuswahl.Fehlermeldungen = False
        Me.inpMonAuswahl.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpMonAuswahl.KeinMinus = False
        Me.inpMonAuswahl.KeinTausendPkt = False
        Me.inpMonAuswahl.Location = New System.Drawing.Point(36, 65)
        Me.inpMonAuswahl.MaxWert = 7.0R
        Me.inpMonAuswahl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonAuswahl.Name = "inpMonAuswahl"
        Me.inpMonAuswahl.NullerDatumMitBuchungsJahr = 0
        Me.inpMonAuswahl.oldWert = Nothing
        Me.inpMonAuswahl.Size = New System.Drawing.Size(76, 20)
        Me.inpMonAuswahl.TabIndex = 3
        Me.inpMonAuswahl.WertVorStellen = False
        '
        'rdPeriode
        '
        Me.rdPeriode.AutoSize = True
        Me.rdPeriode.Location = New System.Drawing.Point(6, 91)
        Me.rdPeriode.Name = "rdPeriode"
        Me.rdPeriode.Size = New System.Drawing.Size(106, 17)
        Me.rdPeriode.TabIndex = 2
        Me.rdPeriode.Text = "Periodenauswahl"
        Me.rdPeriode.UseVisualStyleBackColor = True
        '
        'rdMonAuswahl
        '
        Me.rdMonAuswahl.AutoSize = True
        Me.rdMonAuswahl.Location = New System.Drawing.Point(6, 42)
        Me.rdMonAuswahl.Name = "rdMonAuswahl"
        Me.rdMonAuswahl.Size = New System.Drawing.Size(99, 17)
        Me.rdMonAuswahl.TabIndex = 1
        Me.rdMonAuswahl.Text = "Monatsauswahl"
        Me.rdMonAuswahl.UseVisualStyleBackColor = True
        '
        'rdMonStatus
        '
        Me.rdMonStatus.AutoSize = True
        Me.rdMonStatus.Checked = True
        Me.rdMonStatus.Location = New System.Drawing.Point(6, 19)
        Me.rdMonStatus.Name = "rdMonStatus"
        Me.rdMonStatus.Size = New System.Drawing.Size(98, 17)
        Me.rdMonStatus.TabIndex = 0
        Me.rdMonStatus.TabStop = True
        Me.rdMonStatus.Text = "aktueller Monat"
        Me.rdMonStatus.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(494, 418)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(86, 37)
        Me.Designer.TabIndex = 37
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(364, 418)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 37)
        Me.DruckStarten.TabIndex = 36
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(19, 185)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(18, 396)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(565, 13)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'frmEmailProtokollDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 466)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmEmailProtokollDruck"
        Me.Text = "frmEmailProtokollDruck"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpPeriodeBis As InputFeld.InputField
    Friend WithEvents inpPeriodeVon As InputFeld.InputField
    Friend WithEvents inpMonAuswahl As InputFeld.InputField
    Friend WithEvents rdPeriode As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonAuswahl As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonStatus As System.Windows.Forms.RadioButton
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
