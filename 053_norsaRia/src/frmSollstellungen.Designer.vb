<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSollstellungen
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
        Me.lblAnzNichtSollg = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblNichtSollgestellte = New System.Windows.Forms.Label()
        Me.lblMinDatum = New System.Windows.Forms.Label()
        Me.lblMaxDatum = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpVonMMJJJJ = New InputFeld.InputField()
        Me.inpBisMMJJJJ = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpBelegNr = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblAnzDebBuSätzeText = New System.Windows.Forms.Label()
        Me.lblAnzDebBuSätze = New System.Windows.Forms.Label()
        Me.lblAnzBuSätzeText = New System.Windows.Forms.Label()
        Me.lblAnzBuSätze = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblAnzNichtSollg
        '
        Me.lblAnzNichtSollg.AutoSize = True
        Me.lblAnzNichtSollg.Location = New System.Drawing.Point(16, 80)
        Me.lblAnzNichtSollg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzNichtSollg.Name = "lblAnzNichtSollg"
        Me.lblAnzNichtSollg.Size = New System.Drawing.Size(234, 17)
        Me.lblAnzNichtSollg.TabIndex = 6
        Me.lblAnzNichtSollg.Text = "Anzahl nicht sollgestellter Aufträge: "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 100)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "niedrigstes Datum:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 120)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "höchstes Datum:"
        '
        'lblNichtSollgestellte
        '
        Me.lblNichtSollgestellte.Location = New System.Drawing.Point(256, 80)
        Me.lblNichtSollgestellte.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNichtSollgestellte.Name = "lblNichtSollgestellte"
        Me.lblNichtSollgestellte.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNichtSollgestellte.Size = New System.Drawing.Size(109, 14)
        Me.lblNichtSollgestellte.TabIndex = 9
        Me.lblNichtSollgestellte.Text = "#"
        Me.lblNichtSollgestellte.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMinDatum
        '
        Me.lblMinDatum.Location = New System.Drawing.Point(256, 100)
        Me.lblMinDatum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMinDatum.Name = "lblMinDatum"
        Me.lblMinDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinDatum.Size = New System.Drawing.Size(109, 16)
        Me.lblMinDatum.TabIndex = 10
        Me.lblMinDatum.Text = "#"
        Me.lblMinDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMaxDatum
        '
        Me.lblMaxDatum.Location = New System.Drawing.Point(256, 120)
        Me.lblMaxDatum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMaxDatum.Name = "lblMaxDatum"
        Me.lblMaxDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaxDatum.Size = New System.Drawing.Size(109, 16)
        Me.lblMaxDatum.TabIndex = 11
        Me.lblMaxDatum.Text = "#"
        Me.lblMaxDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 202)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "von Monat:"
        '
        'inpVonMMJJJJ
        '
        Me.inpVonMMJJJJ.AnzDezimalzahlen = 0
        Me.inpVonMMJJJJ.BearbNummer = 0
        Me.inpVonMMJJJJ.Fehlermeldungen = False
        Me.inpVonMMJJJJ.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVonMMJJJJ.KeinMinus = False
        Me.inpVonMMJJJJ.KeinTausendPkt = False
        Me.inpVonMMJJJJ.Location = New System.Drawing.Point(119, 198)
        Me.inpVonMMJJJJ.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpVonMMJJJJ.MaxWert = 7.0R
        Me.inpVonMMJJJJ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonMMJJJJ.Name = "inpVonMMJJJJ"
        Me.inpVonMMJJJJ.oldWert = Nothing
        Me.inpVonMMJJJJ.Size = New System.Drawing.Size(81, 22)
        Me.inpVonMMJJJJ.TabIndex = 13
        Me.inpVonMMJJJJ.WertVorStellen = False
        '
        'inpBisMMJJJJ
        '
        Me.inpBisMMJJJJ.AnzDezimalzahlen = 0
        Me.inpBisMMJJJJ.BearbNummer = 0
        Me.inpBisMMJJJJ.Fehlermeldungen = False
        Me.inpBisMMJJJJ.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBisMMJJJJ.KeinMinus = False
        Me.inpBisMMJJJJ.KeinTausendPkt = False
        Me.inpBisMMJJJJ.Location = New System.Drawing.Point(119, 225)
        Me.inpBisMMJJJJ.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpBisMMJJJJ.MaxWert = 7.0R
        Me.inpBisMMJJJJ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisMMJJJJ.Name = "inpBisMMJJJJ"
        Me.inpBisMMJJJJ.oldWert = Nothing
        Me.inpBisMMJJJJ.Size = New System.Drawing.Size(81, 22)
        Me.inpBisMMJJJJ.TabIndex = 15
        Me.inpBisMMJJJJ.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 229)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 17)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "bis Monat:"
        '
        'inpBelegNr
        '
        Me.inpBelegNr.AnzDezimalzahlen = 0
        Me.inpBelegNr.BearbNummer = 0
        Me.inpBelegNr.Fehlermeldungen = False
        Me.inpBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBelegNr.KeinMinus = True
        Me.inpBelegNr.KeinTausendPkt = True
        Me.inpBelegNr.Location = New System.Drawing.Point(119, 257)
        Me.inpBelegNr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpBelegNr.MaxWert = 5.0R
        Me.inpBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBelegNr.Name = "inpBelegNr"
        Me.inpBelegNr.oldWert = Nothing
        Me.inpBelegNr.Size = New System.Drawing.Size(81, 22)
        Me.inpBelegNr.TabIndex = 17
        Me.inpBelegNr.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 261)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 17)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Beleg:"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(16, 338)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 20
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(16, 358)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(420, 26)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 19
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(444, 338)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(157, 46)
        Me.cmdOk.TabIndex = 18
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblAnzDebBuSätzeText
        '
        Me.lblAnzDebBuSätzeText.AutoSize = True
        Me.lblAnzDebBuSätzeText.Location = New System.Drawing.Point(252, 261)
        Me.lblAnzDebBuSätzeText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzDebBuSätzeText.Name = "lblAnzDebBuSätzeText"
        Me.lblAnzDebBuSätzeText.Size = New System.Drawing.Size(234, 17)
        Me.lblAnzDebBuSätzeText.TabIndex = 21
        Me.lblAnzDebBuSätzeText.Text = "Anzahl nicht sollgestellter Aufträge: "
        '
        'lblAnzDebBuSätze
        '
        Me.lblAnzDebBuSätze.Location = New System.Drawing.Point(492, 261)
        Me.lblAnzDebBuSätze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzDebBuSätze.Name = "lblAnzDebBuSätze"
        Me.lblAnzDebBuSätze.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAnzDebBuSätze.Size = New System.Drawing.Size(109, 14)
        Me.lblAnzDebBuSätze.TabIndex = 22
        Me.lblAnzDebBuSätze.Text = "#"
        Me.lblAnzDebBuSätze.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnzBuSätzeText
        '
        Me.lblAnzBuSätzeText.AutoSize = True
        Me.lblAnzBuSätzeText.Location = New System.Drawing.Point(252, 244)
        Me.lblAnzBuSätzeText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzBuSätzeText.Name = "lblAnzBuSätzeText"
        Me.lblAnzBuSätzeText.Size = New System.Drawing.Size(234, 17)
        Me.lblAnzBuSätzeText.TabIndex = 23
        Me.lblAnzBuSätzeText.Text = "Anzahl nicht sollgestellter Aufträge: "
        '
        'lblAnzBuSätze
        '
        Me.lblAnzBuSätze.Location = New System.Drawing.Point(492, 244)
        Me.lblAnzBuSätze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAnzBuSätze.Name = "lblAnzBuSätze"
        Me.lblAnzBuSätze.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAnzBuSätze.Size = New System.Drawing.Size(109, 14)
        Me.lblAnzBuSätze.TabIndex = 24
        Me.lblAnzBuSätze.Text = "#"
        Me.lblAnzBuSätze.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 161)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(856, 17)
        Me.Label6.TabIndex = 100001
        Me.Label6.Text = "Verarbeitungsoptionen  _______________________________________________________________________________________"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 297)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(857, 17)
        Me.Label7.TabIndex = 100002
        Me.Label7.Text = "Verarbeitungsaktivitäten  ______________________________________________________________________________________"
        '
        'frmSollstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 440)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblAnzBuSätzeText)
        Me.Controls.Add(Me.lblAnzBuSätze)
        Me.Controls.Add(Me.lblAnzDebBuSätzeText)
        Me.Controls.Add(Me.lblAnzDebBuSätze)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.inpBelegNr)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpBisMMJJJJ)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpVonMMJJJJ)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMaxDatum)
        Me.Controls.Add(Me.lblMinDatum)
        Me.Controls.Add(Me.lblAnzNichtSollg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNichtSollgestellte)
        Me.Controls.Add(Me.Label3)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frmSollstellungen"
        Me.Text = "frmSollstellungen"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblNichtSollgestellte, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblAnzNichtSollg, 0)
        Me.Controls.SetChildIndex(Me.lblMinDatum, 0)
        Me.Controls.SetChildIndex(Me.lblMaxDatum, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpVonMMJJJJ, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpBisMMJJJJ, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpBelegNr, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.lblAnzDebBuSätze, 0)
        Me.Controls.SetChildIndex(Me.lblAnzDebBuSätzeText, 0)
        Me.Controls.SetChildIndex(Me.lblAnzBuSätze, 0)
        Me.Controls.SetChildIndex(Me.lblAnzBuSätzeText, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAnzNichtSollg As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblNichtSollgestellte As System.Windows.Forms.Label
    Friend WithEvents lblMinDatum As System.Windows.Forms.Label
    Friend WithEvents lblMaxDatum As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpVonMMJJJJ As InputFeld.InputField
    Friend WithEvents inpBisMMJJJJ As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpBelegNr As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblAnzDebBuSätzeText As System.Windows.Forms.Label
    Friend WithEvents lblAnzDebBuSätze As System.Windows.Forms.Label
    Friend WithEvents lblAnzBuSätzeText As System.Windows.Forms.Label
    Friend WithEvents lblAnzBuSätze As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
