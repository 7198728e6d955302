<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeerstandHMPosten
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeerstandHMPosten))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lstvHmPosten = New System.Windows.Forms.ListView()
        Me.colPoNr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPoBez = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblInformation = New System.Windows.Forms.Label()
        Me.chkCheckAll = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(24, 311)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(234, 45)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "setze Posten für Leerstand auf 0€"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lstvHmPosten
        '
        Me.lstvHmPosten.CheckBoxes = True
        Me.lstvHmPosten.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPoNr, Me.colPoBez})
        Me.lstvHmPosten.Location = New System.Drawing.Point(22, 147)
        Me.lstvHmPosten.Name = "lstvHmPosten"
        Me.lstvHmPosten.Size = New System.Drawing.Size(237, 158)
        Me.lstvHmPosten.TabIndex = 5
        Me.lstvHmPosten.UseCompatibleStateImageBehavior = False
        Me.lstvHmPosten.View = System.Windows.Forms.View.Details
        '
        'colPoNr
        '
        Me.colPoNr.Text = "PoNr"
        '
        'colPoBez
        '
        Me.colPoBez.Text = "Bezeichnung"
        Me.colPoBez.Width = 171
        '
        'lblInformation
        '
        Me.lblInformation.Location = New System.Drawing.Point(21, 26)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.Size = New System.Drawing.Size(238, 118)
        Me.lblInformation.TabIndex = 7
        Me.lblInformation.Text = "lblInformation"
        Me.lblInformation.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkCheckAll
        '
        Me.chkCheckAll.AutoSize = True
        Me.chkCheckAll.Location = New System.Drawing.Point(6, 151)
        Me.chkCheckAll.Name = "chkCheckAll"
        Me.chkCheckAll.Size = New System.Drawing.Size(81, 17)
        Me.chkCheckAll.TabIndex = 8
        Me.chkCheckAll.Text = "CheckBox1"
        Me.chkCheckAll.UseVisualStyleBackColor = True
        '
        'frmLeerstandHMPosten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 373)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lstvHmPosten)
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.chkCheckAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLeerstandHMPosten"
        Me.Text = "HMZ-Posten vom Leerstand auf 0 setzen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lstvHmPosten As System.Windows.Forms.ListView
    Friend WithEvents colPoNr As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPoBez As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblInformation As System.Windows.Forms.Label
    Friend WithEvents chkCheckAll As System.Windows.Forms.CheckBox
End Class
