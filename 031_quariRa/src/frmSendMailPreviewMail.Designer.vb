<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendMailPreviewMail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendMailPreviewMail))
        Me.inpBetreff = New InputFeld.InputField()
        Me.rtbMailBody = New System.Windows.Forms.RichTextBox()
        Me.rtbSignatur = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'inpBetreff
        '
        Me.inpBetreff.AnzDezimalzahlen = 0
        Me.inpBetreff.BearbNummer = 0
        Me.inpBetreff.Enabled = False
        Me.inpBetreff.Fehlermeldungen = False
        Me.inpBetreff.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBetreff.KeinMinus = False
        Me.inpBetreff.KeinTausendPkt = False
        Me.inpBetreff.Location = New System.Drawing.Point(0, 19)
        Me.inpBetreff.MaxWert = 0R
        Me.inpBetreff.MinWert = CType(0, Decimal)
        Me.inpBetreff.Name = "inpBetreff"
        Me.inpBetreff.oldWert = Nothing
        Me.inpBetreff.Size = New System.Drawing.Size(718, 20)
        Me.inpBetreff.TabIndex = 0
        Me.inpBetreff.WertVorStellen = False
        '
        'rtbMailBody
        '
        Me.rtbMailBody.Enabled = False
        Me.rtbMailBody.Location = New System.Drawing.Point(0, 45)
        Me.rtbMailBody.Name = "rtbMailBody"
        Me.rtbMailBody.Size = New System.Drawing.Size(718, 522)
        Me.rtbMailBody.TabIndex = 1
        Me.rtbMailBody.Text = ""
        '
        'rtbSignatur
        '
        Me.rtbSignatur.Location = New System.Drawing.Point(239, 283)
        Me.rtbSignatur.Name = "rtbSignatur"
        Me.rtbSignatur.Size = New System.Drawing.Size(32, 14)
        Me.rtbSignatur.TabIndex = 2
        Me.rtbSignatur.Text = ""
        Me.rtbSignatur.Visible = False
        '
        'frmSendMailPreviewMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 565)
        Me.Controls.Add(Me.rtbMailBody)
        Me.Controls.Add(Me.inpBetreff)
        Me.Controls.Add(Me.rtbSignatur)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSendMailPreviewMail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mail-Vorschau"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpBetreff As InputFeld.InputField
    Friend WithEvents rtbMailBody As System.Windows.Forms.RichTextBox
    Friend WithEvents rtbSignatur As System.Windows.Forms.RichTextBox
End Class
