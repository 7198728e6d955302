Imports quariRa
Imports InputFeld

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaStamm
    Inherits hvwStandardForm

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
        Me.lblAdresse = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpFaName = New InputFeld.InputField()
        Me.inpFaAnschrift = New InputFeld.InputField()
        Me.inpFaPlz = New InputFeld.InputField()
        Me.inpFaOrt = New InputFeld.InputField()
        Me.SelNummer = New ComboBoxInputFeld.ComboBoxSelect()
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
        Me.Label1.Location = New System.Drawing.Point(12, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Finanzamts-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Nummer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(105, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Finanzamtsadresse"
        '
        'lblAdresse
        '
        Me.lblAdresse.AutoSize = True
        Me.lblAdresse.Location = New System.Drawing.Point(105, 60)
        Me.lblAdresse.Name = "lblAdresse"
        Me.lblAdresse.Size = New System.Drawing.Size(97, 13)
        Me.lblAdresse.TabIndex = 2
        Me.lblAdresse.Text = "Finanzamtsadresse"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Finanzamtsname"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(50, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Anschrift"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(71, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "PLZ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(165, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Ort"
        '
        'inpFaName
        '
        Me.inpFaName.AnzDezimalzahlen = 0
        Me.inpFaName.BearbNummer = 0
        Me.inpFaName.Fehlermeldungen = False
        Me.inpFaName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFaName.KeinMinus = False
        Me.inpFaName.KeinTausendPkt = False
        Me.inpFaName.Location = New System.Drawing.Point(108, 106)
        Me.inpFaName.MaxWert = 255.0R
        Me.inpFaName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaName.Name = "inpFaName"
        Me.inpFaName.oldWert = Nothing
        Me.inpFaName.Size = New System.Drawing.Size(380, 20)
        Me.inpFaName.TabIndex = 7
        Me.inpFaName.WertVorStellen = False
        '
        'inpFaAnschrift
        '
        Me.inpFaAnschrift.AnzDezimalzahlen = 0
        Me.inpFaAnschrift.BearbNummer = 0
        Me.inpFaAnschrift.Fehlermeldungen = False
        Me.inpFaAnschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFaAnschrift.KeinMinus = False
        Me.inpFaAnschrift.KeinTausendPkt = False
        Me.inpFaAnschrift.Location = New System.Drawing.Point(108, 129)
        Me.inpFaAnschrift.MaxWert = 255.0R
        Me.inpFaAnschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaAnschrift.Name = "inpFaAnschrift"
        Me.inpFaAnschrift.oldWert = Nothing
        Me.inpFaAnschrift.Size = New System.Drawing.Size(380, 20)
        Me.inpFaAnschrift.TabIndex = 8
        Me.inpFaAnschrift.WertVorStellen = False
        '
        'inpFaPlz
        '
        Me.inpFaPlz.AnzDezimalzahlen = 0
        Me.inpFaPlz.BearbNummer = 0
        Me.inpFaPlz.Fehlermeldungen = False
        Me.inpFaPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpFaPlz.KeinMinus = True
        Me.inpFaPlz.KeinTausendPkt = True
        Me.inpFaPlz.Location = New System.Drawing.Point(108, 154)
        Me.inpFaPlz.MaxWert = 4.0R
        Me.inpFaPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaPlz.Name = "inpFaPlz"
        Me.inpFaPlz.oldWert = Nothing
        Me.inpFaPlz.Size = New System.Drawing.Size(51, 20)
        Me.inpFaPlz.TabIndex = 9
        Me.inpFaPlz.WertVorStellen = False
        '
        'inpFaOrt
        '
        Me.inpFaOrt.AnzDezimalzahlen = 0
        Me.inpFaOrt.BearbNummer = 0
        Me.inpFaOrt.Fehlermeldungen = False
        Me.inpFaOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFaOrt.KeinMinus = False
        Me.inpFaOrt.KeinTausendPkt = False
        Me.inpFaOrt.Location = New System.Drawing.Point(192, 154)
        Me.inpFaOrt.MaxWert = 255.0R
        Me.inpFaOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFaOrt.Name = "inpFaOrt"
        Me.inpFaOrt.oldWert = Nothing
        Me.inpFaOrt.Size = New System.Drawing.Size(296, 20)
        Me.inpFaOrt.TabIndex = 10
        Me.inpFaOrt.WertVorStellen = False
        '
        'SelNummer
        '
        Me.SelNummer.FormattingEnabled = True
        Me.SelNummer.Location = New System.Drawing.Point(15, 79)
        Me.SelNummer.Name = "SelNummer"
        Me.SelNummer.Size = New System.Drawing.Size(73, 21)
        Me.SelNummer.TabIndex = 47
        '
        'frmFaStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 260)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelNummer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblAdresse)
        Me.Controls.Add(Me.inpFaOrt)
        Me.Controls.Add(Me.inpFaPlz)
        Me.Controls.Add(Me.inpFaAnschrift)
        Me.Controls.Add(Me.inpFaName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Name = "frmFaStamm"
        Me.Text = "frmFaStamm"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.inpFaName, 0)
        Me.Controls.SetChildIndex(Me.inpFaAnschrift, 0)
        Me.Controls.SetChildIndex(Me.inpFaPlz, 0)
        Me.Controls.SetChildIndex(Me.inpFaOrt, 0)
        Me.Controls.SetChildIndex(Me.lblAdresse, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.SelNummer, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAdresse As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpFaName As InputFeld.InputField
    Friend WithEvents inpFaAnschrift As InputFeld.InputField
    Friend WithEvents inpFaPlz As InputFeld.InputField
    Friend WithEvents inpFaOrt As InputFeld.InputField
    Friend WithEvents SelNummer As ComboBoxInputFeld.ComboBoxSelect
End Class
