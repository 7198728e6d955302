<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAnredenZuordnung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.chkFrleinZuFrau = New System.Windows.Forms.CheckBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.gridAnreden = New System.Windows.Forms.DataGridView
        CType(Me.gridAnreden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkFrleinZuFrau
        '
        Me.chkFrleinZuFrau.AutoSize = True
        Me.chkFrleinZuFrau.Location = New System.Drawing.Point(12, 573)
        Me.chkFrleinZuFrau.Name = "chkFrleinZuFrau"
        Me.chkFrleinZuFrau.Size = New System.Drawing.Size(138, 17)
        Me.chkFrleinZuFrau.TabIndex = 7
        Me.chkFrleinZuFrau.Text = "Anrede Fräulein zu Frau"
        Me.chkFrleinZuFrau.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(513, 565)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 30)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Speichern"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'gridAnreden
        '
        Me.gridAnreden.AllowUserToAddRows = False
        Me.gridAnreden.AllowUserToDeleteRows = False
        Me.gridAnreden.AllowUserToResizeColumns = False
        Me.gridAnreden.AllowUserToResizeRows = False
        Me.gridAnreden.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAnreden.Location = New System.Drawing.Point(12, 12)
        Me.gridAnreden.MultiSelect = False
        Me.gridAnreden.Name = "gridAnreden"
        Me.gridAnreden.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.gridAnreden.RowHeadersVisible = False
        Me.gridAnreden.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.gridAnreden.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gridAnreden.Size = New System.Drawing.Size(576, 547)
        Me.gridAnreden.TabIndex = 4
        '
        'frmAnredenZuordnung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 600)
        Me.Controls.Add(Me.chkFrleinZuFrau)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gridAnreden)
        Me.Name = "frmAnredenZuordnung"
        Me.Text = "frmAnredenZuordnung"
        CType(Me.gridAnreden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkFrleinZuFrau As System.Windows.Forms.CheckBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents gridAnreden As System.Windows.Forms.DataGridView
End Class
