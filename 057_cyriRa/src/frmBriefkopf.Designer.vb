<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBriefkopf
    Inherits quariRa.hvwStandardForm

    Private Sub InitializeComponent()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grdBriefkopf = New System.Windows.Forms.DataGridView()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBild = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.chkFirmenlogoAndrucken = New System.Windows.Forms.CheckBox()
        Me.Panel2.SuspendLayout()
        CType(Me.grdBriefkopf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.grdBriefkopf)
        Me.Panel2.Controls.Add(Me.chkFirmenlogoAndrucken)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Name = "Panel2"
        '
        'grdBriefkopf
        '
        Me.grdBriefkopf.AllowUserToAddRows = False
        Me.grdBriefkopf.AutoGenerateColumns = False
        Me.grdBriefkopf.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colObjNr, Me.colBild})
        Me.grdBriefkopf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdBriefkopf.Name = "grdBriefkopf"
        Me.grdBriefkopf.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'colObjNr
        '
        Me.colObjNr.DataPropertyName = "BriefKopfObjNr"
        Me.colObjNr.HeaderText = "Objekt (0 = alle)"
        Me.colObjNr.Name = "colObjNr"
        '
        'colBild
        '
        Me.colBild.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colBild.DataPropertyName = "BriefKopfBildFullPfad"
        Me.colBild.HeaderText = "Bilddatei (Doppelklick: auswählen)"
        Me.colBild.Name = "colBild"
        '
        'chkFirmenlogoAndrucken
        '
        Me.chkFirmenlogoAndrucken.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkFirmenlogoAndrucken.Name = "chkFirmenlogoAndrucken"
        Me.chkFirmenlogoAndrucken.Text = "Firmenlogo andrucken"
        '
        'frmBriefkopf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 296)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmBriefkopf"
        Me.Text = "Firmenlogo"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        CType(Me.grdBriefkopf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As Panel
    Friend WithEvents grdBriefkopf As DataGridView
    Friend WithEvents colObjNr As DataGridViewTextBoxColumn
    Friend WithEvents colBild As DataGridViewTextBoxColumn
    Friend WithEvents chkFirmenlogoAndrucken As CheckBox
End Class
