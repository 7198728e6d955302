<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSAP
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSAP))
    Me.Label84 = New System.Windows.Forms.Label()
    Me.inpPersNr = New InputFeld.InputField()
    Me.inpBnKuerzungsproz = New InputFeld.InputField()
    Me.Label82 = New System.Windows.Forms.Label()
    Me.chkaktpas = New System.Windows.Forms.CheckBox()
    Me.Label36 = New System.Windows.Forms.Label()
    Me.inpBnKostenStelle = New InputFeld.InputField()
    Me.lblAdressname = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'imgToolstrip
    '
    Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
    Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
    '
    'Label84
    '
    Me.Label84.AutoSize = True
    Me.Label84.Location = New System.Drawing.Point(33, 99)
    Me.Label84.Name = "Label84"
    Me.Label84.Size = New System.Drawing.Size(87, 13)
    Me.Label84.TabIndex = 100004
    Me.Label84.Text = "SAP-Personalnr.:"
    '
    'inpPersNr
    '
    Me.inpPersNr.AnzDezimalzahlen = 0
    Me.inpPersNr.BearbNummer = 0
    Me.inpPersNr.Fehlermeldungen = False
    Me.inpPersNr.FeldType = InputFeld.InputField.EFeldType.Betrag
    Me.inpPersNr.KeinMinus = False
    Me.inpPersNr.KeinTausendPkt = False
    Me.inpPersNr.Location = New System.Drawing.Point(129, 96)
    Me.inpPersNr.MaxWert = 8R
    Me.inpPersNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpPersNr.Name = "inpPersNr"
    Me.inpPersNr.NullerDatumMitBuchungsJahr = 0
    Me.inpPersNr.oldWert = Nothing
    Me.inpPersNr.Size = New System.Drawing.Size(98, 20)
    Me.inpPersNr.TabIndex = 0
    Me.inpPersNr.WertVorStellen = False
    '
    'inpBnKuerzungsproz
    '
    Me.inpBnKuerzungsproz.AnzDezimalzahlen = 0
    Me.inpBnKuerzungsproz.BearbNummer = 0
    Me.inpBnKuerzungsproz.Fehlermeldungen = False
    Me.inpBnKuerzungsproz.FeldType = InputFeld.InputField.EFeldType.Betrag
    Me.inpBnKuerzungsproz.KeinMinus = True
    Me.inpBnKuerzungsproz.KeinTausendPkt = True
    Me.inpBnKuerzungsproz.Location = New System.Drawing.Point(129, 124)
    Me.inpBnKuerzungsproz.MaxWert = 2R
    Me.inpBnKuerzungsproz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpBnKuerzungsproz.Name = "inpBnKuerzungsproz"
    Me.inpBnKuerzungsproz.NullerDatumMitBuchungsJahr = 0
    Me.inpBnKuerzungsproz.oldWert = Nothing
    Me.inpBnKuerzungsproz.Size = New System.Drawing.Size(49, 20)
    Me.inpBnKuerzungsproz.TabIndex = 1
    Me.inpBnKuerzungsproz.WertVorStellen = False
    '
    'Label82
    '
    Me.Label82.AutoSize = True
    Me.Label82.Location = New System.Drawing.Point(33, 127)
    Me.Label82.Name = "Label82"
    Me.Label82.Size = New System.Drawing.Size(77, 13)
    Me.Label82.TabIndex = 100006
    Me.Label82.Text = "Kürzungsproz.:"
    '
    'chkaktpas
    '
    Me.chkaktpas.AutoSize = True
    Me.chkaktpas.Location = New System.Drawing.Point(129, 68)
    Me.chkaktpas.Name = "chkaktpas"
    Me.chkaktpas.Size = New System.Drawing.Size(49, 17)
    Me.chkaktpas.TabIndex = 3
    Me.chkaktpas.Text = "aktiv"
    Me.chkaktpas.UseVisualStyleBackColor = True
    '
    'Label36
    '
    Me.Label36.AutoSize = True
    Me.Label36.Location = New System.Drawing.Point(31, 156)
    Me.Label36.Name = "Label36"
    Me.Label36.Size = New System.Drawing.Size(85, 13)
    Me.Label36.TabIndex = 100002
    Me.Label36.Text = "BN-Kostenstelle:"
    '
    'inpBnKostenStelle
    '
    Me.inpBnKostenStelle.AnzDezimalzahlen = 0
    Me.inpBnKostenStelle.BearbNummer = 0
    Me.inpBnKostenStelle.Fehlermeldungen = False
    Me.inpBnKostenStelle.FeldType = InputFeld.InputField.EFeldType.Betrag
    Me.inpBnKostenStelle.KeinMinus = True
    Me.inpBnKostenStelle.KeinTausendPkt = True
    Me.inpBnKostenStelle.Location = New System.Drawing.Point(129, 153)
    Me.inpBnKostenStelle.MaxWert = 6R
    Me.inpBnKostenStelle.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpBnKostenStelle.Name = "inpBnKostenStelle"
    Me.inpBnKostenStelle.NullerDatumMitBuchungsJahr = 0
    Me.inpBnKostenStelle.oldWert = Nothing
    Me.inpBnKostenStelle.Size = New System.Drawing.Size(98, 20)
    Me.inpBnKostenStelle.TabIndex = 2
    Me.inpBnKostenStelle.WertVorStellen = False
    '
    'lblAdressname
    '
    Me.lblAdressname.AutoSize = True
    Me.lblAdressname.Location = New System.Drawing.Point(126, 40)
    Me.lblAdressname.Name = "lblAdressname"
    Me.lblAdressname.Size = New System.Drawing.Size(24, 13)
    Me.lblAdressname.TabIndex = 100008
    Me.lblAdressname.Text = "n/a"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(33, 40)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(56, 13)
    Me.Label1.TabIndex = 100009
    Me.Label1.Text = "BN-Name:"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(33, 69)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(40, 13)
    Me.Label2.TabIndex = 100010
    Me.Label2.Text = "Status:"
    '
    'frmSAP
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(313, 199)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.lblAdressname)
    Me.Controls.Add(Me.Label84)
    Me.Controls.Add(Me.inpPersNr)
    Me.Controls.Add(Me.inpBnKuerzungsproz)
    Me.Controls.Add(Me.Label82)
    Me.Controls.Add(Me.chkaktpas)
    Me.Controls.Add(Me.Label36)
    Me.Controls.Add(Me.inpBnKostenStelle)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "frmSAP"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.Text = "frmSAP"
    Me.Controls.SetChildIndex(Me.inpBnKostenStelle, 0)
    Me.Controls.SetChildIndex(Me.Label36, 0)
    Me.Controls.SetChildIndex(Me.chkaktpas, 0)
    Me.Controls.SetChildIndex(Me.Label82, 0)
    Me.Controls.SetChildIndex(Me.inpBnKuerzungsproz, 0)
    Me.Controls.SetChildIndex(Me.inpPersNr, 0)
    Me.Controls.SetChildIndex(Me.Label84, 0)
    Me.Controls.SetChildIndex(Me.lblAdressname, 0)
    Me.Controls.SetChildIndex(Me.Label1, 0)
    Me.Controls.SetChildIndex(Me.Label2, 0)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label84 As Label
  Friend WithEvents inpPersNr As InputFeld.InputField
  Friend WithEvents inpBnKuerzungsproz As InputFeld.InputField
  Friend WithEvents Label82 As Label
  Friend WithEvents chkaktpas As CheckBox
  Friend WithEvents Label36 As Label
  Friend WithEvents inpBnKostenStelle As InputFeld.InputField
  Friend WithEvents lblAdressname As Label
  Friend WithEvents Label1 As Label
  Friend WithEvents Label2 As Label
End Class
