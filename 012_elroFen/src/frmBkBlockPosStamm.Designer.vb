<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBkBlockPosStamm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBkBlockPosStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBkBlockText = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpBkBlockText = New InputFeld.InputField()
        Me.cmbBkAntAnReserven = New System.Windows.Forms.ComboBox()
        Me.cmbBkBlockArt = New System.Windows.Forms.ComboBox()
        Me.inpBkBlockSchlPos = New InputFeld.InputField()
        Me.cmbPostenNrNachverrech = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SelBkPos = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbBkRechtsbereich = New System.Windows.Forms.ComboBox()
        Me.Panel2.SuspendLayout()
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
        Me.imgToolstrip.Images.SetKeyName(8, "Periode.png")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Bk-Blockposition:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(125, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Bk-Blocktext:"
        '
        'lblBkBlockText
        '
        Me.lblBkBlockText.AutoSize = True
        Me.lblBkBlockText.Location = New System.Drawing.Point(125, 33)
        Me.lblBkBlockText.Name = "lblBkBlockText"
        Me.lblBkBlockText.Size = New System.Drawing.Size(14, 13)
        Me.lblBkBlockText.TabIndex = 3
        Me.lblBkBlockText.Text = "#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Bk-Block-Bezeichnung:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 26)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Anteil an Reserven in" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Eigentümerabrechnung:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 26)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Kennzeichen für" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Instandhaltungsblock:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 158)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(142, 26)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Aufteilungsschlüssel " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Obj-Stamm / Obj-Schlüssel):"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 187)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 26)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "PostenNr für BK-Nachver- " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rechnung pro Block:"
        '
        'inpBkBlockText
        '
        Me.inpBkBlockText.AnzDezimalzahlen = 0
        Me.inpBkBlockText.BearbNummer = 0
        Me.inpBkBlockText.Fehlermeldungen = False
        Me.inpBkBlockText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBkBlockText.KeinMinus = False
        Me.inpBkBlockText.KeinTausendPkt = False
        Me.inpBkBlockText.Location = New System.Drawing.Point(163, 86)
        Me.inpBkBlockText.MaxWert = 40.0R
        Me.inpBkBlockText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBkBlockText.Name = "inpBkBlockText"
        Me.inpBkBlockText.NullerDatumMitBuchungsJahr = 0
        Me.inpBkBlockText.oldWert = Nothing
        Me.inpBkBlockText.Size = New System.Drawing.Size(426, 20)
        Me.inpBkBlockText.TabIndex = 9
        Me.inpBkBlockText.WertVorStellen = False
        '
        'cmbBkAntAnReserven
        '
        Me.cmbBkAntAnReserven.FormattingEnabled = True
        Me.cmbBkAntAnReserven.Location = New System.Drawing.Point(163, 110)
        Me.cmbBkAntAnReserven.Name = "cmbBkAntAnReserven"
        Me.cmbBkAntAnReserven.Size = New System.Drawing.Size(426, 21)
        Me.cmbBkAntAnReserven.TabIndex = 10
        '
        'cmbBkBlockArt
        '
        Me.cmbBkBlockArt.FormattingEnabled = True
        Me.cmbBkBlockArt.Location = New System.Drawing.Point(163, 137)
        Me.cmbBkBlockArt.Name = "cmbBkBlockArt"
        Me.cmbBkBlockArt.Size = New System.Drawing.Size(426, 21)
        Me.cmbBkBlockArt.TabIndex = 11
        '
        'inpBkBlockSchlPos
        '
        Me.inpBkBlockSchlPos.AnzDezimalzahlen = 0
        Me.inpBkBlockSchlPos.BearbNummer = 0
        Me.inpBkBlockSchlPos.Fehlermeldungen = False
        Me.inpBkBlockSchlPos.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkBlockSchlPos.KeinMinus = True
        Me.inpBkBlockSchlPos.KeinTausendPkt = True
        Me.inpBkBlockSchlPos.Location = New System.Drawing.Point(164, 164)
        Me.inpBkBlockSchlPos.MaxWert = 3.0R
        Me.inpBkBlockSchlPos.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBkBlockSchlPos.Name = "inpBkBlockSchlPos"
        Me.inpBkBlockSchlPos.NullerDatumMitBuchungsJahr = 0
        Me.inpBkBlockSchlPos.oldWert = Nothing
        Me.inpBkBlockSchlPos.Size = New System.Drawing.Size(55, 20)
        Me.inpBkBlockSchlPos.TabIndex = 12
        Me.inpBkBlockSchlPos.WertVorStellen = False
        '
        'cmbPostenNrNachverrech
        '
        Me.cmbPostenNrNachverrech.FormattingEnabled = True
        Me.cmbPostenNrNachverrech.Location = New System.Drawing.Point(163, 190)
        Me.cmbPostenNrNachverrech.Name = "cmbPostenNrNachverrech"
        Me.cmbPostenNrNachverrech.Size = New System.Drawing.Size(426, 21)
        Me.cmbPostenNrNachverrech.TabIndex = 13
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(225, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(227, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Aufteilungsschlüssel  gilt nur für Abrechnungen"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(125, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(289, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Hinweis: die Block-Position NULL wird systemintern benötigt"
        '
        'SelBkPos
        '
        Me.SelBkPos.FormattingEnabled = True
        Me.SelBkPos.LastItemIndex = 0
        Me.SelBkPos.Location = New System.Drawing.Point(12, 30)
        Me.SelBkPos.Name = "SelBkPos"
        Me.SelBkPos.Size = New System.Drawing.Size(66, 21)
        Me.SelBkPos.TabIndex = 26
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.cmbBkRechtsbereich)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.SelBkPos)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lblBkBlockText)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.inpBkBlockText)
        Me.Panel2.Controls.Add(Me.cmbBkAntAnReserven)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.cmbBkBlockArt)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.inpBkBlockSchlPos)
        Me.Panel2.Controls.Add(Me.cmbPostenNrNachverrech)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(612, 291)
        Me.Panel2.TabIndex = 27
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 220)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 269
        Me.Label10.Text = "Rechtsbereich:"
        '
        'cmbBkRechtsbereich
        '
        Me.cmbBkRechtsbereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkRechtsbereich.FormattingEnabled = True
        Me.cmbBkRechtsbereich.Location = New System.Drawing.Point(163, 217)
        Me.cmbBkRechtsbereich.Name = "cmbBkRechtsbereich"
        Me.cmbBkRechtsbereich.Size = New System.Drawing.Size(273, 21)
        Me.cmbBkRechtsbereich.TabIndex = 268
        '
        'frmBkBlockPosStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 348)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmBkBlockPosStamm"
        Me.Text = "BkBlockpositionen"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBkBlockText As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpBkBlockText As InputFeld.InputField
    Friend WithEvents cmbBkAntAnReserven As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBkBlockArt As System.Windows.Forms.ComboBox
    Friend WithEvents inpBkBlockSchlPos As InputFeld.InputField
    Friend WithEvents cmbPostenNrNachverrech As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SelBkPos As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbBkRechtsbereich As System.Windows.Forms.ComboBox

End Class
