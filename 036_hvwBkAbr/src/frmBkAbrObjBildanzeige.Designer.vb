<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBkAbrObjBildanzeige
    Inherits quariRa.hvwStandardForm 'Bei Programm-Copy ändern

    'Das Formular überschreibt den Löschvorgang der Basisklasse und führt Bereinigungen durch.
    'Hier können keine Datenbanken geöffnet werden.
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
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.AbrAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuchJahr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OptAlle = New System.Windows.Forms.RadioButton()
        Me.optVerbuchte = New System.Windows.Forms.RadioButton()
        Me.optNichtVerbuchte = New System.Windows.Forms.RadioButton()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.gridErgebnisse = New System.Windows.Forms.DataGridView()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHeNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSaldo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPerVon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPerBis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colJNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAnz = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gridErgebnisse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'AbrAuswahl
        '
        Me.AbrAuswahl.AbDatumEnabled = False
        Me.AbrAuswahl.AuftragJN = False
        Me.AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Abr
        Me.AbrAuswahl.BeBezeichner = "AbrHeBeNr"
        Me.AbrAuswahl.BisDatumEnabled = False
        Me.AbrAuswahl.BnBezeichner = ""
        Me.AbrAuswahl.DatumBezeichnerAb = ""
        Me.AbrAuswahl.DatumBezeichnerBis = ""
        Me.AbrAuswahl.DebitorKontoAuszug = False
        Me.AbrAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ObjektBnEinheit
        Me.AbrAuswahl.KreditorKontoAuszug = False
        Me.AbrAuswahl.Location = New System.Drawing.Point(16, 33)
        Me.AbrAuswahl.Margin = New System.Windows.Forms.Padding(5)
        Me.AbrAuswahl.Name = "AbrAuswahl"
        Me.AbrAuswahl.ObjBezeichner = "AbrObjNr"
        Me.AbrAuswahl.OrderParamter = ""
        Me.AbrAuswahl.PerDatumBuchungsjahr = 0
        Me.AbrAuswahl.SachkontenAlsBe = False
        Me.AbrAuswahl.SachkontenAuswahl = False
        Me.AbrAuswahl.SachkontenDruck = False
        Me.AbrAuswahl.SelectKlausel = ""
        Me.AbrAuswahl.Size = New System.Drawing.Size(611, 155)
        Me.AbrAuswahl.SubBn = False
        Me.AbrAuswahl.TabellenBezeichner = "AbrErgebnisse"
        Me.AbrAuswahl.TabIndex = 49
        Me.AbrAuswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 246)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 17)
        Me.Label1.TabIndex = 50
        Me.Label1.Text = "Buchungsjahr:"
        '
        'inpBuchJahr
        '
        Me.inpBuchJahr.AnzDezimalzahlen = 0
        Me.inpBuchJahr.BearbNummer = 0
        Me.inpBuchJahr.Fehlermeldungen = False
        Me.inpBuchJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuchJahr.KeinMinus = True
        Me.inpBuchJahr.KeinTausendPkt = True
        Me.inpBuchJahr.Location = New System.Drawing.Point(121, 242)
        Me.inpBuchJahr.Margin = New System.Windows.Forms.Padding(4)
        Me.inpBuchJahr.MaxWert = 4.0R
        Me.inpBuchJahr.MinWert = New Decimal(0)
        Me.inpBuchJahr.Name = "inpBuchJahr"
        Me.inpBuchJahr.oldWert = Nothing
        Me.inpBuchJahr.Size = New System.Drawing.Size(81, 22)
        Me.inpBuchJahr.TabIndex = 51
        Me.inpBuchJahr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(212, 246)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(315, 17)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Hinweis: Mit Auswahl ""0"" erhalten Sie alle Jahre."""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptAlle)
        Me.GroupBox1.Controls.Add(Me.optVerbuchte)
        Me.GroupBox1.Controls.Add(Me.optNichtVerbuchte)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 274)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(304, 118)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Anzeigemodus"
        '
        'OptAlle
        '
        Me.OptAlle.AutoSize = True
        Me.OptAlle.Location = New System.Drawing.Point(8, 80)
        Me.OptAlle.Margin = New System.Windows.Forms.Padding(4)
        Me.OptAlle.Name = "OptAlle"
        Me.OptAlle.Size = New System.Drawing.Size(188, 21)
        Me.OptAlle.TabIndex = 2
        Me.OptAlle.Text = "alle Ergebnisse anzeigen"
        Me.OptAlle.UseVisualStyleBackColor = True
        '
        'optVerbuchte
        '
        Me.optVerbuchte.AutoSize = True
        Me.optVerbuchte.Location = New System.Drawing.Point(8, 52)
        Me.optVerbuchte.Margin = New System.Windows.Forms.Padding(4)
        Me.optVerbuchte.Name = "optVerbuchte"
        Me.optVerbuchte.Size = New System.Drawing.Size(229, 21)
        Me.optVerbuchte.TabIndex = 1
        Me.optVerbuchte.Text = "verbuchte Ergebnisse anzeigen"
        Me.optVerbuchte.UseVisualStyleBackColor = True
        '
        'optNichtVerbuchte
        '
        Me.optNichtVerbuchte.AutoSize = True
        Me.optNichtVerbuchte.Checked = True
        Me.optNichtVerbuchte.Location = New System.Drawing.Point(8, 23)
        Me.optNichtVerbuchte.Margin = New System.Windows.Forms.Padding(4)
        Me.optNichtVerbuchte.Name = "optNichtVerbuchte"
        Me.optNichtVerbuchte.Size = New System.Drawing.Size(279, 21)
        Me.optNichtVerbuchte.TabIndex = 0
        Me.optNichtVerbuchte.TabStop = True
        Me.optNichtVerbuchte.Text = "n i c h t verbuchte Ergebnisse anzeigen"
        Me.optNichtVerbuchte.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(692, 452)
        Me.cmdStart.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(168, 51)
        Me.cmdStart.TabIndex = 54
        Me.cmdStart.Text = "Bildanzeige starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'gridErgebnisse
        '
        Me.gridErgebnisse.AllowUserToAddRows = False
        Me.gridErgebnisse.AllowUserToDeleteRows = False
        Me.gridErgebnisse.AllowUserToResizeColumns = False
        Me.gridErgebnisse.AllowUserToResizeRows = False
        Me.gridErgebnisse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridErgebnisse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colObjNr, Me.colHeNr, Me.colJahr, Me.colPos, Me.colSaldo, Me.colPerVon, Me.colPerBis, Me.colDatum, Me.colJNr})
        Me.gridErgebnisse.Location = New System.Drawing.Point(13, 511)
        Me.gridErgebnisse.Margin = New System.Windows.Forms.Padding(4)
        Me.gridErgebnisse.MultiSelect = False
        Me.gridErgebnisse.Name = "gridErgebnisse"
        Me.gridErgebnisse.ReadOnly = True
        Me.gridErgebnisse.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.gridErgebnisse.Size = New System.Drawing.Size(968, 320)
        Me.gridErgebnisse.TabIndex = 55
        '
        'colObjNr
        '
        Me.colObjNr.Frozen = True
        Me.colObjNr.HeaderText = "ObjNr"
        Me.colObjNr.Name = "colObjNr"
        Me.colObjNr.ReadOnly = True
        Me.colObjNr.Width = 50
        '
        'colHeNr
        '
        Me.colHeNr.Frozen = True
        Me.colHeNr.HeaderText = "BeNr"
        Me.colHeNr.Name = "colHeNr"
        Me.colHeNr.ReadOnly = True
        Me.colHeNr.Width = 50
        '
        'colJahr
        '
        Me.colJahr.Frozen = True
        Me.colJahr.HeaderText = "Jahr"
        Me.colJahr.Name = "colJahr"
        Me.colJahr.ReadOnly = True
        Me.colJahr.Width = 50
        '
        'colPos
        '
        Me.colPos.Frozen = True
        Me.colPos.HeaderText = "BlockPos"
        Me.colPos.Name = "colPos"
        Me.colPos.ReadOnly = True
        '
        'colSaldo
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Format = "N2"
        DataGridViewCellStyle11.NullValue = "0"
        Me.colSaldo.DefaultCellStyle = DataGridViewCellStyle11
        Me.colSaldo.Frozen = True
        Me.colSaldo.HeaderText = "Saldo"
        Me.colSaldo.Name = "colSaldo"
        Me.colSaldo.ReadOnly = True
        '
        'colPerVon
        '
        Me.colPerVon.Frozen = True
        Me.colPerVon.HeaderText = "Periode Von"
        Me.colPerVon.Name = "colPerVon"
        Me.colPerVon.ReadOnly = True
        Me.colPerVon.Width = 75
        '
        'colPerBis
        '
        Me.colPerBis.Frozen = True
        Me.colPerBis.HeaderText = "Periode Bis"
        Me.colPerBis.Name = "colPerBis"
        Me.colPerBis.ReadOnly = True
        Me.colPerBis.Width = 75
        '
        'colDatum
        '
        Me.colDatum.Frozen = True
        Me.colDatum.HeaderText = "Durchführung"
        Me.colDatum.Name = "colDatum"
        Me.colDatum.ReadOnly = True
        Me.colDatum.Width = 75
        '
        'colJNr
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colJNr.DefaultCellStyle = DataGridViewCellStyle12
        Me.colJNr.Frozen = True
        Me.colJNr.HeaderText = "Journal"
        Me.colJNr.Name = "colJNr"
        Me.colJNr.ReadOnly = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 476)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(283, 17)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Anzahl gefundener Abrechnungsergebnise:"
        '
        'lblAnz
        '
        Me.lblAnz.AutoSize = True
        Me.lblAnz.Location = New System.Drawing.Point(305, 478)
        Me.lblAnz.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnz.Name = "lblAnz"
        Me.lblAnz.Size = New System.Drawing.Size(16, 17)
        Me.lblAnz.TabIndex = 57
        Me.lblAnz.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(12, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(818, 17)
        Me.Label4.TabIndex = 100001
        Me.Label4.Text = "Anzeigeoptionen  _______________________________________________________________________________________"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(13, 409)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(819, 17)
        Me.Label5.TabIndex = 100002
        Me.Label5.Text = "Anzeigeaktivitäten  ______________________________________________________________________________________"
        '
        'frmBkAbrObjBildanzeige
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 850)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblAnz)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.gridErgebnisse)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpBuchJahr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AbrAuswahl)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmBkAbrObjBildanzeige"
        Me.Text = "frmHeAbrBildanzeige"
        Me.Controls.SetChildIndex(Me.AbrAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBuchJahr, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.gridErgebnisse, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblAnz, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gridErgebnisse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AbrAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBuchJahr As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptAlle As System.Windows.Forms.RadioButton
    Friend WithEvents optVerbuchte As System.Windows.Forms.RadioButton
    Friend WithEvents optNichtVerbuchte As System.Windows.Forms.RadioButton
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents gridErgebnisse As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAnz As System.Windows.Forms.Label
    Friend WithEvents colObjNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHeNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJahr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSaldo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPerVon As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPerBis As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDatum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colJNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
