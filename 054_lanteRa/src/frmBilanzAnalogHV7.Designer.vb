<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilanzAnalogHV7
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpPerDatum = New InputFeld.InputField()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'objAuswahl
        '
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        Me.objAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBezeichner = "ObjNummer"
        Me.objAuswahl.Size = New System.Drawing.Size(471, 126)
        Me.objAuswahl.TabellenBezeichner = "ObjDaten"
        Me.objAuswahl.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 170)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.Text = "Periode MM.JJJJ:"
        '
        'inpPerDatum
        '
        Me.inpPerDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPerDatum.Location = New System.Drawing.Point(110, 167)
        Me.inpPerDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpPerDatum.Name = "inpPerDatum"
        Me.inpPerDatum.Size = New System.Drawing.Size(56, 20)
        Me.inpPerDatum.TabIndex = 2
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(365, 210)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(118, 37)
        Me.DruckStarten.TabIndex = 3
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 222)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(0, 13)
        '
        'frmBilanzAnalogHV7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 270)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.inpPerDatum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.objAuswahl)
        Me.Name = "frmBilanzAnalogHV7"
        Me.Text = "Saldenliste (analog HV7)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpPerDatum As InputFeld.InputField
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
End Class
