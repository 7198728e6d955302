<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilanzPosStamm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBilanzPosStamm))
        Me.inpBilPosText = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblBilPosText = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelBilPosArab = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelBilPosRöm = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SelBilPosAbc = New InputFeld.InputField()
        Me.cmbBilPosAktPass = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SelBilPosABCklein = New InputFeld.InputField()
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
        Me.imgToolstrip.Images.SetKeyName(8, "Periode.png")
        '
        'inpBilPosText
        '
        Me.inpBilPosText.AnzDezimalzahlen = 0
        Me.inpBilPosText.BearbNummer = 0
        Me.inpBilPosText.Fehlermeldungen = False
        Me.inpBilPosText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBilPosText.KeinMinus = False
        Me.inpBilPosText.KeinTausendPkt = False
        Me.inpBilPosText.Location = New System.Drawing.Point(258, 120)
        Me.inpBilPosText.MaxWert = CType(200, Decimal)
        Me.inpBilPosText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBilPosText.Name = "inpBilPosText"
        Me.inpBilPosText.oldWert = Nothing
        Me.inpBilPosText.Size = New System.Drawing.Size(324, 20)
        Me.inpBilPosText.TabIndex = 5
        Me.inpBilPosText.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Positionsbezeichnung:"
        '
        'lblBilPosText
        '
        Me.lblBilPosText.AutoSize = True
        Me.lblBilPosText.Location = New System.Drawing.Point(255, 85)
        Me.lblBilPosText.Name = "lblBilPosText"
        Me.lblBilPosText.Size = New System.Drawing.Size(14, 13)
        Me.lblBilPosText.TabIndex = 21
        Me.lblBilPosText.Text = "#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(162, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "1,2,3"
        '
        'SelBilPosArab
        '
        Me.SelBilPosArab.AnzDezimalzahlen = 0
        Me.SelBilPosArab.BearbNummer = 0
        Me.SelBilPosArab.Fehlermeldungen = False
        Me.SelBilPosArab.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosArab.KeinMinus = False
        Me.SelBilPosArab.KeinTausendPkt = False
        Me.SelBilPosArab.Location = New System.Drawing.Point(165, 82)
        Me.SelBilPosArab.MaxWert = CType(3, Decimal)
        Me.SelBilPosArab.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosArab.Name = "SelBilPosArab"
        Me.SelBilPosArab.oldWert = Nothing
        Me.SelBilPosArab.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosArab.TabIndex = 3
        Me.SelBilPosArab.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(117, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "I,II,III"
        '
        'SelBilPosRöm
        '
        Me.SelBilPosRöm.AnzDezimalzahlen = 0
        Me.SelBilPosRöm.BearbNummer = 0
        Me.SelBilPosRöm.Fehlermeldungen = False
        Me.SelBilPosRöm.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosRöm.KeinMinus = False
        Me.SelBilPosRöm.KeinTausendPkt = False
        Me.SelBilPosRöm.Location = New System.Drawing.Point(120, 82)
        Me.SelBilPosRöm.MaxWert = CType(3, Decimal)
        Me.SelBilPosRöm.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosRöm.Name = "SelBilPosRöm"
        Me.SelBilPosRöm.oldWert = Nothing
        Me.SelBilPosRöm.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosRöm.TabIndex = 2
        Me.SelBilPosRöm.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(72, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "ABC"
        '
        'SelBilPosAbc
        '
        Me.SelBilPosAbc.AnzDezimalzahlen = 0
        Me.SelBilPosAbc.BearbNummer = 0
        Me.SelBilPosAbc.Fehlermeldungen = False
        Me.SelBilPosAbc.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosAbc.KeinMinus = False
        Me.SelBilPosAbc.KeinTausendPkt = False
        Me.SelBilPosAbc.Location = New System.Drawing.Point(75, 82)
        Me.SelBilPosAbc.MaxWert = CType(3, Decimal)
        Me.SelBilPosAbc.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosAbc.Name = "SelBilPosAbc"
        Me.SelBilPosAbc.oldWert = Nothing
        Me.SelBilPosAbc.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosAbc.TabIndex = 1
        Me.SelBilPosAbc.WertVorStellen = False
        '
        'cmbBilPosAktPass
        '
        Me.cmbBilPosAktPass.FormattingEnabled = True
        Me.cmbBilPosAktPass.Items.AddRange(New Object() {"keine Def", "Aktiva", "Passiva", "GuV"})
        Me.cmbBilPosAktPass.Location = New System.Drawing.Point(12, 81)
        Me.cmbBilPosAktPass.Name = "cmbBilPosAktPass"
        Me.cmbBilPosAktPass.Size = New System.Drawing.Size(57, 21)
        Me.cmbBilPosAktPass.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(207, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "a,b,c"
        '
        'SelBilPosABCklein
        '
        Me.SelBilPosABCklein.AnzDezimalzahlen = 0
        Me.SelBilPosABCklein.BearbNummer = 0
        Me.SelBilPosABCklein.Fehlermeldungen = False
        Me.SelBilPosABCklein.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosABCklein.KeinMinus = False
        Me.SelBilPosABCklein.KeinTausendPkt = False
        Me.SelBilPosABCklein.Location = New System.Drawing.Point(210, 81)
        Me.SelBilPosABCklein.MaxWert = CType(3, Decimal)
        Me.SelBilPosABCklein.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosABCklein.Name = "SelBilPosABCklein"
        Me.SelBilPosABCklein.oldWert = Nothing
        Me.SelBilPosABCklein.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosABCklein.TabIndex = 4
        Me.SelBilPosABCklein.WertVorStellen = False
        '
        'frmBilanzPosStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 273)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.SelBilPosABCklein)
        Me.Controls.Add(Me.cmbBilPosAktPass)
        Me.Controls.Add(Me.inpBilPosText)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblBilPosText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SelBilPosArab)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SelBilPosRöm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelBilPosAbc)
        Me.Name = "frmBilanzPosStamm"
        Me.Text = "frmBilanzPosStamm"
        Me.Controls.SetChildIndex(Me.SelBilPosAbc, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.SelBilPosRöm, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.SelBilPosArab, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblBilPosText, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpBilPosText, 0)
        Me.Controls.SetChildIndex(Me.cmbBilPosAktPass, 0)
        Me.Controls.SetChildIndex(Me.SelBilPosABCklein, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpBilPosText As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents lblBilPosText As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents SelBilPosArab As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents SelBilPosRöm As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents SelBilPosAbc As InputFeld.InputField
    Friend WithEvents cmbBilPosAktPass As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents SelBilPosABCklein As InputFeld.InputField
End Class
