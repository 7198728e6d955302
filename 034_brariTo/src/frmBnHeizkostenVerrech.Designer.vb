<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBnHeizkostenVerrech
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBnHeizkostenVerrech))
        Me.cmbHKFFAHvName = New System.Windows.Forms.ComboBox()
        Me.lblHKFFAHvNameText = New System.Windows.Forms.Label()
        Me.inpObjHzBeginnDatum = New InputFeld.InputField()
        Me.inpObjHzEndeDatum = New InputFeld.InputField()
        Me.inpBnHKKundenNr = New InputFeld.InputField()
        Me.lblBnHKKundenNrText = New System.Windows.Forms.Label()
        Me.lblBnHKAbrBeginnDatumText = New System.Windows.Forms.Label()
        Me.lblBnHKAbrEndeDatum = New System.Windows.Forms.Label()
        Me.inpHKFFAHvName = New InputFeld.InputField()
        Me.inpBnHKAnlageNr = New InputFeld.InputField()
        Me.inpBnHKAbnehmerNr = New InputFeld.InputField()
        Me.lblAnlagenummer = New System.Windows.Forms.Label()
        Me.lblAbnehmernummer = New System.Windows.Forms.Label()
        Me.inpBnHKTechemOrdnungsbegriff = New InputFeld.InputField()
        Me.inpBnHKTechemKundenOrdnungsbegriff = New InputFeld.InputField()
        Me.cmbBnHKTechemMieteEigentum = New System.Windows.Forms.ComboBox()
        Me.lblOrdnungsbegriff = New System.Windows.Forms.Label()
        Me.lblKundenOrdnungsbegriff = New System.Windows.Forms.Label()
        Me.lblMieteEigentum = New System.Windows.Forms.Label()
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
        'cmbHKFFAHvName
        '
        Me.cmbHKFFAHvName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKFFAHvName.FormattingEnabled = True
        Me.cmbHKFFAHvName.Location = New System.Drawing.Point(517, 126)
        Me.cmbHKFFAHvName.Name = "cmbHKFFAHvName"
        Me.cmbHKFFAHvName.Size = New System.Drawing.Size(121, 21)
        Me.cmbHKFFAHvName.TabIndex = 100001
        Me.cmbHKFFAHvName.Visible = False
        '
        'lblHKFFAHvNameText
        '
        Me.lblHKFFAHvNameText.AutoSize = True
        Me.lblHKFFAHvNameText.Location = New System.Drawing.Point(29, 63)
        Me.lblHKFFAHvNameText.Name = "lblHKFFAHvNameText"
        Me.lblHKFFAHvNameText.Size = New System.Drawing.Size(91, 13)
        Me.lblHKFFAHvNameText.TabIndex = 100002
        Me.lblHKFFAHvNameText.Text = "Heizkosten-Firma:"
        '
        'inpObjHzBeginnDatum
        '
        Me.inpObjHzBeginnDatum.AnzDezimalzahlen = 0
        Me.inpObjHzBeginnDatum.BearbNummer = 0
        Me.inpObjHzBeginnDatum.Enabled = False
        Me.inpObjHzBeginnDatum.Fehlermeldungen = False
        Me.inpObjHzBeginnDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjHzBeginnDatum.KeinMinus = False
        Me.inpObjHzBeginnDatum.KeinTausendPkt = False
        Me.inpObjHzBeginnDatum.Location = New System.Drawing.Point(168, 137)
        Me.inpObjHzBeginnDatum.MaxWert = 0R
        Me.inpObjHzBeginnDatum.MinWert = CType(0, Decimal)
        Me.inpObjHzBeginnDatum.Name = "inpObjHzBeginnDatum"
        Me.inpObjHzBeginnDatum.oldWert = Nothing
        Me.inpObjHzBeginnDatum.Size = New System.Drawing.Size(100, 20)
        Me.inpObjHzBeginnDatum.TabIndex = 100003
        Me.inpObjHzBeginnDatum.WertVorStellen = False
        '
        'inpObjHzEndeDatum
        '
        Me.inpObjHzEndeDatum.AnzDezimalzahlen = 0
        Me.inpObjHzEndeDatum.BearbNummer = 0
        Me.inpObjHzEndeDatum.Enabled = False
        Me.inpObjHzEndeDatum.Fehlermeldungen = False
        Me.inpObjHzEndeDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjHzEndeDatum.KeinMinus = False
        Me.inpObjHzEndeDatum.KeinTausendPkt = False
        Me.inpObjHzEndeDatum.Location = New System.Drawing.Point(168, 172)
        Me.inpObjHzEndeDatum.MaxWert = 0R
        Me.inpObjHzEndeDatum.MinWert = CType(0, Decimal)
        Me.inpObjHzEndeDatum.Name = "inpObjHzEndeDatum"
        Me.inpObjHzEndeDatum.oldWert = Nothing
        Me.inpObjHzEndeDatum.Size = New System.Drawing.Size(100, 20)
        Me.inpObjHzEndeDatum.TabIndex = 100004
        Me.inpObjHzEndeDatum.WertVorStellen = False
        '
        'inpBnHKKundenNr
        '
        Me.inpBnHKKundenNr.AnzDezimalzahlen = 0
        Me.inpBnHKKundenNr.BearbNummer = 0
        Me.inpBnHKKundenNr.Fehlermeldungen = False
        Me.inpBnHKKundenNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnHKKundenNr.KeinMinus = False
        Me.inpBnHKKundenNr.KeinTausendPkt = False
        Me.inpBnHKKundenNr.Location = New System.Drawing.Point(168, 100)
        Me.inpBnHKKundenNr.MaxWert = 0R
        Me.inpBnHKKundenNr.MinWert = CType(0, Decimal)
        Me.inpBnHKKundenNr.Name = "inpBnHKKundenNr"
        Me.inpBnHKKundenNr.oldWert = Nothing
        Me.inpBnHKKundenNr.Size = New System.Drawing.Size(186, 20)
        Me.inpBnHKKundenNr.TabIndex = 100005
        Me.inpBnHKKundenNr.WertVorStellen = False
        '
        'lblBnHKKundenNrText
        '
        Me.lblBnHKKundenNrText.AutoSize = True
        Me.lblBnHKKundenNrText.Location = New System.Drawing.Point(31, 103)
        Me.lblBnHKKundenNrText.Name = "lblBnHKKundenNrText"
        Me.lblBnHKKundenNrText.Size = New System.Drawing.Size(89, 13)
        Me.lblBnHKKundenNrText.TabIndex = 100006
        Me.lblBnHKKundenNrText.Text = "Kunden-Nummer:"
        '
        'lblBnHKAbrBeginnDatumText
        '
        Me.lblBnHKAbrBeginnDatumText.AutoSize = True
        Me.lblBnHKAbrBeginnDatumText.Location = New System.Drawing.Point(35, 140)
        Me.lblBnHKAbrBeginnDatumText.Name = "lblBnHKAbrBeginnDatumText"
        Me.lblBnHKAbrBeginnDatumText.Size = New System.Drawing.Size(85, 13)
        Me.lblBnHKAbrBeginnDatumText.TabIndex = 100007
        Me.lblBnHKAbrBeginnDatumText.Text = "Anmelde-Datum:"
        '
        'lblBnHKAbrEndeDatum
        '
        Me.lblBnHKAbrEndeDatum.AutoSize = True
        Me.lblBnHKAbrEndeDatum.Location = New System.Drawing.Point(35, 175)
        Me.lblBnHKAbrEndeDatum.Name = "lblBnHKAbrEndeDatum"
        Me.lblBnHKAbrEndeDatum.Size = New System.Drawing.Size(85, 13)
        Me.lblBnHKAbrEndeDatum.TabIndex = 100008
        Me.lblBnHKAbrEndeDatum.Text = "Abmelde-Datum:"
        '
        'inpHKFFAHvName
        '
        Me.inpHKFFAHvName.AnzDezimalzahlen = 0
        Me.inpHKFFAHvName.BearbNummer = 0
        Me.inpHKFFAHvName.Enabled = False
        Me.inpHKFFAHvName.Fehlermeldungen = False
        Me.inpHKFFAHvName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvName.KeinMinus = False
        Me.inpHKFFAHvName.KeinTausendPkt = False
        Me.inpHKFFAHvName.Location = New System.Drawing.Point(168, 60)
        Me.inpHKFFAHvName.MaxWert = 0R
        Me.inpHKFFAHvName.MinWert = CType(0, Decimal)
        Me.inpHKFFAHvName.Name = "inpHKFFAHvName"
        Me.inpHKFFAHvName.oldWert = Nothing
        Me.inpHKFFAHvName.Size = New System.Drawing.Size(116, 20)
        Me.inpHKFFAHvName.TabIndex = 100009
        Me.inpHKFFAHvName.WertVorStellen = False
        '
        'inpBnHKAnlageNr
        '
        Me.inpBnHKAnlageNr.AnzDezimalzahlen = 0
        Me.inpBnHKAnlageNr.BearbNummer = 0
        Me.inpBnHKAnlageNr.Fehlermeldungen = False
        Me.inpBnHKAnlageNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnHKAnlageNr.KeinMinus = False
        Me.inpBnHKAnlageNr.KeinTausendPkt = False
        Me.inpBnHKAnlageNr.Location = New System.Drawing.Point(364, 197)
        Me.inpBnHKAnlageNr.MaxWert = 10R
        Me.inpBnHKAnlageNr.MinWert = CType(0, Decimal)
        Me.inpBnHKAnlageNr.Name = "inpBnHKAnlageNr"
        Me.inpBnHKAnlageNr.oldWert = Nothing
        Me.inpBnHKAnlageNr.Size = New System.Drawing.Size(113, 20)
        Me.inpBnHKAnlageNr.TabIndex = 100010
        Me.inpBnHKAnlageNr.Visible = False
        Me.inpBnHKAnlageNr.WertVorStellen = False
        '
        'inpBnHKAbnehmerNr
        '
        Me.inpBnHKAbnehmerNr.AnzDezimalzahlen = 0
        Me.inpBnHKAbnehmerNr.BearbNummer = 0
        Me.inpBnHKAbnehmerNr.Fehlermeldungen = False
        Me.inpBnHKAbnehmerNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnHKAbnehmerNr.KeinMinus = True
        Me.inpBnHKAbnehmerNr.KeinTausendPkt = True
        Me.inpBnHKAbnehmerNr.Location = New System.Drawing.Point(483, 197)
        Me.inpBnHKAbnehmerNr.MaxWert = 4R
        Me.inpBnHKAbnehmerNr.MinWert = CType(0, Decimal)
        Me.inpBnHKAbnehmerNr.Name = "inpBnHKAbnehmerNr"
        Me.inpBnHKAbnehmerNr.oldWert = Nothing
        Me.inpBnHKAbnehmerNr.Size = New System.Drawing.Size(100, 20)
        Me.inpBnHKAbnehmerNr.TabIndex = 100011
        Me.inpBnHKAbnehmerNr.Visible = False
        Me.inpBnHKAbnehmerNr.WertVorStellen = False
        '
        'lblAnlagenummer
        '
        Me.lblAnlagenummer.AutoSize = True
        Me.lblAnlagenummer.Location = New System.Drawing.Point(361, 175)
        Me.lblAnlagenummer.Name = "lblAnlagenummer"
        Me.lblAnlagenummer.Size = New System.Drawing.Size(80, 13)
        Me.lblAnlagenummer.TabIndex = 100012
        Me.lblAnlagenummer.Text = "Anlagenummer:"
        Me.lblAnlagenummer.Visible = False
        '
        'lblAbnehmernummer
        '
        Me.lblAbnehmernummer.AutoSize = True
        Me.lblAbnehmernummer.Location = New System.Drawing.Point(486, 175)
        Me.lblAbnehmernummer.Name = "lblAbnehmernummer"
        Me.lblAbnehmernummer.Size = New System.Drawing.Size(92, 13)
        Me.lblAbnehmernummer.TabIndex = 100013
        Me.lblAbnehmernummer.Text = "Abnehmernummer"
        Me.lblAbnehmernummer.Visible = False
        '
        'inpBnHKTechemOrdnungsbegriff
        '
        Me.inpBnHKTechemOrdnungsbegriff.AnzDezimalzahlen = 0
        Me.inpBnHKTechemOrdnungsbegriff.BearbNummer = 0
        Me.inpBnHKTechemOrdnungsbegriff.Fehlermeldungen = False
        Me.inpBnHKTechemOrdnungsbegriff.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnHKTechemOrdnungsbegriff.KeinMinus = True
        Me.inpBnHKTechemOrdnungsbegriff.KeinTausendPkt = True
        Me.inpBnHKTechemOrdnungsbegriff.Location = New System.Drawing.Point(168, 211)
        Me.inpBnHKTechemOrdnungsbegriff.MaxWert = 0R
        Me.inpBnHKTechemOrdnungsbegriff.MinWert = CType(0, Decimal)
        Me.inpBnHKTechemOrdnungsbegriff.Name = "inpBnHKTechemOrdnungsbegriff"
        Me.inpBnHKTechemOrdnungsbegriff.oldWert = Nothing
        Me.inpBnHKTechemOrdnungsbegriff.Size = New System.Drawing.Size(100, 20)
        Me.inpBnHKTechemOrdnungsbegriff.TabIndex = 100014
        Me.inpBnHKTechemOrdnungsbegriff.Visible = False
        Me.inpBnHKTechemOrdnungsbegriff.WertVorStellen = False
        '
        'inpBnHKTechemKundenOrdnungsbegriff
        '
        Me.inpBnHKTechemKundenOrdnungsbegriff.AnzDezimalzahlen = 0
        Me.inpBnHKTechemKundenOrdnungsbegriff.BearbNummer = 0
        Me.inpBnHKTechemKundenOrdnungsbegriff.Fehlermeldungen = False
        Me.inpBnHKTechemKundenOrdnungsbegriff.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnHKTechemKundenOrdnungsbegriff.KeinMinus = True
        Me.inpBnHKTechemKundenOrdnungsbegriff.KeinTausendPkt = True
        Me.inpBnHKTechemKundenOrdnungsbegriff.Location = New System.Drawing.Point(168, 250)
        Me.inpBnHKTechemKundenOrdnungsbegriff.MaxWert = 0R
        Me.inpBnHKTechemKundenOrdnungsbegriff.MinWert = CType(0, Decimal)
        Me.inpBnHKTechemKundenOrdnungsbegriff.Name = "inpBnHKTechemKundenOrdnungsbegriff"
        Me.inpBnHKTechemKundenOrdnungsbegriff.oldWert = Nothing
        Me.inpBnHKTechemKundenOrdnungsbegriff.Size = New System.Drawing.Size(186, 20)
        Me.inpBnHKTechemKundenOrdnungsbegriff.TabIndex = 100015
        Me.inpBnHKTechemKundenOrdnungsbegriff.Visible = False
        Me.inpBnHKTechemKundenOrdnungsbegriff.WertVorStellen = False
        '
        'cmbBnHKTechemMieteEigentum
        '
        Me.cmbBnHKTechemMieteEigentum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnHKTechemMieteEigentum.FormattingEnabled = True
        Me.cmbBnHKTechemMieteEigentum.Items.AddRange(New Object() {"keine Definition (wie bei TECHEM geführt)", "Mieter", "Eigentümer"})
        Me.cmbBnHKTechemMieteEigentum.Location = New System.Drawing.Point(168, 283)
        Me.cmbBnHKTechemMieteEigentum.Name = "cmbBnHKTechemMieteEigentum"
        Me.cmbBnHKTechemMieteEigentum.Size = New System.Drawing.Size(186, 21)
        Me.cmbBnHKTechemMieteEigentum.TabIndex = 100016
        Me.cmbBnHKTechemMieteEigentum.Visible = False
        '
        'lblOrdnungsbegriff
        '
        Me.lblOrdnungsbegriff.AutoSize = True
        Me.lblOrdnungsbegriff.Location = New System.Drawing.Point(35, 214)
        Me.lblOrdnungsbegriff.Name = "lblOrdnungsbegriff"
        Me.lblOrdnungsbegriff.Size = New System.Drawing.Size(85, 13)
        Me.lblOrdnungsbegriff.TabIndex = 100017
        Me.lblOrdnungsbegriff.Text = "Ordnungsbegriff:"
        Me.lblOrdnungsbegriff.Visible = False
        '
        'lblKundenOrdnungsbegriff
        '
        Me.lblKundenOrdnungsbegriff.AutoSize = True
        Me.lblKundenOrdnungsbegriff.Location = New System.Drawing.Point(35, 253)
        Me.lblKundenOrdnungsbegriff.Name = "lblKundenOrdnungsbegriff"
        Me.lblKundenOrdnungsbegriff.Size = New System.Drawing.Size(120, 13)
        Me.lblKundenOrdnungsbegriff.TabIndex = 100018
        Me.lblKundenOrdnungsbegriff.Text = "Kundenordnungsbegriff:"
        Me.lblKundenOrdnungsbegriff.Visible = False
        '
        'lblMieteEigentum
        '
        Me.lblMieteEigentum.AutoSize = True
        Me.lblMieteEigentum.Location = New System.Drawing.Point(35, 286)
        Me.lblMieteEigentum.Name = "lblMieteEigentum"
        Me.lblMieteEigentum.Size = New System.Drawing.Size(85, 13)
        Me.lblMieteEigentum.TabIndex = 100019
        Me.lblMieteEigentum.Text = "Miete/Eigentum:"
        Me.lblMieteEigentum.Visible = False
        '
        'frmBnHeizkostenVerrech
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 329)
        Me.Controls.Add(Me.lblMieteEigentum)
        Me.Controls.Add(Me.lblKundenOrdnungsbegriff)
        Me.Controls.Add(Me.lblOrdnungsbegriff)
        Me.Controls.Add(Me.cmbBnHKTechemMieteEigentum)
        Me.Controls.Add(Me.inpBnHKTechemKundenOrdnungsbegriff)
        Me.Controls.Add(Me.inpBnHKTechemOrdnungsbegriff)
        Me.Controls.Add(Me.lblAbnehmernummer)
        Me.Controls.Add(Me.lblAnlagenummer)
        Me.Controls.Add(Me.inpBnHKAbnehmerNr)
        Me.Controls.Add(Me.inpBnHKAnlageNr)
        Me.Controls.Add(Me.inpHKFFAHvName)
        Me.Controls.Add(Me.lblBnHKAbrEndeDatum)
        Me.Controls.Add(Me.lblBnHKAbrBeginnDatumText)
        Me.Controls.Add(Me.lblBnHKKundenNrText)
        Me.Controls.Add(Me.inpBnHKKundenNr)
        Me.Controls.Add(Me.inpObjHzEndeDatum)
        Me.Controls.Add(Me.inpObjHzBeginnDatum)
        Me.Controls.Add(Me.lblHKFFAHvNameText)
        Me.Controls.Add(Me.cmbHKFFAHvName)
        Me.Name = "frmBnHeizkostenVerrech"
        Me.Text = "Bn-Heizkosten Verrechnung"
        Me.Controls.SetChildIndex(Me.cmbHKFFAHvName, 0)
        Me.Controls.SetChildIndex(Me.lblHKFFAHvNameText, 0)
        Me.Controls.SetChildIndex(Me.inpObjHzBeginnDatum, 0)
        Me.Controls.SetChildIndex(Me.inpObjHzEndeDatum, 0)
        Me.Controls.SetChildIndex(Me.inpBnHKKundenNr, 0)
        Me.Controls.SetChildIndex(Me.lblBnHKKundenNrText, 0)
        Me.Controls.SetChildIndex(Me.lblBnHKAbrBeginnDatumText, 0)
        Me.Controls.SetChildIndex(Me.lblBnHKAbrEndeDatum, 0)
        Me.Controls.SetChildIndex(Me.inpHKFFAHvName, 0)
        Me.Controls.SetChildIndex(Me.inpBnHKAnlageNr, 0)
        Me.Controls.SetChildIndex(Me.inpBnHKAbnehmerNr, 0)
        Me.Controls.SetChildIndex(Me.lblAnlagenummer, 0)
        Me.Controls.SetChildIndex(Me.lblAbnehmernummer, 0)
        Me.Controls.SetChildIndex(Me.inpBnHKTechemOrdnungsbegriff, 0)
        Me.Controls.SetChildIndex(Me.inpBnHKTechemKundenOrdnungsbegriff, 0)
        Me.Controls.SetChildIndex(Me.cmbBnHKTechemMieteEigentum, 0)
        Me.Controls.SetChildIndex(Me.lblOrdnungsbegriff, 0)
        Me.Controls.SetChildIndex(Me.lblKundenOrdnungsbegriff, 0)
        Me.Controls.SetChildIndex(Me.lblMieteEigentum, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbHKFFAHvName As System.Windows.Forms.ComboBox
    Friend WithEvents lblHKFFAHvNameText As System.Windows.Forms.Label
    Friend WithEvents inpObjHzBeginnDatum As InputFeld.InputField
    Friend WithEvents inpObjHzEndeDatum As InputFeld.InputField
    Friend WithEvents inpBnHKKundenNr As InputFeld.InputField
    Friend WithEvents lblBnHKKundenNrText As System.Windows.Forms.Label
    Friend WithEvents lblBnHKAbrBeginnDatumText As System.Windows.Forms.Label
    Friend WithEvents lblBnHKAbrEndeDatum As System.Windows.Forms.Label
    Friend WithEvents inpHKFFAHvName As InputFeld.InputField
    Friend WithEvents inpBnHKAnlageNr As InputFeld.InputField
    Friend WithEvents inpBnHKAbnehmerNr As InputFeld.InputField
    Friend WithEvents lblAnlagenummer As System.Windows.Forms.Label
    Friend WithEvents lblAbnehmernummer As System.Windows.Forms.Label
    Friend WithEvents inpBnHKTechemOrdnungsbegriff As InputFeld.InputField
    Friend WithEvents inpBnHKTechemKundenOrdnungsbegriff As InputFeld.InputField
    Friend WithEvents cmbBnHKTechemMieteEigentum As System.Windows.Forms.ComboBox
    Friend WithEvents lblOrdnungsbegriff As System.Windows.Forms.Label
    Friend WithEvents lblKundenOrdnungsbegriff As System.Windows.Forms.Label
    Friend WithEvents lblMieteEigentum As System.Windows.Forms.Label
End Class
