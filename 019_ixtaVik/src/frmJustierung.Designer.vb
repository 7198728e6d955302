<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJustierung
    Inherits quariRa.hvwStandardForm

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
        Me.cmbPrinters = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpObererRand = New InputFeld.InputField()
        Me.inpLinkerRand = New InputFeld.InputField()
        Me.inpOCRB = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdVorschau = New System.Windows.Forms.Button()
        Me.cmdSpeichern = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'cmbPrinters
        '
        Me.cmbPrinters.FormattingEnabled = True
        Me.cmbPrinters.Location = New System.Drawing.Point(15, 81)
        Me.cmbPrinters.Name = "cmbPrinters"
        Me.cmbPrinters.Size = New System.Drawing.Size(202, 21)
        Me.cmbPrinters.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Drucker"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 142)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Abstand oberer Rand:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 168)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Abstand linker Rand:"
        '
        'inpObererRand
        '
        Me.inpObererRand.AnzDezimalzahlen = 2
        Me.inpObererRand.BearbNummer = 0
        Me.inpObererRand.Fehlermeldungen = False
        Me.inpObererRand.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpObererRand.KeinMinus = False
        Me.inpObererRand.KeinTausendPkt = True
        Me.inpObererRand.Location = New System.Drawing.Point(129, 139)
        Me.inpObererRand.MaxWert = 10.0R
        Me.inpObererRand.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObererRand.Name = "inpObererRand"
        Me.inpObererRand.oldWert = Nothing
        Me.inpObererRand.Size = New System.Drawing.Size(88, 20)
        Me.inpObererRand.TabIndex = 11
        Me.inpObererRand.WertVorStellen = False
        '
        'inpLinkerRand
        '
        Me.inpLinkerRand.AnzDezimalzahlen = 2
        Me.inpLinkerRand.BearbNummer = 0
        Me.inpLinkerRand.Fehlermeldungen = False
        Me.inpLinkerRand.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpLinkerRand.KeinMinus = False
        Me.inpLinkerRand.KeinTausendPkt = True
        Me.inpLinkerRand.Location = New System.Drawing.Point(129, 165)
        Me.inpLinkerRand.MaxWert = 10.0R
        Me.inpLinkerRand.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpLinkerRand.Name = "inpLinkerRand"
        Me.inpLinkerRand.oldWert = Nothing
        Me.inpLinkerRand.Size = New System.Drawing.Size(88, 20)
        Me.inpLinkerRand.TabIndex = 12
        Me.inpLinkerRand.WertVorStellen = False
        '
        'inpOCRB
        '
        Me.inpOCRB.AnzDezimalzahlen = 2
        Me.inpOCRB.BearbNummer = 0
        Me.inpOCRB.Fehlermeldungen = False
        Me.inpOCRB.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpOCRB.KeinMinus = False
        Me.inpOCRB.KeinTausendPkt = True
        Me.inpOCRB.Location = New System.Drawing.Point(129, 191)
        Me.inpOCRB.MaxWert = 10.0R
        Me.inpOCRB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpOCRB.Name = "inpOCRB"
        Me.inpOCRB.oldWert = Nothing
        Me.inpOCRB.Size = New System.Drawing.Size(88, 20)
        Me.inpOCRB.TabIndex = 14
        Me.inpOCRB.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 194)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Abstand OCRB-Zeile:"
        '
        'cmdVorschau
        '
        Me.cmdVorschau.Location = New System.Drawing.Point(15, 273)
        Me.cmdVorschau.Name = "cmdVorschau"
        Me.cmdVorschau.Size = New System.Drawing.Size(87, 28)
        Me.cmdVorschau.TabIndex = 15
        Me.cmdVorschau.Text = "Vorschau"
        Me.cmdVorschau.UseVisualStyleBackColor = True
        '
        'cmdSpeichern
        '
        Me.cmdSpeichern.Location = New System.Drawing.Point(130, 273)
        Me.cmdSpeichern.Name = "cmdSpeichern"
        Me.cmdSpeichern.Size = New System.Drawing.Size(87, 28)
        Me.cmdSpeichern.TabIndex = 16
        Me.cmdSpeichern.Text = "Speichern"
        Me.cmdSpeichern.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(216, 26)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Bitte wählen Sie den Drucker, für den " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "die Einstellungen gespeichert werden sollen."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(12, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Alle Abstandsangaben in Millimeter."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(12, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(196, 52)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Die Vorschau zeigt einen aus Testdaten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "vorgegebenen Datensatz. Mit Hilfe der" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vorschau lässt sich feststel" &
    "len, ob alle " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Daten im Druckbereich liegen."
        '
        'frmJustierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(231, 313)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmdSpeichern)
        Me.Controls.Add(Me.cmdVorschau)
        Me.Controls.Add(Me.inpOCRB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpLinkerRand)
        Me.Controls.Add(Me.inpObererRand)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbPrinters)
        Me.Controls.Add(Me.Label2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmJustierung"
        Me.Text = "Justierung Zahlscheindruck"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbPrinters, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpObererRand, 0)
        Me.Controls.SetChildIndex(Me.inpLinkerRand, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpOCRB, 0)
        Me.Controls.SetChildIndex(Me.cmdVorschau, 0)
        Me.Controls.SetChildIndex(Me.cmdSpeichern, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbPrinters As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpObererRand As InputFeld.InputField
    Friend WithEvents inpLinkerRand As InputFeld.InputField
    Friend WithEvents inpOCRB As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdVorschau As System.Windows.Forms.Button
    Friend WithEvents cmdSpeichern As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
