<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFakturenListe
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblLtztSoftwMMJJJJ = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLetzteAfAuftrNr = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.inpBisMMJJJJ = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpVonMMJJJJ = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 106)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 17)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "letztes Verarbeitungsdatum:"
        '
        'lblLtztSoftwMMJJJJ
        '
        Me.lblLtztSoftwMMJJJJ.AutoSize = True
        Me.lblLtztSoftwMMJJJJ.Location = New System.Drawing.Point(206, 106)
        Me.lblLtztSoftwMMJJJJ.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLtztSoftwMMJJJJ.Name = "lblLtztSoftwMMJJJJ"
        Me.lblLtztSoftwMMJJJJ.Size = New System.Drawing.Size(16, 17)
        Me.lblLtztSoftwMMJJJJ.TabIndex = 7
        Me.lblLtztSoftwMMJJJJ.Text = "#"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 132)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(154, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "letzte Auftragsnummer:"
        '
        'lblLetzteAfAuftrNr
        '
        Me.lblLetzteAfAuftrNr.AutoSize = True
        Me.lblLetzteAfAuftrNr.Location = New System.Drawing.Point(206, 132)
        Me.lblLetzteAfAuftrNr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLetzteAfAuftrNr.Name = "lblLetzteAfAuftrNr"
        Me.lblLetzteAfAuftrNr.Size = New System.Drawing.Size(16, 17)
        Me.lblLetzteAfAuftrNr.TabIndex = 9
        Me.lblLetzteAfAuftrNr.Text = "#"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(13, 281)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 27
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 301)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(420, 26)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 26
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(441, 281)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(157, 46)
        Me.cmdOk.TabIndex = 25
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'inpBisMMJJJJ
        '
        Me.inpBisMMJJJJ.AnzDezimalzahlen = 0
        Me.inpBisMMJJJJ.BearbNummer = 0
        Me.inpBisMMJJJJ.Fehlermeldungen = False
        Me.inpBisMMJJJJ.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBisMMJJJJ.KeinMinus = False
        Me.inpBisMMJJJJ.KeinTausendPkt = False
        Me.inpBisMMJJJJ.Location = New System.Drawing.Point(119, 209)
        Me.inpBisMMJJJJ.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpBisMMJJJJ.MaxWert = 7.0R
        Me.inpBisMMJJJJ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisMMJJJJ.Name = "inpBisMMJJJJ"
        Me.inpBisMMJJJJ.oldWert = Nothing
        Me.inpBisMMJJJJ.Size = New System.Drawing.Size(81, 22)
        Me.inpBisMMJJJJ.TabIndex = 24
        Me.inpBisMMJJJJ.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 213)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 17)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "bis Monat:"
        '
        'inpVonMMJJJJ
        '
        Me.inpVonMMJJJJ.AnzDezimalzahlen = 0
        Me.inpVonMMJJJJ.BearbNummer = 0
        Me.inpVonMMJJJJ.Fehlermeldungen = False
        Me.inpVonMMJJJJ.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVonMMJJJJ.KeinMinus = False
        Me.inpVonMMJJJJ.KeinTausendPkt = False
        Me.inpVonMMJJJJ.Location = New System.Drawing.Point(119, 182)
        Me.inpVonMMJJJJ.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpVonMMJJJJ.MaxWert = 7.0R
        Me.inpVonMMJJJJ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonMMJJJJ.Name = "inpVonMMJJJJ"
        Me.inpVonMMJJJJ.oldWert = Nothing
        Me.inpVonMMJJJJ.Size = New System.Drawing.Size(81, 22)
        Me.inpVonMMJJJJ.TabIndex = 22
        Me.inpVonMMJJJJ.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 186)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 17)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "von Monat:"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(606, 281)
        Me.Designer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(106, 46)
        Me.Designer.TabIndex = 28
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(13, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(756, 17)
        Me.Label5.TabIndex = 100001
        Me.Label5.Text = "Druckoptionen  _________________________________________________________________________________"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(10, 251)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(749, 17)
        Me.Label6.TabIndex = 100002
        Me.Label6.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'frmFakturenListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(857, 410)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.inpBisMMJJJJ)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpVonMMJJJJ)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLetzteAfAuftrNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblLtztSoftwMMJJJJ)
        Me.Controls.Add(Me.Label3)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frmFakturenListe"
        Me.Text = "frmFakturenListe"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblLtztSoftwMMJJJJ, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblLetzteAfAuftrNr, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpVonMMJJJJ, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpBisMMJJJJ, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblLtztSoftwMMJJJJ As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLetzteAfAuftrNr As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents inpBisMMJJJJ As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpVonMMJJJJ As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
End Class
