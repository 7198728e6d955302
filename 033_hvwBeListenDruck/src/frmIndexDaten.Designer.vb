<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexDaten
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
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.grpDruckoptionen = New System.Windows.Forms.GroupBox()
        Me.chkKeineDefinition = New System.Windows.Forms.CheckBox()
        Me.chkLetzteWsDatum = New System.Windows.Forms.CheckBox()
        Me.grpWsVarianten = New System.Windows.Forms.GroupBox()
        Me.chkAlleWS = New System.Windows.Forms.CheckBox()
        Me.chkAngMZ = New System.Windows.Forms.CheckBox()
        Me.chckHr = New System.Windows.Forms.CheckBox()
        Me.chkKatMzAngehoben = New System.Windows.Forms.CheckBox()
        Me.chkRichtwert = New System.Windows.Forms.CheckBox()
        Me.chkKat150 = New System.Windows.Forms.CheckBox()
        Me.chkAlteWS = New System.Windows.Forms.CheckBox()
        Me.chkKat23 = New System.Windows.Forms.CheckBox()
        Me.chkTolPunkte = New System.Windows.Forms.CheckBox()
        Me.chkKatMzNichtAngehoben = New System.Windows.Forms.CheckBox()
        Me.inpLetzteWsDatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblExportPdfProgress = New System.Windows.Forms.Label()
        Me.grpDruckoptionen.SuspendLayout()
        Me.grpWsVarianten.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(16, 494)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 34
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(16, 518)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(335, 22)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 33
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BestImBuJahr
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Bereich
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 27)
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
        Me.BeAuswahl.Size = New System.Drawing.Size(569, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 29
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(486, 505)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(102, 38)
        Me.Designer.TabIndex = 32
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(359, 505)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 38)
        Me.DruckStarten.TabIndex = 31
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 470)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(589, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckaktivitäten  ___________________________________________________________________" & _
            "________________________"
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(340, 106)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(105, 17)
        Me.chkSubBns.TabIndex = 100002
        Me.chkSubBns.Text = "SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'grpDruckoptionen
        '
        Me.grpDruckoptionen.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpDruckoptionen.Controls.Add(Me.chkKeineDefinition)
        Me.grpDruckoptionen.Controls.Add(Me.chkLetzteWsDatum)
        Me.grpDruckoptionen.Controls.Add(Me.grpWsVarianten)
        Me.grpDruckoptionen.Controls.Add(Me.chkSubBns)
        Me.grpDruckoptionen.Controls.Add(Me.inpLetzteWsDatum)
        Me.grpDruckoptionen.Location = New System.Drawing.Point(14, 202)
        Me.grpDruckoptionen.Name = "grpDruckoptionen"
        Me.grpDruckoptionen.Size = New System.Drawing.Size(572, 260)
        Me.grpDruckoptionen.TabIndex = 100003
        Me.grpDruckoptionen.TabStop = False
        '
        'chkKeineDefinition
        '
        Me.chkKeineDefinition.AutoSize = True
        Me.chkKeineDefinition.Location = New System.Drawing.Point(340, 68)
        Me.chkKeineDefinition.Name = "chkKeineDefinition"
        Me.chkKeineDefinition.Size = New System.Drawing.Size(137, 17)
        Me.chkKeineDefinition.TabIndex = 17
        Me.chkKeineDefinition.Text = "nur BEs ohne Definition"
        Me.chkKeineDefinition.UseVisualStyleBackColor = True
        '
        'chkLetzteWsDatum
        '
        Me.chkLetzteWsDatum.AutoSize = True
        Me.chkLetzteWsDatum.Location = New System.Drawing.Point(340, 30)
        Me.chkLetzteWsDatum.Name = "chkLetzteWsDatum"
        Me.chkLetzteWsDatum.Size = New System.Drawing.Size(139, 17)
        Me.chkLetzteWsDatum.TabIndex = 100003
        Me.chkLetzteWsDatum.Text = "letzte WS bis (mm.yyyy):"
        Me.chkLetzteWsDatum.UseVisualStyleBackColor = True
        '
        'grpWsVarianten
        '
        Me.grpWsVarianten.Controls.Add(Me.chkAlleWS)
        Me.grpWsVarianten.Controls.Add(Me.chkAngMZ)
        Me.grpWsVarianten.Controls.Add(Me.chckHr)
        Me.grpWsVarianten.Controls.Add(Me.chkKatMzAngehoben)
        Me.grpWsVarianten.Controls.Add(Me.chkRichtwert)
        Me.grpWsVarianten.Controls.Add(Me.chkKat150)
        Me.grpWsVarianten.Controls.Add(Me.chkAlteWS)
        Me.grpWsVarianten.Controls.Add(Me.chkKat23)
        Me.grpWsVarianten.Controls.Add(Me.chkTolPunkte)
        Me.grpWsVarianten.Controls.Add(Me.chkKatMzNichtAngehoben)
        Me.grpWsVarianten.Location = New System.Drawing.Point(6, 11)
        Me.grpWsVarianten.Name = "grpWsVarianten"
        Me.grpWsVarianten.Size = New System.Drawing.Size(304, 232)
        Me.grpWsVarianten.TabIndex = 17
        Me.grpWsVarianten.TabStop = False
        Me.grpWsVarianten.Text = "Wertsicherungsvarianten"
        '
        'chkAlleWS
        '
        Me.chkAlleWS.AutoSize = True
        Me.chkAlleWS.Checked = True
        Me.chkAlleWS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAlleWS.Location = New System.Drawing.Point(6, 19)
        Me.chkAlleWS.Name = "chkAlleWS"
        Me.chkAlleWS.Size = New System.Drawing.Size(172, 17)
        Me.chkAlleWS.TabIndex = 7
        Me.chkAlleWS.Text = "alle Wertsicherungerungstypen"
        Me.chkAlleWS.UseVisualStyleBackColor = True
        '
        'chkAngMZ
        '
        Me.chkAngMZ.AutoSize = True
        Me.chkAngMZ.Location = New System.Drawing.Point(6, 57)
        Me.chkAngMZ.Name = "chkAngMZ"
        Me.chkAngMZ.Size = New System.Drawing.Size(102, 17)
        Me.chkAngMZ.TabIndex = 8
        Me.chkAngMZ.Text = "angem. Mietzins"
        Me.chkAngMZ.UseVisualStyleBackColor = True
        '
        'chckHr
        '
        Me.chckHr.AutoSize = True
        Me.chckHr.Location = New System.Drawing.Point(6, 207)
        Me.chckHr.Name = "chckHr"
        Me.chckHr.Size = New System.Drawing.Size(91, 17)
        Me.chckHr.TabIndex = 16
        Me.chckHr.Text = "Dienstnehmer"
        Me.chckHr.UseVisualStyleBackColor = True
        Me.chckHr.Visible = False
        '
        'chkKatMzAngehoben
        '
        Me.chkKatMzAngehoben.AutoSize = True
        Me.chkKatMzAngehoben.Location = New System.Drawing.Point(6, 76)
        Me.chkKatMzAngehoben.Name = "chkKatMzAngehoben"
        Me.chkKatMzAngehoben.Size = New System.Drawing.Size(140, 17)
        Me.chkKatMzAngehoben.TabIndex = 9
        Me.chkKatMzAngehoben.Text = "Kat-Mietzins angehoben"
        Me.chkKatMzAngehoben.UseVisualStyleBackColor = True
        '
        'chkRichtwert
        '
        Me.chkRichtwert.AutoSize = True
        Me.chkRichtwert.Location = New System.Drawing.Point(6, 150)
        Me.chkRichtwert.Name = "chkRichtwert"
        Me.chkRichtwert.Size = New System.Drawing.Size(110, 17)
        Me.chkRichtwert.TabIndex = 13
        Me.chkRichtwert.Text = "nach Richtwerten"
        Me.chkRichtwert.UseVisualStyleBackColor = True
        '
        'chkKat150
        '
        Me.chkKat150.AutoSize = True
        Me.chkKat150.Location = New System.Drawing.Point(6, 95)
        Me.chkKat150.Name = "chkKat150"
        Me.chkKat150.Size = New System.Drawing.Size(109, 17)
        Me.chkKat150.TabIndex = 10
        Me.chkKat150.Text = "150%Kat-Mietzins"
        Me.chkKat150.UseVisualStyleBackColor = True
        '
        'chkAlteWS
        '
        Me.chkAlteWS.AutoSize = True
        Me.chkAlteWS.Location = New System.Drawing.Point(6, 188)
        Me.chkAlteWS.Name = "chkAlteWS"
        Me.chkAlteWS.Size = New System.Drawing.Size(177, 17)
        Me.chkAlteWS.TabIndex = 15
        Me.chkAlteWS.Text = """alte"" Ws mit Nachverrechnung"
        Me.chkAlteWS.UseVisualStyleBackColor = True
        '
        'chkKat23
        '
        Me.chkKat23.AutoSize = True
        Me.chkKat23.Location = New System.Drawing.Point(6, 113)
        Me.chkKat23.Name = "chkKat23"
        Me.chkKat23.Size = New System.Drawing.Size(103, 17)
        Me.chkKat23.TabIndex = 11
        Me.chkKat23.Text = "2/3-Kat-Mietzins"
        Me.chkKat23.UseVisualStyleBackColor = True
        '
        'chkTolPunkte
        '
        Me.chkTolPunkte.AutoSize = True
        Me.chkTolPunkte.Location = New System.Drawing.Point(6, 169)
        Me.chkTolPunkte.Name = "chkTolPunkte"
        Me.chkTolPunkte.Size = New System.Drawing.Size(111, 17)
        Me.chkTolPunkte.TabIndex = 14
        Me.chkTolPunkte.Text = "nach Tol-Punkten"
        Me.chkTolPunkte.UseVisualStyleBackColor = True
        '
        'chkKatMzNichtAngehoben
        '
        Me.chkKatMzNichtAngehoben.AutoSize = True
        Me.chkKatMzNichtAngehoben.Location = New System.Drawing.Point(6, 132)
        Me.chkKatMzNichtAngehoben.Name = "chkKatMzNichtAngehoben"
        Me.chkKatMzNichtAngehoben.Size = New System.Drawing.Size(166, 17)
        Me.chkKatMzNichtAngehoben.TabIndex = 12
        Me.chkKatMzNichtAngehoben.Text = "Kat-Mietzins nicht angehoben"
        Me.chkKatMzNichtAngehoben.UseVisualStyleBackColor = True
        '
        'inpLetzteWsDatum
        '
        Me.inpLetzteWsDatum.AnzDezimalzahlen = 0
        Me.inpLetzteWsDatum.BearbNummer = 0
        Me.inpLetzteWsDatum.Enabled = False
        Me.inpLetzteWsDatum.Fehlermeldungen = False
        Me.inpLetzteWsDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpLetzteWsDatum.KeinMinus = False
        Me.inpLetzteWsDatum.KeinTausendPkt = False
        Me.inpLetzteWsDatum.Location = New System.Drawing.Point(485, 28)
        Me.inpLetzteWsDatum.MaxWert = 10.0R
        Me.inpLetzteWsDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpLetzteWsDatum.Name = "inpLetzteWsDatum"
        Me.inpLetzteWsDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpLetzteWsDatum.oldWert = Nothing
        Me.inpLetzteWsDatum.Size = New System.Drawing.Size(60, 20)
        Me.inpLetzteWsDatum.TabIndex = 2
        Me.inpLetzteWsDatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 169)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(587, 13)
        Me.Label2.TabIndex = 100004
        Me.Label2.Text = "Druckoptionen  __________________________________________________________________" & _
            "__________________________"
        '
        'lblExportPdfProgress
        '
        Me.lblExportPdfProgress.AutoSize = True
        Me.lblExportPdfProgress.Location = New System.Drawing.Point(16, 552)
        Me.lblExportPdfProgress.Name = "lblExportPdfProgress"
        Me.lblExportPdfProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblExportPdfProgress.TabIndex = 100005
        Me.lblExportPdfProgress.Text = "Warte auf Auswahl..."
        '
        'frmIndexDaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 595)
        Me.Controls.Add(Me.lblExportPdfProgress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpDruckoptionen)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmIndexDaten"
        Me.Text = "frmIndexDaten"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.grpDruckoptionen, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblExportPdfProgress, 0)
        Me.grpDruckoptionen.ResumeLayout(False)
        Me.grpDruckoptionen.PerformLayout()
        Me.grpWsVarianten.ResumeLayout(False)
        Me.grpWsVarianten.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents grpDruckoptionen As System.Windows.Forms.GroupBox
    Friend WithEvents chckHr As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlteWS As System.Windows.Forms.CheckBox
    Friend WithEvents chkTolPunkte As System.Windows.Forms.CheckBox
    Friend WithEvents chkRichtwert As System.Windows.Forms.CheckBox
    Friend WithEvents chkKatMzNichtAngehoben As System.Windows.Forms.CheckBox
    Friend WithEvents chkKat23 As System.Windows.Forms.CheckBox
    Friend WithEvents chkKat150 As System.Windows.Forms.CheckBox
    Friend WithEvents chkKatMzAngehoben As System.Windows.Forms.CheckBox
    Friend WithEvents chkAngMZ As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlleWS As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpLetzteWsDatum As InputFeld.InputField
    Friend WithEvents grpWsVarianten As System.Windows.Forms.GroupBox
    Friend WithEvents chkLetzteWsDatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineDefinition As System.Windows.Forms.CheckBox
    Friend WithEvents lblExportPdfProgress As System.Windows.Forms.Label
End Class
