<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKontoDatenStamm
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
        Me.SelBkNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBkBankBlz = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblBezeich = New System.Windows.Forms.Label()
        Me.inpBkBezeich = New InputFeld.InputField()
        Me.inpBkKurzbezeich = New InputFeld.InputField()
        Me.inpBkKonr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpBkObnr = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblBkBankBlzBezeich = New System.Windows.Forms.Label()
        Me.lblBkKonrBezeich = New System.Windows.Forms.Label()
        Me.lblBkObnrAnschr = New System.Windows.Forms.Label()
        Me.inpBkIBAN = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpBkBIC = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'SelBkNr
        '
        Me.SelBkNr.FormattingEnabled = True
        Me.SelBkNr.Location = New System.Drawing.Point(15, 65)
        Me.SelBkNr.Name = "SelBkNr"
        Me.SelBkNr.Size = New System.Drawing.Size(140, 21)
        Me.SelBkNr.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Kontonummer"
        '
        'inpBkBankBlz
        '
        Me.inpBkBankBlz.AnzDezimalzahlen = 0
        Me.inpBkBankBlz.BearbNummer = 0
        Me.inpBkBankBlz.Fehlermeldungen = False
        Me.inpBkBankBlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkBankBlz.KeinMinus = True
        Me.inpBkBankBlz.KeinTausendPkt = True
        Me.inpBkBankBlz.Location = New System.Drawing.Point(164, 179)
        Me.inpBkBankBlz.MaxWert = 5R
        Me.inpBkBankBlz.MinWert = 0R
        Me.inpBkBankBlz.Name = "inpBkBankBlz"
        Me.inpBkBankBlz.oldWert = Nothing
        Me.inpBkBankBlz.Size = New System.Drawing.Size(81, 20)
        Me.inpBkBankBlz.TabIndex = 5
        Me.inpBkBankBlz.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(161, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Bezeichnung"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(91, 182)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Bankleitzahl:"
        '
        'lblBezeich
        '
        Me.lblBezeich.AutoSize = True
        Me.lblBezeich.Location = New System.Drawing.Point(161, 73)
        Me.lblBezeich.Name = "lblBezeich"
        Me.lblBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblBezeich.TabIndex = 47
        Me.lblBezeich.Text = "#"
        '
        'inpBkBezeich
        '
        Me.inpBkBezeich.AnzDezimalzahlen = 0
        Me.inpBkBezeich.BearbNummer = 0
        Me.inpBkBezeich.Fehlermeldungen = False
        Me.inpBkBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkBezeich.KeinMinus = False
        Me.inpBkBezeich.KeinTausendPkt = False
        Me.inpBkBezeich.Location = New System.Drawing.Point(164, 101)
        Me.inpBkBezeich.MaxWert = 50R
        Me.inpBkBezeich.MinWert = 0R
        Me.inpBkBezeich.Name = "inpBkBezeich"
        Me.inpBkBezeich.oldWert = Nothing
        Me.inpBkBezeich.Size = New System.Drawing.Size(303, 20)
        Me.inpBkBezeich.TabIndex = 2
        Me.inpBkBezeich.WertVorStellen = False
        '
        'inpBkKurzbezeich
        '
        Me.inpBkKurzbezeich.AnzDezimalzahlen = 0
        Me.inpBkKurzbezeich.BearbNummer = 0
        Me.inpBkKurzbezeich.Fehlermeldungen = False
        Me.inpBkKurzbezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkKurzbezeich.KeinMinus = False
        Me.inpBkKurzbezeich.KeinTausendPkt = False
        Me.inpBkKurzbezeich.Location = New System.Drawing.Point(164, 127)
        Me.inpBkKurzbezeich.MaxWert = 20R
        Me.inpBkKurzbezeich.MinWert = 0R
        Me.inpBkKurzbezeich.Name = "inpBkKurzbezeich"
        Me.inpBkKurzbezeich.oldWert = Nothing
        Me.inpBkKurzbezeich.Size = New System.Drawing.Size(154, 20)
        Me.inpBkKurzbezeich.TabIndex = 3
        Me.inpBkKurzbezeich.WertVorStellen = False
        '
        'inpBkKonr
        '
        Me.inpBkKonr.AnzDezimalzahlen = 0
        Me.inpBkKonr.BearbNummer = 0
        Me.inpBkKonr.Fehlermeldungen = False
        Me.inpBkKonr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkKonr.KeinMinus = False
        Me.inpBkKonr.KeinTausendPkt = False
        Me.inpBkKonr.Location = New System.Drawing.Point(164, 243)
        Me.inpBkKonr.MaxWert = 10R
        Me.inpBkKonr.MinWert = 0R
        Me.inpBkKonr.Name = "inpBkKonr"
        Me.inpBkKonr.oldWert = Nothing
        Me.inpBkKonr.Size = New System.Drawing.Size(81, 20)
        Me.inpBkKonr.TabIndex = 7
        Me.inpBkKonr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 13)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Kontobezeichnung (50-stellig):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(60, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Fibu-Kontonummer:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 13)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Kurzbezeichnung (20-stellig):"
        '
        'inpBkObnr
        '
        Me.inpBkObnr.AnzDezimalzahlen = 0
        Me.inpBkObnr.BearbNummer = 0
        Me.inpBkObnr.Fehlermeldungen = False
        Me.inpBkObnr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkObnr.KeinMinus = True
        Me.inpBkObnr.KeinTausendPkt = True
        Me.inpBkObnr.Location = New System.Drawing.Point(164, 269)
        Me.inpBkObnr.MaxWert = 5R
        Me.inpBkObnr.MinWert = 0R
        Me.inpBkObnr.Name = "inpBkObnr"
        Me.inpBkObnr.oldWert = Nothing
        Me.inpBkObnr.Size = New System.Drawing.Size(81, 20)
        Me.inpBkObnr.TabIndex = 8
        Me.inpBkObnr.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(80, 272)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 13)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Objektnummer:"
        '
        'lblBkBankBlzBezeich
        '
        Me.lblBkBankBlzBezeich.AutoSize = True
        Me.lblBkBankBlzBezeich.Location = New System.Drawing.Point(251, 182)
        Me.lblBkBankBlzBezeich.Name = "lblBkBankBlzBezeich"
        Me.lblBkBankBlzBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblBkBankBlzBezeich.TabIndex = 59
        Me.lblBkBankBlzBezeich.Text = "#"
        '
        'lblBkKonrBezeich
        '
        Me.lblBkKonrBezeich.AutoSize = True
        Me.lblBkKonrBezeich.Location = New System.Drawing.Point(251, 246)
        Me.lblBkKonrBezeich.Name = "lblBkKonrBezeich"
        Me.lblBkKonrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblBkKonrBezeich.TabIndex = 60
        Me.lblBkKonrBezeich.Text = "#"
        '
        'lblBkObnrAnschr
        '
        Me.lblBkObnrAnschr.AutoSize = True
        Me.lblBkObnrAnschr.Location = New System.Drawing.Point(251, 272)
        Me.lblBkObnrAnschr.Name = "lblBkObnrAnschr"
        Me.lblBkObnrAnschr.Size = New System.Drawing.Size(14, 13)
        Me.lblBkObnrAnschr.TabIndex = 61
        Me.lblBkObnrAnschr.Text = "#"
        '
        'inpBkIBAN
        '
        Me.inpBkIBAN.AnzDezimalzahlen = 0
        Me.inpBkIBAN.BearbNummer = 0
        Me.inpBkIBAN.Fehlermeldungen = False
        Me.inpBkIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkIBAN.KeinMinus = False
        Me.inpBkIBAN.KeinTausendPkt = False
        Me.inpBkIBAN.Location = New System.Drawing.Point(164, 153)
        Me.inpBkIBAN.MaxWert = 35R
        Me.inpBkIBAN.MinWert = 0R
        Me.inpBkIBAN.Name = "inpBkIBAN"
        Me.inpBkIBAN.oldWert = Nothing
        Me.inpBkIBAN.Size = New System.Drawing.Size(154, 20)
        Me.inpBkIBAN.TabIndex = 4
        Me.inpBkIBAN.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(123, 156)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 100002
        Me.Label8.Text = "IBAN:"
        '
        'inpBkBIC
        '
        Me.inpBkBIC.AnzDezimalzahlen = 0
        Me.inpBkBIC.BearbNummer = 0
        Me.inpBkBIC.Fehlermeldungen = False
        Me.inpBkBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkBIC.KeinMinus = False
        Me.inpBkBIC.KeinTausendPkt = False
        Me.inpBkBIC.Location = New System.Drawing.Point(164, 205)
        Me.inpBkBIC.MaxWert = 11R
        Me.inpBkBIC.MinWert = 0R
        Me.inpBkBIC.Name = "inpBkBIC"
        Me.inpBkBIC.oldWert = Nothing
        Me.inpBkBIC.Size = New System.Drawing.Size(81, 20)
        Me.inpBkBIC.TabIndex = 6
        Me.inpBkBIC.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(131, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 13)
        Me.Label9.TabIndex = 100004
        Me.Label9.Text = "BIC:"
        '
        'frmKontoDatenStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 307)
        Me.Controls.Add(Me.inpBkBIC)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.inpBkIBAN)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblBkObnrAnschr)
        Me.Controls.Add(Me.lblBkKonrBezeich)
        Me.Controls.Add(Me.lblBkBankBlzBezeich)
        Me.Controls.Add(Me.inpBkObnr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.SelBkNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpBkBankBlz)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblBezeich)
        Me.Controls.Add(Me.inpBkBezeich)
        Me.Controls.Add(Me.inpBkKurzbezeich)
        Me.Controls.Add(Me.inpBkKonr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Name = "frmKontoDatenStamm"
        Me.Text = "frmKontoDatenStamm"
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpBkKonr, 0)
        Me.Controls.SetChildIndex(Me.inpBkKurzbezeich, 0)
        Me.Controls.SetChildIndex(Me.inpBkBezeich, 0)
        Me.Controls.SetChildIndex(Me.lblBezeich, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpBkBankBlz, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.SelBkNr, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.inpBkObnr, 0)
        Me.Controls.SetChildIndex(Me.lblBkBankBlzBezeich, 0)
        Me.Controls.SetChildIndex(Me.lblBkKonrBezeich, 0)
        Me.Controls.SetChildIndex(Me.lblBkObnrAnschr, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.inpBkIBAN, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.inpBkBIC, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SelBkNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Label1 As Label
    Friend WithEvents inpBkBankBlz As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblBezeich As Label
    Friend WithEvents inpBkBezeich As InputFeld.InputField
    Friend WithEvents inpBkKurzbezeich As InputFeld.InputField
    Friend WithEvents inpBkKonr As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents inpBkObnr As InputFeld.InputField
    Friend WithEvents Label7 As Label
    Friend WithEvents lblBkBankBlzBezeich As Label
    Friend WithEvents lblBkKonrBezeich As Label
    Friend WithEvents lblBkObnrAnschr As Label
    Friend WithEvents inpBkIBAN As InputFeld.InputField
    Friend WithEvents Label8 As Label
    Friend WithEvents inpBkBIC As InputFeld.InputField
    Friend WithEvents Label9 As Label
End Class
