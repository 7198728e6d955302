<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIBANConvert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIBANConvert))
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.rdNurFehler = New System.Windows.Forms.RadioButton()
        Me.rdAlle = New System.Windows.Forms.RadioButton()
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
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(7, 171)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 18
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(6, 185)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(303, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 17
        '
        'cmdStart
        '
        Me.cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.Location = New System.Drawing.Point(315, 171)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 33)
        Me.cmdStart.TabIndex = 16
        Me.cmdStart.Text = "Konvertierung starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(7, 9)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(411, 91)
        Me.lblInfotext.TabIndex = 15
        Me.lblInfotext.Text = resources.GetString("lblInfotext.Text")
        '
        'rdNurFehler
        '
        Me.rdNurFehler.AutoSize = True
        Me.rdNurFehler.Checked = True
        Me.rdNurFehler.Location = New System.Drawing.Point(12, 130)
        Me.rdNurFehler.Name = "rdNurFehler"
        Me.rdNurFehler.Size = New System.Drawing.Size(252, 17)
        Me.rdNurFehler.TabIndex = 20
        Me.rdNurFehler.TabStop = True
        Me.rdNurFehler.Text = "Nur Liste mit nicht konvertierten Sätzen drucken"
        Me.rdNurFehler.UseVisualStyleBackColor = True
        '
        'rdAlle
        '
        Me.rdAlle.AutoSize = True
        Me.rdAlle.Location = New System.Drawing.Point(12, 146)
        Me.rdAlle.Name = "rdAlle"
        Me.rdAlle.Size = New System.Drawing.Size(201, 17)
        Me.rdAlle.TabIndex = 21
        Me.rdAlle.Text = "Alle gefundenen Datensätze drucken"
        Me.rdAlle.UseVisualStyleBackColor = True
        '
        'frmIBANConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 287)
        Me.Controls.Add(Me.rdAlle)
        Me.Controls.Add(Me.rdNurFehler)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblInfotext)
        Me.Name = "frmIBANConvert"
        Me.Text = "frmIBANConvert"
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.rdNurFehler, 0)
        Me.Controls.SetChildIndex(Me.rdAlle, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblInfotext As System.Windows.Forms.Label
    Friend WithEvents rdNurFehler As System.Windows.Forms.RadioButton
    Friend WithEvents rdAlle As System.Windows.Forms.RadioButton
End Class
