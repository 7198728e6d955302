<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.lblUpdateText = New System.Windows.Forms.Label()
        Me.prog = New System.Windows.Forms.ProgressBar()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblUpdateText
        '
        Me.lblUpdateText.ForeColor = System.Drawing.Color.Red
        Me.lblUpdateText.Location = New System.Drawing.Point(9, 11)
        Me.lblUpdateText.Name = "lblUpdateText"
        Me.lblUpdateText.Size = New System.Drawing.Size(277, 175)
        Me.lblUpdateText.TabIndex = 0
        Me.lblUpdateText.Text = "Label1"
        '
        'prog
        '
        Me.prog.Location = New System.Drawing.Point(9, 199)
        Me.prog.Name = "prog"
        Me.prog.Size = New System.Drawing.Size(276, 18)
        Me.prog.Step = 1
        Me.prog.TabIndex = 1
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.Color.IndianRed
        Me.cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.Location = New System.Drawing.Point(9, 223)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(277, 36)
        Me.cmdStart.TabIndex = 2
        Me.cmdStart.Text = "Update starten"
        Me.cmdStart.UseVisualStyleBackColor = False
        '
        'frmUpdate
        '
        Me.AcceptButton = Me.cmdStart
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 271)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.prog)
        Me.Controls.Add(Me.lblUpdateText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datenbankupdate"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblUpdateText As System.Windows.Forms.Label
    Friend WithEvents prog As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdStart As System.Windows.Forms.Button
End Class
