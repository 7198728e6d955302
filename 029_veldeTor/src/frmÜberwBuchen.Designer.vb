<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÜberwBuchen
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
        Me.inpVerbuchungsDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblKeineSätze = New System.Windows.Forms.Label()
        Me.cmbDurchfMerkmale = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuchBelegNr = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpBankKontoAuszNr = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'inpVerbuchungsDatum
        '
        Me.inpVerbuchungsDatum.AnzDezimalzahlen = 0
        Me.inpVerbuchungsDatum.BearbNummer = 0
        Me.inpVerbuchungsDatum.Fehlermeldungen = False
        Me.inpVerbuchungsDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVerbuchungsDatum.KeinMinus = False
        Me.inpVerbuchungsDatum.KeinTausendPkt = False
        Me.inpVerbuchungsDatum.Location = New System.Drawing.Point(183, 181)
        Me.inpVerbuchungsDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpVerbuchungsDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVerbuchungsDatum.Name = "inpVerbuchungsDatum"
        Me.inpVerbuchungsDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVerbuchungsDatum.oldWert = Nothing
        Me.inpVerbuchungsDatum.Size = New System.Drawing.Size(69, 20)
        Me.inpVerbuchungsDatum.TabIndex = 4
        Me.inpVerbuchungsDatum.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(77, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "Buchungsdatum:"
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(12, 231)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(343, 13)
        Me.lblProgress.TabIndex = 44
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(15, 247)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(340, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 43
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(361, 231)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(118, 37)
        Me.cmdOk.TabIndex = 5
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
        Me.lblKeineSätze.TabIndex = 41
        Me.lblKeineSätze.Text = "Keine Überweisungen vorhanden!"
        '
        'cmbDurchfMerkmale
        '
        Me.cmbDurchfMerkmale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDurchfMerkmale.FormattingEnabled = True
        Me.cmbDurchfMerkmale.Location = New System.Drawing.Point(183, 89)
        Me.cmbDurchfMerkmale.Name = "cmbDurchfMerkmale"
        Me.cmbDurchfMerkmale.Size = New System.Drawing.Size(296, 21)
        Me.cmbDurchfMerkmale.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Name d. Überweisungspakets:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(467, 39)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Wählen Sie im Auswahl-Listenfeld das Überweisungspaket aus, welches Sie verbuchen" & _
    " möchten." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Di" & _
    "e Namen sind analog dem ""Dateiname auf dem Datenträger"" am Datenträgerbegleitze" & _
    "ttel."
        '
        'inpBuchBelegNr
        '
        Me.inpBuchBelegNr.AnzDezimalzahlen = 0
        Me.inpBuchBelegNr.BearbNummer = 0
        Me.inpBuchBelegNr.Fehlermeldungen = False
        Me.inpBuchBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuchBelegNr.KeinMinus = True
        Me.inpBuchBelegNr.KeinTausendPkt = True
        Me.inpBuchBelegNr.Location = New System.Drawing.Point(183, 155)
        Me.inpBuchBelegNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpBuchBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBuchBelegNr.Name = "inpBuchBelegNr"
        Me.inpBuchBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBuchBelegNr.oldWert = Nothing
        Me.inpBuchBelegNr.Size = New System.Drawing.Size(69, 20)
        Me.inpBuchBelegNr.TabIndex = 3
        Me.inpBuchBelegNr.Text = "0"
        Me.inpBuchBelegNr.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(90, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Belegnummer:"
        '
        'inpBankKontoAuszNr
        '
        Me.inpBankKontoAuszNr.AnzDezimalzahlen = 0
        Me.inpBankKontoAuszNr.BearbNummer = 0
        Me.inpBankKontoAuszNr.Fehlermeldungen = False
        Me.inpBankKontoAuszNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBankKontoAuszNr.KeinMinus = True
        Me.inpBankKontoAuszNr.KeinTausendPkt = True
        Me.inpBankKontoAuszNr.Location = New System.Drawing.Point(183, 129)
        Me.inpBankKontoAuszNr.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpBankKontoAuszNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBankKontoAuszNr.Name = "inpBankKontoAuszNr"
        Me.inpBankKontoAuszNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBankKontoAuszNr.oldWert = Nothing
        Me.inpBankKontoAuszNr.Size = New System.Drawing.Size(69, 20)
        Me.inpBankKontoAuszNr.TabIndex = 2
        Me.inpBankKontoAuszNr.Text = "0"
        Me.inpBankKontoAuszNr.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 13)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Bankkontoauszugsnummer:"
        '
        'frmÜberwBuchen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(605, 376)
        Me.Controls.Add(Me.inpBankKontoAuszNr)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpBuchBelegNr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpVerbuchungsDatum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblKeineSätze)
        Me.Controls.Add(Me.cmbDurchfMerkmale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmÜberwBuchen"
        Me.Text = "frmÜberwBuchen"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbDurchfMerkmale, 0)
        Me.Controls.SetChildIndex(Me.lblKeineSätze, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpVerbuchungsDatum, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpBuchBelegNr, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpBankKontoAuszNr, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpVerbuchungsDatum As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents cmdOk As Button
    Friend WithEvents lblKeineSätze As Label
    Friend WithEvents cmbDurchfMerkmale As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents inpBuchBelegNr As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents inpBankKontoAuszNr As InputFeld.InputField
    Friend WithEvents Label5 As Label
End Class
