<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class frmObjSchlüsselListe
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.grdObjSchlDaten = New System.Windows.Forms.DataGridView()
        Me.colSchlüssel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlBezeichnung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlSumme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKalkArt = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVonSchl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdKein = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        CType(Me.grdObjSchlDaten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(12, 353)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(82, 32)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'grdObjSchlDaten
        '
        Me.grdObjSchlDaten.AllowUserToAddRows = False
        Me.grdObjSchlDaten.AllowUserToDeleteRows = False
        Me.grdObjSchlDaten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdObjSchlDaten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdObjSchlDaten.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSchlüssel, Me.colSchlBezeichnung, Me.colSchlSumme, Me.colKalkArt, Me.colVonSchl})
        Me.grdObjSchlDaten.Location = New System.Drawing.Point(12, 12)
        Me.grdObjSchlDaten.Name = "grdObjSchlDaten"
        Me.grdObjSchlDaten.Size = New System.Drawing.Size(391, 335)
        Me.grdObjSchlDaten.TabIndex = 2
        '
        'colSchlüssel
        '
        Me.colSchlüssel.Frozen = True
        Me.colSchlüssel.HeaderText = "Schlüssel"
        Me.colSchlüssel.Name = "colSchlüssel"
        Me.colSchlüssel.ReadOnly = True
        Me.colSchlüssel.Width = 77
        '
        'colSchlBezeichnung
        '
        Me.colSchlBezeichnung.Frozen = True
        Me.colSchlBezeichnung.HeaderText = "Schlüsselbezeichnung"
        Me.colSchlBezeichnung.Name = "colSchlBezeichnung"
        Me.colSchlBezeichnung.ReadOnly = True
        Me.colSchlBezeichnung.Width = 138
        '
        'colSchlSumme
        '
        Me.colSchlSumme.Frozen = True
        Me.colSchlSumme.HeaderText = "Schlüsselsumme"
        Me.colSchlSumme.Name = "colSchlSumme"
        Me.colSchlSumme.ReadOnly = True
        Me.colSchlSumme.Width = 110
        '
        'colKalkArt
        '
        Me.colKalkArt.Frozen = True
        Me.colKalkArt.HeaderText = "Kalkulationsart"
        Me.colKalkArt.Items.AddRange(New Object() {"        keine Definition", "K      Schlüssel neukalkulieren auf 100%-Summen", "N      Schlüssel nullstellen", "Ü      Schlüssel übernehmen", "ÜK    Schlüssel übernehmen und auf 100%-Summen kalkulieren"})
        Me.colKalkArt.Name = "colKalkArt"
        Me.colKalkArt.Visible = False
        Me.colKalkArt.Width = 82
        '
        'colVonSchl
        '
        Me.colVonSchl.Frozen = True
        Me.colVonSchl.HeaderText = "Von Schlüssel"
        Me.colVonSchl.Name = "colVonSchl"
        Me.colVonSchl.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colVonSchl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVonSchl.Visible = False
        Me.colVonSchl.Width = 80
        '
        'cmdKein
        '
        Me.cmdKein.Location = New System.Drawing.Point(100, 353)
        Me.cmdKein.Name = "cmdKein"
        Me.cmdKein.Size = New System.Drawing.Size(127, 32)
        Me.cmdKein.TabIndex = 3
        Me.cmdKein.Text = "Schlüssel 0 setzen"
        Me.cmdKein.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(233, 353)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(90, 32)
        Me.cmdAbbruch.TabIndex = 4
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'frmObjSchlüsselListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 397)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdKein)
        Me.Controls.Add(Me.grdObjSchlDaten)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmObjSchlüsselListe"
        Me.Text = "Objektschlüsseltabelle"
        CType(Me.grdObjSchlDaten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents grdObjSchlDaten As System.Windows.Forms.DataGridView
    Friend WithEvents colSchlüssel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSchlBezeichnung As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSchlSumme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colKalkArt As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colVonSchl As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdKein As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
