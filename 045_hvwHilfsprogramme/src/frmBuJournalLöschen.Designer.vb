<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuJournalLöschen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBuJournalLöschen))
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.inpJournal = New InputFeld.InputField()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.inpBuJahr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grdJournale = New System.Windows.Forms.DataGridView()
        CType(Me.grdJournale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(12, 71)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(398, 117)
        Me.lblInfotext.TabIndex = 6
        Me.lblInfotext.Text = resources.GetString("lblInfotext.Text")
        '
        'inpJournal
        '
        Me.inpJournal.AnzDezimalzahlen = 0
        Me.inpJournal.BearbNummer = 0
        Me.inpJournal.Fehlermeldungen = False
        Me.inpJournal.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpJournal.KeinMinus = True
        Me.inpJournal.KeinTausendPkt = True
        Me.inpJournal.Location = New System.Drawing.Point(96, 458)
        Me.inpJournal.MaxWert = 6.0R
        Me.inpJournal.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpJournal.Name = "inpJournal"
        Me.inpJournal.NullerDatumMitBuchungsJahr = 0
        Me.inpJournal.oldWert = Nothing
        Me.inpJournal.Size = New System.Drawing.Size(47, 20)
        Me.inpJournal.TabIndex = 8
        Me.inpJournal.WertVorStellen = False
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(443, 494)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Löschen"
        Me.cmdStart.UseVisualStyleBackColor = True
        Me.cmdStart.Visible = False
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 506)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(425, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 13
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(9, 490)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 14
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'inpBuJahr
        '
        Me.inpBuJahr.AnzDezimalzahlen = 0
        Me.inpBuJahr.BearbNummer = 0
        Me.inpBuJahr.Fehlermeldungen = False
        Me.inpBuJahr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBuJahr.KeinMinus = True
        Me.inpBuJahr.KeinTausendPkt = True
        Me.inpBuJahr.Location = New System.Drawing.Point(92, 205)
        Me.inpBuJahr.MaxWert = 4.0R
        Me.inpBuJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBuJahr.Name = "inpBuJahr"
        Me.inpBuJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBuJahr.oldWert = Nothing
        Me.inpBuJahr.Size = New System.Drawing.Size(47, 20)
        Me.inpBuJahr.TabIndex = 9
        Me.inpBuJahr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 461)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Journalnummer:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Buchungsjahr:"
        '
        'grdJournale
        '
        Me.grdJournale.AllowUserToAddRows = False
        Me.grdJournale.AllowUserToDeleteRows = False
        Me.grdJournale.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdJournale.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdJournale.Location = New System.Drawing.Point(12, 231)
        Me.grdJournale.MultiSelect = False
        Me.grdJournale.Name = "grdJournale"
        Me.grdJournale.ReadOnly = True
        Me.grdJournale.Size = New System.Drawing.Size(534, 221)
        Me.grdJournale.TabIndex = 100001
        '
        'frmBuJournalLöschen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 552)
        Me.Controls.Add(Me.grdJournale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpBuJahr)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblInfotext)
        Me.Controls.Add(Me.inpJournal)
        Me.Name = "frmBuJournalLöschen"
        Me.Text = "frmObjLöschen"
        Me.Controls.SetChildIndex(Me.inpJournal, 0)
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.inpBuJahr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.grdJournale, 0)
        CType(Me.grdJournale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfotext As System.Windows.Forms.Label
    Friend WithEvents inpJournal As InputFeld.InputField
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents inpBuJahr As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grdJournale As System.Windows.Forms.DataGridView
End Class
