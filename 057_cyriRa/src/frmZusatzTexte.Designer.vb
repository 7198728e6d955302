<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZusatzTexte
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZusatzTexte))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelTxtZusVONr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblVerbleibendeZeichen = New System.Windows.Forms.Label()
        Me.inpTxtZusVOArt = New InputFeld.InputField()
        Me.inpTxtZusVOText = New InputFeld.InputField()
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
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.SelTxtZusVONr)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblVerbleibendeZeichen)
        Me.Panel2.Controls.Add(Me.inpTxtZusVOArt)
        Me.Panel2.Controls.Add(Me.inpTxtZusVOText)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(657, 239)
        Me.Panel2.TabIndex = 100008
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(136, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 100013
        Me.Label4.Text = "Titel:"
        '
        'SelTxtZusVONr
        '
        Me.SelTxtZusVONr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelTxtZusVONr.FormattingEnabled = True
        Me.SelTxtZusVONr.LastItemIndex = 0
        Me.SelTxtZusVONr.Location = New System.Drawing.Point(31, 28)
        Me.SelTxtZusVONr.Name = "SelTxtZusVONr"
        Me.SelTxtZusVONr.Size = New System.Drawing.Size(78, 21)
        Me.SelTxtZusVONr.TabIndex = 100012
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 100008
        Me.Label1.Text = "Textnummer:"
        '
        'lblVerbleibendeZeichen
        '
        Me.lblVerbleibendeZeichen.AutoSize = True
        Me.lblVerbleibendeZeichen.Location = New System.Drawing.Point(28, 100)
        Me.lblVerbleibendeZeichen.Name = "lblVerbleibendeZeichen"
        Me.lblVerbleibendeZeichen.Size = New System.Drawing.Size(161, 13)
        Me.lblVerbleibendeZeichen.TabIndex = 100009
        Me.lblVerbleibendeZeichen.Text = "Zusatz-Text (180 Zeichen übrig):"
        '
        'inpTxtZusVOArt
        '
        Me.inpTxtZusVOArt.AnzDezimalzahlen = 0
        Me.inpTxtZusVOArt.BearbNummer = 0
        Me.inpTxtZusVOArt.Fehlermeldungen = False
        Me.inpTxtZusVOArt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTxtZusVOArt.KeinMinus = False
        Me.inpTxtZusVOArt.KeinTausendPkt = False
        Me.inpTxtZusVOArt.Location = New System.Drawing.Point(139, 29)
        Me.inpTxtZusVOArt.MaxWert = 25.0R
        Me.inpTxtZusVOArt.MinWert = CType(0, Decimal)
        Me.inpTxtZusVOArt.Name = "inpTxtZusVOArt"
        Me.inpTxtZusVOArt.NullerDatumMitBuchungsJahr = 0
        Me.inpTxtZusVOArt.oldWert = Nothing
        Me.inpTxtZusVOArt.Size = New System.Drawing.Size(249, 20)
        Me.inpTxtZusVOArt.TabIndex = 100010
        Me.inpTxtZusVOArt.WertVorStellen = False
        '
        'inpTxtZusVOText
        '
        Me.inpTxtZusVOText.AnzDezimalzahlen = 0
        Me.inpTxtZusVOText.BearbNummer = 0
        Me.inpTxtZusVOText.Fehlermeldungen = False
        Me.inpTxtZusVOText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTxtZusVOText.KeinMinus = False
        Me.inpTxtZusVOText.KeinTausendPkt = False
        Me.inpTxtZusVOText.Location = New System.Drawing.Point(31, 127)
        Me.inpTxtZusVOText.MaxWert = 180.0R
        Me.inpTxtZusVOText.MinWert = CType(0, Decimal)
        Me.inpTxtZusVOText.Multiline = True
        Me.inpTxtZusVOText.Name = "inpTxtZusVOText"
        Me.inpTxtZusVOText.NullerDatumMitBuchungsJahr = 0
        Me.inpTxtZusVOText.oldWert = Nothing
        Me.inpTxtZusVOText.Size = New System.Drawing.Size(472, 60)
        Me.inpTxtZusVOText.TabIndex = 100011
        Me.inpTxtZusVOText.WertVorStellen = False
        '
        'frmZusatzTexte
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(657, 296)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmZusatzTexte"
        Me.Text = "frmZusatzTexte"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents SelTxtZusVONr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Label1 As Label
    Friend WithEvents lblVerbleibendeZeichen As Label
    Friend WithEvents inpTxtZusVOArt As InputFeld.InputField
    Friend WithEvents inpTxtZusVOText As InputFeld.InputField
End Class
