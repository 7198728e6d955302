<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÖNORMPosStamm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÖNORMPosStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPos1 = New System.Windows.Forms.Label()
        Me.lblPos2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpAbrPosBkPosText = New InputFeld.InputField()
        Me.SelPos1 = New ComboBoxInputFeld.ComboBoxSelect()
        Me.SelPos2 = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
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
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ÖNORM-Position:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Röm.Pos 1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(97, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "ABC Pos 2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(222, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Röm.Pos 1:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(222, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "ABC Pos 2:"
        '
        'lblPos1
        '
        Me.lblPos1.AutoSize = True
        Me.lblPos1.Location = New System.Drawing.Point(290, 32)
        Me.lblPos1.Name = "lblPos1"
        Me.lblPos1.Size = New System.Drawing.Size(14, 13)
        Me.lblPos1.TabIndex = 7
        Me.lblPos1.Text = "#"
        '
        'lblPos2
        '
        Me.lblPos2.AutoSize = True
        Me.lblPos2.Location = New System.Drawing.Point(290, 51)
        Me.lblPos2.Name = "lblPos2"
        Me.lblPos2.Size = New System.Drawing.Size(14, 13)
        Me.lblPos2.TabIndex = 8
        Me.lblPos2.Text = "#"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Positionsbezeichnung:"
        '
        'inpAbrPosBkPosText
        '
        Me.inpAbrPosBkPosText.AnzDezimalzahlen = 0
        Me.inpAbrPosBkPosText.BearbNummer = 0
        Me.inpAbrPosBkPosText.Fehlermeldungen = False
        Me.inpAbrPosBkPosText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAbrPosBkPosText.KeinMinus = False
        Me.inpAbrPosBkPosText.KeinTausendPkt = False
        Me.inpAbrPosBkPosText.Location = New System.Drawing.Point(122, 92)
        Me.inpAbrPosBkPosText.MaxWert = 80R
        Me.inpAbrPosBkPosText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrPosBkPosText.Name = "inpAbrPosBkPosText"
        Me.inpAbrPosBkPosText.oldWert = Nothing
        Me.inpAbrPosBkPosText.Size = New System.Drawing.Size(391, 20)
        Me.inpAbrPosBkPosText.TabIndex = 10
        Me.inpAbrPosBkPosText.WertVorStellen = False
        '
        'SelPos1
        '
        Me.SelPos1.FormattingEnabled = True
        Me.SelPos1.Location = New System.Drawing.Point(6, 48)
        Me.SelPos1.Name = "SelPos1"
        Me.SelPos1.Size = New System.Drawing.Size(59, 21)
        Me.SelPos1.TabIndex = 31
        '
        'SelPos2
        '
        Me.SelPos2.FormattingEnabled = True
        Me.SelPos2.Location = New System.Drawing.Point(100, 48)
        Me.SelPos2.Name = "SelPos2"
        Me.SelPos2.Size = New System.Drawing.Size(55, 21)
        Me.SelPos2.TabIndex = 32
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.SelPos1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.SelPos2)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblPos1)
        Me.Panel2.Controls.Add(Me.lblPos2)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.inpAbrPosBkPosText)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 65)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(544, 218)
        Me.Panel2.TabIndex = 33
        '
        'frmÖNORMPosStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 283)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmÖNORMPosStamm"
        Me.Text = "Positionen für ÖNORM A4000-Betriebskosten-Abrechnung"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPos1 As System.Windows.Forms.Label
    Friend WithEvents lblPos2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpAbrPosBkPosText As InputFeld.InputField
    Friend WithEvents SelPos1 As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents SelPos2 As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As Panel
End Class
