<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHKZeichenFormate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHKZeichenFormate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstDatentypen = New System.Windows.Forms.ListBox()
        Me.vScrollDezimalStellen = New System.Windows.Forms.VScrollBar()
        Me.inpDezimalstellen = New System.Windows.Forms.TextBox()
        Me.lblFormatBsp = New System.Windows.Forms.Label()
        Me.cmbZFormate = New System.Windows.Forms.ComboBox()
        Me.rtcFormatBeschreibung = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpFormtDefinition = New InputFeld.InputField()
        Me.inpFormatName = New InputFeld.InputField()
        Me.lblInfoText = New System.Windows.Forms.Label()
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
        Me.Label1.Location = New System.Drawing.Point(75, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Datentypen:"
        '
        'lstDatentypen
        '
        Me.lstDatentypen.FormattingEnabled = True
        Me.lstDatentypen.Location = New System.Drawing.Point(78, 108)
        Me.lstDatentypen.Name = "lstDatentypen"
        Me.lstDatentypen.Size = New System.Drawing.Size(163, 290)
        Me.lstDatentypen.TabIndex = 5
        '
        'vScrollDezimalStellen
        '
        Me.vScrollDezimalStellen.Location = New System.Drawing.Point(493, 168)
        Me.vScrollDezimalStellen.Name = "vScrollDezimalStellen"
        Me.vScrollDezimalStellen.Size = New System.Drawing.Size(17, 22)
        Me.vScrollDezimalStellen.TabIndex = 100005
        Me.vScrollDezimalStellen.Visible = False
        '
        'inpDezimalstellen
        '
        Me.inpDezimalstellen.Location = New System.Drawing.Point(455, 168)
        Me.inpDezimalstellen.Name = "inpDezimalstellen"
        Me.inpDezimalstellen.Size = New System.Drawing.Size(35, 20)
        Me.inpDezimalstellen.TabIndex = 100004
        Me.inpDezimalstellen.Text = "2"
        Me.inpDezimalstellen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.inpDezimalstellen.Visible = False
        '
        'lblFormatBsp
        '
        Me.lblFormatBsp.Location = New System.Drawing.Point(244, 202)
        Me.lblFormatBsp.Name = "lblFormatBsp"
        Me.lblFormatBsp.Size = New System.Drawing.Size(178, 93)
        Me.lblFormatBsp.TabIndex = 100003
        Me.lblFormatBsp.Text = "Beispiel"
        '
        'cmbZFormate
        '
        Me.cmbZFormate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZFormate.FormattingEnabled = True
        Me.cmbZFormate.Location = New System.Drawing.Point(244, 108)
        Me.cmbZFormate.Name = "cmbZFormate"
        Me.cmbZFormate.Size = New System.Drawing.Size(178, 21)
        Me.cmbZFormate.TabIndex = 100001
        '
        'rtcFormatBeschreibung
        '
        Me.rtcFormatBeschreibung.Location = New System.Drawing.Point(247, 316)
        Me.rtcFormatBeschreibung.Name = "rtcFormatBeschreibung"
        Me.rtcFormatBeschreibung.Size = New System.Drawing.Size(406, 82)
        Me.rtcFormatBeschreibung.TabIndex = 100006
        Me.rtcFormatBeschreibung.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(244, 152)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 100007
        Me.Label2.Text = "Format-Definition:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(244, 300)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 13)
        Me.Label3.TabIndex = 100008
        Me.Label3.Text = "Beschreibung:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(244, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 100009
        Me.Label4.Text = "Format-Name:"
        '
        'inpFormtDefinition
        '
        Me.inpFormtDefinition.AnzDezimalzahlen = 0
        Me.inpFormtDefinition.BearbNummer = 0
        Me.inpFormtDefinition.Fehlermeldungen = False
        Me.inpFormtDefinition.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFormtDefinition.KeinMinus = False
        Me.inpFormtDefinition.KeinTausendPkt = False
        Me.inpFormtDefinition.Location = New System.Drawing.Point(244, 168)
        Me.inpFormtDefinition.MaxWert = CType(15, Long)
        Me.inpFormtDefinition.MinWert = New Decimal(0)
        Me.inpFormtDefinition.Name = "inpFormtDefinition"
        Me.inpFormtDefinition.oldWert = Nothing
        Me.inpFormtDefinition.Size = New System.Drawing.Size(178, 20)
        Me.inpFormtDefinition.TabIndex = 100010
        Me.inpFormtDefinition.WertVorStellen = False
        '
        'inpFormatName
        '
        Me.inpFormatName.AnzDezimalzahlen = 0
        Me.inpFormatName.BearbNummer = 0
        Me.inpFormatName.Fehlermeldungen = False
        Me.inpFormatName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFormatName.KeinMinus = False
        Me.inpFormatName.KeinTausendPkt = False
        Me.inpFormatName.Location = New System.Drawing.Point(440, 108)
        Me.inpFormatName.MaxWert = CType(255, Long)
        Me.inpFormatName.MinWert = New Decimal(0)
        Me.inpFormatName.Name = "inpFormatName"
        Me.inpFormatName.oldWert = Nothing
        Me.inpFormatName.Size = New System.Drawing.Size(213, 20)
        Me.inpFormatName.TabIndex = 100011
        Me.inpFormatName.WertVorStellen = False
        '
        'lblInfoText
        '
        Me.lblInfoText.Location = New System.Drawing.Point(451, 202)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(202, 93)
        Me.lblInfoText.TabIndex = 100012
        Me.lblInfoText.Text = "InfoText bez. Datentyp"
        Me.lblInfoText.Visible = False
        '
        'frmHKZeichenFormate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(776, 476)
        Me.Controls.Add(Me.lblInfoText)
        Me.Controls.Add(Me.inpFormatName)
        Me.Controls.Add(Me.inpFormtDefinition)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rtcFormatBeschreibung)
        Me.Controls.Add(Me.vScrollDezimalStellen)
        Me.Controls.Add(Me.inpDezimalstellen)
        Me.Controls.Add(Me.lblFormatBsp)
        Me.Controls.Add(Me.cmbZFormate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstDatentypen)
        Me.Name = "frmHKZeichenFormate"
        Me.Text = "frmHKZeichenFormate"
        Me.Controls.SetChildIndex(Me.lstDatentypen, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cmbZFormate, 0)
        Me.Controls.SetChildIndex(Me.lblFormatBsp, 0)
        Me.Controls.SetChildIndex(Me.inpDezimalstellen, 0)
        Me.Controls.SetChildIndex(Me.vScrollDezimalStellen, 0)
        Me.Controls.SetChildIndex(Me.rtcFormatBeschreibung, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpFormtDefinition, 0)
        Me.Controls.SetChildIndex(Me.inpFormatName, 0)
        Me.Controls.SetChildIndex(Me.lblInfoText, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstDatentypen As System.Windows.Forms.ListBox
    Friend WithEvents vScrollDezimalStellen As System.Windows.Forms.VScrollBar
    Friend WithEvents inpDezimalstellen As System.Windows.Forms.TextBox
    Friend WithEvents lblFormatBsp As System.Windows.Forms.Label
    Friend WithEvents cmbZFormate As System.Windows.Forms.ComboBox
    Friend WithEvents rtcFormatBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpFormtDefinition As InputFeld.InputField
    Friend WithEvents inpFormatName As InputFeld.InputField
    Friend WithEvents lblInfoText As System.Windows.Forms.Label
End Class
