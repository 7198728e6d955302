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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.ProgBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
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
        Me.Label1.Location = New System.Drawing.Point(26, 311)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Aus Bk-Durchführungsjahr:"
        '
        'inpBkDurchfJahr
        '
        Me.inpBkDurchfJahr.AnzDezimalzahlen = CType(0, Long)
        Me.inpBkDurchfJahr.BearbNummer = 0
        Me.inpBkDurchfJahr.Fehlermeldungen = False
        Me.inpBkDurchfJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkDurchfJahr.KeinMinus = True
        Me.inpBkDurchfJahr.KeinTausendPkt = True
        Me.inpBkDurchfJahr.Location = New System.Drawing.Point(213, 308)
        Me.inpBkDurchfJahr.Margin = New System.Windows.Forms.Padding(4)
        Me.inpBkDurchfJahr.MaxWert = 4.0R
        Me.inpBkDurchfJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBkDurchfJahr.Name = "inpBkDurchfJahr"
        Me.inpBkDurchfJahr.oldWert = Nothing
        Me.inpBkDurchfJahr.Size = New System.Drawing.Size(67, 22)
        Me.inpBkDurchfJahr.TabIndex = 8
        Me.inpBkDurchfJahr.WertVorStellen = False
        '
        'chckBKBlock
        '
        Me.chckBKBlock.AutoSize = True
        Me.chckBKBlock.Location = New System.Drawing.Point(64, 350)
        Me.chckBKBlock.Margin = New System.Windows.Forms.Padding(4)
        Me.chckBKBlock.Name = "chckBKBlock"
        Me.chckBKBlock.Size = New System.Drawing.Size(216, 21)
        Me.chckBKBlock.TabIndex = 9
        Me.chckBKBlock.Text = "Übernahme pro Blockposition"
        Me.chckBKBlock.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(26, 203)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(534, 57)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Mit dieser Auswahl werden die Abrechnungsergebnisse aus vorangegangenen ÖNORM-Ab" & _
    "rechnungen (Kurzfassung) in die Vorschreibung des aktuellen Vorschreibungsmonats" & _
    " übernommen."
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(546, 427)
        Me.cmdStart.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(108, 49)
        Me.cmdStart.TabIndex = 11
        Me.cmdStart.Text = "Verarbeitung starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(30, 454)
        Me.ProgBar.Margin = New System.Windows.Forms.Padding(4)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(507, 22)
        Me.ProgBar.TabIndex = 12
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(26, 434)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 13
        Me.lblProgress.Text = "Warte auf Eingabe..."
        '
        'Auswahl
        '
        Me.Auswahl.AbDatumEnabled = False
        Me.Auswahl.AuftragJN = False
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ObjBndesBeBn
        Me.Auswahl.BeBezeichner = "E.AbrHeBeNr"
        Me.Auswahl.BisDatumEnabled = False
        Me.Auswahl.BnBezeichner = ""
        Me.Auswahl.DatumBezeichnerAb = ""
        Me.Auswahl.DatumBezeichnerBis = ""
        Me.Auswahl.DebitorKontoAuszug = False
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.BeBn
        Me.Auswahl.KreditorKontoAuszug = False
        Me.Auswahl.Location = New System.Drawing.Point(29, 43)
        Me.Auswahl.Margin = New System.Windows.Forms.Padding(5)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.ObjBezeichner = "E.AbrObjNr"
        Me.Auswahl.OrderParamter = ""
        Me.Auswahl.PerDatumBuchungsjahr = CType(0, Short)
        Me.Auswahl.SachkontenAlsBe = False
        Me.Auswahl.SachkontenAuswahl = False
        Me.Auswahl.SachkontenDruck = False
        Me.Auswahl.SelectKlausel = ""
        Me.Auswahl.Size = New System.Drawing.Size(624, 155)
        Me.Auswahl.SubBn = False
        Me.Auswahl.TabellenBezeichner = "in Selektklausel angegeben"
        Me.Auswahl.TabIndex = 6
        Me.Auswahl.ZusatzParameter = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(26, 276)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(644, 17)
        Me.Label3.TabIndex = 100001
        Me.Label3.Text = "Druckoptionen  ___________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(26, 388)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(645, 17)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  __________________________________________________________________"
        '
        'frmBkAbrVorschr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(907, 502)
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
        Me.Margin = New System.Windows.Forms.Padding(5)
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBkDurchfJahr As InputFeld.InputField
    Friend WithEvents chckBKBlock As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
