<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEzListe
    Inherits quariRa.hvwStandardForm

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

    Private components As System.ComponentModel.IContainer
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSWIFTandrucken As System.Windows.Forms.CheckBox
    Friend WithEvents optAlle As System.Windows.Forms.RadioButton
    Friend WithEvents optEinzug As System.Windows.Forms.RadioButton
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents chkDruckGuthaben As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.chkDruckGuthaben = New System.Windows.Forms.CheckBox()
        Me.chkSWIFTandrucken = New System.Windows.Forms.CheckBox()
        Me.optAlle = New System.Windows.Forms.RadioButton()
        Me.optEinzug = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt_Bestandseinheit_Bestandnehmer
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "EzBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ObjektNr_BeNr
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "EzObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(687, 134)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BnBankVerbind"
        Me.BeAuswahl.TabIndex = 6
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkSubBns)
        Me.GroupBox1.Controls.Add(Me.chkDruckGuthaben)
        Me.GroupBox1.Controls.Add(Me.chkSWIFTandrucken)
        Me.GroupBox1.Controls.Add(Me.optAlle)
        Me.GroupBox1.Controls.Add(Me.optEinzug)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 191)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 111)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(7, 88)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(123, 17)
        Me.chkSubBns.TabIndex = 24
        Me.chkSubBns.Text = "nur SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'chkDruckGuthaben
        '
        Me.chkDruckGuthaben.AutoSize = True
        Me.chkDruckGuthaben.Checked = True
        Me.chkDruckGuthaben.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDruckGuthaben.Location = New System.Drawing.Point(7, 65)
        Me.chkDruckGuthaben.Name = "chkDruckGuthaben"
        Me.chkDruckGuthaben.Size = New System.Drawing.Size(128, 17)
        Me.chkDruckGuthaben.TabIndex = 22
        Me.chkDruckGuthaben.Text = "Guthaben mitdrucken"
        Me.chkDruckGuthaben.UseVisualStyleBackColor = True
        '
        'chkSWIFTandrucken
        '
        Me.chkSWIFTandrucken.AutoSize = True
        Me.chkSWIFTandrucken.Location = New System.Drawing.Point(194, 15)
        Me.chkSWIFTandrucken.Name = "chkSWIFTandrucken"
        Me.chkSWIFTandrucken.Size = New System.Drawing.Size(133, 17)
        Me.chkSWIFTandrucken.TabIndex = 23
        Me.chkSWIFTandrucken.Text = "IBAN / BIC andrucken"
        Me.chkSWIFTandrucken.UseVisualStyleBackColor = True
        Me.chkSWIFTandrucken.Visible = False
        '
        'optAlle
        '
        Me.optAlle.AutoSize = True
        Me.optAlle.Location = New System.Drawing.Point(6, 42)
        Me.optAlle.Name = "optAlle"
        Me.optAlle.Size = New System.Drawing.Size(169, 17)
        Me.optAlle.TabIndex = 21
        Me.optAlle.Text = "alle Bestandnehmerbankdaten"
        Me.optAlle.UseVisualStyleBackColor = True
        '
        'optEinzug
        '
        Me.optEinzug.AutoSize = True
        Me.optEinzug.Checked = True
        Me.optEinzug.Location = New System.Drawing.Point(6, 19)
        Me.optEinzug.Name = "optEinzug"
        Me.optEinzug.Size = New System.Drawing.Size(81, 17)
        Me.optEinzug.TabIndex = 20
        Me.optEinzug.TabStop = True
        Me.optEinzug.Text = "nur Einzüge"
        Me.optEinzug.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 351)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 25
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 367)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(327, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 24
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(343, 351)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(118, 39)
        Me.DruckStarten.TabIndex = 23
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(466, 351)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(111, 39)
        Me.Designer.TabIndex = 22
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 165)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 322)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(571, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckaktivitäten  ________________________________________________________________________________"
        '
        'frmEzListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 427)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEzListe"
        Me.Text = "frmEzListe"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
