<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÜberweisListe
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
        Me.inpBankltz = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpVonBankKonr = New InputFeld.InputField()
        Me.inpBisBankKonr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.inpVonDatum = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkDetailzeilen = New System.Windows.Forms.CheckBox()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblBankltzTxt = New System.Windows.Forms.Label()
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
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 26)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Bankleitzahl:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(0 = alle)"
        '
        'inpBankltz
        '
        Me.inpBankltz.AnzDezimalzahlen = 0
        Me.inpBankltz.BearbNummer = 0
        Me.inpBankltz.Fehlermeldungen = False
        Me.inpBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBankltz.KeinMinus = True
        Me.inpBankltz.KeinTausendPkt = True
        Me.inpBankltz.Location = New System.Drawing.Point(101, 21)
        Me.inpBankltz.MaxWert = CType(5, Long)
        Me.inpBankltz.MinWert = CType(0, Long)
        Me.inpBankltz.Name = "inpBankltz"
        Me.inpBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpBankltz.oldWert = Nothing
        Me.inpBankltz.Size = New System.Drawing.Size(58, 20)
        Me.inpBankltz.TabIndex = 8
        Me.inpBankltz.Text = "0"
        Me.inpBankltz.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Bankkonto von:"
        '
        'inpVonBankKonr
        '
        Me.inpVonBankKonr.AnzDezimalzahlen = 0
        Me.inpVonBankKonr.BearbNummer = 0
        Me.inpVonBankKonr.Fehlermeldungen = False
        Me.inpVonBankKonr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVonBankKonr.KeinMinus = True
        Me.inpVonBankKonr.KeinTausendPkt = True
        Me.inpVonBankKonr.Location = New System.Drawing.Point(101, 64)
        Me.inpVonBankKonr.MaxWert = CType(11, Long)
        Me.inpVonBankKonr.MinWert = CType(0, Long)
        Me.inpVonBankKonr.Name = "inpVonBankKonr"
        Me.inpVonBankKonr.NullerDatumMitBuchungsJahr = 0
        Me.inpVonBankKonr.oldWert = Nothing
        Me.inpVonBankKonr.Size = New System.Drawing.Size(87, 20)
        Me.inpVonBankKonr.TabIndex = 10
        Me.inpVonBankKonr.Text = "0"
        Me.inpVonBankKonr.WertVorStellen = False
        '
        'inpBisBankKonr
        '
        Me.inpBisBankKonr.AnzDezimalzahlen = 0
        Me.inpBisBankKonr.BearbNummer = 0
        Me.inpBisBankKonr.Fehlermeldungen = False
        Me.inpBisBankKonr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBisBankKonr.KeinMinus = True
        Me.inpBisBankKonr.KeinTausendPkt = True
        Me.inpBisBankKonr.Location = New System.Drawing.Point(101, 86)
        Me.inpBisBankKonr.MaxWert = CType(11, Long)
        Me.inpBisBankKonr.MinWert = CType(0, Long)
        Me.inpBisBankKonr.Name = "inpBisBankKonr"
        Me.inpBisBankKonr.NullerDatumMitBuchungsJahr = 0
        Me.inpBisBankKonr.oldWert = Nothing
        Me.inpBisBankKonr.Size = New System.Drawing.Size(87, 20)
        Me.inpBisBankKonr.TabIndex = 11
        Me.inpBisBankKonr.Text = "0"
        Me.inpBisBankKonr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(72, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "bis:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(72, 137)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "bis:"
        '
        'inpBisDatum
        '
        Me.inpBisDatum.AnzDezimalzahlen = 0
        Me.inpBisDatum.BearbNummer = 0
        Me.inpBisDatum.Fehlermeldungen = False
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBisDatum.KeinMinus = False
        Me.inpBisDatum.KeinTausendPkt = False
        Me.inpBisDatum.Location = New System.Drawing.Point(101, 134)
        Me.inpBisDatum.MaxWert = CType(10, Long)
        Me.inpBisDatum.MinWert = CType(0, Long)
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBisDatum.oldWert = Nothing
        Me.inpBisDatum.Size = New System.Drawing.Size(69, 20)
        Me.inpBisDatum.TabIndex = 15
        Me.inpBisDatum.Text = "30.12.1899"
        Me.inpBisDatum.WertVorStellen = False
        '
        'inpVonDatum
        '
        Me.inpVonDatum.AnzDezimalzahlen = 0
        Me.inpVonDatum.BearbNummer = 0
        Me.inpVonDatum.Fehlermeldungen = False
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVonDatum.KeinMinus = False
        Me.inpVonDatum.KeinTausendPkt = False
        Me.inpVonDatum.Location = New System.Drawing.Point(101, 112)
        Me.inpVonDatum.MaxWert = CType(10, Long)
        Me.inpVonDatum.MinWert = CType(0, Long)
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVonDatum.oldWert = Nothing
        Me.inpVonDatum.Size = New System.Drawing.Size(69, 20)
        Me.inpVonDatum.TabIndex = 14
        Me.inpVonDatum.Text = "30.12.1899"
        Me.inpVonDatum.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Datum von:"
        '
        'chkDetailzeilen
        '
        Me.chkDetailzeilen.AutoSize = True
        Me.chkDetailzeilen.Checked = True
        Me.chkDetailzeilen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDetailzeilen.Location = New System.Drawing.Point(257, 16)
        Me.chkDetailzeilen.Name = "chkDetailzeilen"
        Me.chkDetailzeilen.Size = New System.Drawing.Size(171, 30)
        Me.chkDetailzeilen.TabIndex = 17
        Me.chkDetailzeilen.Text = "Detailzeile pro Überweisung in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Datenträger-Begleitzettel"
        Me.chkDetailzeilen.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(282, 200)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(146, 32)
        Me.Designer.TabIndex = 25
        Me.Designer.Text = "design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(12, 157)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(292, 13)
        Me.lblProgress.TabIndex = 24
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 173)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(292, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 23
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(310, 157)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(118, 37)
        Me.DruckStarten.TabIndex = 22
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblBankltzTxt
        '
        Me.lblBankltzTxt.AutoSize = True
        Me.lblBankltzTxt.Location = New System.Drawing.Point(98, 41)
        Me.lblBankltzTxt.Name = "lblBankltzTxt"
        Me.lblBankltzTxt.Size = New System.Drawing.Size(23, 13)
        Me.lblBankltzTxt.TabIndex = 26
        Me.lblBankltzTxt.Text = "alle"
        '
        'frmÜberweisListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(652, 441)
        Me.Controls.Add(Me.lblBankltzTxt)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.chkDetailzeilen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpBisDatum)
        Me.Controls.Add(Me.inpVonDatum)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpBisBankKonr)
        Me.Controls.Add(Me.inpVonBankKonr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpBankltz)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmÜberweisListe"
        Me.Text = "frmÜberweisListe"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBankltz, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpVonBankKonr, 0)
        Me.Controls.SetChildIndex(Me.inpBisBankKonr, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpVonDatum, 0)
        Me.Controls.SetChildIndex(Me.inpBisDatum, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.chkDetailzeilen, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.lblBankltzTxt, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBankltz As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpVonBankKonr As InputFeld.InputField
    Friend WithEvents inpBisBankKonr As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkDetailzeilen As System.Windows.Forms.CheckBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblBankltzTxt As System.Windows.Forms.Label
End Class
