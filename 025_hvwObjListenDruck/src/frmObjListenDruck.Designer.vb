<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjListenDruck
    Inherits Global.quariRa.hvwStandardForm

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
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckenStarten = New System.Windows.Forms.Button()
        Me.chkIndMonstat = New System.Windows.Forms.CheckBox()
        Me.inpMonstat = New InputFeld.InputField()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdPassive = New System.Windows.Forms.RadioButton()
        Me.rdAktive = New System.Windows.Forms.RadioButton()
        Me.rdAlle = New System.Windows.Forms.RadioButton()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpHonUid = New System.Windows.Forms.GroupBox()
        Me.rdUID = New System.Windows.Forms.RadioButton()
        Me.rdHonorare = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.grpHonUid.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(449, 375)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(89, 37)
        Me.Designer.TabIndex = 8
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckenStarten
        '
        Me.DruckenStarten.Location = New System.Drawing.Point(326, 375)
        Me.DruckenStarten.Name = "DruckenStarten"
        Me.DruckenStarten.Size = New System.Drawing.Size(118, 37)
        Me.DruckenStarten.TabIndex = 9
        Me.DruckenStarten.Text = "Verarbeitung starten"
        Me.DruckenStarten.UseVisualStyleBackColor = True
        '
        'chkIndMonstat
        '
        Me.chkIndMonstat.AutoSize = True
        Me.chkIndMonstat.Enabled = False
        Me.chkIndMonstat.Location = New System.Drawing.Point(25, 88)
        Me.chkIndMonstat.Name = "chkIndMonstat"
        Me.chkIndMonstat.Size = New System.Drawing.Size(147, 17)
        Me.chkIndMonstat.TabIndex = 11
        Me.chkIndMonstat.Text = "individueller Monatsstatus"
        Me.chkIndMonstat.UseVisualStyleBackColor = True
        '
        'inpMonstat
        '
        Me.inpMonstat.AnzDezimalzahlen = 0
        Me.inpMonstat.BearbNummer = 0
        Me.inpMonstat.Enabled = False
        Me.inpMonstat.Fehlermeldungen = False
        Me.inpMonstat.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonstat.KeinMinus = False
        Me.inpMonstat.KeinTausendPkt = False
        Me.inpMonstat.Location = New System.Drawing.Point(178, 86)
        Me.inpMonstat.MaxWert = 7.0R
        Me.inpMonstat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonstat.Name = "inpMonstat"
        Me.inpMonstat.NullerDatumMitBuchungsJahr = 0
        Me.inpMonstat.oldWert = Nothing
        Me.inpMonstat.Size = New System.Drawing.Size(82, 20)
        Me.inpMonstat.TabIndex = 12
        Me.inpMonstat.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdPassive)
        Me.GroupBox1.Controls.Add(Me.rdAktive)
        Me.GroupBox1.Controls.Add(Me.rdAlle)
        Me.GroupBox1.Controls.Add(Me.chkIndMonstat)
        Me.GroupBox1.Controls.Add(Me.inpMonstat)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 204)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(271, 116)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'rdPassive
        '
        Me.rdPassive.AutoSize = True
        Me.rdPassive.Location = New System.Drawing.Point(6, 65)
        Me.rdPassive.Name = "rdPassive"
        Me.rdPassive.Size = New System.Drawing.Size(82, 17)
        Me.rdPassive.TabIndex = 15
        Me.rdPassive.TabStop = True
        Me.rdPassive.Text = "Nur Passive"
        Me.rdPassive.UseVisualStyleBackColor = True
        '
        'rdAktive
        '
        Me.rdAktive.AutoSize = True
        Me.rdAktive.Location = New System.Drawing.Point(6, 42)
        Me.rdAktive.Name = "rdAktive"
        Me.rdAktive.Size = New System.Drawing.Size(75, 17)
        Me.rdAktive.TabIndex = 14
        Me.rdAktive.TabStop = True
        Me.rdAktive.Text = "Nur Aktive"
        Me.rdAktive.UseVisualStyleBackColor = True
        '
        'rdAlle
        '
        Me.rdAlle.AutoSize = True
        Me.rdAlle.Checked = True
        Me.rdAlle.Location = New System.Drawing.Point(6, 19)
        Me.rdAlle.Name = "rdAlle"
        Me.rdAlle.Size = New System.Drawing.Size(82, 17)
        Me.rdAlle.TabIndex = 13
        Me.rdAlle.TabStop = True
        Me.rdAlle.Text = "Alle Objekte"
        Me.rdAlle.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(4, 391)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(315, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 14
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(4, 375)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 15
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'objAuswahl
        '
        Me.objAuswahl.AbDatumEnabled = False
        Me.objAuswahl.AuftragJN = False
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        Me.objAuswahl.AuswahlNachAdrNr = False
        Me.objAuswahl.BeBezeichner = ""
        Me.objAuswahl.BisDatumEnabled = False
        Me.objAuswahl.BnBezeichner = ""
        Me.objAuswahl.DatumBezeichnerAb = ""
        Me.objAuswahl.DatumBezeichnerBis = ""
        Me.objAuswahl.DebitorKontoAuszug = False
        Me.objAuswahl.DebsAlsBe = False
        Me.objAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.KeineSubs
        Me.objAuswahl.Fix6StellenErlauben = False
        Me.objAuswahl.HesAlsBe = False
        Me.objAuswahl.KreditorKontoAuszug = False
        Me.objAuswahl.KredsAlsBe = False
        Me.objAuswahl.Location = New System.Drawing.Point(7, 27)
        Me.objAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBeMit0erHeBeNr = False
        Me.objAuswahl.ObjBezeichner = "ObjNummer"
        Me.objAuswahl.OrderParamter = ""
        Me.objAuswahl.PerDatumBuchungsjahr = 0
        Me.objAuswahl.SachkontenAlsBe = False
        Me.objAuswahl.SachkontenAuswahl = False
        Me.objAuswahl.SachkontenDruck = False
        Me.objAuswahl.SelectKlausel = ""
        Me.objAuswahl.Size = New System.Drawing.Size(600, 126)
        Me.objAuswahl.SubBn = False
        Me.objAuswahl.TabellenBezeichner = "ObjDaten"
        Me.objAuswahl.TabIndex = 10
        Me.objAuswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(4, 174)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(605, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  _______________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(4, 345)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(607, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckaktivitäten  ______________________________________________________________________________________"
        '
        'grpHonUid
        '
        Me.grpHonUid.Controls.Add(Me.rdUID)
        Me.grpHonUid.Controls.Add(Me.rdHonorare)
        Me.grpHonUid.Location = New System.Drawing.Point(308, 204)
        Me.grpHonUid.Name = "grpHonUid"
        Me.grpHonUid.Size = New System.Drawing.Size(126, 82)
        Me.grpHonUid.TabIndex = 100003
        Me.grpHonUid.TabStop = False
        '
        'rdUID
        '
        Me.rdUID.AutoSize = True
        Me.rdUID.Location = New System.Drawing.Point(6, 42)
        Me.rdUID.Name = "rdUID"
        Me.rdUID.Size = New System.Drawing.Size(60, 17)
        Me.rdUID.TabIndex = 16
        Me.rdUID.TabStop = True
        Me.rdUID.Text = "mit UID"
        Me.rdUID.UseVisualStyleBackColor = True
        '
        'rdHonorare
        '
        Me.rdHonorare.AutoSize = True
        Me.rdHonorare.Checked = True
        Me.rdHonorare.Location = New System.Drawing.Point(6, 19)
        Me.rdHonorare.Name = "rdHonorare"
        Me.rdHonorare.Size = New System.Drawing.Size(85, 17)
        Me.rdHonorare.TabIndex = 15
        Me.rdHonorare.TabStop = True
        Me.rdHonorare.Text = "mit Honorare"
        Me.rdHonorare.UseVisualStyleBackColor = True
        '
        'frmObjListenDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(662, 473)
        Me.Controls.Add(Me.grpHonUid)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.objAuswahl)
        Me.Controls.Add(Me.DruckenStarten)
        Me.Controls.Add(Me.Designer)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmObjListenDruck"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.DruckenStarten, 0)
        Me.Controls.SetChildIndex(Me.objAuswahl, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.grpHonUid, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpHonUid.ResumeLayout(False)
        Me.grpHonUid.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckenStarten As System.Windows.Forms.Button
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents chkIndMonstat As System.Windows.Forms.CheckBox
    Friend WithEvents inpMonstat As InputFeld.InputField
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdPassive As System.Windows.Forms.RadioButton
    Friend WithEvents rdAktive As System.Windows.Forms.RadioButton
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents rdAlle As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpHonUid As System.Windows.Forms.GroupBox
    Friend WithEvents rdUID As System.Windows.Forms.RadioButton
    Friend WithEvents rdHonorare As System.Windows.Forms.RadioButton
End Class
