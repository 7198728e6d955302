<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPeriode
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
        Me.inpAuswahl = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbrech = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'inpAuswahl
        '
        Me.inpAuswahl.AnzDezimalzahlen = 0
        Me.inpAuswahl.BearbNummer = 0
        Me.inpAuswahl.Fehlermeldungen = False
        Me.inpAuswahl.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAuswahl.KeinMinus = False
        Me.inpAuswahl.KeinTausendPkt = False
        Me.inpAuswahl.Location = New System.Drawing.Point(154, 12)
        Me.inpAuswahl.MaxWert = CType(7, Decimal)
        Me.inpAuswahl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAuswahl.Name = "inpAuswahl"
        Me.inpAuswahl.oldWert = Nothing
        Me.inpAuswahl.Size = New System.Drawing.Size(76, 20)
        Me.inpAuswahl.TabIndex = 0
        Me.inpAuswahl.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Auswahl Periode (MM.JJJJ):"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(12, 44)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 29)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbrech
        '
        Me.cmdAbbrech.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrech.Location = New System.Drawing.Point(152, 44)
        Me.cmdAbbrech.Name = "cmdAbbrech"
        Me.cmdAbbrech.Size = New System.Drawing.Size(78, 29)
        Me.cmdAbbrech.TabIndex = 3
        Me.cmdAbbrech.Text = "Abbrechen"
        Me.cmdAbbrech.UseVisualStyleBackColor = True
        '
        'frmPeriode
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbrech
        Me.ClientSize = New System.Drawing.Size(242, 85)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbrech)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpAuswahl)
        Me.Name = "frmPeriode"
        Me.Text = "Periodenauswahl"
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents inpAuswahl As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdAbbrech As Button
End Class
