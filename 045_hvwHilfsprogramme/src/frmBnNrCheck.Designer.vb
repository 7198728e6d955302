<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBnNrCheck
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBnNrCheck))
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.inpVonObjNr = New InputFeld.InputField()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.inpBisObjNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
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
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(14, 35)
        Me.lblInfotext.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(536, 153)
        Me.lblInfotext.TabIndex = 6
        Me.lblInfotext.Text = resources.GetString("lblInfotext.Text")
        '
        'inpVonObjNr
        '
        Me.inpVonObjNr.AnzDezimalzahlen = 0
        Me.inpVonObjNr.BearbNummer = 0
        Me.inpVonObjNr.Fehlermeldungen = False
        Me.inpVonObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVonObjNr.KeinMinus = True
        Me.inpVonObjNr.KeinTausendPkt = True
        Me.inpVonObjNr.Location = New System.Drawing.Point(154, 260)
        Me.inpVonObjNr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpVonObjNr.MaxWert = 5.0R
        Me.inpVonObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonObjNr.Name = "inpVonObjNr"
        Me.inpVonObjNr.oldWert = Nothing
        Me.inpVonObjNr.Size = New System.Drawing.Size(73, 22)
        Me.inpVonObjNr.TabIndex = 8
        Me.inpVonObjNr.WertVorStellen = False
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(477, 349)
        Me.cmdStart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(137, 38)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Prüfen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 364)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(442, 23)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 13
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(14, 347)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(203, 17)
        Me.lblProgress.TabIndex = 14
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'inpBisObjNr
        '
        Me.inpBisObjNr.AnzDezimalzahlen = 0
        Me.inpBisObjNr.BearbNummer = 0
        Me.inpBisObjNr.Fehlermeldungen = False
        Me.inpBisObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBisObjNr.KeinMinus = True
        Me.inpBisObjNr.KeinTausendPkt = True
        Me.inpBisObjNr.Location = New System.Drawing.Point(382, 261)
        Me.inpBisObjNr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpBisObjNr.MaxWert = 5.0R
        Me.inpBisObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisObjNr.Name = "inpBisObjNr"
        Me.inpBisObjNr.oldWert = Nothing
        Me.inpBisObjNr.Size = New System.Drawing.Size(73, 22)
        Me.inpBisObjNr.TabIndex = 9
        Me.inpBisObjNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 264)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 17)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "von Objektnummer:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(249, 265)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 17)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "bis Objektnummer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(600, 17)
        Me.Label3.TabIndex = 100001
        Me.Label3.Text = "Verarbeitungsoptionen  _______________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 309)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(601, 17)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Verarbeitungsaktivitäten  ______________________________________________________"
        '
        'frmBnNrCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(696, 433)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpBisObjNr)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblInfotext)
        Me.Controls.Add(Me.inpVonObjNr)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frmBnNrCheck"
        Me.Text = "frmObjLöschen"
        Me.Controls.SetChildIndex(Me.inpVonObjNr, 0)
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.inpBisObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfotext As Label
    Friend WithEvents inpVonObjNr As InputFeld.InputField
    Friend WithEvents cmdStart As Button
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents lblProgress As Label
    Friend WithEvents inpBisObjNr As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
End Class
