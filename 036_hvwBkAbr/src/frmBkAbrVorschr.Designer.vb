<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBkAbrVorschr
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
        Me.inpBkDurchfJahr = New InputFeld.InputField()
        Me.chckBKBlock = New System.Windows.Forms.CheckBox()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.ProgBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAnzVerarbPo = New System.Windows.Forms.Label()
        Me.chkMonstat = New System.Windows.Forms.CheckBox()
        Me.inpMonstat = New InputFeld.InputField()
        Me.chkNegativInstInVOueb = New System.Windows.Forms.CheckBox()
        Me.Designer = New System.Windows.Forms.Button()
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
        Me.Label1.Location = New System.Drawing.Point(20, 269)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Aus Bk-Durchführungsjahr:"
        '
        'inpBkDurchfJahr
        '
        Me.inpBkDurchfJahr.AnzDezimalzahlen = 0
        Me.inpBkDurchfJahr.BearbNummer = 0
        Me.inpBkDurchfJahr.Fehlermeldungen = False
        Me.inpBkDurchfJahr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkDurchfJahr.KeinMinus = True
        Me.inpBkDurchfJahr.KeinTausendPkt = True
        Me.inpBkDurchfJahr.Location = New System.Drawing.Point(160, 266)
        Me.inpBkDurchfJahr.MaxWert = 4.0R
        Me.inpBkDurchfJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBkDurchfJahr.Name = "inpBkDurchfJahr"
        Me.inpBkDurchfJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBkDurchfJahr.oldWert = Nothing
        Me.inpBkDurchfJahr.Size = New System.Drawing.Size(51, 20)
        Me.inpBkDurchfJahr.TabIndex = 8
        Me.inpBkDurchfJahr.WertVorStellen = False
        '
        'chckBKBlock
        '
        Me.chckBKBlock.AutoSize = True
        Me.chckBKBlock.Location = New System.Drawing.Point(22, 303)
        Me.chckBKBlock.Name = "chckBKBlock"
        Me.chckBKBlock.Size = New System.Drawing.Size(107, 17)
        Me.chckBKBlock.TabIndex = 11
        Me.chckBKBlock.Text = "pro Blockposition"
        Me.chckBKBlock.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(428, 357)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(113, 40)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Verarbeitung starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(22, 379)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(341, 18)
        Me.ProgBar.Step = 1
        Me.ProgBar.TabIndex = 13
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(20, 363)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(105, 13)
        Me.lblProgress.TabIndex = 13
        Me.lblProgress.Text = "Warte auf Eingabe..."
        '
        'Auswahl
        '
        Me.Auswahl.AbDatumEnabled = False
        Me.Auswahl.AuftragJN = False
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ObjBeNrn
        Me.Auswahl.AuswahlNachAdrNr = False
        Me.Auswahl.BeBezeichner = "E.AbrHeBeNr"
        Me.Auswahl.BisDatumEnabled = False
        Me.Auswahl.BnBezeichner = ""
        Me.Auswahl.DatumBezeichnerAb = ""
        Me.Auswahl.DatumBezeichnerBis = ""
        Me.Auswahl.DebitorKontoAuszug = False
        Me.Auswahl.DebsAlsBe = False
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Standard
        Me.Auswahl.HesAlsBe = False
        Me.Auswahl.KreditorKontoAuszug = False
        Me.Auswahl.KredsAlsBe = False
        Me.Auswahl.Location = New System.Drawing.Point(22, 35)
        Me.Auswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.ObjBeMit0erHeBeNr = False
        Me.Auswahl.ObjBezeichner = "E.AbrObjNr"
        Me.Auswahl.OrderParamter = ""
        Me.Auswahl.PerDatumBuchungsjahr = 0
        Me.Auswahl.SachkontenAlsBe = False
        Me.Auswahl.SachkontenAuswahl = False
        Me.Auswahl.SachkontenDruck = False
        Me.Auswahl.SelectKlausel = ""
        Me.Auswahl.Size = New System.Drawing.Size(521, 126)
        Me.Auswahl.SubBn = False
        Me.Auswahl.TabellenBezeichner = "in Selektklausel angegeben"
        Me.Auswahl.TabIndex = 6
        Me.Auswahl.ZusatzParameter = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(20, 169)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(274, 52)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Mit dieser Auswahl werden die Abrechnungsergebnisse " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aus vorangegangenen Betriebskosten-Abrechnung" &
    "en in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "die Vorschreibung des aktuellen Vorschreibungsmonats " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "übernommen."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(20, 237)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(521, 13)
        Me.Label3.TabIndex = 100001
        Me.Label3.Text = "Druckoptionen  _________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(20, 336)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(523, 13)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  ________________________________________________________________________"
        '
        'lblAnzVerarbPo
        '
        Me.lblAnzVerarbPo.AutoSize = True
        Me.lblAnzVerarbPo.Location = New System.Drawing.Point(20, 400)
        Me.lblAnzVerarbPo.Name = "lblAnzVerarbPo"
        Me.lblAnzVerarbPo.Size = New System.Drawing.Size(0, 13)
        Me.lblAnzVerarbPo.TabIndex = 100003
        '
        'chkMonstat
        '
        Me.chkMonstat.AutoSize = True
        Me.chkMonstat.Location = New System.Drawing.Point(261, 269)
        Me.chkMonstat.Name = "chkMonstat"
        Me.chkMonstat.Size = New System.Drawing.Size(136, 17)
        Me.chkMonstat.TabIndex = 9
        Me.chkMonstat.Text = "übernehmen für Monat:"
        Me.chkMonstat.UseVisualStyleBackColor = True
        '
        'inpMonstat
        '
        Me.inpMonstat.AnzDezimalzahlen = 0
        Me.inpMonstat.BearbNummer = 0
        Me.inpMonstat.Enabled = False
        Me.inpMonstat.Fehlermeldungen = False
        Me.inpMonstat.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonstat.KeinMinus = False
        Me.inpMonstat.KeinTausendPkt = False
        Me.inpMonstat.Location = New System.Drawing.Point(394, 266)
        Me.inpMonstat.MaxWert = 7.0R
        Me.inpMonstat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonstat.Name = "inpMonstat"
        Me.inpMonstat.NullerDatumMitBuchungsJahr = 0
        Me.inpMonstat.oldWert = Nothing
        Me.inpMonstat.Size = New System.Drawing.Size(100, 20)
        Me.inpMonstat.TabIndex = 10
        Me.inpMonstat.WertVorStellen = False
        '
        'chkNegativInstInVOueb
        '
        Me.chkNegativInstInVOueb.AutoSize = True
        Me.chkNegativInstInVOueb.Location = New System.Drawing.Point(261, 303)
        Me.chkNegativInstInVOueb.Name = "chkNegativInstInVOueb"
        Me.chkNegativInstInVOueb.Size = New System.Drawing.Size(231, 17)
        Me.chkNegativInstInVOueb.TabIndex = 100004
        Me.chkNegativInstInVOueb.Text = "negative Instandhaltung in VO übernehmen"
        Me.chkNegativInstInVOueb.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(369, 357)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(53, 40)
        Me.Designer.TabIndex = 100005
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'frmBkAbrVorschr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(579, 438)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.chkNegativInstInVOueb)
        Me.Controls.Add(Me.inpMonstat)
        Me.Controls.Add(Me.chkMonstat)
        Me.Controls.Add(Me.lblAnzVerarbPo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Auswahl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.ProgBar)
        Me.Controls.Add(Me.chckBKBlock)
        Me.Controls.Add(Me.inpBkDurchfJahr)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label2)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBkAbrVorschr"
        Me.Text = "frmBkAbrVorschr"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.inpBkDurchfJahr, 0)
        Me.Controls.SetChildIndex(Me.chckBKBlock, 0)
        Me.Controls.SetChildIndex(Me.ProgBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Auswahl, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblAnzVerarbPo, 0)
        Me.Controls.SetChildIndex(Me.chkMonstat, 0)
        Me.Controls.SetChildIndex(Me.inpMonstat, 0)
        Me.Controls.SetChildIndex(Me.chkNegativInstInVOueb, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBkDurchfJahr As InputFeld.InputField
    Friend WithEvents chckBKBlock As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblAnzVerarbPo As System.Windows.Forms.Label
    Friend WithEvents chkMonstat As System.Windows.Forms.CheckBox
    Friend WithEvents inpMonstat As InputFeld.InputField
    Friend WithEvents chkNegativInstInVOueb As System.Windows.Forms.CheckBox
    Friend WithEvents Designer As System.Windows.Forms.Button
End Class
