<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.anzeigeReport = New InputFeld.InputField()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.cmdSchließen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'anzeigeReport
        '
        Me.anzeigeReport.AnzDezimalzahlen = 0
        Me.anzeigeReport.BearbNummer = 0
        Me.anzeigeReport.Fehlermeldungen = False
        Me.anzeigeReport.FeldType = InputFeld.InputField.EFeldType.Text
        Me.anzeigeReport.KeinMinus = False
        Me.anzeigeReport.KeinTausendPkt = False
        Me.anzeigeReport.Location = New System.Drawing.Point(12, 12)
        Me.anzeigeReport.MaxWert = 0R
        Me.anzeigeReport.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.anzeigeReport.Multiline = True
        Me.anzeigeReport.Name = "anzeigeReport"
        Me.anzeigeReport.oldWert = Nothing
        Me.anzeigeReport.ReadOnly = True
        Me.anzeigeReport.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.anzeigeReport.Size = New System.Drawing.Size(546, 501)
        Me.anzeigeReport.TabIndex = 0
        Me.anzeigeReport.WertVorStellen = False
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Location = New System.Drawing.Point(186, 519)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(98, 32)
        Me.cmdSpeichern.TabIndex = 1
        Me.cmdSpeichern.Text = "Report speichern"
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        '
        'cmdSchließen
        '
        Me.cmdSchließen.Location = New System.Drawing.Point(290, 519)
        Me.cmdSchließen.Name = "cmdSchließen"
        Me.cmdSchließen.Size = New System.Drawing.Size(98, 32)
        Me.cmdSchließen.TabIndex = 2
        Me.cmdSchließen.Text = "Schließen"
        Me.cmdSchließen.UseVisualStyleBackColor = True
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 556)
        Me.Controls.Add(Me.cmdSchließen)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.anzeigeReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReport"
        Me.Text = "SolveVex / Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents anzeigeReport As InputFeld.InputField
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmdSchließen As System.Windows.Forms.Button
End Class
