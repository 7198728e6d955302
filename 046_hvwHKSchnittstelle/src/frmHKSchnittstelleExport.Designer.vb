<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHKSchnittstelleExport
    Inherits quariRa.hvwStandardForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHKSchnittstelleExport))
        Me.Designer = New System.Windows.Forms.Button
        Me.lblProgress = New System.Windows.Forms.Label
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.DruckStarten = New System.Windows.Forms.Button
        Me.cmbHzLieferanten = New System.Windows.Forms.ComboBox
        Me.lblHZLieferantText = New System.Windows.Forms.Label
        Me.cmbHKSatzart = New System.Windows.Forms.ComboBox
        Me.lblHKSatzartText = New System.Windows.Forms.Label
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl
        Me.lblBasisverzeichnis = New System.Windows.Forms.Label
        Me.lblAuswPfadText = New System.Windows.Forms.Label
        Me.cmdFileDialog = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.inpPeriodeBis = New InputFeld.InputField
        Me.inpPeriodeVon = New InputFeld.InputField
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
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
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(549, 389)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(83, 34)
        Me.Designer.TabIndex = 100004
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(19, 385)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100003
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(21, 402)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(388, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100002
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(417, 389)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(119, 34)
        Me.DruckStarten.TabIndex = 100001
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'cmbHzLieferanten
        '
        Me.cmbHzLieferanten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHzLieferanten.FormattingEnabled = True
        Me.cmbHzLieferanten.Location = New System.Drawing.Point(24, 214)
        Me.cmbHzLieferanten.Name = "cmbHzLieferanten"
        Me.cmbHzLieferanten.Size = New System.Drawing.Size(121, 21)
        Me.cmbHzLieferanten.TabIndex = 100006
        '
        'lblHZLieferantText
        '
        Me.lblHZLieferantText.AutoSize = True
        Me.lblHZLieferantText.Location = New System.Drawing.Point(25, 198)
        Me.lblHZLieferantText.Name = "lblHZLieferantText"
        Me.lblHZLieferantText.Size = New System.Drawing.Size(87, 13)
        Me.lblHZLieferantText.TabIndex = 100007
        Me.lblHZLieferantText.Text = "Heiz-Lieferanten:"
        '
        'cmbHKSatzart
        '
        Me.cmbHKSatzart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSatzart.FormattingEnabled = True
        Me.cmbHKSatzart.Location = New System.Drawing.Point(151, 214)
        Me.cmbHKSatzart.Name = "cmbHKSatzart"
        Me.cmbHKSatzart.Size = New System.Drawing.Size(121, 21)
        Me.cmbHKSatzart.TabIndex = 100008
        '
        'lblHKSatzartText
        '
        Me.lblHKSatzartText.AutoSize = True
        Me.lblHKSatzartText.Location = New System.Drawing.Point(150, 198)
        Me.lblHKSatzartText.Name = "lblHKSatzartText"
        Me.lblHKSatzartText.Size = New System.Drawing.Size(117, 13)
        Me.lblHKSatzartText.TabIndex = 100009
        Me.lblHKSatzartText.Text = "Verarbeitungs-Variante:"
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ObjektAuswahl
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.EinzelAuswahl
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.Location = New System.Drawing.Point(21, 24)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.BeAuswahl.TabIndex = 100010
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'lblBasisverzeichnis
        '
        Me.lblBasisverzeichnis.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblBasisverzeichnis.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblBasisverzeichnis.Location = New System.Drawing.Point(209, 308)
        Me.lblBasisverzeichnis.Name = "lblBasisverzeichnis"
        Me.lblBasisverzeichnis.Size = New System.Drawing.Size(335, 13)
        Me.lblBasisverzeichnis.TabIndex = 100025
        Me.lblBasisverzeichnis.Text = "#"
        '
        'lblAuswPfadText
        '
        Me.lblAuswPfadText.AutoSize = True
        Me.lblAuswPfadText.Location = New System.Drawing.Point(18, 307)
        Me.lblAuswPfadText.Name = "lblAuswPfadText"
        Me.lblAuswPfadText.Size = New System.Drawing.Size(131, 13)
        Me.lblAuswPfadText.TabIndex = 100024
        Me.lblAuswPfadText.Text = "Auswahl Basisverzeichnis:"
        '
        'cmdFileDialog
        '
        Me.cmdFileDialog.Location = New System.Drawing.Point(155, 303)
        Me.cmdFileDialog.Name = "cmdFileDialog"
        Me.cmdFileDialog.Size = New System.Drawing.Size(28, 21)
        Me.cmdFileDialog.TabIndex = 100023
        Me.cmdFileDialog.Text = "..."
        Me.cmdFileDialog.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(226, 267)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 100030
        Me.Label3.Text = "bis:"
        '
        'inpPeriodeBis
        '
        Me.inpPeriodeBis.AnzDezimalzahlen = 0
        Me.inpPeriodeBis.BearbNummer = 0
        Me.inpPeriodeBis.Fehlermeldungen = False
        Me.inpPeriodeBis.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpPeriodeBis.KeinMinus = False
        Me.inpPeriodeBis.KeinTausendPkt = False
        Me.inpPeriodeBis.Location = New System.Drawing.Point(254, 264)
        Me.inpPeriodeBis.MaxWert = 7.0R
        Me.inpPeriodeBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeBis.Name = "inpPeriodeBis"
        Me.inpPeriodeBis.oldWert = Nothing
        Me.inpPeriodeBis.Size = New System.Drawing.Size(76, 20)
        Me.inpPeriodeBis.TabIndex = 100028
        Me.inpPeriodeBis.WertVorStellen = False
        '
        'inpPeriodeVon
        '
        Me.inpPeriodeVon.AnzDezimalzahlen = 0
        Me.inpPeriodeVon.BearbNummer = 0
        Me.inpPeriodeVon.Fehlermeldungen = False
        Me.inpPeriodeVon.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpPeriodeVon.KeinMinus = False
        Me.inpPeriodeVon.KeinTausendPkt = False
        Me.inpPeriodeVon.Location = New System.Drawing.Point(142, 264)
        Me.inpPeriodeVon.MaxWert = 7.0R
        Me.inpPeriodeVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeVon.Name = "inpPeriodeVon"
        Me.inpPeriodeVon.oldWert = Nothing
        Me.inpPeriodeVon.Size = New System.Drawing.Size(76, 20)
        Me.inpPeriodeVon.TabIndex = 100027
        Me.inpPeriodeVon.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 268)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 100031
        Me.Label1.Text = "Perioden-Auswahl von:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(22, 164)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(605, 13)
        Me.Label2.TabIndex = 100032
        Me.Label2.Text = "Druckoptionen  _______________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(18, 355)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(607, 13)
        Me.Label4.TabIndex = 100033
        Me.Label4.Text = "Druckaktivitäten  ______________________________________________________________________________________"
        '
        'frmHKSchnittstelleExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 440)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpPeriodeBis)
        Me.Controls.Add(Me.inpPeriodeVon)
        Me.Controls.Add(Me.lblBasisverzeichnis)
        Me.Controls.Add(Me.lblAuswPfadText)
        Me.Controls.Add(Me.cmdFileDialog)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.lblHKSatzartText)
        Me.Controls.Add(Me.cmbHKSatzart)
        Me.Controls.Add(Me.lblHZLieferantText)
        Me.Controls.Add(Me.cmbHzLieferanten)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmHKSchnittstelleExport"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.cmbHzLieferanten, 0)
        Me.Controls.SetChildIndex(Me.lblHZLieferantText, 0)
        Me.Controls.SetChildIndex(Me.cmbHKSatzart, 0)
        Me.Controls.SetChildIndex(Me.lblHKSatzartText, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.cmdFileDialog, 0)
        Me.Controls.SetChildIndex(Me.lblAuswPfadText, 0)
        Me.Controls.SetChildIndex(Me.lblBasisverzeichnis, 0)
        Me.Controls.SetChildIndex(Me.inpPeriodeVon, 0)
        Me.Controls.SetChildIndex(Me.inpPeriodeBis, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents cmbHzLieferanten As System.Windows.Forms.ComboBox
    Friend WithEvents lblHZLieferantText As System.Windows.Forms.Label
    Friend WithEvents cmbHKSatzart As System.Windows.Forms.ComboBox
    Friend WithEvents lblHKSatzartText As System.Windows.Forms.Label
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents lblBasisverzeichnis As System.Windows.Forms.Label
    Friend WithEvents lblAuswPfadText As System.Windows.Forms.Label
    Friend WithEvents cmdFileDialog As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpPeriodeBis As InputFeld.InputField
    Friend WithEvents inpPeriodeVon As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
End Class
