<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuswahlNeu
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
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdOrt = New System.Windows.Forms.RadioButton()
        Me.rdAnschrift = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpKriterium = New InputFeld.InputField()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.grdObjekte = New System.Windows.Forms.DataGridView()
        Me.chkNurBnsAnzeigen = New System.Windows.Forms.CheckBox()
        Me.rdObjNummer = New System.Windows.Forms.RadioButton()
        Me.inpObjNr = New InputFeld.InputField()
        Me.inpBeNr = New InputFeld.InputField()
        Me.inpBnNr = New InputFeld.InputField()
        CType(Me.grdObjekte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblAnzahl
        '
        Me.lblAnzahl.AutoSize = True
        Me.lblAnzahl.Location = New System.Drawing.Point(686, 336)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(123, 13)
        Me.lblAnzahl.TabIndex = 17
        Me.lblAnzahl.Text = "Gefundene Datensätze: "
        Me.lblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(557, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Gefundene Datensätze: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdOrt
        '
        Me.rdOrt.AutoSize = True
        Me.rdOrt.Location = New System.Drawing.Point(15, 401)
        Me.rdOrt.Name = "rdOrt"
        Me.rdOrt.Size = New System.Drawing.Size(66, 17)
        Me.rdOrt.TabIndex = 14
        Me.rdOrt.Text = "nach Ort"
        Me.rdOrt.UseVisualStyleBackColor = True
        Me.rdOrt.Visible = False
        '
        'rdAnschrift
        '
        Me.rdAnschrift.AutoSize = True
        Me.rdAnschrift.Location = New System.Drawing.Point(15, 378)
        Me.rdAnschrift.Name = "rdAnschrift"
        Me.rdAnschrift.Size = New System.Drawing.Size(80, 17)
        Me.rdAnschrift.TabIndex = 13
        Me.rdAnschrift.Text = "nach Name"
        Me.rdAnschrift.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 336)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Filterkriterium"
        '
        'inpKriterium
        '
        Me.inpKriterium.AnzDezimalzahlen = 0
        Me.inpKriterium.BearbNummer = 0
        Me.inpKriterium.Fehlermeldungen = False
        Me.inpKriterium.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKriterium.KeinMinus = False
        Me.inpKriterium.KeinTausendPkt = False
        Me.inpKriterium.Location = New System.Drawing.Point(15, 352)
        Me.inpKriterium.MaxWert = 255.0R
        Me.inpKriterium.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKriterium.Name = "inpKriterium"
        Me.inpKriterium.oldWert = Nothing
        Me.inpKriterium.Size = New System.Drawing.Size(177, 20)
        Me.inpKriterium.TabIndex = 11
        Me.inpKriterium.WertVorStellen = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(597, 411)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(115, 42)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'grdObjekte
        '
        Me.grdObjekte.AllowUserToAddRows = False
        Me.grdObjekte.AllowUserToDeleteRows = False
        Me.grdObjekte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdObjekte.Location = New System.Drawing.Point(12, 53)
        Me.grdObjekte.Name = "grdObjekte"
        Me.grdObjekte.ReadOnly = True
        Me.grdObjekte.Size = New System.Drawing.Size(700, 280)
        Me.grdObjekte.TabIndex = 9
        '
        'chkNurBnsAnzeigen
        '
        Me.chkNurBnsAnzeigen.AutoSize = True
        Me.chkNurBnsAnzeigen.Location = New System.Drawing.Point(15, 464)
        Me.chkNurBnsAnzeigen.Name = "chkNurBnsAnzeigen"
        Me.chkNurBnsAnzeigen.Size = New System.Drawing.Size(166, 17)
        Me.chkNurBnsAnzeigen.TabIndex = 100001
        Me.chkNurBnsAnzeigen.Text = "Nur Bestandnehmer anzeigen"
        Me.chkNurBnsAnzeigen.UseVisualStyleBackColor = True
        Me.chkNurBnsAnzeigen.Visible = False
        '
        'rdObjNummer
        '
        Me.rdObjNummer.AutoSize = True
        Me.rdObjNummer.Location = New System.Drawing.Point(15, 424)
        Me.rdObjNummer.Name = "rdObjNummer"
        Me.rdObjNummer.Size = New System.Drawing.Size(125, 17)
        Me.rdObjNummer.TabIndex = 100002
        Me.rdObjNummer.TabStop = True
        Me.rdObjNummer.Text = "Obj-/Be-/Bn-Nummer"
        Me.rdObjNummer.UseVisualStyleBackColor = True
        Me.rdObjNummer.Visible = False
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(146, 423)
        Me.inpObjNr.MaxLength = 5
        Me.inpObjNr.MaxWert = 5.0R
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(100, 20)
        Me.inpObjNr.TabIndex = 100003
        Me.inpObjNr.Visible = False
        Me.inpObjNr.WertVorStellen = False
        '
        'inpBeNr
        '
        Me.inpBeNr.AnzDezimalzahlen = 0
        Me.inpBeNr.BearbNummer = 0
        Me.inpBeNr.Fehlermeldungen = False
        Me.inpBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeNr.KeinMinus = True
        Me.inpBeNr.KeinTausendPkt = True
        Me.inpBeNr.Location = New System.Drawing.Point(252, 423)
        Me.inpBeNr.MaxLength = 4
        Me.inpBeNr.MaxWert = 4.0R
        Me.inpBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNr.Name = "inpBeNr"
        Me.inpBeNr.oldWert = Nothing
        Me.inpBeNr.Size = New System.Drawing.Size(79, 20)
        Me.inpBeNr.TabIndex = 100004
        Me.inpBeNr.Visible = False
        Me.inpBeNr.WertVorStellen = False
        '
        'inpBnNr
        '
        Me.inpBnNr.AnzDezimalzahlen = 0
        Me.inpBnNr.BearbNummer = 0
        Me.inpBnNr.Fehlermeldungen = False
        Me.inpBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnNr.KeinMinus = True
        Me.inpBnNr.KeinTausendPkt = True
        Me.inpBnNr.Location = New System.Drawing.Point(337, 423)
        Me.inpBnNr.MaxLength = 2
        Me.inpBnNr.MaxWert = 2.0R
        Me.inpBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnNr.Name = "inpBnNr"
        Me.inpBnNr.oldWert = Nothing
        Me.inpBnNr.Size = New System.Drawing.Size(47, 20)
        Me.inpBnNr.TabIndex = 100005
        Me.inpBnNr.Visible = False
        Me.inpBnNr.WertVorStellen = False
        '
        'frmAuswahlNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 527)
        Me.Controls.Add(Me.inpBnNr)
        Me.Controls.Add(Me.inpBeNr)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.rdObjNummer)
        Me.Controls.Add(Me.chkNurBnsAnzeigen)
        Me.Controls.Add(Me.lblAnzahl)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdOrt)
        Me.Controls.Add(Me.rdAnschrift)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpKriterium)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grdObjekte)
        Me.Name = "frmAuswahlNeu"
        Me.Text = "Adress-Auswahlhilfe"
        Me.Controls.SetChildIndex(Me.grdObjekte, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.inpKriterium, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.rdAnschrift, 0)
        Me.Controls.SetChildIndex(Me.rdOrt, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahl, 0)
        Me.Controls.SetChildIndex(Me.chkNurBnsAnzeigen, 0)
        Me.Controls.SetChildIndex(Me.rdObjNummer, 0)
        Me.Controls.SetChildIndex(Me.inpObjNr, 0)
        Me.Controls.SetChildIndex(Me.inpBeNr, 0)
        Me.Controls.SetChildIndex(Me.inpBnNr, 0)
        CType(Me.grdObjekte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblAnzahl As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents rdOrt As RadioButton
    Friend WithEvents rdAnschrift As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents inpKriterium As InputFeld.InputField
    Friend WithEvents cmdOK As Button
    Friend WithEvents grdObjekte As DataGridView
    Friend WithEvents chkNurBnsAnzeigen As CheckBox
    Friend WithEvents rdObjNummer As RadioButton
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents inpBeNr As InputFeld.InputField
    Friend WithEvents inpBnNr As InputFeld.InputField
End Class
