<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sylavoCloneDS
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
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAuswHilfe = New System.Windows.Forms.Button()
        Me.inpClonenMit = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(21, 23)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(14, 13)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "#"
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(502, 208)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(123, 46)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(640, 208)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 44)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Vorgang abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAuswHilfe
        '
        Me.cmdAuswHilfe.Location = New System.Drawing.Point(24, 205)
        Me.cmdAuswHilfe.Name = "cmdAuswHilfe"
        Me.cmdAuswHilfe.Size = New System.Drawing.Size(81, 47)
        Me.cmdAuswHilfe.TabIndex = 3
        Me.cmdAuswHilfe.Text = "Auswahlhilfe"
        Me.cmdAuswHilfe.UseVisualStyleBackColor = True
        '
        'inpClonenMit
        '
        Me.inpClonenMit.AnzDezimalzahlen = 0
        Me.inpClonenMit.BearbNummer = 0
        Me.inpClonenMit.Fehlermeldungen = False
        Me.inpClonenMit.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpClonenMit.KeinMinus = False
        Me.inpClonenMit.KeinTausendPkt = False
        Me.inpClonenMit.Location = New System.Drawing.Point(595, 155)
        Me.inpClonenMit.MaxWert = 0R
        Me.inpClonenMit.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpClonenMit.Name = "inpClonenMit"
        Me.inpClonenMit.NullerDatumMitBuchungsJahr = 0
        Me.inpClonenMit.oldWert = Nothing
        Me.inpClonenMit.Size = New System.Drawing.Size(145, 20)
        Me.inpClonenMit.TabIndex = 4
        Me.inpClonenMit.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(499, 158)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "übernehmen von:"
        '
        'sylavoCloneDS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 273)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpClonenMit)
        Me.Controls.Add(Me.cmdAuswHilfe)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "sylavoCloneDS"
        Me.Text = "sylavoCloneDS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdAuswHilfe As System.Windows.Forms.Button
    Friend WithEvents inpClonenMit As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
