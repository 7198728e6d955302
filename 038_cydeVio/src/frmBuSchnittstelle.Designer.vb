<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpDateiName = New InputFeld.InputField()
        Me.cmdDatei = New System.Windows.Forms.Button()
        Me.optSLohn = New System.Windows.Forms.RadioButton()
        Me.optRealLohn = New System.Windows.Forms.RadioButton()
        Me.optBMDLohn = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpVerbuchungsDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpBelegNr = New InputFeld.InputField()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 60)
        Me.Label1.Text = "Buchungsdatei:"
        Me.inpDateiName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpDateiName.MaxWert = New Decimal(255)
        Me.inpDateiName.Location = New System.Drawing.Point(160, 57)
        Me.inpDateiName.Name = "inpDateiName"
        Me.inpDateiName.Size = New System.Drawing.Size(400, 20)
        Me.cmdDatei.Location = New System.Drawing.Point(566, 55)
        Me.cmdDatei.Name = "cmdDatei"
        Me.cmdDatei.Size = New System.Drawing.Size(30, 23)
        Me.cmdDatei.Text = ".."
        Me.optSLohn.AutoSize = True
        Me.optSLohn.Checked = True
        Me.optSLohn.Location = New System.Drawing.Point(160, 90)
        Me.optSLohn.Name = "optSLohn"
        Me.optSLohn.Text = "SLOHN"
        Me.optRealLohn.AutoSize = True
        Me.optRealLohn.Location = New System.Drawing.Point(260, 90)
        Me.optRealLohn.Name = "optRealLohn"
        Me.optRealLohn.Text = "Real-Lohn"
        Me.optBMDLohn.AutoSize = True
        Me.optBMDLohn.Location = New System.Drawing.Point(380, 90)
        Me.optBMDLohn.Name = "optBMDLohn"
        Me.optBMDLohn.Text = "BMD-Lohn"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 123)
        Me.Label2.Text = "Buchungsdatum:"
        Me.inpVerbuchungsDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVerbuchungsDatum.MaxWert = New Decimal(10)
        Me.inpVerbuchungsDatum.Location = New System.Drawing.Point(160, 120)
        Me.inpVerbuchungsDatum.Name = "inpVerbuchungsDatum"
        Me.inpVerbuchungsDatum.Size = New System.Drawing.Size(80, 20)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 153)
        Me.Label3.Text = "Belegnummer:"
        Me.inpBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBelegNr.MaxWert = New Decimal(5)
        Me.inpBelegNr.Location = New System.Drawing.Point(160, 150)
        Me.inpBelegNr.Name = "inpBelegNr"
        Me.inpBelegNr.Size = New System.Drawing.Size(80, 20)
        Me.cmdOk.Location = New System.Drawing.Point(160, 190)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(160, 23)
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(20, 230)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Text = "Warte auf Auswahl..."
        Me.progBar.Location = New System.Drawing.Point(20, 250)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(576, 20)
        Me.progBar.Step = 1
        Me.ClientSize = New System.Drawing.Size(640, 300)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.inpDateiName, Me.cmdDatei, Me.optSLohn, Me.optRealLohn, Me.optBMDLohn, Me.Label2, Me.inpVerbuchungsDatum,
                                                                 Me.Label3, Me.inpBelegNr, Me.cmdOk, Me.lblProgress, Me.progBar})
        Me.Name = "frmBuSchnittstelle"
        Me.Text = "frmBuSchnittstelle"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpDateiName As InputFeld.InputField
    Friend WithEvents cmdDatei As System.Windows.Forms.Button
    Friend WithEvents optSLohn As System.Windows.Forms.RadioButton
    Friend WithEvents optRealLohn As System.Windows.Forms.RadioButton
    Friend WithEvents optBMDLohn As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpVerbuchungsDatum As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpBelegNr As InputFeld.InputField
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
End Class
