<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGesamtfehler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFehlertext = New System.Windows.Forms.Label
        Me.cmdAnwender = New System.Windows.Forms.Button
        Me.cmdDeleteAllJ = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFehlertext
        '
        Me.lblFehlertext.AutoSize = True
        Me.lblFehlertext.Location = New System.Drawing.Point(12, 9)
        Me.lblFehlertext.Name = "lblFehlertext"
        Me.lblFehlertext.Size = New System.Drawing.Size(14, 13)
        Me.lblFehlertext.TabIndex = 0
        Me.lblFehlertext.Text = "#"
        '
        'cmdAnwender
        '
        Me.cmdAnwender.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnwender.Location = New System.Drawing.Point(12, 132)
        Me.cmdAnwender.Name = "cmdAnwender"
        Me.cmdAnwender.Size = New System.Drawing.Size(102, 41)
        Me.cmdAnwender.TabIndex = 1
        Me.cmdAnwender.Text = "Korrekturbearbeitung durch den Anwender"
        Me.cmdAnwender.UseVisualStyleBackColor = True
        '
        'cmdDeleteAllJ
        '
        Me.cmdDeleteAllJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteAllJ.Location = New System.Drawing.Point(120, 132)
        Me.cmdDeleteAllJ.Name = "cmdDeleteAllJ"
        Me.cmdDeleteAllJ.Size = New System.Drawing.Size(122, 41)
        Me.cmdDeleteAllJ.TabIndex = 2
        Me.cmdDeleteAllJ.Text = "Automatisches Löschen aller ""J""-Kennzeichen"
        Me.cmdDeleteAllJ.UseVisualStyleBackColor = True
        '
        'frmGesamtfehler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(254, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdDeleteAllJ)
        Me.Controls.Add(Me.cmdAnwender)
        Me.Controls.Add(Me.lblFehlertext)
        Me.Name = "frmGesamtfehler"
        Me.Text = "Summe Buchungsänderungen nicht Null"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFehlertext As System.Windows.Forms.Label
    Friend WithEvents cmdAnwender As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteAllJ As System.Windows.Forms.Button
End Class
