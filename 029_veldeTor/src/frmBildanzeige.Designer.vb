<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBildanzeige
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.gridÜberweis = New System.Windows.Forms.DataGridView()
        Me.colUeNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeBlz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeKtoNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeBezeich = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeSkto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeBetragNetto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUeObNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAnzÜberw = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblÜberweisSummeBrutto = New System.Windows.Forms.Label()
        Me.lblÜberweisSummeNetto = New System.Windows.Forms.Label()
        CType(Me.gridÜberweis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'gridÜberweis
        '
        Me.gridÜberweis.AllowUserToAddRows = False
        Me.gridÜberweis.AllowUserToDeleteRows = False
        Me.gridÜberweis.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridÜberweis.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUeNr, Me.colUeBlz, Me.colUeKtoNr, Me.colUeBezeich, Me.colUeDatum, Me.colUeBetrag, Me.colUeSkto, Me.colUeBetragNetto, Me.colUeText, Me.colUeObNr})
        Me.gridÜberweis.Location = New System.Drawing.Point(16, 24)
        Me.gridÜberweis.Name = "gridÜberweis"
        Me.gridÜberweis.ReadOnly = True
        Me.gridÜberweis.Size = New System.Drawing.Size(920, 247)
        Me.gridÜberweis.TabIndex = 6
        '
        'colUeNr
        '
        Me.colUeNr.Frozen = True
        Me.colUeNr.HeaderText = "Nr"
        Me.colUeNr.Name = "colUeNr"
        Me.colUeNr.ReadOnly = True
        Me.colUeNr.Width = 35
        '
        'colUeBlz
        '
        Me.colUeBlz.Frozen = True
        Me.colUeBlz.HeaderText = "Blz"
        Me.colUeBlz.Name = "colUeBlz"
        Me.colUeBlz.ReadOnly = True
        Me.colUeBlz.Width = 40
        '
        'colUeKtoNr
        '
        Me.colUeKtoNr.Frozen = True
        Me.colUeKtoNr.HeaderText = "KontoNr"
        Me.colUeKtoNr.Name = "colUeKtoNr"
        Me.colUeKtoNr.ReadOnly = True
        '
        'colUeBezeich
        '
        Me.colUeBezeich.Frozen = True
        Me.colUeBezeich.HeaderText = "KontoBezeichnung"
        Me.colUeBezeich.Name = "colUeBezeich"
        Me.colUeBezeich.ReadOnly = True
        Me.colUeBezeich.Width = 180
        '
        'colUeDatum
        '
        Me.colUeDatum.Frozen = True
        Me.colUeDatum.HeaderText = "Datum"
        Me.colUeDatum.Name = "colUeDatum"
        Me.colUeDatum.ReadOnly = True
        Me.colUeDatum.Width = 50
        '
        'colUeBetrag
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = "0"
        Me.colUeBetrag.DefaultCellStyle = DataGridViewCellStyle1
        Me.colUeBetrag.Frozen = True
        Me.colUeBetrag.HeaderText = "Betrag"
        Me.colUeBetrag.Name = "colUeBetrag"
        Me.colUeBetrag.ReadOnly = True
        '
        'colUeSkto
        '
        Me.colUeSkto.Frozen = True
        Me.colUeSkto.HeaderText = "Skto%"
        Me.colUeSkto.Name = "colUeSkto"
        Me.colUeSkto.ReadOnly = True
        Me.colUeSkto.Width = 45
        '
        'colUeBetragNetto
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.colUeBetragNetto.DefaultCellStyle = DataGridViewCellStyle2
        Me.colUeBetragNetto.Frozen = True
        Me.colUeBetragNetto.HeaderText = "Netto"
        Me.colUeBetragNetto.Name = "colUeBetragNetto"
        Me.colUeBetragNetto.ReadOnly = True
        '
        'colUeText
        '
        Me.colUeText.Frozen = True
        Me.colUeText.HeaderText = "Text"
        Me.colUeText.Name = "colUeText"
        Me.colUeText.ReadOnly = True
        Me.colUeText.Width = 180
        '
        'colUeObNr
        '
        Me.colUeObNr.Frozen = True
        Me.colUeObNr.HeaderText = "ObjNr"
        Me.colUeObNr.Name = "colUeObNr"
        Me.colUeObNr.ReadOnly = True
        Me.colUeObNr.Width = 45
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Anzahl Überweisungen:"
        '
        'lblAnzÜberw
        '
        Me.lblAnzÜberw.AutoSize = True
        Me.lblAnzÜberw.Location = New System.Drawing.Point(138, 8)
        Me.lblAnzÜberw.Name = "lblAnzÜberw"
        Me.lblAnzÜberw.Size = New System.Drawing.Size(14, 13)
        Me.lblAnzÜberw.TabIndex = 8
        Me.lblAnzÜberw.Text = "#"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 274)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Überweisungssumme Brutto:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 287)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Überweisungssumme Netto:"
        '
        'lblÜberweisSummeBrutto
        '
        Me.lblÜberweisSummeBrutto.Location = New System.Drawing.Point(172, 274)
        Me.lblÜberweisSummeBrutto.Name = "lblÜberweisSummeBrutto"
        Me.lblÜberweisSummeBrutto.Size = New System.Drawing.Size(127, 13)
        Me.lblÜberweisSummeBrutto.TabIndex = 11
        Me.lblÜberweisSummeBrutto.Text = "Label4"
        Me.lblÜberweisSummeBrutto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblÜberweisSummeNetto
        '
        Me.lblÜberweisSummeNetto.Location = New System.Drawing.Point(172, 287)
        Me.lblÜberweisSummeNetto.Name = "lblÜberweisSummeNetto"
        Me.lblÜberweisSummeNetto.Size = New System.Drawing.Size(127, 13)
        Me.lblÜberweisSummeNetto.TabIndex = 12
        Me.lblÜberweisSummeNetto.Text = "Label5"
        Me.lblÜberweisSummeNetto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmBildanzeige
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(948, 309)
        Me.Controls.Add(Me.lblÜberweisSummeNetto)
        Me.Controls.Add(Me.lblÜberweisSummeBrutto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblAnzÜberw)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gridÜberweis)
        Me.Name = "frmBildanzeige"
        Me.Text = "frmBildanzeige"
        Me.Controls.SetChildIndex(Me.gridÜberweis, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblAnzÜberw, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblÜberweisSummeBrutto, 0)
        Me.Controls.SetChildIndex(Me.lblÜberweisSummeNetto, 0)
        CType(Me.gridÜberweis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridÜberweis As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAnzÜberw As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblÜberweisSummeBrutto As System.Windows.Forms.Label
    Friend WithEvents lblÜberweisSummeNetto As System.Windows.Forms.Label
    Friend WithEvents colUeNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeBlz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeKtoNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeBezeich As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeSkto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeBetragNetto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUeObNr As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
