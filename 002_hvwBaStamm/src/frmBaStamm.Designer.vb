<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBaStamm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.inpBaBezeich = New InputFeld.InputField()
        Me.inpBaKurzBezeich = New InputFeld.InputField()
        Me.inpBaDateiKZ = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpBaBIC = New InputFeld.InputField()
        Me.SelBLZ = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(60, 60)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Bankleitzahl"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(126, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Bezeichnung"
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.AutoSize = True
        Me.lblBezeichnung.Location = New System.Drawing.Point(126, 26)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblBezeichnung.TabIndex = 30
        Me.lblBezeichnung.Text = "#"
        '
        'inpBaBezeich
        '
        Me.inpBaBezeich.AnzDezimalzahlen = 0
        Me.inpBaBezeich.BearbNummer = 0
        Me.inpBaBezeich.Fehlermeldungen = False
        Me.inpBaBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBaBezeich.KeinMinus = False
        Me.inpBaBezeich.KeinTausendPkt = False
        Me.inpBaBezeich.Location = New System.Drawing.Point(162, 59)
        Me.inpBaBezeich.MaxWert = 50.0R
        Me.inpBaBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBaBezeich.Name = "inpBaBezeich"
        Me.inpBaBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpBaBezeich.oldWert = Nothing
        Me.inpBaBezeich.Size = New System.Drawing.Size(303, 20)
        Me.inpBaBezeich.TabIndex = 2
        Me.inpBaBezeich.WertVorStellen = False
        '
        'inpBaKurzBezeich
        '
        Me.inpBaKurzBezeich.AnzDezimalzahlen = 0
        Me.inpBaKurzBezeich.BearbNummer = 0
        Me.inpBaKurzBezeich.Fehlermeldungen = False
        Me.inpBaKurzBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBaKurzBezeich.KeinMinus = False
        Me.inpBaKurzBezeich.KeinTausendPkt = False
        Me.inpBaKurzBezeich.Location = New System.Drawing.Point(162, 85)
        Me.inpBaKurzBezeich.MaxWert = 20.0R
        Me.inpBaKurzBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBaKurzBezeich.Name = "inpBaKurzBezeich"
        Me.inpBaKurzBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpBaKurzBezeich.oldWert = Nothing
        Me.inpBaKurzBezeich.Size = New System.Drawing.Size(154, 20)
        Me.inpBaKurzBezeich.TabIndex = 3
        Me.inpBaKurzBezeich.WertVorStellen = False
        '
        'inpBaDateiKZ
        '
        Me.inpBaDateiKZ.AnzDezimalzahlen = 0
        Me.inpBaDateiKZ.BearbNummer = 0
        Me.inpBaDateiKZ.Fehlermeldungen = False
        Me.inpBaDateiKZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBaDateiKZ.KeinMinus = False
        Me.inpBaDateiKZ.KeinTausendPkt = False
        Me.inpBaDateiKZ.Location = New System.Drawing.Point(162, 136)
        Me.inpBaDateiKZ.MaxWert = 2.0R
        Me.inpBaDateiKZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBaDateiKZ.Name = "inpBaDateiKZ"
        Me.inpBaDateiKZ.NullerDatumMitBuchungsJahr = 0
        Me.inpBaDateiKZ.oldWert = Nothing
        Me.inpBaDateiKZ.Size = New System.Drawing.Size(37, 20)
        Me.inpBaDateiKZ.TabIndex = 5
        Me.inpBaDateiKZ.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(146, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Bankbezeichnung (50-stellig):"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Kurzbezeichnung (20-stellig):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 139)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Dateikennzeichen (2-stellig):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 113)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(144, 13)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "BIC/SWIFT-Code (11-stellig):"
        '
        'inpBaBIC
        '
        Me.inpBaBIC.AnzDezimalzahlen = 0
        Me.inpBaBIC.BearbNummer = 0
        Me.inpBaBIC.Fehlermeldungen = False
        Me.inpBaBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBaBIC.KeinMinus = False
        Me.inpBaBIC.KeinTausendPkt = False
        Me.inpBaBIC.Location = New System.Drawing.Point(162, 110)
        Me.inpBaBIC.MaxWert = 11.0R
        Me.inpBaBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBaBIC.Name = "inpBaBIC"
        Me.inpBaBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpBaBIC.oldWert = Nothing
        Me.inpBaBIC.Size = New System.Drawing.Size(81, 20)
        Me.inpBaBIC.TabIndex = 4
        Me.inpBaBIC.WertVorStellen = False
        '
        'SelBLZ
        '
        Me.SelBLZ.FormattingEnabled = True
        Me.SelBLZ.LastItemIndex = 0
        Me.SelBLZ.Location = New System.Drawing.Point(13, 23)
        Me.SelBLZ.Name = "SelBLZ"
        Me.SelBLZ.Size = New System.Drawing.Size(74, 21)
        Me.SelBLZ.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SelBLZ)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.inpBaBIC)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.lblBezeichnung)
        Me.Panel2.Controls.Add(Me.inpBaBezeich)
        Me.Panel2.Controls.Add(Me.inpBaKurzBezeich)
        Me.Panel2.Controls.Add(Me.inpBaDateiKZ)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(627, 321)
        Me.Panel2.TabIndex = 45
        '
        'frmBaStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(627, 378)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmBaStamm"
        Me.Text = "Bankleitzahlen-Stamm"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBezeichnung As System.Windows.Forms.Label
    Friend WithEvents inpBaBezeich As InputFeld.InputField
    Friend WithEvents inpBaKurzBezeich As InputFeld.InputField
    Friend WithEvents inpBaDateiKZ As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpBaBIC As InputFeld.InputField
    Friend WithEvents SelBLZ As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
