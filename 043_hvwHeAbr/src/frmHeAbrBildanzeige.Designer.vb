<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeAbrBildanzeige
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
        Dim Betrag As New System.Windows.Forms.DataGridViewCellStyle With {.Format = "N2", .Alignment = DataGridViewContentAlignment.MiddleRight}
        Me.AbrAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuchJahr = New InputFeld.InputField()
        Me.optNichtVerbuchte = New System.Windows.Forms.RadioButton()
        Me.optVerbuchte = New System.Windows.Forms.RadioButton()
        Me.optAlle = New System.Windows.Forms.RadioButton()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblAnz = New System.Windows.Forms.Label()
        Me.gridErgebnisse = New System.Windows.Forms.DataGridView()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHeNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSaldo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPerVon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPerBis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.gridErgebnisse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AbrAuswahl
        '
        Me.AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Abrechnung
        Me.AbrAuswahl.BeBezeichner = "AbrHeBeNr"
        Me.AbrAuswahl.HesAlsBe = True
        Me.AbrAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.AbrAuswahl.Name = "AbrAuswahl"
        Me.AbrAuswahl.ObjBezeichner = "AbrObjNr"
        Me.AbrAuswahl.TabellenBezeichner = "AbrErgebnisse"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Buchungsjahr:"
        '
        'inpBuchJahr
        '
        Me.inpBuchJahr.AnzDezimalzahlen = 0
        Me.inpBuchJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuchJahr.KeinMinus = True
        Me.inpBuchJahr.KeinTausendPkt = True
        Me.inpBuchJahr.Location = New System.Drawing.Point(100, 160)
        Me.inpBuchJahr.MaxWert = 4.0R
        Me.inpBuchJahr.Name = "inpBuchJahr"
        Me.inpBuchJahr.Size = New System.Drawing.Size(60, 20)
        '
        'optNichtVerbuchte, optVerbuchte, optAlle
        '
        Me.optNichtVerbuchte.AutoSize = True
        Me.optNichtVerbuchte.Checked = True
        Me.optNichtVerbuchte.Location = New System.Drawing.Point(180, 161)
        Me.optNichtVerbuchte.Name = "optNichtVerbuchte"
        Me.optNichtVerbuchte.Text = "nicht verbuchte"
        Me.optVerbuchte.AutoSize = True
        Me.optVerbuchte.Location = New System.Drawing.Point(300, 161)
        Me.optVerbuchte.Name = "optVerbuchte"
        Me.optVerbuchte.Text = "verbuchte"
        Me.optAlle.AutoSize = True
        Me.optAlle.Location = New System.Drawing.Point(400, 161)
        Me.optAlle.Name = "optAlle"
        Me.optAlle.Text = "alle"
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(480, 155)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(100, 28)
        Me.cmdStart.Text = "Anzeigen"
        '
        'lblAnz
        '
        Me.lblAnz.AutoSize = True
        Me.lblAnz.Location = New System.Drawing.Point(600, 163)
        Me.lblAnz.Name = "lblAnz"
        Me.lblAnz.Text = "0"
        '
        'gridErgebnisse
        '
        Me.gridErgebnisse.AllowUserToAddRows = False
        Me.gridErgebnisse.AllowUserToDeleteRows = False
        Me.gridErgebnisse.AutoGenerateColumns = False
        Me.gridErgebnisse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colObjNr, Me.colHeNr, Me.colJahr, Me.colSaldo, Me.colPerVon, Me.colPerBis, Me.colDatum, Me.colJNr})
        Me.gridErgebnisse.Location = New System.Drawing.Point(12, 192)
        Me.gridErgebnisse.Name = "gridErgebnisse"
        Me.gridErgebnisse.ReadOnly = True
        Me.gridErgebnisse.Size = New System.Drawing.Size(720, 300)
        Me.colObjNr.DataPropertyName = "AbrObjNr"
        Me.colObjNr.HeaderText = "ObjNr"
        Me.colObjNr.Name = "colObjNr"
        Me.colHeNr.DataPropertyName = "AbrHeBeNr"
        Me.colHeNr.HeaderText = "HeNr"
        Me.colHeNr.Name = "colHeNr"
        Me.colJahr.DataPropertyName = "AbrJahr"
        Me.colJahr.HeaderText = "Jahr"
        Me.colJahr.Name = "colJahr"
        Me.colSaldo.DataPropertyName = "AbrErgBetrag"
        Me.colSaldo.DefaultCellStyle = Betrag
        Me.colSaldo.HeaderText = "Saldo"
        Me.colSaldo.Name = "colSaldo"
        Me.colPerVon.DataPropertyName = "AbrVonDatum"
        Me.colPerVon.HeaderText = "Periode von"
        Me.colPerVon.Name = "colPerVon"
        Me.colPerBis.DataPropertyName = "AbrBisDatum"
        Me.colPerBis.HeaderText = "Periode bis"
        Me.colPerBis.Name = "colPerBis"
        Me.colDatum.DataPropertyName = "AbrDurchfDatum"
        Me.colDatum.HeaderText = "Durchgeführt"
        Me.colDatum.Name = "colDatum"
        Me.colJNr.DataPropertyName = "AbrJournalNr"
        Me.colJNr.HeaderText = "JournalNr"
        Me.colJNr.Name = "colJNr"
        '
        'frmHeAbrBildanzeige
        '
        Me.ClientSize = New System.Drawing.Size(750, 510)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AbrAuswahl, Me.Label1, Me.inpBuchJahr, Me.optNichtVerbuchte, Me.optVerbuchte, Me.optAlle, Me.cmdStart, Me.lblAnz, Me.gridErgebnisse})
        Me.Name = "frmHeAbrBildanzeige"
        Me.Text = "HE-Ergebnisse"
        CType(Me.gridErgebnisse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AbrAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
    Friend WithEvents inpBuchJahr As InputFeld.InputField
    Friend WithEvents optNichtVerbuchte As RadioButton
    Friend WithEvents optVerbuchte As RadioButton
    Friend WithEvents optAlle As RadioButton
    Friend WithEvents cmdStart As Button
    Friend WithEvents lblAnz As Label
    Friend WithEvents gridErgebnisse As DataGridView
    Friend WithEvents colObjNr As DataGridViewTextBoxColumn
    Friend WithEvents colHeNr As DataGridViewTextBoxColumn
    Friend WithEvents colJahr As DataGridViewTextBoxColumn
    Friend WithEvents colSaldo As DataGridViewTextBoxColumn
    Friend WithEvents colPerVon As DataGridViewTextBoxColumn
    Friend WithEvents colPerBis As DataGridViewTextBoxColumn
    Friend WithEvents colDatum As DataGridViewTextBoxColumn
    Friend WithEvents colJNr As DataGridViewTextBoxColumn
End Class
