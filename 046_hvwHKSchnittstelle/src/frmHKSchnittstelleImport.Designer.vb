<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHKSchnittstelleImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHKSchnittstelleImport))
        Me.lblHKSatzartText = New System.Windows.Forms.Label()
        Me.cmbHKSatzart = New System.Windows.Forms.ComboBox()
        Me.lblHZLieferantText = New System.Windows.Forms.Label()
        Me.cmbHzLieferanten = New System.Windows.Forms.ComboBox()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblKeineSätze = New System.Windows.Forms.Label()
        Me.lblBasisverzeichnis = New System.Windows.Forms.Label()
        Me.lblAuswPfadText = New System.Windows.Forms.Label()
        Me.cmdFileDialog = New System.Windows.Forms.Button()
        Me.lblHKVerbuchenDateiText = New System.Windows.Forms.Label()
        Me.cmbHzBuDateien = New System.Windows.Forms.ComboBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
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
        'lblHKSatzartText
        '
        Me.lblHKSatzartText.AutoSize = True
        Me.lblHKSatzartText.Location = New System.Drawing.Point(193, 135)
        Me.lblHKSatzartText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHKSatzartText.Name = "lblHKSatzartText"
        Me.lblHKSatzartText.Size = New System.Drawing.Size(159, 17)
        Me.lblHKSatzartText.TabIndex = 100017
        Me.lblHKSatzartText.Text = "Verarbeitungs-Variante:"
        '
        'cmbHKSatzart
        '
        Me.cmbHKSatzart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSatzart.FormattingEnabled = True
        Me.cmbHKSatzart.Location = New System.Drawing.Point(194, 155)
        Me.cmbHKSatzart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHKSatzart.Name = "cmbHKSatzart"
        Me.cmbHKSatzart.Size = New System.Drawing.Size(209, 24)
        Me.cmbHKSatzart.TabIndex = 100016
        '
        'lblHZLieferantText
        '
        Me.lblHZLieferantText.AutoSize = True
        Me.lblHZLieferantText.Location = New System.Drawing.Point(26, 135)
        Me.lblHZLieferantText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHZLieferantText.Name = "lblHZLieferantText"
        Me.lblHZLieferantText.Size = New System.Drawing.Size(117, 17)
        Me.lblHZLieferantText.TabIndex = 100015
        Me.lblHZLieferantText.Text = "Heiz-Lieferanten:"
        '
        'cmbHzLieferanten
        '
        Me.cmbHzLieferanten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHzLieferanten.FormattingEnabled = True
        Me.cmbHzLieferanten.Location = New System.Drawing.Point(25, 155)
        Me.cmbHzLieferanten.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHzLieferanten.Name = "cmbHzLieferanten"
        Me.cmbHzLieferanten.Size = New System.Drawing.Size(160, 24)
        Me.cmbHzLieferanten.TabIndex = 100014
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(747, 425)
        Me.Designer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(124, 42)
        Me.Designer.TabIndex = 100013
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(25, 420)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 100012
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(29, 441)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(513, 26)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100011
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(561, 425)
        Me.DruckStarten.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(169, 42)
        Me.DruckStarten.TabIndex = 100010
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblKeineSätze
        '
        Me.lblKeineSätze.AutoSize = True
        Me.lblKeineSätze.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeineSätze.ForeColor = System.Drawing.Color.Red
        Me.lblKeineSätze.Location = New System.Drawing.Point(389, 326)
        Me.lblKeineSätze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKeineSätze.Name = "lblKeineSätze"
        Me.lblKeineSätze.Size = New System.Drawing.Size(516, 17)
        Me.lblKeineSätze.TabIndex = 100023
        Me.lblKeineSätze.Text = "Keine Heizkostenabrechnungs-Datei im Auswahlverzeichnis gefunden!"
        Me.lblKeineSätze.Visible = False
        '
        'lblBasisverzeichnis
        '
        Me.lblBasisverzeichnis.Location = New System.Drawing.Point(267, 249)
        Me.lblBasisverzeichnis.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBasisverzeichnis.Name = "lblBasisverzeichnis"
        Me.lblBasisverzeichnis.Size = New System.Drawing.Size(447, 16)
        Me.lblBasisverzeichnis.TabIndex = 100022
        Me.lblBasisverzeichnis.Text = "#"
        '
        'lblAuswPfadText
        '
        Me.lblAuswPfadText.AutoSize = True
        Me.lblAuswPfadText.Location = New System.Drawing.Point(25, 248)
        Me.lblAuswPfadText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAuswPfadText.Name = "lblAuswPfadText"
        Me.lblAuswPfadText.Size = New System.Drawing.Size(173, 17)
        Me.lblAuswPfadText.TabIndex = 100021
        Me.lblAuswPfadText.Text = "Auswahl Basisverzeichnis:"
        '
        'cmdFileDialog
        '
        Me.cmdFileDialog.Location = New System.Drawing.Point(208, 243)
        Me.cmdFileDialog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdFileDialog.Name = "cmdFileDialog"
        Me.cmdFileDialog.Size = New System.Drawing.Size(37, 26)
        Me.cmdFileDialog.TabIndex = 100020
        Me.cmdFileDialog.Text = "..."
        Me.cmdFileDialog.UseVisualStyleBackColor = True
        '
        'lblHKVerbuchenDateiText
        '
        Me.lblHKVerbuchenDateiText.AutoSize = True
        Me.lblHKVerbuchenDateiText.Location = New System.Drawing.Point(25, 302)
        Me.lblHKVerbuchenDateiText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHKVerbuchenDateiText.Name = "lblHKVerbuchenDateiText"
        Me.lblHKVerbuchenDateiText.Size = New System.Drawing.Size(311, 17)
        Me.lblHKVerbuchenDateiText.TabIndex = 100018
        Me.lblHKVerbuchenDateiText.Text = "Zu verbuchende Heizkostenabrechnungs-Datei:"
        '
        'cmbHzBuDateien
        '
        Me.cmbHzBuDateien.FormattingEnabled = True
        Me.cmbHzBuDateien.Location = New System.Drawing.Point(25, 322)
        Me.cmbHzBuDateien.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHzBuDateien.Name = "cmbHzBuDateien"
        Me.cmbHzBuDateien.Size = New System.Drawing.Size(355, 24)
        Me.cmbHzBuDateien.TabIndex = 100019
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(22, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(804, 17)
        Me.Label1.TabIndex = 100024
        Me.Label1.Text = "Druckoptionen  _______________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(22, 387)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(805, 17)
        Me.Label2.TabIndex = 100025
        Me.Label2.Text = "Druckaktivitäten  ______________________________________________________________________________________"
        '
        'frmHKSchnittstelleImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(991, 532)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblKeineSätze)
        Me.Controls.Add(Me.lblBasisverzeichnis)
        Me.Controls.Add(Me.lblAuswPfadText)
        Me.Controls.Add(Me.cmdFileDialog)
        Me.Controls.Add(Me.lblHKVerbuchenDateiText)
        Me.Controls.Add(Me.cmbHzBuDateien)
        Me.Controls.Add(Me.lblHKSatzartText)
        Me.Controls.Add(Me.cmbHKSatzart)
        Me.Controls.Add(Me.lblHZLieferantText)
        Me.Controls.Add(Me.cmbHzLieferanten)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frmHKSchnittstelleImport"
        Me.Text = "frmHKSchnittstelleImport"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.cmbHzLieferanten, 0)
        Me.Controls.SetChildIndex(Me.lblHZLieferantText, 0)
        Me.Controls.SetChildIndex(Me.cmbHKSatzart, 0)
        Me.Controls.SetChildIndex(Me.lblHKSatzartText, 0)
        Me.Controls.SetChildIndex(Me.cmbHzBuDateien, 0)
        Me.Controls.SetChildIndex(Me.lblHKVerbuchenDateiText, 0)
        Me.Controls.SetChildIndex(Me.cmdFileDialog, 0)
        Me.Controls.SetChildIndex(Me.lblAuswPfadText, 0)
        Me.Controls.SetChildIndex(Me.lblBasisverzeichnis, 0)
        Me.Controls.SetChildIndex(Me.lblKeineSätze, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHKSatzartText As System.Windows.Forms.Label
    Friend WithEvents cmbHKSatzart As System.Windows.Forms.ComboBox
    Friend WithEvents lblHZLieferantText As System.Windows.Forms.Label
    Friend WithEvents cmbHzLieferanten As System.Windows.Forms.ComboBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblKeineSätze As System.Windows.Forms.Label
    Friend WithEvents lblBasisverzeichnis As System.Windows.Forms.Label
    Friend WithEvents lblAuswPfadText As System.Windows.Forms.Label
    Friend WithEvents cmdFileDialog As System.Windows.Forms.Button
    Friend WithEvents lblHKVerbuchenDateiText As System.Windows.Forms.Label
    Friend WithEvents cmbHzBuDateien As System.Windows.Forms.ComboBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
