<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBkAbrErgDruck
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
        Me.inpBuchJahr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AbrAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.cmbAuswahlBkArt = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkErgebnisseNichtKomprimieren = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'inpBuchJahr
        '
        Me.inpBuchJahr.AnzDezimalzahlen = 0
        Me.inpBuchJahr.BearbNummer = 0
        Me.inpBuchJahr.Fehlermeldungen = False
        Me.inpBuchJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuchJahr.KeinMinus = True
        Me.inpBuchJahr.KeinTausendPkt = True
        Me.inpBuchJahr.Location = New System.Drawing.Point(91, 197)
        Me.inpBuchJahr.MaxWert = 4.0R
        Me.inpBuchJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBuchJahr.Name = "inpBuchJahr"
        Me.inpBuchJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBuchJahr.oldWert = Nothing
        Me.inpBuchJahr.Size = New System.Drawing.Size(62, 20)
        Me.inpBuchJahr.TabIndex = 54
        Me.inpBuchJahr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 201)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Buchungsjahr:"
        '
        'AbrAuswahl
        '
        Me.AbrAuswahl.AbDatumEnabled = False
        Me.AbrAuswahl.AuftragJN = False
        Me.AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BesitzerEinzel
        Me.AbrAuswahl.AuswahlNachAdrNr = False
        Me.AbrAuswahl.BeBezeichner = "AbrHeBeNr"
        Me.AbrAuswahl.BisDatumEnabled = False
        Me.AbrAuswahl.BnBezeichner = ""
        Me.AbrAuswahl.DatumBezeichnerAb = ""
        Me.AbrAuswahl.DatumBezeichnerBis = ""
        Me.AbrAuswahl.DebitorKontoAuszug = False
        Me.AbrAuswahl.DebsAlsBe = False
        Me.AbrAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ObjekteUndBesitzer
        Me.AbrAuswahl.Fix6StellenErlauben = False
        Me.AbrAuswahl.HesAlsBe = False
        Me.AbrAuswahl.KreditorKontoAuszug = False
        Me.AbrAuswahl.KredsAlsBe = False
        Me.AbrAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.AbrAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.AbrAuswahl.Name = "AbrAuswahl"
        Me.AbrAuswahl.ObjBeMit0erHeBeNr = False
        Me.AbrAuswahl.ObjBezeichner = "AbrObjNr"
        Me.AbrAuswahl.OrderParamter = ""
        Me.AbrAuswahl.PerDatumBuchungsjahr = 0
        Me.AbrAuswahl.SachkontenAlsBe = False
        Me.AbrAuswahl.SachkontenAuswahl = False
        Me.AbrAuswahl.SachkontenDruck = False
        Me.AbrAuswahl.SelectKlausel = ""
        Me.AbrAuswahl.Size = New System.Drawing.Size(561, 126)
        Me.AbrAuswahl.SubBn = False
        Me.AbrAuswahl.TabellenBezeichner = "AbrErgebnisse"
        Me.AbrAuswahl.TabIndex = 52
        Me.AbrAuswahl.ZusatzParameter = ""
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(352, 295)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(116, 37)
        Me.cmdStart.TabIndex = 58
        Me.cmdStart.Text = "Verarbeitung starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 295)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 60
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 311)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(336, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 59
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(482, 295)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(80, 37)
        Me.Designer.TabIndex = 56
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'cmbAuswahlBkArt
        '
        Me.cmbAuswahlBkArt.FormattingEnabled = True
        Me.cmbAuswahlBkArt.Items.AddRange(New Object() {"Bk-Einzelabrechnung", "Bk-Objektabrechnung"})
        Me.cmbAuswahlBkArt.Location = New System.Drawing.Point(250, 197)
        Me.cmbAuswahlBkArt.Name = "cmbAuswahlBkArt"
        Me.cmbAuswahlBkArt.Size = New System.Drawing.Size(218, 21)
        Me.cmbAuswahlBkArt.TabIndex = 61
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 201)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Abrechnungsart:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 167)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(563, 13)
        Me.Label2.TabIndex = 100001
        Me.Label2.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(10, 269)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(571, 13)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  ________________________________________________________________________________"
        '
        'chkErgebnisseNichtKomprimieren
        '
        Me.chkErgebnisseNichtKomprimieren.AutoSize = True
        Me.chkErgebnisseNichtKomprimieren.Location = New System.Drawing.Point(250, 238)
        Me.chkErgebnisseNichtKomprimieren.Name = "chkErgebnisseNichtKomprimieren"
        Me.chkErgebnisseNichtKomprimieren.Size = New System.Drawing.Size(169, 17)
        Me.chkErgebnisseNichtKomprimieren.TabIndex = 100003
        Me.chkErgebnisseNichtKomprimieren.Text = "Ergebnisse nicht komprimieren"
        Me.chkErgebnisseNichtKomprimieren.UseVisualStyleBackColor = True
        '
        'frmBkAbrErgDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 418)
        Me.Controls.Add(Me.chkErgebnisseNichtKomprimieren)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbAuswahlBkArt)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.inpBuchJahr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AbrAuswahl)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBkAbrErgDruck"
        Me.Text = "frmHeAbrErgDruck"
        Me.Controls.SetChildIndex(Me.AbrAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBuchJahr, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.cmbAuswahlBkArt, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.chkErgebnisseNichtKomprimieren, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpBuchJahr As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AbrAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents cmbAuswahlBkArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents chkErgebnisseNichtKomprimieren As CheckBox
End Class
