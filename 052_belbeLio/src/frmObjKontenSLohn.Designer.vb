<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmObjKontenSLohn
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblNettoAngestellte = New System.Windows.Forms.Label()
        Me.inpObjBuKonto11 = New InputFeld.InputField()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.lblNettoArbeiter = New System.Windows.Forms.Label()
        Me.inpObjBuKonto8 = New InputFeld.InputField()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.lblGemeinde = New System.Windows.Forms.Label()
        Me.inpObjBuKonto7 = New InputFeld.InputField()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.lblSozialversicherung = New System.Windows.Forms.Label()
        Me.inpObjBuKonto13 = New InputFeld.InputField()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.lblFinanzamt = New System.Windows.Forms.Label()
        Me.inpObjBuKonto12 = New InputFeld.InputField()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.lblBankkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto30 = New InputFeld.InputField()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Auswahlhilfe = New System.Windows.Forms.Button()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNettoAngestellte
        '
        Me.lblNettoAngestellte.AutoSize = True
        Me.lblNettoAngestellte.Location = New System.Drawing.Point(199, 153)
        Me.lblNettoAngestellte.Name = "lblNettoAngestellte"
        Me.lblNettoAngestellte.Size = New System.Drawing.Size(14, 13)
        Me.lblNettoAngestellte.TabIndex = 35
        Me.lblNettoAngestellte.Text = "#"
        '
        'inpObjBuKonto11
        '
        Me.inpObjBuKonto11.AnzDezimalzahlen = 0
        Me.inpObjBuKonto11.BearbNummer = 0
        Me.inpObjBuKonto11.Fehlermeldungen = False
        Me.inpObjBuKonto11.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto11.KeinMinus = False
        Me.inpObjBuKonto11.KeinTausendPkt = False
        Me.inpObjBuKonto11.Location = New System.Drawing.Point(139, 150)
        Me.inpObjBuKonto11.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto11.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto11.Name = "inpObjBuKonto11"
        Me.inpObjBuKonto11.oldWert = Nothing
        Me.inpObjBuKonto11.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto11.TabIndex = 34
        Me.inpObjBuKonto11.WertVorStellen = False
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(16, 153)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(117, 13)
        Me.Label73.TabIndex = 33
        Me.Label73.Text = "Nettolöhne Angestellte:"
        '
        'lblNettoArbeiter
        '
        Me.lblNettoArbeiter.AutoSize = True
        Me.lblNettoArbeiter.Location = New System.Drawing.Point(199, 131)
        Me.lblNettoArbeiter.Name = "lblNettoArbeiter"
        Me.lblNettoArbeiter.Size = New System.Drawing.Size(14, 13)
        Me.lblNettoArbeiter.TabIndex = 32
        Me.lblNettoArbeiter.Text = "#"
        '
        'inpObjBuKonto8
        '
        Me.inpObjBuKonto8.AnzDezimalzahlen = 0
        Me.inpObjBuKonto8.BearbNummer = 0
        Me.inpObjBuKonto8.Fehlermeldungen = False
        Me.inpObjBuKonto8.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto8.KeinMinus = False
        Me.inpObjBuKonto8.KeinTausendPkt = False
        Me.inpObjBuKonto8.Location = New System.Drawing.Point(139, 128)
        Me.inpObjBuKonto8.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto8.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto8.Name = "inpObjBuKonto8"
        Me.inpObjBuKonto8.oldWert = Nothing
        Me.inpObjBuKonto8.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto8.TabIndex = 31
        Me.inpObjBuKonto8.WertVorStellen = False
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(32, 128)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(101, 13)
        Me.Label71.TabIndex = 30
        Me.Label71.Text = "Nettolöhne Arbeiter:"
        '
        'lblGemeinde
        '
        Me.lblGemeinde.AutoSize = True
        Me.lblGemeinde.Location = New System.Drawing.Point(199, 109)
        Me.lblGemeinde.Name = "lblGemeinde"
        Me.lblGemeinde.Size = New System.Drawing.Size(14, 13)
        Me.lblGemeinde.TabIndex = 29
        Me.lblGemeinde.Text = "#"
        '
        'inpObjBuKonto7
        '
        Me.inpObjBuKonto7.AnzDezimalzahlen = 0
        Me.inpObjBuKonto7.BearbNummer = 0
        Me.inpObjBuKonto7.Fehlermeldungen = False
        Me.inpObjBuKonto7.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto7.KeinMinus = False
        Me.inpObjBuKonto7.KeinTausendPkt = False
        Me.inpObjBuKonto7.Location = New System.Drawing.Point(139, 106)
        Me.inpObjBuKonto7.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto7.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto7.Name = "inpObjBuKonto7"
        Me.inpObjBuKonto7.oldWert = Nothing
        Me.inpObjBuKonto7.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto7.TabIndex = 28
        Me.inpObjBuKonto7.WertVorStellen = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(75, 106)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(58, 13)
        Me.Label69.TabIndex = 27
        Me.Label69.Text = "Gemeinde:"
        '
        'lblSozialversicherung
        '
        Me.lblSozialversicherung.AutoSize = True
        Me.lblSozialversicherung.Location = New System.Drawing.Point(199, 87)
        Me.lblSozialversicherung.Name = "lblSozialversicherung"
        Me.lblSozialversicherung.Size = New System.Drawing.Size(14, 13)
        Me.lblSozialversicherung.TabIndex = 26
        Me.lblSozialversicherung.Text = "#"
        '
        'inpObjBuKonto13
        '
        Me.inpObjBuKonto13.AnzDezimalzahlen = 0
        Me.inpObjBuKonto13.BearbNummer = 0
        Me.inpObjBuKonto13.Fehlermeldungen = False
        Me.inpObjBuKonto13.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto13.KeinMinus = False
        Me.inpObjBuKonto13.KeinTausendPkt = False
        Me.inpObjBuKonto13.Location = New System.Drawing.Point(139, 84)
        Me.inpObjBuKonto13.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto13.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto13.Name = "inpObjBuKonto13"
        Me.inpObjBuKonto13.oldWert = Nothing
        Me.inpObjBuKonto13.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto13.TabIndex = 25
        Me.inpObjBuKonto13.WertVorStellen = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(34, 87)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(99, 13)
        Me.Label67.TabIndex = 24
        Me.Label67.Text = "Sozialversicherung:"
        '
        'lblFinanzamt
        '
        Me.lblFinanzamt.AutoSize = True
        Me.lblFinanzamt.Location = New System.Drawing.Point(199, 65)
        Me.lblFinanzamt.Name = "lblFinanzamt"
        Me.lblFinanzamt.Size = New System.Drawing.Size(14, 13)
        Me.lblFinanzamt.TabIndex = 23
        Me.lblFinanzamt.Text = "#"
        '
        'inpObjBuKonto12
        '
        Me.inpObjBuKonto12.AnzDezimalzahlen = 0
        Me.inpObjBuKonto12.BearbNummer = 0
        Me.inpObjBuKonto12.Fehlermeldungen = False
        Me.inpObjBuKonto12.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto12.KeinMinus = False
        Me.inpObjBuKonto12.KeinTausendPkt = False
        Me.inpObjBuKonto12.Location = New System.Drawing.Point(139, 62)
        Me.inpObjBuKonto12.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto12.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto12.Name = "inpObjBuKonto12"
        Me.inpObjBuKonto12.oldWert = Nothing
        Me.inpObjBuKonto12.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto12.TabIndex = 22
        Me.inpObjBuKonto12.WertVorStellen = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(11, 65)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(122, 13)
        Me.Label65.TabIndex = 21
        Me.Label65.Text = "Finanzamt-Verrechnung:"
        '
        'lblBankkonto
        '
        Me.lblBankkonto.AutoSize = True
        Me.lblBankkonto.Location = New System.Drawing.Point(199, 21)
        Me.lblBankkonto.Name = "lblBankkonto"
        Me.lblBankkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblBankkonto.TabIndex = 20
        Me.lblBankkonto.Text = "#"
        '
        'inpObjBuKonto30
        '
        Me.inpObjBuKonto30.AnzDezimalzahlen = 0
        Me.inpObjBuKonto30.BearbNummer = 0
        Me.inpObjBuKonto30.Fehlermeldungen = False
        Me.inpObjBuKonto30.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto30.KeinMinus = False
        Me.inpObjBuKonto30.KeinTausendPkt = False
        Me.inpObjBuKonto30.Location = New System.Drawing.Point(139, 18)
        Me.inpObjBuKonto30.MaxWert = CType(6.0R, Decimal)
        Me.inpObjBuKonto30.MinWert = CType(0D, Decimal)
        Me.inpObjBuKonto30.Name = "inpObjBuKonto30"
        Me.inpObjBuKonto30.oldWert = Nothing
        Me.inpObjBuKonto30.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto30.TabIndex = 19
        Me.inpObjBuKonto30.WertVorStellen = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(34, 21)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(99, 13)
        Me.Label62.TabIndex = 18
        Me.Label62.Text = "Bankkontonummer:"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(357, 185)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(87, 34)
        Me.cmdOK.TabIndex = 36
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Auswahlhilfe
        '
        Me.Auswahlhilfe.Location = New System.Drawing.Point(264, 185)
        Me.Auswahlhilfe.Name = "Auswahlhilfe"
        Me.Auswahlhilfe.Size = New System.Drawing.Size(87, 34)
        Me.Auswahlhilfe.TabIndex = 37
        Me.Auswahlhilfe.Text = "Konten Auswahlhilfe"
        Me.Auswahlhilfe.UseVisualStyleBackColor = True
        '
        'frmObjKontenSLohn
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 231)
        Me.Controls.Add(Me.Auswahlhilfe)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblNettoAngestellte)
        Me.Controls.Add(Me.inpObjBuKonto11)
        Me.Controls.Add(Me.Label73)
        Me.Controls.Add(Me.lblNettoArbeiter)
        Me.Controls.Add(Me.inpObjBuKonto8)
        Me.Controls.Add(Me.Label71)
        Me.Controls.Add(Me.lblGemeinde)
        Me.Controls.Add(Me.inpObjBuKonto7)
        Me.Controls.Add(Me.Label69)
        Me.Controls.Add(Me.lblSozialversicherung)
        Me.Controls.Add(Me.inpObjBuKonto13)
        Me.Controls.Add(Me.Label67)
        Me.Controls.Add(Me.lblFinanzamt)
        Me.Controls.Add(Me.inpObjBuKonto12)
        Me.Controls.Add(Me.Label65)
        Me.Controls.Add(Me.lblBankkonto)
        Me.Controls.Add(Me.inpObjBuKonto30)
        Me.Controls.Add(Me.Label62)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmObjKontenSLohn"
        Me.Text = "Objektkonten S-Lohn"
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNettoAngestellte As Label
    Friend WithEvents inpObjBuKonto11 As InputFeld.InputField
    Friend WithEvents Label73 As Label
    Friend WithEvents lblNettoArbeiter As Label
    Friend WithEvents inpObjBuKonto8 As InputFeld.InputField
    Friend WithEvents Label71 As Label
    Friend WithEvents lblGemeinde As Label
    Friend WithEvents inpObjBuKonto7 As InputFeld.InputField
    Friend WithEvents Label69 As Label
    Friend WithEvents lblSozialversicherung As Label
    Friend WithEvents inpObjBuKonto13 As InputFeld.InputField
    Friend WithEvents Label67 As Label
    Friend WithEvents lblFinanzamt As Label
    Friend WithEvents inpObjBuKonto12 As InputFeld.InputField
    Friend WithEvents Label65 As Label
    Friend WithEvents lblBankkonto As Label
    Friend WithEvents inpObjBuKonto30 As InputFeld.InputField
    Friend WithEvents Label62 As Label
    Friend WithEvents errProvider As ErrorProvider
    Friend WithEvents cmdOK As Button
    Friend WithEvents Auswahlhilfe As Button
End Class
