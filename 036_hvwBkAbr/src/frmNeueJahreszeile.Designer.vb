<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeueJahreszeile
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNeueJahreszeile))
        Me.lblObjNr = New System.Windows.Forms.Label()
        Me.lblBeHeNr = New System.Windows.Forms.Label()
        Me.lblAbrJahr = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.inpBeHeNr = New InputFeld.InputField()
        Me.inpAbrJahr = New InputFeld.InputField()
        Me.toolStripButtons = New System.Windows.Forms.ToolStrip()
        Me.tsAuswahlOk = New System.Windows.Forms.ToolStripButton()
        Me.tsAbbrechen = New System.Windows.Forms.ToolStripButton()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.toolStripButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblObjNr
        '
        Me.lblObjNr.AutoSize = True
        Me.lblObjNr.Location = New System.Drawing.Point(46, 44)
        Me.lblObjNr.Name = "lblObjNr"
        Me.lblObjNr.Size = New System.Drawing.Size(58, 13)
        Me.lblObjNr.TabIndex = 0
        Me.lblObjNr.Text = "Objekt-Nr.:"
        '
        'lblBeHeNr
        '
        Me.lblBeHeNr.AutoSize = True
        Me.lblBeHeNr.Location = New System.Drawing.Point(63, 89)
        Me.lblBeHeNr.Name = "lblBeHeNr"
        Me.lblBeHeNr.Size = New System.Drawing.Size(41, 13)
        Me.lblBeHeNr.TabIndex = 1
        Me.lblBeHeNr.Text = "BE-Nr.:"
        Me.lblBeHeNr.Visible = False
        '
        'lblAbrJahr
        '
        Me.lblAbrJahr.AutoSize = True
        Me.lblAbrJahr.Location = New System.Drawing.Point(14, 131)
        Me.lblAbrJahr.Name = "lblAbrJahr"
        Me.lblAbrJahr.Size = New System.Drawing.Size(90, 13)
        Me.lblAbrJahr.TabIndex = 2
        Me.lblAbrJahr.Text = "Abrechnungsjahr:"
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(117, 41)
        Me.inpObjNr.MaxLength = 5
        Me.inpObjNr.MaxWert = CType(5, Decimal)
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(75, 20)
        Me.inpObjNr.TabIndex = 3
        Me.inpObjNr.WertVorStellen = False
        '
        'inpBeHeNr
        '
        Me.inpBeHeNr.AnzDezimalzahlen = 0
        Me.inpBeHeNr.BearbNummer = 0
        Me.inpBeHeNr.Fehlermeldungen = False
        Me.inpBeHeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeHeNr.KeinMinus = True
        Me.inpBeHeNr.KeinTausendPkt = True
        Me.inpBeHeNr.Location = New System.Drawing.Point(117, 86)
        Me.inpBeHeNr.MaxLength = 4
        Me.inpBeHeNr.MaxWert = CType(4, Decimal)
        Me.inpBeHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeHeNr.Name = "inpBeHeNr"
        Me.inpBeHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeHeNr.oldWert = Nothing
        Me.inpBeHeNr.Size = New System.Drawing.Size(75, 20)
        Me.inpBeHeNr.TabIndex = 4
        Me.inpBeHeNr.Visible = False
        Me.inpBeHeNr.WertVorStellen = False
        '
        'inpAbrJahr
        '
        Me.inpAbrJahr.AnzDezimalzahlen = 0
        Me.inpAbrJahr.BearbNummer = 0
        Me.inpAbrJahr.Fehlermeldungen = False
        Me.inpAbrJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbrJahr.KeinMinus = True
        Me.inpAbrJahr.KeinTausendPkt = True
        Me.inpAbrJahr.Location = New System.Drawing.Point(117, 128)
        Me.inpAbrJahr.MaxLength = 4
        Me.inpAbrJahr.MaxWert = CType(4, Decimal)
        Me.inpAbrJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrJahr.Name = "inpAbrJahr"
        Me.inpAbrJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrJahr.oldWert = Nothing
        Me.inpAbrJahr.Size = New System.Drawing.Size(75, 20)
        Me.inpAbrJahr.TabIndex = 5
        Me.inpAbrJahr.WertVorStellen = False
        '
        'toolStripButtons
        '
        Me.toolStripButtons.BackColor = System.Drawing.SystemColors.Control
        Me.toolStripButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolStripButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripButtons.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.toolStripButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAuswahlOk, Me.tsAbbrechen})
        Me.toolStripButtons.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.toolStripButtons.Location = New System.Drawing.Point(0, 181)
        Me.toolStripButtons.Name = "toolStripButtons"
        Me.toolStripButtons.Size = New System.Drawing.Size(235, 35)
        Me.toolStripButtons.TabIndex = 11
        Me.toolStripButtons.TabStop = True
        Me.toolStripButtons.Text = "ToolStrip1"
        '
        'tsAuswahlOk
        '
        Me.tsAuswahlOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAuswahlOk.Image = CType(resources.GetObject("tsAuswahlOk.Image"), System.Drawing.Image)
        Me.tsAuswahlOk.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAuswahlOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAuswahlOk.Name = "tsAuswahlOk"
        Me.tsAuswahlOk.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.tsAuswahlOk.Size = New System.Drawing.Size(57, 32)
        Me.tsAuswahlOk.Text = "Hinzufügen"
        Me.tsAuswahlOk.ToolTipText = "Hinzufügen"
        '
        'tsAbbrechen
        '
        Me.tsAbbrechen.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsAbbrechen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAbbrechen.Image = CType(resources.GetObject("tsAbbrechen.Image"), System.Drawing.Image)
        Me.tsAbbrechen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAbbrechen.Name = "tsAbbrechen"
        Me.tsAbbrechen.Padding = New System.Windows.Forms.Padding(0, 0, 25, 0)
        Me.tsAbbrechen.Size = New System.Drawing.Size(57, 32)
        Me.tsAbbrechen.Text = "Abbrechen"
        Me.tsAbbrechen.ToolTipText = "Abbrechen"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 178)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(235, 3)
        Me.Splitter1.TabIndex = 12
        Me.Splitter1.TabStop = False
        '
        'frmNeueJahreszeile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(235, 216)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.toolStripButtons)
        Me.Controls.Add(Me.inpAbrJahr)
        Me.Controls.Add(Me.inpBeHeNr)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.lblAbrJahr)
        Me.Controls.Add(Me.lblBeHeNr)
        Me.Controls.Add(Me.lblObjNr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmNeueJahreszeile"
        Me.Text = "Jahreszeile hinzufügen"
        Me.toolStripButtons.ResumeLayout(False)
        Me.toolStripButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblObjNr As System.Windows.Forms.Label
    Friend WithEvents lblBeHeNr As System.Windows.Forms.Label
    Friend WithEvents lblAbrJahr As System.Windows.Forms.Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents inpBeHeNr As InputFeld.InputField
    Friend WithEvents inpAbrJahr As InputFeld.InputField
    Friend WithEvents toolStripButtons As System.Windows.Forms.ToolStrip
    Friend WithEvents tsAuswahlOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsAbbrechen As System.Windows.Forms.ToolStripButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
End Class
