<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatenobjektLöschen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatenobjektLöschen))
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblAnschrift = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpBeNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblEinzigesObjekt = New System.Windows.Forms.Label()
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
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(74, 370)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 17
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(73, 384)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(283, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 16
        '
        'cmdStart
        '
        Me.cmdStart.Enabled = False
        Me.cmdStart.Location = New System.Drawing.Point(362, 373)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 15
        Me.cmdStart.Text = "Löschen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblAnschrift
        '
        Me.lblAnschrift.AutoSize = True
        Me.lblAnschrift.Location = New System.Drawing.Point(179, 301)
        Me.lblAnschrift.Name = "lblAnschrift"
        Me.lblAnschrift.Size = New System.Drawing.Size(0, 13)
        Me.lblAnschrift.TabIndex = 100002
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(179, 278)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(0, 13)
        Me.lblName.TabIndex = 100001
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(70, 336)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(445, 13)
        Me.Label4.TabIndex = 100010
        Me.Label4.Text = "Löschaktivitäten  ___________________________________________________________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(70, 201)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(443, 13)
        Me.Label3.TabIndex = 100009
        Me.Label3.Text = "Löschoptionen  ____________________________________________________________"
        '
        'inpBeNr
        '
        Me.inpBeNr.AnzDezimalzahlen = 0
        Me.inpBeNr.BearbNummer = 0
        Me.inpBeNr.Fehlermeldungen = False
        Me.inpBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeNr.KeinMinus = True
        Me.inpBeNr.KeinTausendPkt = True
        Me.inpBeNr.Location = New System.Drawing.Point(321, 230)
        Me.inpBeNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNr.Name = "inpBeNr"
        Me.inpBeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeNr.oldWert = Nothing
        Me.inpBeNr.Size = New System.Drawing.Size(38, 20)
        Me.inpBeNr.TabIndex = 100006
        Me.inpBeNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(70, 233)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 13)
        Me.Label1.TabIndex = 100004
        Me.Label1.Text = "Zu löschende Nummer hier angegben:"
        '
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(70, 79)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(394, 65)
        Me.lblInfotext.TabIndex = 100003
        Me.lblInfotext.Text = resources.GetString("lblInfotext.Text")
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(268, 230)
        Me.inpObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(47, 20)
        Me.inpObjNr.TabIndex = 100005
        Me.inpObjNr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 255)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 13)
        Me.Label2.TabIndex = 100007
        Me.Label2.Text = "Informationen zu Ihrer Auswahl:"
        '
        'lblEinzigesObjekt
        '
        Me.lblEinzigesObjekt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblEinzigesObjekt.Location = New System.Drawing.Point(49, 418)
        Me.lblEinzigesObjekt.Name = "lblEinzigesObjekt"
        Me.lblEinzigesObjekt.Size = New System.Drawing.Size(464, 40)
        Me.lblEinzigesObjekt.TabIndex = 100011
        Me.lblEinzigesObjekt.Text = "ACHTUNG : Aus technischen Gründen muss mindestens 1 Objekt, 1 BE und 1 HE in Ihre" & _
    "r Datenbank verbleiben. Legen Sie bitte vorher ein neues an, und kehren danach h" & _
    "ierher zurück."
        Me.lblEinzigesObjekt.Visible = False
        '
        'frmDatenobjektLöschen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 629)
        Me.Controls.Add(Me.lblEinzigesObjekt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpBeNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInfotext)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.lblAnschrift)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Name = "frmDatenobjektLöschen"
        Me.Text = "frmDatenobjektLöschen"
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.lblAnschrift, 0)
        Me.Controls.SetChildIndex(Me.inpObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBeNr, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblEinzigesObjekt, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents cmdStart As Button
    Friend WithEvents lblAnschrift As Label
    Friend WithEvents lblName As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents inpBeNr As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents lblInfotext As Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents lblEinzigesObjekt As Label
End Class
