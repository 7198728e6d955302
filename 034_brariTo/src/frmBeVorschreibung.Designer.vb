<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeVorschreibung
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
        Me.lblBnName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelBnNr = New InputFeld.InputField()
        Me.SelBeNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelObjNr = New InputFeld.InputField()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.inpVorVonDatum2 = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpVorBisDatum2 = New InputFeld.InputField()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdBeenden = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblVorschBetr = New System.Windows.Forms.Label()
        Me.lblZahlungsbetrag = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblBnName
        '
        Me.lblBnName.AutoSize = True
        Me.lblBnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBnName.Location = New System.Drawing.Point(168, 30)
        Me.lblBnName.Name = "lblBnName"
        Me.lblBnName.Size = New System.Drawing.Size(15, 13)
        Me.lblBnName.TabIndex = 21
        Me.lblBnName.Text = "#"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(168, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Name"
        '
        'SelBnNr
        '
        Me.SelBnNr.AnzDezimalzahlen = 0
        Me.SelBnNr.BearbNummer = 0
        Me.SelBnNr.Fehlermeldungen = False
        Me.SelBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelBnNr.KeinMinus = True
        Me.SelBnNr.KeinTausendPkt = True
        Me.SelBnNr.Location = New System.Drawing.Point(118, 27)
        Me.SelBnNr.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.SelBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBnNr.Name = "SelBnNr"
        Me.SelBnNr.oldWert = Nothing
        Me.SelBnNr.ReadOnly = True
        Me.SelBnNr.Size = New System.Drawing.Size(37, 20)
        Me.SelBnNr.TabIndex = 19
        Me.SelBnNr.WertVorStellen = False
        '
        'SelBeNr
        '
        Me.SelBeNr.AnzDezimalzahlen = 0
        Me.SelBeNr.BearbNummer = 0
        Me.SelBeNr.Fehlermeldungen = False
        Me.SelBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelBeNr.KeinMinus = True
        Me.SelBeNr.KeinTausendPkt = True
        Me.SelBeNr.Location = New System.Drawing.Point(71, 27)
        Me.SelBeNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SelBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBeNr.Name = "SelBeNr"
        Me.SelBeNr.oldWert = Nothing
        Me.SelBeNr.ReadOnly = True
        Me.SelBeNr.Size = New System.Drawing.Size(41, 20)
        Me.SelBeNr.TabIndex = 18
        Me.SelBeNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "ObjNr"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(68, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "BeNr"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(115, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "BnNr"
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(15, 27)
        Me.SelObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.ReadOnly = True
        Me.SelObjNr.Size = New System.Drawing.Size(50, 20)
        Me.SelObjNr.TabIndex = 17
        Me.SelObjNr.WertVorStellen = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(14, 56)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(28, 13)
        Me.Label42.TabIndex = 23
        Me.Label42.Text = "von:"
        '
        'inpVorVonDatum2
        '
        Me.inpVorVonDatum2.AnzDezimalzahlen = 0
        Me.inpVorVonDatum2.BearbNummer = 0
        Me.inpVorVonDatum2.Fehlermeldungen = False
        Me.inpVorVonDatum2.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVorVonDatum2.KeinMinus = False
        Me.inpVorVonDatum2.KeinTausendPkt = False
        Me.inpVorVonDatum2.Location = New System.Drawing.Point(48, 53)
        Me.inpVorVonDatum2.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpVorVonDatum2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVorVonDatum2.Name = "inpVorVonDatum2"
        Me.inpVorVonDatum2.oldWert = Nothing
        Me.inpVorVonDatum2.Size = New System.Drawing.Size(83, 20)
        Me.inpVorVonDatum2.TabIndex = 22
        Me.inpVorVonDatum2.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(142, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "bis:"
        '
        'inpVorBisDatum2
        '
        Me.inpVorBisDatum2.AnzDezimalzahlen = 0
        Me.inpVorBisDatum2.BearbNummer = 0
        Me.inpVorBisDatum2.Fehlermeldungen = False
        Me.inpVorBisDatum2.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVorBisDatum2.KeinMinus = False
        Me.inpVorBisDatum2.KeinTausendPkt = False
        Me.inpVorBisDatum2.Location = New System.Drawing.Point(171, 53)
        Me.inpVorBisDatum2.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpVorBisDatum2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVorBisDatum2.Name = "inpVorBisDatum2"
        Me.inpVorBisDatum2.oldWert = Nothing
        Me.inpVorBisDatum2.Size = New System.Drawing.Size(83, 20)
        Me.inpVorBisDatum2.TabIndex = 24
        Me.inpVorBisDatum2.WertVorStellen = False
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(287, 49)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(80, 26)
        Me.cmdStart.TabIndex = 26
        Me.cmdStart.Text = "Berechnen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdBeenden
        '
        Me.cmdBeenden.Location = New System.Drawing.Point(287, 81)
        Me.cmdBeenden.Name = "cmdBeenden"
        Me.cmdBeenden.Size = New System.Drawing.Size(80, 28)
        Me.cmdBeenden.TabIndex = 27
        Me.cmdBeenden.Text = "Beenden"
        Me.cmdBeenden.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Vorschreibbetrag:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Zahlungsbetrag:"
        '
        'lblVorschBetr
        '
        Me.lblVorschBetr.Location = New System.Drawing.Point(107, 81)
        Me.lblVorschBetr.Name = "lblVorschBetr"
        Me.lblVorschBetr.Size = New System.Drawing.Size(147, 15)
        Me.lblVorschBetr.TabIndex = 30
        Me.lblVorschBetr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblZahlungsbetrag
        '
        Me.lblZahlungsbetrag.Location = New System.Drawing.Point(110, 96)
        Me.lblZahlungsbetrag.Name = "lblZahlungsbetrag"
        Me.lblZahlungsbetrag.Size = New System.Drawing.Size(144, 13)
        Me.lblZahlungsbetrag.TabIndex = 31
        Me.lblZahlungsbetrag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmBeVorschreibung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 123)
        Me.Controls.Add(Me.lblZahlungsbetrag)
        Me.Controls.Add(Me.lblVorschBetr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmdBeenden)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpVorBisDatum2)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.inpVorVonDatum2)
        Me.Controls.Add(Me.lblBnName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SelBnNr)
        Me.Controls.Add(Me.SelBeNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SelObjNr)
        Me.Name = "frmBeVorschreibung"
        Me.Text = "Vorschreibung berechnen"
        Me.Controls.SetChildIndex(Me.SelObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.SelBeNr, 0)
        Me.Controls.SetChildIndex(Me.SelBnNr, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblBnName, 0)
        Me.Controls.SetChildIndex(Me.inpVorVonDatum2, 0)
        Me.Controls.SetChildIndex(Me.Label42, 0)
        Me.Controls.SetChildIndex(Me.inpVorBisDatum2, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.cmdBeenden, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.lblVorschBetr, 0)
        Me.Controls.SetChildIndex(Me.lblZahlungsbetrag, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBnName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SelBnNr As InputFeld.InputField
    Friend WithEvents SelBeNr As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As InputFeld.InputField
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents inpVorVonDatum2 As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpVorBisDatum2 As InputFeld.InputField
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdBeenden As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblVorschBetr As Label
    Friend WithEvents lblZahlungsbetrag As Label
End Class
