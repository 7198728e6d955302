<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBildKonten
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
        Me.lblObjNr = New System.Windows.Forms.Label()
        Me.lblHeNr = New System.Windows.Forms.Label()
        Me.lblBnNr = New System.Windows.Forms.Label()
        Me.lblNameAnschrUeb = New System.Windows.Forms.Label()
        Me.lblBuchungsjahr = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblBezugsDatum = New System.Windows.Forms.Label()
        Me.lblAuszugsDatum = New System.Windows.Forms.Label()
        Me.lblLtztMahnDatum = New System.Windows.Forms.Label()
        Me.lblLtztMahnSaldo = New System.Windows.Forms.Label()
        Me.lblMahnstufe = New System.Windows.Forms.Label()
        Me.lblAdressFeld = New System.Windows.Forms.Label()
        Me.lblSaldoText = New System.Windows.Forms.Label()
        Me.lblSaldo = New System.Windows.Forms.Label()
        Me.SelObjNr = New System.Windows.Forms.TextBox()
        Me.SelKtoNr = New System.Windows.Forms.TextBox()
        Me.SelBnNr = New System.Windows.Forms.TextBox()
        Me.grdBuchungen = New System.Windows.Forms.DataGridView()
        Me.colDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBelegNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGegKonto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSoll = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHaben = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUstBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBei = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSaldo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdBuchungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblObjNr
        '
        Me.lblObjNr.AutoSize = True
        Me.lblObjNr.Location = New System.Drawing.Point(12, 40)
        Me.lblObjNr.Name = "lblObjNr"
        Me.lblObjNr.Text = "ObjNr"
        '
        'lblHeNr
        '
        Me.lblHeNr.AutoSize = True
        Me.lblHeNr.Location = New System.Drawing.Point(84, 40)
        Me.lblHeNr.Name = "lblHeNr"
        Me.lblHeNr.Text = "KontoNr"
        '
        'lblBnNr
        '
        Me.lblBnNr.AutoSize = True
        Me.lblBnNr.Location = New System.Drawing.Point(176, 40)
        Me.lblBnNr.Name = "lblBnNr"
        Me.lblBnNr.Text = "BnNr"
        Me.lblBnNr.Visible = False
        '
        'lblNameAnschrUeb
        '
        Me.lblNameAnschrUeb.AutoSize = True
        Me.lblNameAnschrUeb.Location = New System.Drawing.Point(240, 40)
        Me.lblNameAnschrUeb.Name = "lblNameAnschrUeb"
        Me.lblNameAnschrUeb.Text = "Name / Anschrift"
        '
        'lblBuchungsjahr
        '
        Me.lblBuchungsjahr.AutoSize = True
        Me.lblBuchungsjahr.Location = New System.Drawing.Point(560, 40)
        Me.lblBuchungsjahr.Name = "lblBuchungsjahr"
        Me.lblBuchungsjahr.Text = "Buchungsjahr"
        Me.lblBuchungsjahr.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(560, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Bezugsdatum"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(560, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Auszugsdatum"
        Me.Label10.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(760, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Letzte Mahnung"
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(760, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Letzter Mahnsaldo"
        Me.Label12.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(760, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Mahnstufe"
        Me.Label13.Visible = False
        '
        'lblBezugsDatum
        '
        Me.lblBezugsDatum.AutoSize = True
        Me.lblBezugsDatum.Location = New System.Drawing.Point(660, 60)
        Me.lblBezugsDatum.Name = "lblBezugsDatum"
        Me.lblBezugsDatum.Text = ""
        Me.lblBezugsDatum.Visible = False
        '
        'lblAuszugsDatum
        '
        Me.lblAuszugsDatum.AutoSize = True
        Me.lblAuszugsDatum.Location = New System.Drawing.Point(660, 80)
        Me.lblAuszugsDatum.Name = "lblAuszugsDatum"
        Me.lblAuszugsDatum.Text = ""
        Me.lblAuszugsDatum.Visible = False
        '
        'lblLtztMahnDatum
        '
        Me.lblLtztMahnDatum.AutoSize = True
        Me.lblLtztMahnDatum.Location = New System.Drawing.Point(880, 40)
        Me.lblLtztMahnDatum.Name = "lblLtztMahnDatum"
        Me.lblLtztMahnDatum.Text = ""
        Me.lblLtztMahnDatum.Visible = False
        '
        'lblLtztMahnSaldo
        '
        Me.lblLtztMahnSaldo.AutoSize = True
        Me.lblLtztMahnSaldo.Location = New System.Drawing.Point(880, 60)
        Me.lblLtztMahnSaldo.Name = "lblLtztMahnSaldo"
        Me.lblLtztMahnSaldo.Text = ""
        Me.lblLtztMahnSaldo.Visible = False
        '
        'lblMahnstufe
        '
        Me.lblMahnstufe.AutoSize = True
        Me.lblMahnstufe.Location = New System.Drawing.Point(880, 80)
        Me.lblMahnstufe.Name = "lblMahnstufe"
        Me.lblMahnstufe.Text = ""
        Me.lblMahnstufe.Visible = False
        '
        'SelObjNr
        '
        Me.SelObjNr.Location = New System.Drawing.Point(12, 56)
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.Size = New System.Drawing.Size(64, 20)
        '
        'SelKtoNr
        '
        Me.SelKtoNr.Location = New System.Drawing.Point(84, 56)
        Me.SelKtoNr.Name = "SelKtoNr"
        Me.SelKtoNr.Size = New System.Drawing.Size(84, 20)
        '
        'SelBnNr
        '
        Me.SelBnNr.Location = New System.Drawing.Point(176, 56)
        Me.SelBnNr.Name = "SelBnNr"
        Me.SelBnNr.Size = New System.Drawing.Size(48, 20)
        Me.SelBnNr.Visible = False
        '
        'lblAdressFeld
        '
        Me.lblAdressFeld.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressFeld.Location = New System.Drawing.Point(240, 56)
        Me.lblAdressFeld.Name = "lblAdressFeld"
        Me.lblAdressFeld.Size = New System.Drawing.Size(300, 46)
        '
        'grdBuchungen
        '
        Me.grdBuchungen.AllowUserToAddRows = False
        Me.grdBuchungen.AllowUserToDeleteRows = False
        Me.grdBuchungen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdBuchungen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colDatum, Me.colBelegNr, Me.colText, Me.colGegKonto, Me.colSoll, Me.colHaben, Me.colUstBetrag, Me.colBei, Me.colSaldo})
        Me.grdBuchungen.Location = New System.Drawing.Point(12, 110)
        Me.grdBuchungen.Name = "grdBuchungen"
        Me.grdBuchungen.ReadOnly = True
        Me.grdBuchungen.RowHeadersVisible = False
        Me.grdBuchungen.Size = New System.Drawing.Size(966, 400)
        '
        'colDatum
        '
        Me.colDatum.HeaderText = "Datum"
        Me.colDatum.Name = "colDatum"
        Me.colDatum.Width = 75
        '
        'colBelegNr
        '
        Me.colBelegNr.HeaderText = "BelegNr"
        Me.colBelegNr.Name = "colBelegNr"
        Me.colBelegNr.Width = 65
        '
        'colText
        '
        Me.colText.HeaderText = "Buchungstext"
        Me.colText.Name = "colText"
        Me.colText.Width = 300
        '
        'colGegKonto
        '
        Me.colGegKonto.HeaderText = "Gegenkonto"
        Me.colGegKonto.Name = "colGegKonto"
        Me.colGegKonto.Width = 75
        '
        'colSoll
        '
        Me.colSoll.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colSoll.HeaderText = "Soll"
        Me.colSoll.Name = "colSoll"
        Me.colSoll.Width = 90
        '
        'colHaben
        '
        Me.colHaben.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colHaben.HeaderText = "Haben"
        Me.colHaben.Name = "colHaben"
        Me.colHaben.Width = 90
        '
        'colUstBetrag
        '
        Me.colUstBetrag.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colUstBetrag.HeaderText = "USt-Betrag"
        Me.colUstBetrag.Name = "colUstBetrag"
        Me.colUstBetrag.Visible = False
        Me.colUstBetrag.Width = 80
        '
        'colBei
        '
        Me.colBei.HeaderText = "Beiblatt"
        Me.colBei.Name = "colBei"
        Me.colBei.Visible = False
        Me.colBei.Width = 55
        '
        'colSaldo
        '
        Me.colSaldo.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colSaldo.HeaderText = "Saldo"
        Me.colSaldo.Name = "colSaldo"
        Me.colSaldo.Width = 100
        '
        'lblSaldoText
        '
        Me.lblSaldoText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSaldoText.AutoSize = True
        Me.lblSaldoText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSaldoText.Location = New System.Drawing.Point(700, 520)
        Me.lblSaldoText.Name = "lblSaldoText"
        '
        'lblSaldo
        '
        Me.lblSaldo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSaldo.AutoSize = True
        Me.lblSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblSaldo.Location = New System.Drawing.Point(860, 520)
        Me.lblSaldo.Name = "lblSaldo"
        '
        'frmBildKonten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(990, 550)
        Me.Controls.Add(Me.lblObjNr)
        Me.Controls.Add(Me.lblHeNr)
        Me.Controls.Add(Me.lblBnNr)
        Me.Controls.Add(Me.lblNameAnschrUeb)
        Me.Controls.Add(Me.lblBuchungsjahr)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblBezugsDatum)
        Me.Controls.Add(Me.lblAuszugsDatum)
        Me.Controls.Add(Me.lblLtztMahnDatum)
        Me.Controls.Add(Me.lblLtztMahnSaldo)
        Me.Controls.Add(Me.lblMahnstufe)
        Me.Controls.Add(Me.SelObjNr)
        Me.Controls.Add(Me.SelKtoNr)
        Me.Controls.Add(Me.SelBnNr)
        Me.Controls.Add(Me.lblAdressFeld)
        Me.Controls.Add(Me.lblSaldoText)
        Me.Controls.Add(Me.lblSaldo)
        Me.Controls.Add(Me.grdBuchungen)
        Me.Name = "frmBildKonten"
        Me.Text = "Bildkonto"
        CType(Me.grdBuchungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblObjNr As System.Windows.Forms.Label
    Friend WithEvents lblHeNr As System.Windows.Forms.Label
    Friend WithEvents lblBnNr As System.Windows.Forms.Label
    Friend WithEvents lblNameAnschrUeb As System.Windows.Forms.Label
    Friend WithEvents lblBuchungsjahr As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblBezugsDatum As System.Windows.Forms.Label
    Friend WithEvents lblAuszugsDatum As System.Windows.Forms.Label
    Friend WithEvents lblLtztMahnDatum As System.Windows.Forms.Label
    Friend WithEvents lblLtztMahnSaldo As System.Windows.Forms.Label
    Friend WithEvents lblMahnstufe As System.Windows.Forms.Label
    Friend WithEvents lblAdressFeld As System.Windows.Forms.Label
    Friend WithEvents lblSaldoText As System.Windows.Forms.Label
    Friend WithEvents lblSaldo As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As System.Windows.Forms.TextBox
    Friend WithEvents SelKtoNr As System.Windows.Forms.TextBox
    Friend WithEvents SelBnNr As System.Windows.Forms.TextBox
    Friend WithEvents grdBuchungen As System.Windows.Forms.DataGridView
    Friend WithEvents colDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBelegNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGegKonto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSoll As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHaben As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUstBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBei As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSaldo As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
