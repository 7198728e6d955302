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
        Me.lblTestZeit = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.linkEmail = New System.Windows.Forms.LinkLabel()
        Me.linkTelefon = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdÜberspringen = New System.Windows.Forms.Button()
        Me.cmdAktivieren = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSeriennummer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpAktivierung = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblTestZeit
        '
        Me.lblTestZeit.AutoSize = True
        Me.lblTestZeit.Location = New System.Drawing.Point(12, 173)
        Me.lblTestZeit.Name = "lblTestZeit"
        Me.lblTestZeit.Size = New System.Drawing.Size(39, 13)
        Me.lblTestZeit.TabIndex = 26
        Me.lblTestZeit.Text = "Label7"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(246, 26)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "und teilen Ihre Seriennummer mit." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Der Aktivierungsschlüssel wird individuell ge" & _
    "neriert."
        '
        'linkEmail
        '
        Me.linkEmail.AutoSize = True
        Me.linkEmail.Location = New System.Drawing.Point(64, 105)
        Me.linkEmail.Name = "linkEmail"
        Me.linkEmail.Size = New System.Drawing.Size(117, 13)
        Me.linkEmail.TabIndex = 24
        Me.linkEmail.TabStop = True
        Me.linkEmail.Text = "info@vendor.example"
        '
        'linkTelefon
        '
        Me.linkTelefon.AutoSize = True
        Me.linkTelefon.Location = New System.Drawing.Point(64, 89)
        Me.linkTelefon.Name = "linkTelefon"
        Me.linkTelefon.Size = New System.Drawing.Size(91, 13)
        Me.linkTelefon.TabIndex = 23
        Me.linkTelefon.TabStop = True
        Me.linkTelefon.Text = "+43 (1) 555 00 00"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "E-Mail:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Telefon:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(187, 26)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Bitte kontaktieren Sie den " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MUSTERSOFT Kundensupport unter:"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(12, 242)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(77, 36)
        Me.cmdAbbruch.TabIndex = 19
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'cmdÜberspringen
        '
        Me.cmdÜberspringen.Location = New System.Drawing.Point(95, 242)
        Me.cmdÜberspringen.Name = "cmdÜberspringen"
        Me.cmdÜberspringen.Size = New System.Drawing.Size(77, 36)
        Me.cmdÜberspringen.TabIndex = 18
        Me.cmdÜberspringen.Text = "Aktivierung überspringen"
        Me.cmdÜberspringen.UseVisualStyleBackColor = True
        '
        'cmdAktivieren
        '
        Me.cmdAktivieren.Location = New System.Drawing.Point(178, 242)
        Me.cmdAktivieren.Name = "cmdAktivieren"
        Me.cmdAktivieren.Size = New System.Drawing.Size(77, 36)
        Me.cmdAktivieren.TabIndex = 17
        Me.cmdAktivieren.Text = "Produkt aktivieren"
        Me.cmdAktivieren.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Aktivierungsschlüssel:"
        '
        'lblSeriennummer
        '
        Me.lblSeriennummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeriennummer.Location = New System.Drawing.Point(12, 25)
        Me.lblSeriennummer.Name = "lblSeriennummer"
        Me.lblSeriennummer.ReadOnly = True
        Me.lblSeriennummer.Size = New System.Drawing.Size(243, 20)
        Me.lblSeriennummer.TabIndex = 15
        Me.lblSeriennummer.Text = "lblSeriennummer"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Seriennummer:"
        '
        'inpAktivierung
        '
        Me.inpAktivierung.Location = New System.Drawing.Point(12, 216)
        Me.inpAktivierung.Name = "inpAktivierung"
        Me.inpAktivierung.Size = New System.Drawing.Size(240, 20)
        Me.inpAktivierung.TabIndex = 27
        '
        'frmAktivierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 290)
        Me.Controls.Add(Me.inpAktivierung)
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
    Friend WithEvents lblTestZeit As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents linkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents linkTelefon As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents cmdÜberspringen As System.Windows.Forms.Button
    Friend WithEvents cmdAktivieren As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpAktivierung As System.Windows.Forms.TextBox
End Class
