<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeiblattStamm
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SelObjNr = New System.Windows.Forms.ComboBox()
        Me.lblObjBezeichnung = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpObjLtztBeiblJahr = New InputFeld.InputField()
        Me.grdJahresSummen = New System.Windows.Forms.DataGridView()
        Me.colBeiblJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBeiblAufwArt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBeiblBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBeiblAfaJahre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.grdJahresSummen, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.Location = New System.Drawing.Point(12, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Objekt:"
        '
        'SelObjNr
        '
        Me.SelObjNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelObjNr.Location = New System.Drawing.Point(230, 72)
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.Size = New System.Drawing.Size(80, 21)
        Me.SelObjNr.TabIndex = 1
        '
        'lblObjBezeichnung
        '
        Me.lblObjBezeichnung.AutoSize = True
        Me.lblObjBezeichnung.Location = New System.Drawing.Point(320, 75)
        Me.lblObjBezeichnung.Name = "lblObjBezeichnung"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "aktuelles Beiblattverarbeitungsjahr:"
        '
        'inpObjLtztBeiblJahr
        '
        Me.inpObjLtztBeiblJahr.AnzDezimalzahlen = 0
        Me.inpObjLtztBeiblJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjLtztBeiblJahr.KeinMinus = True
        Me.inpObjLtztBeiblJahr.KeinTausendPkt = True
        Me.inpObjLtztBeiblJahr.Location = New System.Drawing.Point(230, 100)
        Me.inpObjLtztBeiblJahr.MaxWert = 4.0R
        Me.inpObjLtztBeiblJahr.Name = "inpObjLtztBeiblJahr"
        Me.inpObjLtztBeiblJahr.Size = New System.Drawing.Size(50, 20)
        Me.inpObjLtztBeiblJahr.TabIndex = 2
        '
        'grdJahresSummen
        '
        Me.grdJahresSummen.AllowUserToAddRows = False
        Me.grdJahresSummen.AutoGenerateColumns = False
        Me.grdJahresSummen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBeiblJahr, Me.colBeiblAufwArt, Me.colBeiblBetrag, Me.colBeiblAfaJahre})
        Me.grdJahresSummen.Location = New System.Drawing.Point(12, 135)
        Me.grdJahresSummen.Name = "grdJahresSummen"
        Me.grdJahresSummen.Size = New System.Drawing.Size(460, 280)
        Me.grdJahresSummen.TabIndex = 3
        '
        'colBeiblJahr
        '
        Me.colBeiblJahr.DataPropertyName = "BeiblJahr"
        Me.colBeiblJahr.HeaderText = "Jahr"
        Me.colBeiblJahr.Name = "colBeiblJahr"
        '
        'colBeiblAufwArt
        '
        Me.colBeiblAufwArt.DataPropertyName = "BeiblAufwArt"
        Me.colBeiblAufwArt.HeaderText = "Aufwandsart"
        Me.colBeiblAufwArt.Name = "colBeiblAufwArt"
        '
        'colBeiblBetrag
        '
        Me.colBeiblBetrag.DataPropertyName = "BeiblBetrag"
        Me.colBeiblBetrag.DefaultCellStyle.Format = "N2"
        Me.colBeiblBetrag.HeaderText = "Betrag"
        Me.colBeiblBetrag.Name = "colBeiblBetrag"
        '
        'colBeiblAfaJahre
        '
        Me.colBeiblAfaJahre.DataPropertyName = "BeiblAfaJahre"
        Me.colBeiblAfaJahre.HeaderText = "Afa-Jahre"
        Me.colBeiblAfaJahre.Name = "colBeiblAfaJahre"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 420)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Aufwandsarten: 1 Großreparatur, 2 Instandsetzung, 3 Instandhaltung, 4 Herstellaufwand, 5 Rücklage"
        '
        'frmBeiblattStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelObjNr)
        Me.Controls.Add(Me.lblObjBezeichnung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpObjLtztBeiblJahr)
        Me.Controls.Add(Me.grdJahresSummen)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frmBeiblattStamm"
        Me.Text = "Objekt-Beiblatt-Jahresdatenstamm"
        CType(Me.grdJahresSummen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As System.Windows.Forms.ComboBox
    Friend WithEvents lblObjBezeichnung As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpObjLtztBeiblJahr As InputFeld.InputField
    Friend WithEvents grdJahresSummen As System.Windows.Forms.DataGridView
    Friend WithEvents colBeiblJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBeiblAufwArt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBeiblBetrag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBeiblAfaJahre As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
