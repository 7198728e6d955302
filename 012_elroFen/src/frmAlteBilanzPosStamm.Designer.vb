<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteBilanzPosStamm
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlteBilanzPosStamm))
    Me.Label1 = New System.Windows.Forms.Label
    Me.SelBilHv7Pos1 = New InputFeld.InputField
    Me.Label2 = New System.Windows.Forms.Label
    Me.SelBilHv7Pos2 = New InputFeld.InputField
    Me.Label3 = New System.Windows.Forms.Label
    Me.SelBilHv7Pos3 = New InputFeld.InputField
    Me.lblBilPosText = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.inpBilHv7PosText = New InputFeld.InputField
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
    Me.Label1.Location = New System.Drawing.Point(12, 65)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(31, 13)
    Me.Label1.TabIndex = 6
    Me.Label1.Text = "Pos1"
    '
    'SelBilHv7Pos1
    '
    Me.SelBilHv7Pos1.AnzDezimalzahlen = 0
    Me.SelBilHv7Pos1.BearbNummer = 0
    Me.SelBilHv7Pos1.Fehlermeldungen = False
    Me.SelBilHv7Pos1.FeldType = CType(0, InputFeld.InputField.EFeldType)
    Me.SelBilHv7Pos1.KeinMinus = True
    Me.SelBilHv7Pos1.KeinTausendPkt = True
    Me.SelBilHv7Pos1.Location = New System.Drawing.Point(15, 81)
    Me.SelBilHv7Pos1.MaxWert = CType(3, Decimal)
    Me.SelBilHv7Pos1.MinWert = CType(0, Decimal)
    Me.SelBilHv7Pos1.Name = "SelBilHv7Pos1"
    Me.SelBilHv7Pos1.oldWert = Nothing
    Me.SelBilHv7Pos1.Size = New System.Drawing.Size(39, 20)
    Me.SelBilHv7Pos1.TabIndex = 7
    Me.SelBilHv7Pos1.WertVorStellen = False
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(57, 65)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(31, 13)
    Me.Label2.TabIndex = 8
    Me.Label2.Text = "Pos2"
    '
    'SelBilHv7Pos2
    '
    Me.SelBilHv7Pos2.AnzDezimalzahlen = 0
    Me.SelBilHv7Pos2.BearbNummer = 0
    Me.SelBilHv7Pos2.Fehlermeldungen = False
    Me.SelBilHv7Pos2.FeldType = CType(0, InputFeld.InputField.EFeldType)
    Me.SelBilHv7Pos2.KeinMinus = True
    Me.SelBilHv7Pos2.KeinTausendPkt = True
    Me.SelBilHv7Pos2.Location = New System.Drawing.Point(60, 81)
    Me.SelBilHv7Pos2.MaxWert = CType(3, Decimal)
    Me.SelBilHv7Pos2.MinWert = CType(0, Decimal)
    Me.SelBilHv7Pos2.Name = "SelBilHv7Pos2"
    Me.SelBilHv7Pos2.oldWert = Nothing
    Me.SelBilHv7Pos2.Size = New System.Drawing.Size(39, 20)
    Me.SelBilHv7Pos2.TabIndex = 9
    Me.SelBilHv7Pos2.WertVorStellen = False
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(102, 65)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(31, 13)
    Me.Label3.TabIndex = 10
    Me.Label3.Text = "Pos3"
    '
    'SelBilHv7Pos3
    '
    Me.SelBilHv7Pos3.AnzDezimalzahlen = 0
    Me.SelBilHv7Pos3.BearbNummer = 0
    Me.SelBilHv7Pos3.Fehlermeldungen = False
    Me.SelBilHv7Pos3.FeldType = CType(0, InputFeld.InputField.EFeldType)
    Me.SelBilHv7Pos3.KeinMinus = True
    Me.SelBilHv7Pos3.KeinTausendPkt = True
    Me.SelBilHv7Pos3.Location = New System.Drawing.Point(105, 81)
    Me.SelBilHv7Pos3.MaxWert = CType(3, Decimal)
    Me.SelBilHv7Pos3.MinWert = CType(0, Decimal)
    Me.SelBilHv7Pos3.Name = "SelBilHv7Pos3"
    Me.SelBilHv7Pos3.oldWert = Nothing
    Me.SelBilHv7Pos3.Size = New System.Drawing.Size(39, 20)
    Me.SelBilHv7Pos3.TabIndex = 11
    Me.SelBilHv7Pos3.WertVorStellen = False
    '
    'lblBilPosText
    '
    Me.lblBilPosText.AutoSize = True
    Me.lblBilPosText.Location = New System.Drawing.Point(162, 84)
    Me.lblBilPosText.Name = "lblBilPosText"
    Me.lblBilPosText.Size = New System.Drawing.Size(14, 13)
    Me.lblBilPosText.TabIndex = 12
    Me.lblBilPosText.Text = "#"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(12, 122)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(113, 13)
    Me.Label4.TabIndex = 13
    Me.Label4.Text = "Positionsbezeichnung:"
    '
    'inpBilHv7PosText
    '
    Me.inpBilHv7PosText.AnzDezimalzahlen = 0
    Me.inpBilHv7PosText.BearbNummer = 0
    Me.inpBilHv7PosText.Fehlermeldungen = False
    Me.inpBilHv7PosText.FeldType = CType(20, InputFeld.InputField.EFeldType)
    Me.inpBilHv7PosText.KeinMinus = False
    Me.inpBilHv7PosText.KeinTausendPkt = False
    Me.inpBilHv7PosText.Location = New System.Drawing.Point(158, 119)
    Me.inpBilHv7PosText.MaxWert = CType(200, Decimal)
    Me.inpBilHv7PosText.MinWert = CType(0, Decimal)
    Me.inpBilHv7PosText.Name = "inpBilHv7PosText"
    Me.inpBilHv7PosText.oldWert = Nothing
    Me.inpBilHv7PosText.Size = New System.Drawing.Size(324, 20)
    Me.inpBilHv7PosText.TabIndex = 14
    Me.inpBilHv7PosText.WertVorStellen = False
    '
    'frmAlteBilanzPosStamm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(509, 158)
    Me.Controls.Add(Me.inpBilHv7PosText)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.lblBilPosText)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.SelBilHv7Pos3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.SelBilHv7Pos2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.SelBilHv7Pos1)
    Me.Name = "frmAlteBilanzPosStamm"
    Me.Text = "frmAlteBilanzPosStamm"
    Me.Controls.SetChildIndex(Me.SelBilHv7Pos1, 0)
    Me.Controls.SetChildIndex(Me.Label1, 0)
    Me.Controls.SetChildIndex(Me.SelBilHv7Pos2, 0)
    Me.Controls.SetChildIndex(Me.Label2, 0)
    Me.Controls.SetChildIndex(Me.SelBilHv7Pos3, 0)
    Me.Controls.SetChildIndex(Me.Label3, 0)
    Me.Controls.SetChildIndex(Me.lblBilPosText, 0)
    Me.Controls.SetChildIndex(Me.Label4, 0)
    Me.Controls.SetChildIndex(Me.inpBilHv7PosText, 0)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents SelBilHv7Pos1 As InputFeld.InputField
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents SelBilHv7Pos2 As InputFeld.InputField
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents SelBilHv7Pos3 As InputFeld.InputField
  Friend WithEvents lblBilPosText As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents inpBilHv7PosText As InputFeld.InputField
End Class
