<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjKontobezÄndern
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
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpKontoBezNeu = New InputFeld.InputField()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpKontoKurzBezNeu = New InputFeld.InputField()
        Me.cmbObjMiIbanListe = New System.Windows.Forms.ComboBox()
        Me.lblObjNummern = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpKontoKurzBezAlt = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpKontoBezAlt = New InputFeld.InputField()
        Me.cmbObjNrAnschrift = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(12, 24)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(332, 78)
        Me.lblInfotext.TabIndex = 6
        Me.lblInfotext.Text = "W A R N U N G:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mit dieser Auswahl verändern Sie unwiderruflich in  a l l e n Objekten " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "die KontoBezeichnung des Bankkontos." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Achtung: gefährlich" & _
            "e Auswahl !"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 246)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Neue Kontobezeichnung:"
        '
        'inpKontoBezNeu
        '
        Me.inpKontoBezNeu.oldWert = Nothing
        Me.inpKontoBezNeu.AnzDezimalzahlen = 0
        Me.inpKontoBezNeu.BearbNummer = 0
        Me.inpKontoBezNeu.Fehlermeldungen = False
        Me.inpKontoBezNeu.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoBezNeu.KeinMinus = False
        Me.inpKontoBezNeu.KeinTausendPkt = False
        Me.inpKontoBezNeu.Location = New System.Drawing.Point(164, 243)
        Me.inpKontoBezNeu.MaxWert = CType(50, Long)
        Me.inpKontoBezNeu.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoBezNeu.Name = "inpKontoBezNeu"
        Me.inpKontoBezNeu.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoBezNeu.Size = New System.Drawing.Size(460, 20)
        Me.inpKontoBezNeu.TabIndex = 8
        Me.inpKontoBezNeu.WertVorStellen = False
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(298, 302)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(9, 313)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(283, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 13
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 299)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 14
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 266)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Neue Kontokurzbezeichnung:"
        '
        'inpKontoKurzBezNeu
        '
        Me.inpKontoKurzBezNeu.oldWert = Nothing
        Me.inpKontoKurzBezNeu.AnzDezimalzahlen = 0
        Me.inpKontoKurzBezNeu.BearbNummer = 0
        Me.inpKontoKurzBezNeu.Fehlermeldungen = False
        Me.inpKontoKurzBezNeu.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoKurzBezNeu.KeinMinus = False
        Me.inpKontoKurzBezNeu.KeinTausendPkt = False
        Me.inpKontoKurzBezNeu.Location = New System.Drawing.Point(164, 263)
        Me.inpKontoKurzBezNeu.MaxWert = CType(25, Long)
        Me.inpKontoKurzBezNeu.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoKurzBezNeu.Name = "inpKontoKurzBezNeu"
        Me.inpKontoKurzBezNeu.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoKurzBezNeu.Size = New System.Drawing.Size(237, 20)
        Me.inpKontoKurzBezNeu.TabIndex = 9
        Me.inpKontoKurzBezNeu.WertVorStellen = False
        '
        'cmbObjMiIbanListe
        '
        Me.cmbObjMiIbanListe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObjMiIbanListe.FormattingEnabled = True
        Me.cmbObjMiIbanListe.Location = New System.Drawing.Point(164, 151)
        Me.cmbObjMiIbanListe.Name = "cmbObjMiIbanListe"
        Me.cmbObjMiIbanListe.Size = New System.Drawing.Size(157, 21)
        Me.cmbObjMiIbanListe.TabIndex = 100001
        '
        'lblObjNummern
        '
        Me.lblObjNummern.Location = New System.Drawing.Point(327, 354)
        Me.lblObjNummern.Name = "lblObjNummern"
        Me.lblObjNummern.Size = New System.Drawing.Size(61, 31)
        Me.lblObjNummern.TabIndex = 100002
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 13)
        Me.Label3.TabIndex = 100006
        Me.Label3.Text = "Alte Kontokurzbezeichnung:"
        '
        'inpKontoKurzBezAlt
        '
        Me.inpKontoKurzBezAlt.oldWert = Nothing
        Me.inpKontoKurzBezAlt.AnzDezimalzahlen = 0
        Me.inpKontoKurzBezAlt.BearbNummer = 0
        Me.inpKontoKurzBezAlt.Enabled = False
        Me.inpKontoKurzBezAlt.Fehlermeldungen = False
        Me.inpKontoKurzBezAlt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoKurzBezAlt.KeinMinus = False
        Me.inpKontoKurzBezAlt.KeinTausendPkt = False
        Me.inpKontoKurzBezAlt.Location = New System.Drawing.Point(164, 208)
        Me.inpKontoKurzBezAlt.MaxWert = CType(25, Long)
        Me.inpKontoKurzBezAlt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoKurzBezAlt.Name = "inpKontoKurzBezAlt"
        Me.inpKontoKurzBezAlt.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoKurzBezAlt.Size = New System.Drawing.Size(237, 20)
        Me.inpKontoKurzBezAlt.TabIndex = 100005
        Me.inpKontoKurzBezAlt.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 191)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.TabIndex = 100003
        Me.Label4.Text = "Alte Kontobezeichnung:"
        '
        'inpKontoBezAlt
        '
        Me.inpKontoBezAlt.oldWert = Nothing
        Me.inpKontoBezAlt.AnzDezimalzahlen = 0
        Me.inpKontoBezAlt.BearbNummer = 0
        Me.inpKontoBezAlt.Enabled = False
        Me.inpKontoBezAlt.Fehlermeldungen = False
        Me.inpKontoBezAlt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoBezAlt.KeinMinus = False
        Me.inpKontoBezAlt.KeinTausendPkt = False
        Me.inpKontoBezAlt.Location = New System.Drawing.Point(164, 188)
        Me.inpKontoBezAlt.MaxWert = CType(50, Long)
        Me.inpKontoBezAlt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoBezAlt.Name = "inpKontoBezAlt"
        Me.inpKontoBezAlt.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoBezAlt.Size = New System.Drawing.Size(460, 20)
        Me.inpKontoBezAlt.TabIndex = 100004
        Me.inpKontoBezAlt.WertVorStellen = False
        '
        'cmbObjNrAnschrift
        '
        Me.cmbObjNrAnschrift.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObjNrAnschrift.FormattingEnabled = True
        Me.cmbObjNrAnschrift.Location = New System.Drawing.Point(330, 151)
        Me.cmbObjNrAnschrift.Name = "cmbObjNrAnschrift"
        Me.cmbObjNrAnschrift.Size = New System.Drawing.Size(294, 21)
        Me.cmbObjNrAnschrift.TabIndex = 100007
        '
        'frmObjKontobezÄndern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(636, 432)
        Me.Controls.Add(Me.cmbObjNrAnschrift)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpKontoKurzBezAlt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpKontoBezAlt)
        Me.Controls.Add(Me.lblObjNummern)
        Me.Controls.Add(Me.cmbObjMiIbanListe)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpKontoKurzBezNeu)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInfotext)
        Me.Controls.Add(Me.inpKontoBezNeu)
        Me.Name = "frmObjKontobezÄndern"
        Me.Text = "frmObjLöschen"
        Me.Controls.SetChildIndex(Me.inpKontoBezNeu, 0)
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.inpKontoKurzBezNeu, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbObjMiIbanListe, 0)
        Me.Controls.SetChildIndex(Me.lblObjNummern, 0)
        Me.Controls.SetChildIndex(Me.inpKontoBezAlt, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpKontoKurzBezAlt, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.cmbObjNrAnschrift, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfotext As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents inpKontoBezNeu As InputFeld.InputField
    Friend WithEvents cmdStart As Button
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents lblProgress As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents inpKontoKurzBezNeu As InputFeld.InputField
    Friend WithEvents cmbObjMiIbanListe As ComboBox
    Friend WithEvents lblObjNummern As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents inpKontoKurzBezAlt As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents inpKontoBezAlt As InputFeld.InputField
    Friend WithEvents cmbObjNrAnschrift As ComboBox
End Class
