<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJahrÜb
    Inherits quariRa.hvwStandardForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.lblErklärung = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuJahr = New InputFeld.InputField()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAnzObjKanzleiKonten = New System.Windows.Forms.Label()
        Me.lblWiederholung = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblBuJahrAktuell = New System.Windows.Forms.Label()
        Me.lblBuJahrNeu = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblErklärung
        '
        Me.lblErklärung.Location = New System.Drawing.Point(12, 9)
        Me.lblErklärung.Name = "lblErklärung"
        Me.lblErklärung.Size = New System.Drawing.Size(359, 61)
        Me.lblErklärung.TabIndex = 0
        Me.lblErklärung.Text = "#"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Aktuelles Buchungsjahr (JJJJ):"
        '
        'inpBuJahr
        '
        Me.inpBuJahr.AnzDezimalzahlen = 0
        Me.inpBuJahr.BearbNummer = 0
        Me.inpBuJahr.Fehlermeldungen = False
        Me.inpBuJahr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBuJahr.KeinMinus = True
        Me.inpBuJahr.KeinTausendPkt = True
        Me.inpBuJahr.Location = New System.Drawing.Point(190, 83)
        Me.inpBuJahr.MaxWert = 4.0R
        Me.inpBuJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBuJahr.Name = "inpBuJahr"
        Me.inpBuJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBuJahr.oldWert = Nothing
        Me.inpBuJahr.Size = New System.Drawing.Size(51, 20)
        Me.inpBuJahr.TabIndex = 2
        Me.inpBuJahr.WertVorStellen = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(292, 193)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(124, 37)
        Me.cmdOk.TabIndex = 7
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 199)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(220, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Anzahl ObjKanzleiKonten im neuen Buchjahr:"
        '
        'lblAnzObjKanzleiKonten
        '
        Me.lblAnzObjKanzleiKonten.AutoSize = True
        Me.lblAnzObjKanzleiKonten.Location = New System.Drawing.Point(238, 199)
        Me.lblAnzObjKanzleiKonten.Name = "lblAnzObjKanzleiKonten"
        Me.lblAnzObjKanzleiKonten.Size = New System.Drawing.Size(13, 13)
        Me.lblAnzObjKanzleiKonten.TabIndex = 9
        Me.lblAnzObjKanzleiKonten.Text = "0"
        '
        'lblWiederholung
        '
        Me.lblWiederholung.AutoSize = True
        Me.lblWiederholung.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblWiederholung.Location = New System.Drawing.Point(247, 86)
        Me.lblWiederholung.Name = "lblWiederholung"
        Me.lblWiederholung.Size = New System.Drawing.Size(160, 13)
        Me.lblWiederholung.TabIndex = 10
        Me.lblWiederholung.Text = "(Wiederholung der Verarbeitung)"
        Me.lblWiederholung.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(9, 56)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(521, 13)
        Me.Label5.TabIndex = 100001
        Me.Label5.Text = "Verarbeitungsoptionen  ___________________________________________________________________"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(9, 165)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(517, 13)
        Me.Label6.TabIndex = 100002
        Me.Label6.Text = "Verarbeitungsaktivitäten  _________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Derzeit aktuelles Buchungsjahr:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(175, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Buchungsjahr nach Jahreswechsel:"
        '
        'lblBuJahrAktuell
        '
        Me.lblBuJahrAktuell.AutoSize = True
        Me.lblBuJahrAktuell.Location = New System.Drawing.Point(193, 113)
        Me.lblBuJahrAktuell.Name = "lblBuJahrAktuell"
        Me.lblBuJahrAktuell.Size = New System.Drawing.Size(14, 13)
        Me.lblBuJahrAktuell.TabIndex = 5
        Me.lblBuJahrAktuell.Text = "#"
        '
        'lblBuJahrNeu
        '
        Me.lblBuJahrNeu.AutoSize = True
        Me.lblBuJahrNeu.ForeColor = System.Drawing.Color.Red
        Me.lblBuJahrNeu.Location = New System.Drawing.Point(193, 129)
        Me.lblBuJahrNeu.Name = "lblBuJahrNeu"
        Me.lblBuJahrNeu.Size = New System.Drawing.Size(14, 13)
        Me.lblBuJahrNeu.TabIndex = 6
        Me.lblBuJahrNeu.Text = "#"
        '
        'frmJahrÜb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 276)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblAnzObjKanzleiKonten)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblWiederholung)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblBuJahrNeu)
        Me.Controls.Add(Me.lblBuJahrAktuell)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpBuJahr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblErklärung)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmJahrÜb"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.lblErklärung, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBuJahr, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblBuJahrAktuell, 0)
        Me.Controls.SetChildIndex(Me.lblBuJahrNeu, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.lblWiederholung, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblAnzObjKanzleiKonten, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblErklärung As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBuJahr As InputFeld.InputField
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblAnzObjKanzleiKonten As System.Windows.Forms.Label
    Friend WithEvents lblWiederholung As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBuJahrAktuell As System.Windows.Forms.Label
    Friend WithEvents lblBuJahrNeu As System.Windows.Forms.Label

End Class
