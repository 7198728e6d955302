<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDarlehenStamm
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpDaDarlNr = New InputFeld.InputField()
        Me.inpDaBezeich = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpFaellig1 = New InputFeld.InputField()
        Me.inpFaellig2 = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpDaUrsprungsDarl = New InputFeld.InputField()
        Me.inpDaRestKapital = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SelObj = New ComboBoxInputFeld.ComboBoxSelect()
        Me.SelDarlehen = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Objekt"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(88, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Darlehen"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Darlehensnummer:"
        '
        'inpDaDarlNr
        '
        Me.inpDaDarlNr.AnzDezimalzahlen = 0
        Me.inpDaDarlNr.BearbNummer = 0
        Me.inpDaDarlNr.Fehlermeldungen = False
        Me.inpDaDarlNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpDaDarlNr.KeinMinus = False
        Me.inpDaDarlNr.KeinTausendPkt = False
        Me.inpDaDarlNr.Location = New System.Drawing.Point(128, 72)
        Me.inpDaDarlNr.MaxWert = 20.0R
        Me.inpDaDarlNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDaDarlNr.Name = "inpDaDarlNr"
        Me.inpDaDarlNr.oldWert = Nothing
        Me.inpDaDarlNr.Size = New System.Drawing.Size(137, 20)
        Me.inpDaDarlNr.TabIndex = 5
        Me.inpDaDarlNr.WertVorStellen = False
        '
        'inpDaBezeich
        '
        Me.inpDaBezeich.AnzDezimalzahlen = 0
        Me.inpDaBezeich.BearbNummer = 0
        Me.inpDaBezeich.Fehlermeldungen = False
        Me.inpDaBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpDaBezeich.KeinMinus = False
        Me.inpDaBezeich.KeinTausendPkt = False
        Me.inpDaBezeich.Location = New System.Drawing.Point(128, 95)
        Me.inpDaBezeich.MaxWert = 30.0R
        Me.inpDaBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDaBezeich.Name = "inpDaBezeich"
        Me.inpDaBezeich.oldWert = Nothing
        Me.inpDaBezeich.Size = New System.Drawing.Size(209, 20)
        Me.inpDaBezeich.TabIndex = 6
        Me.inpDaBezeich.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Darlehensbezeichnung:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(132, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "TT.MM."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(190, 129)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "TT.MM."
        '
        'inpFaellig1
        '
        Me.inpFaellig1.AnzDezimalzahlen = 0
        Me.inpFaellig1.BearbNummer = 0
        Me.inpFaellig1.Fehlermeldungen = False
        Me.inpFaellig1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFaellig1.KeinMinus = False
        Me.inpFaellig1.KeinTausendPkt = False
        Me.inpFaellig1.Location = New System.Drawing.Point(128, 145)
        Me.inpFaellig1.MaxWert = 6.0R
        Me.inpFaellig1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaellig1.Name = "inpFaellig1"
        Me.inpFaellig1.oldWert = Nothing
        Me.inpFaellig1.Size = New System.Drawing.Size(53, 20)
        Me.inpFaellig1.TabIndex = 10
        Me.inpFaellig1.WertVorStellen = False
        '
        'inpFaellig2
        '
        Me.inpFaellig2.AnzDezimalzahlen = 0
        Me.inpFaellig2.BearbNummer = 0
        Me.inpFaellig2.Fehlermeldungen = False
        Me.inpFaellig2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFaellig2.KeinMinus = False
        Me.inpFaellig2.KeinTausendPkt = False
        Me.inpFaellig2.Location = New System.Drawing.Point(187, 145)
        Me.inpFaellig2.MaxWert = 6.0R
        Me.inpFaellig2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaellig2.Name = "inpFaellig2"
        Me.inpFaellig2.oldWert = Nothing
        Me.inpFaellig2.Size = New System.Drawing.Size(53, 20)
        Me.inpFaellig2.TabIndex = 11
        Me.inpFaellig2.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(59, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Fälligkeiten:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 174)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Ursprungsdarlehen:"
        '
        'inpDaUrsprungsDarl
        '
        Me.inpDaUrsprungsDarl.AnzDezimalzahlen = 2
        Me.inpDaUrsprungsDarl.BearbNummer = 0
        Me.inpDaUrsprungsDarl.Fehlermeldungen = False
        Me.inpDaUrsprungsDarl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpDaUrsprungsDarl.KeinMinus = True
        Me.inpDaUrsprungsDarl.KeinTausendPkt = False
        Me.inpDaUrsprungsDarl.Location = New System.Drawing.Point(128, 171)
        Me.inpDaUrsprungsDarl.MaxWert = 15.0R
        Me.inpDaUrsprungsDarl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDaUrsprungsDarl.Name = "inpDaUrsprungsDarl"
        Me.inpDaUrsprungsDarl.oldWert = Nothing
        Me.inpDaUrsprungsDarl.Size = New System.Drawing.Size(137, 20)
        Me.inpDaUrsprungsDarl.TabIndex = 14
        Me.inpDaUrsprungsDarl.WertVorStellen = False
        '
        'inpDaRestKapital
        '
        Me.inpDaRestKapital.AnzDezimalzahlen = 2
        Me.inpDaRestKapital.BearbNummer = 0
        Me.inpDaRestKapital.Fehlermeldungen = False
        Me.inpDaRestKapital.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpDaRestKapital.KeinMinus = True
        Me.inpDaRestKapital.KeinTausendPkt = False
        Me.inpDaRestKapital.Location = New System.Drawing.Point(128, 197)
        Me.inpDaRestKapital.MaxWert = 15.0R
        Me.inpDaRestKapital.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDaRestKapital.Name = "inpDaRestKapital"
        Me.inpDaRestKapital.oldWert = Nothing
        Me.inpDaRestKapital.Size = New System.Drawing.Size(137, 20)
        Me.inpDaRestKapital.TabIndex = 16
        Me.inpDaRestKapital.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(59, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Restkapital:"
        '
        'SelObj
        '
        Me.SelObj.FormattingEnabled = True
        Me.SelObj.Location = New System.Drawing.Point(6, 25)
        Me.SelObj.Name = "SelObj"
        Me.SelObj.Size = New System.Drawing.Size(54, 21)
        Me.SelObj.TabIndex = 26
        '
        'SelDarlehen
        '
        Me.SelDarlehen.FormattingEnabled = True
        Me.SelDarlehen.Location = New System.Drawing.Point(93, 25)
        Me.SelDarlehen.Name = "SelDarlehen"
        Me.SelDarlehen.Size = New System.Drawing.Size(57, 21)
        Me.SelDarlehen.TabIndex = 27
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.SelObj)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.SelDarlehen)
        Me.Panel2.Controls.Add(Me.inpDaDarlNr)
        Me.Panel2.Controls.Add(Me.inpDaBezeich)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.inpFaellig1)
        Me.Panel2.Controls.Add(Me.inpFaellig2)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.inpDaRestKapital)
        Me.Panel2.Controls.Add(Me.inpDaUrsprungsDarl)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(553, 304)
        Me.Panel2.TabIndex = 28
        '
        'frmDarlehenStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 361)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmDarlehenStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpDaDarlNr As InputFeld.InputField
    Friend WithEvents inpDaBezeich As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpFaellig1 As InputFeld.InputField
    Friend WithEvents inpFaellig2 As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents inpDaUrsprungsDarl As InputFeld.InputField
    Friend WithEvents inpDaRestKapital As InputFeld.InputField
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SelObj As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents SelDarlehen As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As Panel
End Class
