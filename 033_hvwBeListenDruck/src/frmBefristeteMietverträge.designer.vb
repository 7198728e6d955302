<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBefristeteMietverträge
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
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkSubBns = New System.Windows.Forms.CheckBox
        Me.inpDatum = New InputFeld.InputField
        Me.Label2 = New System.Windows.Forms.Label
        Me.Designer = New System.Windows.Forms.Button
        Me.DruckStarten = New System.Windows.Forms.Button
        Me.lblProgress = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 306)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(319, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 27
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Einzeln
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BnBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Bes
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "BnObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(687, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 23
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkSubBns)
        Me.GroupBox1.Controls.Add(Me.inpDatum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(281, 66)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Druckoptionen"
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(9, 41)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(123, 17)
        Me.chkSubBns.TabIndex = 10
        Me.chkSubBns.Text = "nur SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'inpDatum
        '
        Me.inpDatum.AnzDezimalzahlen = 0
        Me.inpDatum.BearbNummer = 0
        Me.inpDatum.Fehlermeldungen = False
        Me.inpDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatum.KeinMinus = False
        Me.inpDatum.KeinTausendPkt = False
        Me.inpDatum.Location = New System.Drawing.Point(121, 15)
        Me.inpDatum.MaxWert = 10.0R
        Me.inpDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpDatum.oldWert = Nothing
        Me.inpDatum.Size = New System.Drawing.Size(90, 20)
        Me.inpDatum.TabIndex = 9
        Me.inpDatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Datum der Befristung:"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(470, 288)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(101, 38)
        Me.Designer.TabIndex = 26
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(338, 288)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 38)
        Me.DruckStarten.TabIndex = 25
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 290)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 28
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 157)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________" & _
            "________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(10, 262)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(571, 13)
        Me.Label3.TabIndex = 100002
        Me.Label3.Text = "Druckaktivitäten  ______________________________________________________________________" & _
            "__________"
        '
        'frmBefristeteMietverträge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 437)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBefristeteMietverträge"
        Me.Text = "frmBefristeteMietverträge"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpDatum As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
