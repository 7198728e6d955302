<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnruflisten
    Inherits Global.quariRa.hvwStandardForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnruflisten))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpAnrufBetreff = New InputFeld.InputField()
        Me.inpAnrufDatum = New InputFeld.InputField()
        Me.inpAnrufBeginn = New InputFeld.InputField()
        Me.inpAnrufEnde = New InputFeld.InputField()
        Me.inpAnrufBetreuer = New InputFeld.InputField()
        Me.rchAnrufKommentar = New System.Windows.Forms.RichTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblAdrNr = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lstvAnruflisteAdrNr = New System.Windows.Forms.ListView()
        Me.colBetreff = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDatum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colZeit = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsDrucken = New System.Windows.Forms.ToolStripButton()
        Me.cmdPlayPause = New System.Windows.Forms.Button()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.lblAnrufDauer = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lstvDokumente = New System.Windows.Forms.ListView()
        Me.colDateiName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDateiPfad = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(44, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Betreff:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Datum:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(43, 213)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Anfangs-Zeit:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 252)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Ende-Zeit:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(44, 287)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Benutzer:"
        '
        'inpAnrufBetreff
        '
        Me.inpAnrufBetreff.AnzDezimalzahlen = CType(0, Short)
        Me.inpAnrufBetreff.BearbNummer = 0
        Me.inpAnrufBetreff.Fehlermeldungen = False
        Me.inpAnrufBetreff.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAnrufBetreff.KeinMinus = False
        Me.inpAnrufBetreff.KeinTausendPkt = False
        Me.inpAnrufBetreff.Location = New System.Drawing.Point(119, 142)
        Me.inpAnrufBetreff.MaxWert = 255.0R
        Me.inpAnrufBetreff.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnrufBetreff.Name = "inpAnrufBetreff"
        Me.inpAnrufBetreff.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpAnrufBetreff.oldWert = Nothing
        Me.inpAnrufBetreff.Size = New System.Drawing.Size(427, 20)
        Me.inpAnrufBetreff.TabIndex = 5
        Me.inpAnrufBetreff.WertVorStellen = False
        '
        'inpAnrufDatum
        '
        Me.inpAnrufDatum.AnzDezimalzahlen = CType(0, Short)
        Me.inpAnrufDatum.BearbNummer = 0
        Me.inpAnrufDatum.Fehlermeldungen = False
        Me.inpAnrufDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAnrufDatum.KeinMinus = False
        Me.inpAnrufDatum.KeinTausendPkt = False
        Me.inpAnrufDatum.Location = New System.Drawing.Point(119, 174)
        Me.inpAnrufDatum.MaxWert = 0.0R
        Me.inpAnrufDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnrufDatum.Name = "inpAnrufDatum"
        Me.inpAnrufDatum.NullerDatumMitBuchungsJahr = CType(1, Short)
        Me.inpAnrufDatum.oldWert = Nothing
        Me.inpAnrufDatum.Size = New System.Drawing.Size(122, 20)
        Me.inpAnrufDatum.TabIndex = 6
        Me.inpAnrufDatum.WertVorStellen = False
        '
        'inpAnrufBeginn
        '
        Me.inpAnrufBeginn.AnzDezimalzahlen = CType(0, Short)
        Me.inpAnrufBeginn.BearbNummer = 0
        Me.inpAnrufBeginn.Fehlermeldungen = False
        Me.inpAnrufBeginn.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAnrufBeginn.KeinMinus = False
        Me.inpAnrufBeginn.KeinTausendPkt = False
        Me.inpAnrufBeginn.Location = New System.Drawing.Point(119, 210)
        Me.inpAnrufBeginn.MaxWert = 8.0R
        Me.inpAnrufBeginn.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnrufBeginn.Name = "inpAnrufBeginn"
        Me.inpAnrufBeginn.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpAnrufBeginn.oldWert = Nothing
        Me.inpAnrufBeginn.Size = New System.Drawing.Size(122, 20)
        Me.inpAnrufBeginn.TabIndex = 7
        Me.inpAnrufBeginn.WertVorStellen = False
        '
        'inpAnrufEnde
        '
        Me.inpAnrufEnde.AnzDezimalzahlen = CType(0, Short)
        Me.inpAnrufEnde.BearbNummer = 0
        Me.inpAnrufEnde.Fehlermeldungen = False
        Me.inpAnrufEnde.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAnrufEnde.KeinMinus = False
        Me.inpAnrufEnde.KeinTausendPkt = False
        Me.inpAnrufEnde.Location = New System.Drawing.Point(119, 249)
        Me.inpAnrufEnde.MaxWert = 8.0R
        Me.inpAnrufEnde.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnrufEnde.Name = "inpAnrufEnde"
        Me.inpAnrufEnde.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpAnrufEnde.oldWert = Nothing
        Me.inpAnrufEnde.Size = New System.Drawing.Size(122, 20)
        Me.inpAnrufEnde.TabIndex = 8
        Me.inpAnrufEnde.WertVorStellen = False
        '
        'inpAnrufBetreuer
        '
        Me.inpAnrufBetreuer.AnzDezimalzahlen = CType(0, Short)
        Me.inpAnrufBetreuer.BearbNummer = 0
        Me.inpAnrufBetreuer.Fehlermeldungen = False
        Me.inpAnrufBetreuer.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAnrufBetreuer.KeinMinus = False
        Me.inpAnrufBetreuer.KeinTausendPkt = False
        Me.inpAnrufBetreuer.Location = New System.Drawing.Point(119, 284)
        Me.inpAnrufBetreuer.MaxWert = 255.0R
        Me.inpAnrufBetreuer.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnrufBetreuer.Name = "inpAnrufBetreuer"
        Me.inpAnrufBetreuer.NullerDatumMitBuchungsJahr = CType(0, Short)
        Me.inpAnrufBetreuer.oldWert = Nothing
        Me.inpAnrufBetreuer.Size = New System.Drawing.Size(427, 20)
        Me.inpAnrufBetreuer.TabIndex = 9
        Me.inpAnrufBetreuer.WertVorStellen = False
        '
        'rchAnrufKommentar
        '
        Me.rchAnrufKommentar.Location = New System.Drawing.Point(119, 323)
        Me.rchAnrufKommentar.Name = "rchAnrufKommentar"
        Me.rchAnrufKommentar.Size = New System.Drawing.Size(427, 125)
        Me.rchAnrufKommentar.TabIndex = 10
        Me.rchAnrufKommentar.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(44, 326)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Kommentar:"
        '
        'lblAdrNr
        '
        Me.lblAdrNr.AutoSize = True
        Me.lblAdrNr.Location = New System.Drawing.Point(44, 69)
        Me.lblAdrNr.Name = "lblAdrNr"
        Me.lblAdrNr.Size = New System.Drawing.Size(34, 13)
        Me.lblAdrNr.TabIndex = 12
        Me.lblAdrNr.Text = "AdrNr"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lstvAnruflisteAdrNr
        '
        Me.lstvAnruflisteAdrNr.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBetreff, Me.colDatum, Me.colZeit, Me.colID})
        Me.lstvAnruflisteAdrNr.FullRowSelect = True
        Me.lstvAnruflisteAdrNr.GridLines = True
        Me.lstvAnruflisteAdrNr.Location = New System.Drawing.Point(604, 142)
        Me.lstvAnruflisteAdrNr.Name = "lstvAnruflisteAdrNr"
        Me.lstvAnruflisteAdrNr.Size = New System.Drawing.Size(314, 306)
        Me.lstvAnruflisteAdrNr.TabIndex = 100001
        Me.lstvAnruflisteAdrNr.UseCompatibleStateImageBehavior = False
        Me.lstvAnruflisteAdrNr.View = System.Windows.Forms.View.Details
        '
        'colBetreff
        '
        Me.colBetreff.Text = "Betreff"
        Me.colBetreff.Width = 150
        '
        'colDatum
        '
        Me.colDatum.Text = "Datum"
        Me.colDatum.Width = 80
        '
        'colZeit
        '
        Me.colZeit.Text = "Uhrzeit"
        Me.colZeit.Width = 80
        '
        'colID
        '
        Me.colID.Text = "ID"
        Me.colID.Width = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsDrucken})
        Me.ToolStrip1.Location = New System.Drawing.Point(604, 114)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(35, 25)
        Me.ToolStrip1.TabIndex = 100002
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'tsDrucken
        '
        Me.tsDrucken.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsDrucken.Image = Global.quariRa.My.Resources.Resources.Printer_WinOS28x28
        Me.tsDrucken.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDrucken.Name = "tsDrucken"
        Me.tsDrucken.Size = New System.Drawing.Size(23, 22)
        Me.tsDrucken.Text = "ToolStripButton1"
        '
        'cmdPlayPause
        '
        Me.cmdPlayPause.Enabled = False
        Me.cmdPlayPause.Location = New System.Drawing.Point(254, 239)
        Me.cmdPlayPause.Name = "cmdPlayPause"
        Me.cmdPlayPause.Size = New System.Drawing.Size(39, 39)
        Me.cmdPlayPause.TabIndex = 100003
        Me.cmdPlayPause.UseVisualStyleBackColor = True
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(295, 239)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(39, 39)
        Me.cmdStop.TabIndex = 100004
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'lblAnrufDauer
        '
        Me.lblAnrufDauer.AutoSize = True
        Me.lblAnrufDauer.Location = New System.Drawing.Point(340, 252)
        Me.lblAnrufDauer.Name = "lblAnrufDauer"
        Me.lblAnrufDauer.Size = New System.Drawing.Size(61, 13)
        Me.lblAnrufDauer.TabIndex = 100005
        Me.lblAnrufDauer.Text = "AnrufDauer"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(947, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 13)
        Me.Label7.TabIndex = 100007
        Me.Label7.Text = "hinterlegte Dokumente:"
        '
        'lstvDokumente
        '
        Me.lstvDokumente.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDateiName, Me.colDateiPfad})
        Me.lstvDokumente.FullRowSelect = True
        Me.lstvDokumente.GridLines = True
        Me.lstvDokumente.Location = New System.Drawing.Point(950, 142)
        Me.lstvDokumente.Name = "lstvDokumente"
        Me.lstvDokumente.Size = New System.Drawing.Size(173, 306)
        Me.lstvDokumente.TabIndex = 100008
        Me.lstvDokumente.UseCompatibleStateImageBehavior = False
        Me.lstvDokumente.View = System.Windows.Forms.View.Details
        '
        'colDateiName
        '
        Me.colDateiName.Text = "Datei"
        Me.colDateiName.Width = 165
        '
        'colDateiPfad
        '
        Me.colDateiPfad.Text = "Pfad"
        Me.colDateiPfad.Width = 0
        '
        'frmAnruflisten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1174, 478)
        Me.Controls.Add(Me.lstvDokumente)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblAnrufDauer)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cmdPlayPause)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lstvAnruflisteAdrNr)
        Me.Controls.Add(Me.lblAdrNr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.rchAnrufKommentar)
        Me.Controls.Add(Me.inpAnrufBetreuer)
        Me.Controls.Add(Me.inpAnrufEnde)
        Me.Controls.Add(Me.inpAnrufBeginn)
        Me.Controls.Add(Me.inpAnrufDatum)
        Me.Controls.Add(Me.inpAnrufBetreff)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Name = "frmAnruflisten"
        Me.ShowIcon = False
        Me.Text = "frmAnruflisten"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpAnrufBetreff, 0)
        Me.Controls.SetChildIndex(Me.inpAnrufDatum, 0)
        Me.Controls.SetChildIndex(Me.inpAnrufBeginn, 0)
        Me.Controls.SetChildIndex(Me.inpAnrufEnde, 0)
        Me.Controls.SetChildIndex(Me.inpAnrufBetreuer, 0)
        Me.Controls.SetChildIndex(Me.rchAnrufKommentar, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.lblAdrNr, 0)
        Me.Controls.SetChildIndex(Me.lstvAnruflisteAdrNr, 0)
        Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.cmdPlayPause, 0)
        Me.Controls.SetChildIndex(Me.cmdStop, 0)
        Me.Controls.SetChildIndex(Me.lblAnrufDauer, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.lstvDokumente, 0)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpAnrufBetreff As InputFeld.InputField
    Friend WithEvents inpAnrufDatum As InputFeld.InputField
    Friend WithEvents inpAnrufBeginn As InputFeld.InputField
    Friend WithEvents inpAnrufEnde As InputFeld.InputField
    Friend WithEvents inpAnrufBetreuer As InputFeld.InputField
    Friend WithEvents rchAnrufKommentar As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAdrNr As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lstvAnruflisteAdrNr As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsDrucken As System.Windows.Forms.ToolStripButton
    Friend WithEvents colBetreff As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDatum As System.Windows.Forms.ColumnHeader
    Friend WithEvents colZeit As System.Windows.Forms.ColumnHeader
    Friend WithEvents colID As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdPlayPause As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents lblAnrufDauer As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lstvDokumente As System.Windows.Forms.ListView
    Friend WithEvents colDateiName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDateiPfad As System.Windows.Forms.ColumnHeader
End Class
