<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHKUmschluesselTabellen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHKUmschluesselTabellen))
        Me.gridUmschlTabellen = New System.Windows.Forms.DataGridView()
        Me.lblUmschlTabelleBezeichnung = New System.Windows.Forms.Label()
        Me.grpNeueUmschluesselFelder = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpVorzeichen = New System.Windows.Forms.GroupBox()
        Me.rdHKCVorzeichenNegativ = New System.Windows.Forms.RadioButton()
        Me.rdHKCVorzeichenPositiv = New System.Windows.Forms.RadioButton()
        Me.inpHKCBedeutung = New InputFeld.InputField()
        Me.inpHKCEbc = New InputFeld.InputField()
        Me.inpHKCAscii = New InputFeld.InputField()
        Me.lblHKCGueltigAb = New System.Windows.Forms.Label()
        Me.lblHKCFortlNr = New System.Windows.Forms.Label()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpHKUTBezeichnung = New InputFeld.InputField()
        CType(Me.gridUmschlTabellen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNeueUmschluesselFelder.SuspendLayout()
        Me.grpVorzeichen.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'gridUmschlTabellen
        '
        Me.gridUmschlTabellen.AllowUserToAddRows = False
        Me.gridUmschlTabellen.AllowUserToDeleteRows = False
        Me.gridUmschlTabellen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridUmschlTabellen.Location = New System.Drawing.Point(12, 129)
        Me.gridUmschlTabellen.Name = "gridUmschlTabellen"
        Me.gridUmschlTabellen.ReadOnly = True
        Me.gridUmschlTabellen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridUmschlTabellen.Size = New System.Drawing.Size(603, 282)
        Me.gridUmschlTabellen.TabIndex = 3
        '
        'lblUmschlTabelleBezeichnung
        '
        Me.lblUmschlTabelleBezeichnung.AutoSize = True
        Me.lblUmschlTabelleBezeichnung.Location = New System.Drawing.Point(459, 90)
        Me.lblUmschlTabelleBezeichnung.Name = "lblUmschlTabelleBezeichnung"
        Me.lblUmschlTabelleBezeichnung.Size = New System.Drawing.Size(162, 13)
        Me.lblUmschlTabelleBezeichnung.TabIndex = 100002
        Me.lblUmschlTabelleBezeichnung.Text = "Bezeichnung Umschlüsseltabelle"
        Me.lblUmschlTabelleBezeichnung.Visible = False
        '
        'grpNeueUmschluesselFelder
        '
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label6)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label5)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label4)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label3)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label2)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.Label1)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.grpVorzeichen)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.inpHKCBedeutung)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.inpHKCEbc)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.inpHKCAscii)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.lblHKCGueltigAb)
        Me.grpNeueUmschluesselFelder.Controls.Add(Me.lblHKCFortlNr)
        Me.grpNeueUmschluesselFelder.Enabled = False
        Me.grpNeueUmschluesselFelder.Location = New System.Drawing.Point(653, 129)
        Me.grpNeueUmschluesselFelder.Name = "grpNeueUmschluesselFelder"
        Me.grpNeueUmschluesselFelder.Size = New System.Drawing.Size(438, 282)
        Me.grpNeueUmschluesselFelder.TabIndex = 100003
        Me.grpNeueUmschluesselFelder.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(156, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "gütlig ab:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Fortl. Nummer:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(79, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "... Ziffer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(303, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "EBC Zeichen:"
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Zeichen (ASCII):"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(133, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "entspricht der..."
        '
        'grpVorzeichen
        '
        Me.grpVorzeichen.Controls.Add(Me.rdHKCVorzeichenNegativ)
        Me.grpVorzeichen.Controls.Add(Me.rdHKCVorzeichenPositiv)
        Me.grpVorzeichen.Enabled = False
        Me.grpVorzeichen.Location = New System.Drawing.Point(271, 123)
        Me.grpVorzeichen.Name = "grpVorzeichen"
        Me.grpVorzeichen.Size = New System.Drawing.Size(122, 108)
        Me.grpVorzeichen.TabIndex = 5
        Me.grpVorzeichen.TabStop = False
        Me.grpVorzeichen.Text = "Vorzeichen (+/-):"
        '
        'rdHKCVorzeichenNegativ
        '
        Me.rdHKCVorzeichenNegativ.AutoSize = True
        Me.rdHKCVorzeichenNegativ.Location = New System.Drawing.Point(10, 67)
        Me.rdHKCVorzeichenNegativ.Name = "rdHKCVorzeichenNegativ"
        Me.rdHKCVorzeichenNegativ.Size = New System.Drawing.Size(100, 17)
        Me.rdHKCVorzeichenNegativ.TabIndex = 1
        Me.rdHKCVorzeichenNegativ.TabStop = True
        Me.rdHKCVorzeichenNegativ.Text = "Ziffer ist negativ"
        Me.rdHKCVorzeichenNegativ.UseVisualStyleBackColor = True
        '
        'rdHKCVorzeichenPositiv
        '
        Me.rdHKCVorzeichenPositiv.AutoSize = True
        Me.rdHKCVorzeichenPositiv.Location = New System.Drawing.Point(10, 33)
        Me.rdHKCVorzeichenPositiv.Name = "rdHKCVorzeichenPositiv"
        Me.rdHKCVorzeichenPositiv.Size = New System.Drawing.Size(95, 17)
        Me.rdHKCVorzeichenPositiv.TabIndex = 0
        Me.rdHKCVorzeichenPositiv.TabStop = True
        Me.rdHKCVorzeichenPositiv.Text = "Ziffer ist positiv"
        Me.rdHKCVorzeichenPositiv.UseVisualStyleBackColor = True
        '
        'inpHKCBedeutung
        '
        Me.inpHKCBedeutung.AnzDezimalzahlen = 0
        Me.inpHKCBedeutung.BearbNummer = 0
        Me.inpHKCBedeutung.Enabled = False
        Me.inpHKCBedeutung.Fehlermeldungen = False
        Me.inpHKCBedeutung.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHKCBedeutung.KeinMinus = True
        Me.inpHKCBedeutung.KeinTausendPkt = True
        Me.inpHKCBedeutung.Location = New System.Drawing.Point(145, 196)
        Me.inpHKCBedeutung.MaxWert = 1.0R
        Me.inpHKCBedeutung.MinWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpHKCBedeutung.Name = "inpHKCBedeutung"
        Me.inpHKCBedeutung.oldWert = Nothing
        Me.inpHKCBedeutung.Size = New System.Drawing.Size(32, 20)
        Me.inpHKCBedeutung.TabIndex = 4
        Me.inpHKCBedeutung.WertVorStellen = False
        '
        'inpHKCEbc
        '
        Me.inpHKCEbc.AnzDezimalzahlen = 0
        Me.inpHKCEbc.BearbNummer = 0
        Me.inpHKCEbc.Fehlermeldungen = False
        Me.inpHKCEbc.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKCEbc.KeinMinus = False
        Me.inpHKCEbc.KeinTausendPkt = False
        Me.inpHKCEbc.Location = New System.Drawing.Point(309, 62)
        Me.inpHKCEbc.MaxWert = 5.0R
        Me.inpHKCEbc.MinWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpHKCEbc.Name = "inpHKCEbc"
        Me.inpHKCEbc.oldWert = Nothing
        Me.inpHKCEbc.Size = New System.Drawing.Size(47, 20)
        Me.inpHKCEbc.TabIndex = 2
        Me.inpHKCEbc.Visible = False
        Me.inpHKCEbc.WertVorStellen = False
        '
        'inpHKCAscii
        '
        Me.inpHKCAscii.AnzDezimalzahlen = 0
        Me.inpHKCAscii.BearbNummer = 0
        Me.inpHKCAscii.Fehlermeldungen = False
        Me.inpHKCAscii.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKCAscii.KeinMinus = False
        Me.inpHKCAscii.KeinTausendPkt = False
        Me.inpHKCAscii.Location = New System.Drawing.Point(136, 142)
        Me.inpHKCAscii.MaxWert = 5.0R
        Me.inpHKCAscii.MinWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpHKCAscii.Name = "inpHKCAscii"
        Me.inpHKCAscii.oldWert = Nothing
        Me.inpHKCAscii.Size = New System.Drawing.Size(54, 20)
        Me.inpHKCAscii.TabIndex = 2
        Me.inpHKCAscii.WertVorStellen = False
        '
        'lblHKCGueltigAb
        '
        Me.lblHKCGueltigAb.AutoSize = True
        Me.lblHKCGueltigAb.Enabled = False
        Me.lblHKCGueltigAb.Location = New System.Drawing.Point(156, 85)
        Me.lblHKCGueltigAb.Name = "lblHKCGueltigAb"
        Me.lblHKCGueltigAb.Size = New System.Drawing.Size(39, 13)
        Me.lblHKCGueltigAb.TabIndex = 1
        Me.lblHKCGueltigAb.Text = "Label1"
        '
        'lblHKCFortlNr
        '
        Me.lblHKCFortlNr.AutoSize = True
        Me.lblHKCFortlNr.Enabled = False
        Me.lblHKCFortlNr.Location = New System.Drawing.Point(32, 85)
        Me.lblHKCFortlNr.Name = "lblHKCFortlNr"
        Me.lblHKCFortlNr.Size = New System.Drawing.Size(39, 13)
        Me.lblHKCFortlNr.TabIndex = 0
        Me.lblHKCFortlNr.Text = "Label1"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(649, 80)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(106, 23)
        Me.btnEdit.TabIndex = 100004
        Me.btnEdit.Text = "Feld Bearbeiten"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(761, 80)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.TabIndex = 100005
        Me.btnNew.Text = "Neues Feld"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(840, 80)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(106, 23)
        Me.btnDelete.TabIndex = 100006
        Me.btnDelete.Text = "Feld Löschen"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 71)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 13)
        Me.Label7.TabIndex = 100008
        Me.Label7.Text = "Tabellen-Bezeichnung:"
        '
        'inpHKUTBezeichnung
        '
        Me.inpHKUTBezeichnung.AnzDezimalzahlen = 0
        Me.inpHKUTBezeichnung.BearbNummer = 0
        Me.inpHKUTBezeichnung.Fehlermeldungen = False
        Me.inpHKUTBezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKUTBezeichnung.KeinMinus = False
        Me.inpHKUTBezeichnung.KeinTausendPkt = False
        Me.inpHKUTBezeichnung.Location = New System.Drawing.Point(12, 90)
        Me.inpHKUTBezeichnung.MaxWert = 255.0R
        Me.inpHKUTBezeichnung.MinWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpHKUTBezeichnung.Name = "inpHKUTBezeichnung"
        Me.inpHKUTBezeichnung.oldWert = Nothing
        Me.inpHKUTBezeichnung.Size = New System.Drawing.Size(344, 20)
        Me.inpHKUTBezeichnung.TabIndex = 100007
        Me.inpHKUTBezeichnung.WertVorStellen = False
        '
        'frmHKUmschluesselTabellen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1104, 444)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.inpHKUTBezeichnung)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.grpNeueUmschluesselFelder)
        Me.Controls.Add(Me.lblUmschlTabelleBezeichnung)
        Me.Controls.Add(Me.gridUmschlTabellen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmHKUmschluesselTabellen"
        Me.Text = "frmHKUmschluesselTabellen"
        Me.Controls.SetChildIndex(Me.gridUmschlTabellen, 0)
        Me.Controls.SetChildIndex(Me.lblUmschlTabelleBezeichnung, 0)
        Me.Controls.SetChildIndex(Me.grpNeueUmschluesselFelder, 0)
        Me.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.Controls.SetChildIndex(Me.btnNew, 0)
        Me.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.Controls.SetChildIndex(Me.inpHKUTBezeichnung, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        CType(Me.gridUmschlTabellen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNeueUmschluesselFelder.ResumeLayout(False)
        Me.grpNeueUmschluesselFelder.PerformLayout()
        Me.grpVorzeichen.ResumeLayout(False)
        Me.grpVorzeichen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridUmschlTabellen As DataGridView
    Friend WithEvents lblUmschlTabelleBezeichnung As Label
    Friend WithEvents grpNeueUmschluesselFelder As GroupBox
    Friend WithEvents inpHKCEbc As InputFeld.InputField
    Friend WithEvents inpHKCAscii As InputFeld.InputField
    Friend WithEvents lblHKCGueltigAb As Label
    Friend WithEvents lblHKCFortlNr As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents grpVorzeichen As GroupBox
    Friend WithEvents rdHKCVorzeichenNegativ As RadioButton
    Friend WithEvents rdHKCVorzeichenPositiv As RadioButton
    Friend WithEvents inpHKCBedeutung As InputFeld.InputField
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnNew As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents inpHKUTBezeichnung As InputFeld.InputField
End Class
