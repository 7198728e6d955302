<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeleg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeleg))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDurchfMerkmale = New System.Windows.Forms.ComboBox()
        Me.lblKeineSätze = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(595, 68)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 161)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Name d. Überweisungspakets:"
        '
        'cmbDurchfMerkmale
        '
        Me.cmbDurchfMerkmale.FormattingEnabled = True
        Me.cmbDurchfMerkmale.Location = New System.Drawing.Point(245, 158)
        Me.cmbDurchfMerkmale.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDurchfMerkmale.Name = "cmbDurchfMerkmale"
        Me.cmbDurchfMerkmale.Size = New System.Drawing.Size(369, 24)
        Me.cmbDurchfMerkmale.TabIndex = 9
        '
        'lblKeineSätze
        '
        Me.lblKeineSätze.AutoSize = True
        Me.lblKeineSätze.ForeColor = System.Drawing.Color.Red
        Me.lblKeineSätze.Location = New System.Drawing.Point(241, 187)
        Me.lblKeineSätze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKeineSätze.Name = "lblKeineSätze"
        Me.lblKeineSätze.Size = New System.Drawing.Size(221, 17)
        Me.lblKeineSätze.TabIndex = 10
        Me.lblKeineSätze.Text = "Keine Überweisungen vorhanden!"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(635, 255)
        Me.Designer.Margin = New System.Windows.Forms.Padding(4)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(110, 46)
        Me.Designer.TabIndex = 29
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(16, 255)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 28
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(20, 275)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(417, 26)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 27
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(457, 255)
        Me.DruckStarten.Margin = New System.Windows.Forms.Padding(4)
        Me.DruckStarten.Name = "Button3"
        Me.DruckStarten.Size = New System.Drawing.Size(157, 46)
        Me.DruckStarten.TabIndex = 26
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(17, 116)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(728, 17)
        Me.Label3.TabIndex = 100001
        Me.Label3.Text = "Verarbeitungsoptionen  _______________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(17, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(729, 17)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Verarbeitungsaktivitäten  ______________________________________________________________________"
        '
        'frmBeleg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(785, 324)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.lblKeineSätze)
        Me.Controls.Add(Me.cmbDurchfMerkmale)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmBeleg"
        Me.Text = "frmBeleg"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbDurchfMerkmale, 0)
        Me.Controls.SetChildIndex(Me.lblKeineSätze, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDurchfMerkmale As System.Windows.Forms.ComboBox
    Friend WithEvents lblKeineSätze As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
