<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStammblatt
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
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSubBn = New System.Windows.Forms.CheckBox()
        Me.chkNurAktuelleBn = New System.Windows.Forms.CheckBox()
        Me.chkNurNeueBn = New System.Windows.Forms.CheckBox()
        Me.chkOhneZusatz = New System.Windows.Forms.CheckBox()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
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
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 448)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(289, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 32
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BE
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Nummer
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(11, 79)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(687, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.BeAuswahl.TabIndex = 28
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkSubBn)
        Me.GroupBox1.Controls.Add(Me.chkNurAktuelleBn)
        Me.GroupBox1.Controls.Add(Me.chkNurNeueBn)
        Me.GroupBox1.Controls.Add(Me.chkOhneZusatz)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 266)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(289, 120)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        '
        'chkSubBn
        '
        Me.chkSubBn.AutoSize = True
        Me.chkSubBn.Location = New System.Drawing.Point(6, 88)
        Me.chkSubBn.Name = "chkSubBn"
        Me.chkSubBn.Size = New System.Drawing.Size(123, 17)
        Me.chkSubBn.TabIndex = 5
        Me.chkSubBn.Text = "nur SubBns drucken"
        Me.chkSubBn.UseVisualStyleBackColor = True
        '
        'chkNurAktuelleBn
        '
        Me.chkNurAktuelleBn.AutoSize = True
        Me.chkNurAktuelleBn.Location = New System.Drawing.Point(6, 65)
        Me.chkNurAktuelleBn.Name = "chkNurAktuelleBn"
        Me.chkNurAktuelleBn.Size = New System.Drawing.Size(271, 17)
        Me.chkNurAktuelleBn.TabIndex = 4
        Me.chkNurAktuelleBn.Text = """nicht existente"" Bestandnehmer N I C H T drucken"
        Me.chkNurAktuelleBn.UseVisualStyleBackColor = True
        '
        'chkNurNeueBn
        '
        Me.chkNurNeueBn.AutoSize = True
        Me.chkNurNeueBn.Location = New System.Drawing.Point(6, 42)
        Me.chkNurNeueBn.Name = "chkNurNeueBn"
        Me.chkNurNeueBn.Size = New System.Drawing.Size(214, 17)
        Me.chkNurNeueBn.TabIndex = 3
        Me.chkNurNeueBn.Text = "Nur zukünftige Bestandnehmer drucken"
        Me.chkNurNeueBn.UseVisualStyleBackColor = True
        '
        'chkOhneZusatz
        '
        Me.chkOhneZusatz.AutoSize = True
        Me.chkOhneZusatz.Location = New System.Drawing.Point(6, 19)
        Me.chkOhneZusatz.Name = "chkOhneZusatz"
        Me.chkOhneZusatz.Size = New System.Drawing.Size(114, 17)
        Me.chkOhneZusatz.TabIndex = 2
        Me.chkOhneZusatz.Text = "Ohne Zusatzdaten"
        Me.chkOhneZusatz.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(436, 442)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(123, 28)
        Me.Designer.TabIndex = 31
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(307, 442)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 28)
        Me.DruckStarten.TabIndex = 30
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(9, 433)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 33
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(9, 235)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(559, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckaktivitäten  ______________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 403)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(571, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckaktivitäten  ________________________________________________________________________________"
        '
        'frmStammblatt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 512)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmStammblatt"
        Me.Text = "frmStammblatt"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents chkNurAktuelleBn As System.Windows.Forms.CheckBox
    Friend WithEvents chkNurNeueBn As System.Windows.Forms.CheckBox
    Friend WithEvents chkOhneZusatz As System.Windows.Forms.CheckBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents chkSubBn As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
