<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNamensliste
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.inpDatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkTelNr = New System.Windows.Forms.CheckBox()
        Me.chkNutzfl = New System.Windows.Forms.CheckBox()
        Me.chkAlphabet = New System.Windows.Forms.CheckBox()
        Me.chkSeperateInfo = New System.Windows.Forms.CheckBox()
        Me.chkAnmerkungen = New System.Windows.Forms.CheckBox()
        Me.chkAnrede = New System.Windows.Forms.CheckBox()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpListenText = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkMailAdr = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkMailAdr)
        Me.GroupBox1.Controls.Add(Me.chkSubBns)
        Me.GroupBox1.Controls.Add(Me.inpDatum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkTelNr)
        Me.GroupBox1.Controls.Add(Me.chkNutzfl)
        Me.GroupBox1.Controls.Add(Me.chkAlphabet)
        Me.GroupBox1.Controls.Add(Me.chkSeperateInfo)
        Me.GroupBox1.Controls.Add(Me.chkAnmerkungen)
        Me.GroupBox1.Controls.Add(Me.chkAnrede)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(281, 233)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(9, 208)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(123, 17)
        Me.chkSubBns.TabIndex = 10
        Me.chkSubBns.Text = "nur SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'inpDatum
        '
        Me.inpDatum.AnzDezimalzahlen = 0
        Me.inpDatum.BearbNummer = 0
        Me.inpDatum.Fehlermeldungen = False
        Me.inpDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatum.KeinMinus = False
        Me.inpDatum.KeinTausendPkt = False
        Me.inpDatum.Location = New System.Drawing.Point(89, 18)
        Me.inpDatum.MaxWert = 10.0R
        Me.inpDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpDatum.oldWert = Nothing
        Me.inpDatum.Size = New System.Drawing.Size(73, 20)
        Me.inpDatum.TabIndex = 9
        Me.inpDatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Datum in Liste:"
        '
        'chkTelNr
        '
        Me.chkTelNr.AutoSize = True
        Me.chkTelNr.Location = New System.Drawing.Point(9, 163)
        Me.chkTelNr.Name = "chkTelNr"
        Me.chkTelNr.Size = New System.Drawing.Size(153, 17)
        Me.chkTelNr.TabIndex = 7
        Me.chkTelNr.Text = "Telefonnummer andrucken"
        Me.chkTelNr.UseVisualStyleBackColor = True
        '
        'chkNutzfl
        '
        Me.chkNutzfl.AutoSize = True
        Me.chkNutzfl.Location = New System.Drawing.Point(9, 141)
        Me.chkNutzfl.Name = "chkNutzfl"
        Me.chkNutzfl.Size = New System.Drawing.Size(131, 17)
        Me.chkNutzfl.TabIndex = 6
        Me.chkNutzfl.Text = "Nutzfläche andrucken"
        Me.chkNutzfl.UseVisualStyleBackColor = True
        '
        'chkAlphabet
        '
        Me.chkAlphabet.AutoSize = True
        Me.chkAlphabet.Location = New System.Drawing.Point(9, 118)
        Me.chkAlphabet.Name = "chkAlphabet"
        Me.chkAlphabet.Size = New System.Drawing.Size(130, 17)
        Me.chkAlphabet.TabIndex = 5
        Me.chkAlphabet.Text = "Alphabetisch sortieren"
        Me.chkAlphabet.UseVisualStyleBackColor = True
        '
        'chkSeperateInfo
        '
        Me.chkSeperateInfo.AutoSize = True
        Me.chkSeperateInfo.Location = New System.Drawing.Point(9, 95)
        Me.chkSeperateInfo.Name = "chkSeperateInfo"
        Me.chkSeperateInfo.Size = New System.Drawing.Size(225, 17)
        Me.chkSeperateInfo.TabIndex = 4
        Me.chkSeperateInfo.Text = "Block/Stiege/Stock/Tür seperat anführen"
        Me.chkSeperateInfo.UseVisualStyleBackColor = True
        '
        'chkAnmerkungen
        '
        Me.chkAnmerkungen.AutoSize = True
        Me.chkAnmerkungen.Location = New System.Drawing.Point(9, 71)
        Me.chkAnmerkungen.Name = "chkAnmerkungen"
        Me.chkAnmerkungen.Size = New System.Drawing.Size(264, 17)
        Me.chkAnmerkungen.TabIndex = 3
        Me.chkAnmerkungen.Text = "Feld ""Anmerkungen"" aus Be-Stamm nicht drucken"
        Me.chkAnmerkungen.UseVisualStyleBackColor = True
        '
        'chkAnrede
        '
        Me.chkAnrede.AutoSize = True
        Me.chkAnrede.Location = New System.Drawing.Point(9, 48)
        Me.chkAnrede.Name = "chkAnrede"
        Me.chkAnrede.Size = New System.Drawing.Size(145, 17)
        Me.chkAnrede.TabIndex = 2
        Me.chkAnrede.Text = "Keine Anrede vor Namen"
        Me.chkAnrede.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(434, 518)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 37)
        Me.DruckStarten.TabIndex = 10
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(563, 518)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(123, 37)
        Me.Designer.TabIndex = 11
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 519)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 23
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 534)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(406, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 22
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bestandseinheiten
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.AuswahlListe
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 66)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(561, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.BeAuswahl.TabIndex = 8
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(337, 236)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Vorlauftext auf Liste:"
        '
        'inpListenText
        '
        Me.inpListenText.AnzDezimalzahlen = 0
        Me.inpListenText.BearbNummer = 0
        Me.inpListenText.Fehlermeldungen = False
        Me.inpListenText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpListenText.KeinMinus = False
        Me.inpListenText.KeinTausendPkt = False
        Me.inpListenText.Location = New System.Drawing.Point(339, 254)
        Me.inpListenText.MaxWert = 32767.0R
        Me.inpListenText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpListenText.Multiline = True
        Me.inpListenText.Name = "inpListenText"
        Me.inpListenText.NullerDatumMitBuchungsJahr = 0
        Me.inpListenText.oldWert = Nothing
        Me.inpListenText.Size = New System.Drawing.Size(346, 215)
        Me.inpListenText.TabIndex = 100002
        Me.inpListenText.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(10, 210)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(679, 13)
        Me.Label3.TabIndex = 100003
        Me.Label3.Text = "Druckaktivitäten  __________________________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(10, 493)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(685, 13)
        Me.Label4.TabIndex = 100004
        Me.Label4.Text = "Druckaktivitäten  ___________________________________________________________________________________________________"
        '
        'chkMailAdr
        '
        Me.chkMailAdr.AutoSize = True
        Me.chkMailAdr.Enabled = False
        Me.chkMailAdr.Location = New System.Drawing.Point(9, 186)
        Me.chkMailAdr.Name = "chkMailAdr"
        Me.chkMailAdr.Size = New System.Drawing.Size(136, 17)
        Me.chkMailAdr.TabIndex = 11
        Me.chkMailAdr.Text = "Mailadresse andrucken"
        Me.chkMailAdr.UseVisualStyleBackColor = True
        '
        'frmNamensliste
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(868, 651)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpListenText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmNamensliste"
        Me.Text = "frmNamensliste1"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpListenText, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNutzfl As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlphabet As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeperateInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnmerkungen As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnrede As System.Windows.Forms.CheckBox
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents chkTelNr As System.Windows.Forms.CheckBox
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As Windows.Forms.Label
    Friend WithEvents progBar As Windows.Forms.ProgressBar
    Friend WithEvents inpDatum As InputFeld.InputField
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents inpListenText As InputFeld.InputField
    Friend WithEvents chkSubBns As Windows.Forms.CheckBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents chkMailAdr As Windows.Forms.CheckBox
End Class
