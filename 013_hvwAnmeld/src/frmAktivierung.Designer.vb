<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAktivierung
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSeriennummer = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdAktivieren = New System.Windows.Forms.Button
        Me.cmdÜberspringen = New System.Windows.Forms.Button
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.linkTelefon = New System.Windows.Forms.LinkLabel
        Me.linkEmail = New System.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblTestZeit = New System.Windows.Forms.Label
        Me.inpAktivierung = New InputFeld.InputField
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Seriennummer:"
        '
        'lblSeriennummer
        '
        Me.lblSeriennummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeriennummer.Location = New System.Drawing.Point(12, 25)
        Me.lblSeriennummer.Name = "lblSeriennummer"
        Me.lblSeriennummer.ReadOnly = True
        Me.lblSeriennummer.Size = New System.Drawing.Size(243, 20)
        Me.lblSeriennummer.TabIndex = 1
        Me.lblSeriennummer.Text = "Label2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Aktivierungsschlüssel:"
        '
        'inpAktivierung
        '
        Me.inpAktivierung.AnzDezimalzahlen = 0
        Me.inpAktivierung.BearbNummer = 0
        Me.inpAktivierung.Fehlermeldungen = False
        Me.inpAktivierung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAktivierung.KeinMinus = False
        Me.inpAktivierung.KeinTausendPkt = False
        Me.inpAktivierung.Location = New System.Drawing.Point(15, 216)
        Me.inpAktivierung.MaxWert = 9999.0R
        Me.inpAktivierung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAktivierung.Name = "inpAktivierung"
        Me.inpAktivierung.oldWert = Nothing
        Me.inpAktivierung.Size = New System.Drawing.Size(240, 20)
        Me.inpAktivierung.TabIndex = 3
        Me.inpAktivierung.WertVorStellen = False
        '
        'cmdAktivieren
        '
        Me.cmdAktivieren.Location = New System.Drawing.Point(178, 242)
        Me.cmdAktivieren.Name = "cmdAktivieren"
        Me.cmdAktivieren.Size = New System.Drawing.Size(77, 36)
        Me.cmdAktivieren.TabIndex = 4
        Me.cmdAktivieren.Text = "Produkt aktivieren"
        Me.cmdAktivieren.UseVisualStyleBackColor = True
        '
        'cmdÜberspringen
        '
        Me.cmdÜberspringen.Location = New System.Drawing.Point(95, 242)
        Me.cmdÜberspringen.Name = "cmdÜberspringen"
        Me.cmdÜberspringen.Size = New System.Drawing.Size(77, 36)
        Me.cmdÜberspringen.TabIndex = 5
        Me.cmdÜberspringen.Text = "Aktivierung überspringen"
        Me.cmdÜberspringen.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(12, 242)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(77, 36)
        Me.cmdAbbruch.TabIndex = 6
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(187, 26)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Bitte kontaktieren Sie den " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NORDWERK Kundensupport unter:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Telefon:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "E-Mail:"
        '
        'linkTelefon
        '
        Me.linkTelefon.AutoSize = True
        Me.linkTelefon.Location = New System.Drawing.Point(64, 89)
        Me.linkTelefon.Name = "linkTelefon"
        Me.linkTelefon.Size = New System.Drawing.Size(91, 13)
        Me.linkTelefon.TabIndex = 10
        Me.linkTelefon.TabStop = True
        Me.linkTelefon.Text = "+43 (1) 555 12 34"
        '
        'linkEmail
        '
        Me.linkEmail.AutoSize = True
        Me.linkEmail.Location = New System.Drawing.Point(64, 105)
        Me.linkEmail.Name = "linkEmail"
        Me.linkEmail.Size = New System.Drawing.Size(117, 13)
        Me.linkEmail.TabIndex = 11
        Me.linkEmail.TabStop = True
        Me.linkEmail.Text = "info@nordwerk.example"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(246, 26)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "und teilen Ihre Seriennummer mit." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Der Aktivierungsschlüssel " & _
            "wird individuell generiert."
        '
        'lblTestZeit
        '
        Me.lblTestZeit.AutoSize = True
        Me.lblTestZeit.Location = New System.Drawing.Point(12, 173)
        Me.lblTestZeit.Name = "lblTestZeit"
        Me.lblTestZeit.Size = New System.Drawing.Size(39, 13)
        Me.lblTestZeit.TabIndex = 13
        Me.lblTestZeit.Text = "Label7"
        '
        'frmAktivierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 290)
        Me.Controls.Add(Me.lblTestZeit)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.linkEmail)
        Me.Controls.Add(Me.linkTelefon)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdÜberspringen)
        Me.Controls.Add(Me.cmdAktivieren)
        Me.Controls.Add(Me.inpAktivierung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblSeriennummer)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAktivierung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Programmaktivierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpAktivierung As InputFeld.InputField
    Friend WithEvents cmdAktivieren As System.Windows.Forms.Button
    Friend WithEvents cmdÜberspringen As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents linkTelefon As System.Windows.Forms.LinkLabel
    Friend WithEvents linkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTestZeit As System.Windows.Forms.Label
End Class
