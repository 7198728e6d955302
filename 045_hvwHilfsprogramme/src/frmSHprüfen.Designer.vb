Imports Microsoft.VisualBasic.ApplicationServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSHprüfen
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuJahr = New InputFeld.InputField()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblErgebnisSH = New System.Windows.Forms.Label()
        Me.lblErgUberschr = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Auswahl Buchungsjahr:"
        '
        'inpBuJahr
        '
        Me.inpBuJahr.AnzDezimalzahlen = 0
        Me.inpBuJahr.BearbNummer = 0
        Me.inpBuJahr.Fehlermeldungen = False
        Me.inpBuJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuJahr.KeinMinus = True
        Me.inpBuJahr.KeinTausendPkt = True
        Me.inpBuJahr.Location = New System.Drawing.Point(150, 71)
        Me.inpBuJahr.MaxWert = 4.0R
        Me.inpBuJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBuJahr.Name = "inpBuJahr"
        Me.inpBuJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBuJahr.oldWert = Nothing
        Me.inpBuJahr.Size = New System.Drawing.Size(66, 20)
        Me.inpBuJahr.TabIndex = 8
        Me.inpBuJahr.WertVorStellen = False
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(113, 97)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Prüfen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblErgebnisSH
        '
        Me.lblErgebnisSH.Location = New System.Drawing.Point(252, 127)
        Me.lblErgebnisSH.Name = "lblErgebnisSH"
        Me.lblErgebnisSH.Size = New System.Drawing.Size(228, 115)
        Me.lblErgebnisSH.TabIndex = 100001
        '
        'lblErgUberschr
        '
        Me.lblErgUberschr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErgUberschr.Location = New System.Drawing.Point(247, 68)
        Me.lblErgUberschr.Name = "lblErgUberschr"
        Me.lblErgUberschr.Size = New System.Drawing.Size(233, 40)
        Me.lblErgUberschr.TabIndex = 100002
        Me.lblErgUberschr.Text = "Ergebnis S/H Prüfung "
        Me.lblErgUberschr.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblErgUberschr.Visible = False
        '
        'frmSHprüfen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(503, 273)
        Me.Controls.Add(Me.lblErgUberschr)
        Me.Controls.Add(Me.lblErgebnisSH)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpBuJahr)
        Me.Name = "frmSHprüfen"
        Me.Text = "frmSHprüfen"
        Me.Controls.SetChildIndex(Me.inpBuJahr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.lblErgebnisSH, 0)
        Me.Controls.SetChildIndex(Me.lblErgUberschr, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBuJahr As InputFeld.InputField
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblErgebnisSH As System.Windows.Forms.Label
    Friend WithEvents lblErgUberschr As System.Windows.Forms.Label
End Class
