<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHauptMzResStamm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim datagridviewcellstyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim datagridviewcellstyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim datagridviewcellstyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHauptMzResStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SelObjNr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblObjAnschrift = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpObjLtztHmzresJahr = New InputFeld.InputField()
        Me.grdHmzJahre = New System.Windows.Forms.DataGridView()
        Me.colPosition = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHmzOhneEHB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVereinnEHB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHmzMitEHB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblWährungKz = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblSummeMit = New System.Windows.Forms.Label()
        Me.lblSummeVereinn = New System.Windows.Forms.Label()
        Me.lblSummeOhne = New System.Windows.Forms.Label()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.lblPlz = New System.Windows.Forms.Label()
        CType(Me.grdHmzJahre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Objekt"
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(15, 26)
        Me.SelObjNr.MaxWert = 5.0R
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.Size = New System.Drawing.Size(51, 20)
        Me.SelObjNr.TabIndex = 1
        Me.SelObjNr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(119, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Anschrift"
        '
        'lblObjAnschrift
        '
        Me.lblObjAnschrift.AutoSize = True
        Me.lblObjAnschrift.Location = New System.Drawing.Point(119, 29)
        Me.lblObjAnschrift.Name = "lblObjAnschrift"
        Me.lblObjAnschrift.Size = New System.Drawing.Size(14, 13)
        Me.lblObjAnschrift.TabIndex = 3
        Me.lblObjAnschrift.Text = "#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 26)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Letztes Hmz-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Verarbeitungsjahr:"
        '
        'inpObjLtztHmzresJahr
        '
        Me.inpObjLtztHmzresJahr.AnzDezimalzahlen = 0
        Me.inpObjLtztHmzresJahr.BearbNummer = 0
        Me.inpObjLtztHmzresJahr.Fehlermeldungen = False
        Me.inpObjLtztHmzresJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjLtztHmzresJahr.KeinMinus = True
        Me.inpObjLtztHmzresJahr.KeinTausendPkt = True
        Me.inpObjLtztHmzresJahr.Location = New System.Drawing.Point(113, 67)
        Me.inpObjLtztHmzresJahr.MaxWert = 4.0R
        Me.inpObjLtztHmzresJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjLtztHmzresJahr.Name = "inpObjLtztHmzresJahr"
        Me.inpObjLtztHmzresJahr.oldWert = Nothing
        Me.inpObjLtztHmzresJahr.Size = New System.Drawing.Size(54, 20)
        Me.inpObjLtztHmzresJahr.TabIndex = 5
        Me.inpObjLtztHmzresJahr.WertVorStellen = False
        '
        'grdHmzJahre
        '
        Me.grdHmzJahre.AllowUserToAddRows = False
        Me.grdHmzJahre.AllowUserToDeleteRows = False
        Me.grdHmzJahre.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHmzJahre.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPosition, Me.colJahr, Me.colHmzOhneEHB, Me.colVereinnEHB, Me.colHmzMitEHB})
        Me.grdHmzJahre.Location = New System.Drawing.Point(15, 93)
        Me.grdHmzJahre.Name = "grdHmzJahre"
        Me.grdHmzJahre.Size = New System.Drawing.Size(491, 265)
        Me.grdHmzJahre.TabIndex = 6
        '
        'colPosition
        '
        Me.colPosition.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colPosition.HeaderText = "Pos"
        Me.colPosition.Name = "colPosition"
        Me.colPosition.ReadOnly = True
        Me.colPosition.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colPosition.Width = 50
        '
        'colJahr
        '
        Me.colJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colJahr.HeaderText = "Jahr"
        Me.colJahr.Name = "colJahr"
        Me.colJahr.ReadOnly = True
        Me.colJahr.Width = 52
        '
        'colHmzOhneEHB
        '
        Me.colHmzOhneEHB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        datagridviewcellstyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        datagridviewcellstyle1.Format = "N2"
        datagridviewcellstyle1.NullValue = "0.00"
        Me.colHmzOhneEHB.DefaultCellStyle = datagridviewcellstyle1
        Me.colHmzOhneEHB.HeaderText = "HMZ ohne EHB"
        Me.colHmzOhneEHB.Name = "colHmzOhneEHB"
        Me.colHmzOhneEHB.Width = 99
        '
        'colVereinnEHB
        '
        Me.colVereinnEHB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        datagridviewcellstyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        datagridviewcellstyle2.Format = "N2"
        datagridviewcellstyle2.NullValue = "0.00"
        Me.colVereinnEHB.DefaultCellStyle = datagridviewcellstyle2
        Me.colVereinnEHB.HeaderText = "vereinn. EHB"
        Me.colVereinnEHB.Name = "colVereinnEHB"
        Me.colVereinnEHB.Width = 87
        '
        'colHmzMitEHB
        '
        Me.colHmzMitEHB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        datagridviewcellstyle3.BackColor = System.Drawing.Color.White
        Me.colHmzMitEHB.DefaultCellStyle = datagridviewcellstyle3
        Me.colHmzMitEHB.HeaderText = "HMZ mit EHB"
        Me.colHmzMitEHB.Name = "colHmzMitEHB"
        Me.colHmzMitEHB.ReadOnly = True
        Me.colHmzMitEHB.Width = 89
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 361)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Summen:"
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(512, 93)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(179, 252)
        Me.lblInfo.TabIndex = 30
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblWährungKz)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.lblSummeMit)
        Me.Panel2.Controls.Add(Me.lblSummeVereinn)
        Me.Panel2.Controls.Add(Me.lblSummeOhne)
        Me.Panel2.Controls.Add(Me.lblOrt)
        Me.Panel2.Controls.Add(Me.lblPlz)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.SelObjNr)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lblInfo)
        Me.Panel2.Controls.Add(Me.lblObjAnschrift)
        Me.Panel2.Controls.Add(Me.inpObjLtztHmzresJahr)
        Me.Panel2.Controls.Add(Me.grdHmzJahre)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(703, 474)
        Me.Panel2.TabIndex = 31
        '
        'lblWährungKz
        '
        Me.lblWährungKz.AutoSize = True
        Me.lblWährungKz.Location = New System.Drawing.Point(492, 360)
        Me.lblWährungKz.Name = "lblWährungKz"
        Me.lblWährungKz.Size = New System.Drawing.Size(14, 13)
        Me.lblWährungKz.TabIndex = 43
        Me.lblWährungKz.Text = "#"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(433, 360)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 13)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "Summen in:"
        '
        'lblSummeMit
        '
        Me.lblSummeMit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSummeMit.Location = New System.Drawing.Point(344, 359)
        Me.lblSummeMit.Name = "lblSummeMit"
        Me.lblSummeMit.Size = New System.Drawing.Size(76, 15)
        Me.lblSummeMit.TabIndex = 41
        Me.lblSummeMit.Text = "Label14"
        Me.lblSummeMit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSummeVereinn
        '
        Me.lblSummeVereinn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSummeVereinn.Location = New System.Drawing.Point(255, 359)
        Me.lblSummeVereinn.Name = "lblSummeVereinn"
        Me.lblSummeVereinn.Size = New System.Drawing.Size(92, 15)
        Me.lblSummeVereinn.TabIndex = 40
        Me.lblSummeVereinn.Text = "Label14"
        Me.lblSummeVereinn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSummeOhne
        '
        Me.lblSummeOhne.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSummeOhne.Location = New System.Drawing.Point(160, 359)
        Me.lblSummeOhne.Name = "lblSummeOhne"
        Me.lblSummeOhne.Size = New System.Drawing.Size(96, 15)
        Me.lblSummeOhne.TabIndex = 39
        Me.lblSummeOhne.Text = "Label14"
        Me.lblSummeOhne.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOrt
        '
        Me.lblOrt.AutoSize = True
        Me.lblOrt.Location = New System.Drawing.Point(167, 42)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.Size = New System.Drawing.Size(14, 13)
        Me.lblOrt.TabIndex = 32
        Me.lblOrt.Text = "#"
        '
        'lblPlz
        '
        Me.lblPlz.AutoSize = True
        Me.lblPlz.Location = New System.Drawing.Point(119, 42)
        Me.lblPlz.Name = "lblPlz"
        Me.lblPlz.Size = New System.Drawing.Size(14, 13)
        Me.lblPlz.TabIndex = 31
        Me.lblPlz.Text = "#"
        '
        'frmHauptMzResStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(703, 531)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmHauptMzResStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        CType(Me.grdHmzJahre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblObjAnschrift As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpObjLtztHmzresJahr As InputFeld.InputField
    Friend WithEvents grdHmzJahre As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblOrt As System.Windows.Forms.Label
    Friend WithEvents lblPlz As System.Windows.Forms.Label
    Friend WithEvents lblWährungKz As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblSummeMit As System.Windows.Forms.Label
    Friend WithEvents lblSummeVereinn As System.Windows.Forms.Label
    Friend WithEvents lblSummeOhne As System.Windows.Forms.Label
    Friend WithEvents colPosition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHmzOhneEHB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVereinnEHB As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHmzMitEHB As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
