<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKautionsdatenListe
    Inherits quariRa.hvwStandardForm

    'Form überschreibt Dispose zum Bereinigen der Komponentenliste.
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
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.chkNurLetzteBn = New System.Windows.Forms.CheckBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.inpDatumBis = New InputFeld.InputField()
        Me.chkBisDatum = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'objAuswahl
        '
        Me.objAuswahl.AbDatumEnabled = False
        Me.objAuswahl.AuftragJN = False
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlBeJn
        Me.objAuswahl.AuswahlNachAdrNr = False
        Me.objAuswahl.BeBezeichner = "BnBeNr"
        Me.objAuswahl.BisDatumEnabled = False
        Me.objAuswahl.BnBezeichner = ""
        Me.objAuswahl.DatumBezeichnerAb = ""
        Me.objAuswahl.DatumBezeichnerBis = ""
        Me.objAuswahl.DebitorKontoAuszug = False
        Me.objAuswahl.DebsAlsBe = False
        Me.objAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.HEBeBn
        Me.objAuswahl.Fix6StellenErlauben = False
        Me.objAuswahl.HesAlsBe = False
        Me.objAuswahl.KreditorKontoAuszug = False
        Me.objAuswahl.KredsAlsBe = False
        Me.objAuswahl.Location = New System.Drawing.Point(7, 27)
        Me.objAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBeMit0erHeBeNr = False
        Me.objAuswahl.ObjBezeichner = "BnObjNr"
        Me.objAuswahl.OrderParamter = ""
        Me.objAuswahl.PerDatumBuchungsjahr = 0
        Me.objAuswahl.SachkontenAlsBe = False
        Me.objAuswahl.SachkontenAuswahl = False
        Me.objAuswahl.SachkontenDruck = False
        Me.objAuswahl.SelectKlausel = ""
        Me.objAuswahl.Size = New System.Drawing.Size(687, 126)
        Me.objAuswahl.SubBn = False
        Me.objAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.objAuswahl.TabIndex = 26
        Me.objAuswahl.ZusatzParameter = ""
        '
        'chkNurLetzteBn
        '
        Me.chkNurLetzteBn.AutoSize = True
        Me.chkNurLetzteBn.Location = New System.Drawing.Point(10, 190)
        Me.chkNurLetzteBn.Name = "chkNurLetzteBn"
        Me.chkNurLetzteBn.Size = New System.Drawing.Size(190, 17)
        Me.chkNurLetzteBn.TabIndex = 33
        Me.chkNurLetzteBn.Text = "Nur letzte Bestandnehmer drucken"
        Me.chkNurLetzteBn.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(8, 241)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 32
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 258)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(339, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 31
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(355, 248)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(111, 32)
        Me.DruckStarten.TabIndex = 29
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(472, 248)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(115, 32)
        Me.Designer.TabIndex = 28
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(4, 218)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(583, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckaktivitäten  __________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(9, 157)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(575, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckoptionen  __________________________________________________________________________________"
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(208, 190)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(105, 17)
        Me.chkSubBns.TabIndex = 100003
        Me.chkSubBns.Text = "SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'inpDatumBis
        '
        Me.inpDatumBis.AnzDezimalzahlen = 0
        Me.inpDatumBis.BearbNummer = 0
        Me.inpDatumBis.Enabled = False
        Me.inpDatumBis.Fehlermeldungen = False
        Me.inpDatumBis.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpDatumBis.KeinMinus = False
        Me.inpDatumBis.KeinTausendPkt = False
        Me.inpDatumBis.Location = New System.Drawing.Point(510, 188)
        Me.inpDatumBis.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpDatumBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumBis.Name = "inpDatumBis"
        Me.inpDatumBis.NullerDatumMitBuchungsJahr = 0
        Me.inpDatumBis.oldWert = Nothing
        Me.inpDatumBis.Size = New System.Drawing.Size(61, 20)
        Me.inpDatumBis.TabIndex = 100007
        Me.inpDatumBis.WertVorStellen = False
        '
        'chkBisDatum
        '
        Me.chkBisDatum.AutoSize = True
        Me.chkBisDatum.Location = New System.Drawing.Point(321, 190)
        Me.chkBisDatum.Name = "chkBisDatum"
        Me.chkBisDatum.Size = New System.Drawing.Size(187, 17)
        Me.chkBisDatum.TabIndex = 100008
        Me.chkBisDatum.Text = "Kautionen bis inklusive: (MM.JJJJ)"
        Me.chkBisDatum.UseVisualStyleBackColor = True
        '
        'frmKautionsdatenListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 354)
        Me.Controls.Add(Me.chkBisDatum)
        Me.Controls.Add(Me.inpDatumBis)
        Me.Controls.Add(Me.chkSubBns)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkNurLetzteBn)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.objAuswahl)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmKautionsdatenListe"
        Me.Text = "frmKautionsdatenListe"
        Me.Controls.SetChildIndex(Me.objAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.chkNurLetzteBn, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.chkSubBns, 0)
        Me.Controls.SetChildIndex(Me.inpDatumBis, 0)
        Me.Controls.SetChildIndex(Me.chkBisDatum, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents chkNurLetzteBn As System.Windows.Forms.CheckBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents inpDatumBis As InputFeld.InputField
    Friend WithEvents chkBisDatum As System.Windows.Forms.CheckBox
End Class
