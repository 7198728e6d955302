<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSachkonten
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
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.gbVariante = New System.Windows.Forms.GroupBox()
        Me.rdObjKonten = New System.Windows.Forms.RadioButton()
        Me.rdSammelObj = New System.Windows.Forms.RadioButton()
        Me.inpDatumBis = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpDatumAb = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.gbVariante.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 314)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 53
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(15, 330)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(311, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 52
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.gbVariante)
        Me.GroupBox1.Controls.Add(Me.inpDatumBis)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpDatumAb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(581, 77)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        '
        'gbVariante
        '
        Me.gbVariante.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.gbVariante.Controls.Add(Me.rdObjKonten)
        Me.gbVariante.Controls.Add(Me.rdSammelObj)
        Me.gbVariante.Location = New System.Drawing.Point(315, 10)
        Me.gbVariante.Name = "gbVariante"
        Me.gbVariante.Size = New System.Drawing.Size(147, 61)
        Me.gbVariante.TabIndex = 12
        Me.gbVariante.TabStop = False
        Me.gbVariante.Text = "Variante"
        '
        'rdObjKonten
        '
        Me.rdObjKonten.AutoSize = True
        Me.rdObjKonten.Checked = True
        Me.rdObjKonten.Location = New System.Drawing.Point(6, 17)
        Me.rdObjKonten.Name = "rdObjKonten"
        Me.rdObjKonten.Size = New System.Drawing.Size(83, 17)
        Me.rdObjKonten.TabIndex = 1
        Me.rdObjKonten.TabStop = True
        Me.rdObjKonten.Text = "nach Objekt"
        Me.rdObjKonten.UseVisualStyleBackColor = True
        '
        'rdSammelObj
        '
        Me.rdSammelObj.AutoSize = True
        Me.rdSammelObj.Location = New System.Drawing.Point(6, 38)
        Me.rdSammelObj.Name = "rdSammelObj"
        Me.rdSammelObj.Size = New System.Drawing.Size(123, 17)
        Me.rdSammelObj.TabIndex = 0
        Me.rdSammelObj.Text = "nach Sammel-Objekt"
        Me.rdSammelObj.UseVisualStyleBackColor = True
        '
        'inpDatumBis
        '
        Me.inpDatumBis.AnzDezimalzahlen = 0
        Me.inpDatumBis.BearbNummer = 0
        Me.inpDatumBis.Fehlermeldungen = False
        Me.inpDatumBis.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpDatumBis.KeinMinus = False
        Me.inpDatumBis.KeinTausendPkt = False
        Me.inpDatumBis.Location = New System.Drawing.Point(128, 45)
        Me.inpDatumBis.MaxWert = 7.0R
        Me.inpDatumBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumBis.Name = "inpDatumBis"
        Me.inpDatumBis.NullerDatumMitBuchungsJahr = 0
        Me.inpDatumBis.oldWert = Nothing
        Me.inpDatumBis.Size = New System.Drawing.Size(90, 20)
        Me.inpDatumBis.TabIndex = 11
        Me.inpDatumBis.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(49, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "bis (MM.JJJJ):"
        '
        'inpDatumAb
        '
        Me.inpDatumAb.AnzDezimalzahlen = 0
        Me.inpDatumAb.BearbNummer = 0
        Me.inpDatumAb.Fehlermeldungen = False
        Me.inpDatumAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpDatumAb.KeinMinus = False
        Me.inpDatumAb.KeinTausendPkt = False
        Me.inpDatumAb.Location = New System.Drawing.Point(128, 19)
        Me.inpDatumAb.MaxWert = 7.0R
        Me.inpDatumAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumAb.Name = "inpDatumAb"
        Me.inpDatumAb.NullerDatumMitBuchungsJahr = 0
        Me.inpDatumAb.oldWert = Nothing
        Me.inpDatumAb.Size = New System.Drawing.Size(90, 20)
        Me.inpDatumAb.TabIndex = 9
        Me.inpDatumAb.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Periode ab (MM.JJJJ):"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(470, 317)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(123, 34)
        Me.Designer.TabIndex = 51
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(332, 317)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 50
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.SachKontenAuswahl
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "KontoNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Sachkonten
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "LEER"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = True
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = True
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "ObjKanzleiKontenstamm"
        Me.BeAuswahl.TabIndex = 48
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(9, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(509, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  _______________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(9, 292)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(511, 13)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  ______________________________________________________________________"
        '
        'frmSachkonten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(675, 497)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSachkonten"
        Me.Text = "frmSachkonten"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbVariante.ResumeLayout(False)
        Me.gbVariante.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpDatumBis As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpDatumAb As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents gbVariante As System.Windows.Forms.GroupBox
    Friend WithEvents rdObjKonten As System.Windows.Forms.RadioButton
    Friend WithEvents rdSammelObj As System.Windows.Forms.RadioButton

End Class
