<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Test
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
        Me.TestBa = New System.Windows.Forms.Button()
        Me.TestBuTexte = New System.Windows.Forms.Button()
        Me.TestFaStamm = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TestBa
        '
        Me.TestBa.Location = New System.Drawing.Point(76, 59)
        Me.TestBa.Name = "TestBa"
        Me.TestBa.Size = New System.Drawing.Size(129, 39)
        Me.TestBa.TabIndex = 0
        Me.TestBa.Text = "BaStamm"
        Me.TestBa.UseVisualStyleBackColor = True
        '
        'TestBuTexte
        '
        Me.TestBuTexte.Location = New System.Drawing.Point(76, 149)
        Me.TestBuTexte.Name = "TestBuTexte"
        Me.TestBuTexte.Size = New System.Drawing.Size(129, 39)
        Me.TestBuTexte.TabIndex = 1
        Me.TestBuTexte.Text = "Bu-TexteStamm"
        Me.TestBuTexte.UseVisualStyleBackColor = True
        '
        'TestFaStamm
        '
        Me.TestFaStamm.Location = New System.Drawing.Point(76, 104)
        Me.TestFaStamm.Name = "TestFaStamm"
        Me.TestFaStamm.Size = New System.Drawing.Size(129, 39)
        Me.TestFaStamm.TabIndex = 2
        Me.TestFaStamm.Text = "FaStamm/Blz"
        Me.TestFaStamm.UseVisualStyleBackColor = True
        '
        'Test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 232)
        Me.Controls.Add(Me.TestFaStamm)
        Me.Controls.Add(Me.TestBuTexte)
        Me.Controls.Add(Me.TestBa)
        Me.Name = "Test"
        Me.Text = "Test"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TestBa As Button
    Friend WithEvents TestBuTexte As Button
    Friend WithEvents TestFaStamm As Button
End Class
