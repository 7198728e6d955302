<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVorratsÜberweisAbrufen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVorratsÜberweisAbrufen))
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblKeineSätze = New System.Windows.Forms.Label()
        Me.cmbDurchfMerkmale = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpÜberwDatum = New InputFeld.InputField()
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
        Me.lblProgress.Location = New System.Drawing.Point(12, 152)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(325, 13)
        Me.lblProgress.TabIndex = 35
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(15, 168)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(322, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 34
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(343, 152)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(118, 37)
        Me.cmdOk.TabIndex = 33
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblKeineSätze
        '
        Me.lblKeineSätze.AutoSize = True
        Me.lblKeineSätze.ForeColor = System.Drawing.Color.Red
        Me.lblKeineSätze.Location = New System.Drawing.Point(180, 113)
        Me.lblKeineSätze.Name = "lblKeineSätze"
        Me.lblKeineSätze.Size = New System.Drawing.Size(168, 13)
        Me.lblKeineSätze.TabIndex = 32
        Me.lblKeineSätze.Text = "Keine Überweisungen vorhanden!"
        '
        'cmbDurchfMerkmale
        '
        Me.cmbDurchfMerkmale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDurchfMerkmale.FormattingEnabled = True
        Me.cmbDurchfMerkmale.Location = New System.Drawing.Point(183, 89)
        Me.cmbDurchfMerkmale.Name = "cmbDurchfMerkmale"
        Me.cmbDurchfMerkmale.Size = New System.Drawing.Size(278, 21)
        Me.cmbDurchfMerkmale.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Name d. Überweisungspakets:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(444, 65)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(58, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Überweisungsdatum:"
        '
        'inpÜberwDatum
        '
        Me.inpÜberwDatum.AnzDezimalzahlen = 0
        Me.inpÜberwDatum.BearbNummer = 0
        Me.inpÜberwDatum.Fehlermeldungen = False
        Me.inpÜberwDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpÜberwDatum.KeinMinus = False
        Me.inpÜberwDatum.KeinTausendPkt = False
        Me.inpÜberwDatum.Location = New System.Drawing.Point(183, 129)
        Me.inpÜberwDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpÜberwDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpÜberwDatum.Name = "inpÜberwDatum"
        Me.inpÜberwDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpÜberwDatum.oldWert = Nothing
        Me.inpÜberwDatum.Size = New System.Drawing.Size(69, 20)
        Me.inpÜberwDatum.TabIndex = 37
        Me.inpÜberwDatum.WertVorStellen = False
        '
        'frmVorratsÜberweisAbrufen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 354)
        Me.Controls.Add(Me.inpÜberwDatum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblKeineSätze)
        Me.Controls.Add(Me.cmbDurchfMerkmale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmVorratsÜberweisAbrufen"
        Me.Text = "frmVorratsÜberweisAbrufen"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbDurchfMerkmale, 0)
        Me.Controls.SetChildIndex(Me.lblKeineSätze, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpÜberwDatum, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents cmdOk As Button
    Friend WithEvents lblKeineSätze As Label
    Friend WithEvents cmbDurchfMerkmale As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents inpÜberwDatum As InputFeld.InputField
End Class
