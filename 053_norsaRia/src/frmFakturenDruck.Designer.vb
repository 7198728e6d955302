<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFakturenDruck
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
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblLetzteAfAuftrNr = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblRechLieferDatum = New System.Windows.Forms.Label()
        Me.inpRechLieferDatum = New InputFeld.InputField()
        Me.lblRechDatumText = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AuftragAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(469, 306)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(80, 37)
        Me.Designer.TabIndex = 38
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 307)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 37
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 323)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(327, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 36
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(345, 307)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(118, 37)
        Me.cmdOk.TabIndex = 35
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblLetzteAfAuftrNr
        '
        Me.lblLetzteAfAuftrNr.AutoSize = True
        Me.lblLetzteAfAuftrNr.Location = New System.Drawing.Point(155, 24)
        Me.lblLetzteAfAuftrNr.Name = "lblLetzteAfAuftrNr"
        Me.lblLetzteAfAuftrNr.Size = New System.Drawing.Size(14, 13)
        Me.lblLetzteAfAuftrNr.TabIndex = 30
        Me.lblLetzteAfAuftrNr.Text = "#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "letzte Auftragsnummer:"
        '
        'lblRechLieferDatum
        '
        Me.lblRechLieferDatum.AutoSize = True
        Me.lblRechLieferDatum.Location = New System.Drawing.Point(10, 228)
        Me.lblRechLieferDatum.Name = "lblRechLieferDatum"
        Me.lblRechLieferDatum.Size = New System.Drawing.Size(128, 13)
        Me.lblRechLieferDatum.TabIndex = 40
        Me.lblRechLieferDatum.Text = "Rechnungs-/Lieferdatum:"
        '
        'inpRechLieferDatum
        '
        Me.inpRechLieferDatum.AnzDezimalzahlen = 0
        Me.inpRechLieferDatum.BearbNummer = 0
        Me.inpRechLieferDatum.Fehlermeldungen = False
        Me.inpRechLieferDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpRechLieferDatum.KeinMinus = False
        Me.inpRechLieferDatum.KeinTausendPkt = False
        Me.inpRechLieferDatum.Location = New System.Drawing.Point(144, 225)
        Me.inpRechLieferDatum.MaxWert = CType(10.0R, Decimal)
        Me.inpRechLieferDatum.MinWert = CType(0, Decimal)
        Me.inpRechLieferDatum.Name = "inpRechLieferDatum"
        Me.inpRechLieferDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpRechLieferDatum.oldWert = Nothing
        Me.inpRechLieferDatum.Size = New System.Drawing.Size(80, 20)
        Me.inpRechLieferDatum.TabIndex = 41
        Me.inpRechLieferDatum.WertVorStellen = False
        '
        'lblRechDatumText
        '
        Me.lblRechDatumText.AutoSize = True
        Me.lblRechDatumText.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblRechDatumText.Location = New System.Drawing.Point(235, 229)
        Me.lblRechDatumText.Name = "lblRechDatumText"
        Me.lblRechDatumText.Size = New System.Drawing.Size(312, 13)
        Me.lblRechDatumText.TabIndex = 42
        Me.lblRechDatumText.Text = "Dieses Datum wird beim erstmaligen Fakturendruck übernommen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 184)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(569, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  _________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 275)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(565, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'AuftragAuswahl
        '
        Me.AuftragAuswahl.AbDatumEnabled = False
        Me.AuftragAuswahl.AuftragJN = True
        Me.AuftragAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Auftrag_ohneBN
        Me.AuftragAuswahl.AuswahlNachAdrNr = False
        Me.AuftragAuswahl.BeBezeichner = ""
        Me.AuftragAuswahl.BisDatumEnabled = False
        Me.AuftragAuswahl.BnBezeichner = ""
        Me.AuftragAuswahl.DatumBezeichnerAb = ""
        Me.AuftragAuswahl.DatumBezeichnerBis = ""
        Me.AuftragAuswahl.DebitorKontoAuszug = False
        Me.AuftragAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Mit_ListenAuswahl
        Me.AuftragAuswahl.KreditorKontoAuszug = False
        Me.AuftragAuswahl.Location = New System.Drawing.Point(12, 50)
        Me.AuftragAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.AuftragAuswahl.Name = "AuftragAuswahl"
        Me.AuftragAuswahl.ObjBezeichner = "AfAuftrNr"
        Me.AuftragAuswahl.OrderParamter = ""
        Me.AuftragAuswahl.PerDatumBuchungsjahr = 0
        Me.AuftragAuswahl.SachkontenAlsBe = False
        Me.AuftragAuswahl.SachkontenAuswahl = False
        Me.AuftragAuswahl.SachkontenDruck = False
        Me.AuftragAuswahl.SelectKlausel = ""
        Me.AuftragAuswahl.Size = New System.Drawing.Size(469, 121)
        Me.AuftragAuswahl.SubBn = False
        Me.AuftragAuswahl.TabellenBezeichner = "AfDaten"
        Me.AuftragAuswahl.TabIndex = 39
        Me.AuftragAuswahl.ZusatzParameter = " AND AfBelegartCode = 1"
        '
        'frmFakturenDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(629, 433)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRechDatumText)
        Me.Controls.Add(Me.inpRechLieferDatum)
        Me.Controls.Add(Me.lblRechLieferDatum)
        Me.Controls.Add(Me.AuftragAuswahl)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblLetzteAfAuftrNr)
        Me.Controls.Add(Me.Label3)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmFakturenDruck"
        Me.Text = "frmFakturenDruck"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblLetzteAfAuftrNr, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.AuftragAuswahl, 0)
        Me.Controls.SetChildIndex(Me.lblRechLieferDatum, 0)
        Me.Controls.SetChildIndex(Me.inpRechLieferDatum, 0)
        Me.Controls.SetChildIndex(Me.lblRechDatumText, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Designer As Button
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents cmdOk As Button
    Friend WithEvents lblLetzteAfAuftrNr As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents AuftragAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents lblRechLieferDatum As Label
    Friend WithEvents inpRechLieferDatum As InputFeld.InputField
    Friend WithEvents lblRechDatumText As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
