<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeuTermin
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNeuTermin))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbBenutzer = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBetreff = New InputFeld.InputField()
        Me.inpOrt = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbTerminArt = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbUhrzeitBeginn = New System.Windows.Forms.ComboBox()
        Me.cmbUhrzeitEnde = New System.Windows.Forms.ComboBox()
        Me.dateBeginn = New System.Windows.Forms.DateTimePicker()
        Me.dateEnde = New System.Windows.Forms.DateTimePicker()
        Me.cmbErinnerung = New System.Windows.Forms.ComboBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdDeleteDocument = New System.Windows.Forms.Button()
        Me.cmdAddDocument = New System.Windows.Forms.Button()
        Me.ListView = New System.Windows.Forms.ListView()
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdTerminSpeichern = New System.Windows.Forms.Button()
        Me.chkErinnerung = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkTerminVerwLaden = New System.Windows.Forms.CheckBox()
        Me.cmdSendTerminViaOutlook = New System.Windows.Forms.Button()
        Me.chkErledigt = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Benutzer:"
        '
        'cmbBenutzer
        '
        Me.cmbBenutzer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBenutzer.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBenutzer.FormattingEnabled = True
        Me.cmbBenutzer.Items.AddRange(New Object() {"Allgemein"})
        Me.cmbBenutzer.Location = New System.Drawing.Point(70, 8)
        Me.cmbBenutzer.Name = "cmbBenutzer"
        Me.cmbBenutzer.Size = New System.Drawing.Size(489, 21)
        Me.cmbBenutzer.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Betreff:"
        '
        'inpBetreff
        '
        Me.inpBetreff.AnzDezimalzahlen = 0
        Me.inpBetreff.BearbNummer = 0
        Me.inpBetreff.Fehlermeldungen = False
        Me.inpBetreff.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBetreff.KeinMinus = False
        Me.inpBetreff.KeinTausendPkt = False
        Me.inpBetreff.Location = New System.Drawing.Point(70, 35)
        Me.inpBetreff.MaxWert = 80.0R
        Me.inpBetreff.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBetreff.Name = "inpBetreff"
        Me.inpBetreff.NullerDatumMitBuchungsJahr = 0
        Me.inpBetreff.oldWert = Nothing
        Me.inpBetreff.Size = New System.Drawing.Size(489, 20)
        Me.inpBetreff.TabIndex = 9
        Me.inpBetreff.WertVorStellen = False
        '
        'inpOrt
        '
        Me.inpOrt.AnzDezimalzahlen = 0
        Me.inpOrt.BearbNummer = 0
        Me.inpOrt.Fehlermeldungen = False
        Me.inpOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpOrt.KeinMinus = False
        Me.inpOrt.KeinTausendPkt = False
        Me.inpOrt.Location = New System.Drawing.Point(70, 56)
        Me.inpOrt.MaxWert = 80.0R
        Me.inpOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpOrt.Name = "inpOrt"
        Me.inpOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpOrt.oldWert = Nothing
        Me.inpOrt.Size = New System.Drawing.Size(314, 20)
        Me.inpOrt.TabIndex = 11
        Me.inpOrt.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Ort:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(390, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Art:"
        '
        'cmbTerminArt
        '
        Me.cmbTerminArt.FormattingEnabled = True
        Me.cmbTerminArt.Items.AddRange(New Object() {"Termin (privat)", "Termin (geschäftlich)", "Telefonanruf", "Jahrestag", "Urlaub"})
        Me.cmbTerminArt.Location = New System.Drawing.Point(419, 56)
        Me.cmbTerminArt.Name = "cmbTerminArt"
        Me.cmbTerminArt.Size = New System.Drawing.Size(140, 21)
        Me.cmbTerminArt.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Beginn:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Beginn:"
        '
        'cmbUhrzeitBeginn
        '
        Me.cmbUhrzeitBeginn.FormattingEnabled = True
        Me.cmbUhrzeitBeginn.Location = New System.Drawing.Point(194, 81)
        Me.cmbUhrzeitBeginn.MaxDropDownItems = 5
        Me.cmbUhrzeitBeginn.Name = "cmbUhrzeitBeginn"
        Me.cmbUhrzeitBeginn.Size = New System.Drawing.Size(67, 21)
        Me.cmbUhrzeitBeginn.TabIndex = 19
        '
        'cmbUhrzeitEnde
        '
        Me.cmbUhrzeitEnde.FormattingEnabled = True
        Me.cmbUhrzeitEnde.Location = New System.Drawing.Point(194, 104)
        Me.cmbUhrzeitEnde.MaxDropDownItems = 5
        Me.cmbUhrzeitEnde.Name = "cmbUhrzeitEnde"
        Me.cmbUhrzeitEnde.Size = New System.Drawing.Size(67, 21)
        Me.cmbUhrzeitEnde.TabIndex = 20
        '
        'dateBeginn
        '
        Me.dateBeginn.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateBeginn.Location = New System.Drawing.Point(70, 82)
        Me.dateBeginn.Name = "dateBeginn"
        Me.dateBeginn.Size = New System.Drawing.Size(118, 20)
        Me.dateBeginn.TabIndex = 21
        '
        'dateEnde
        '
        Me.dateEnde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateEnde.Location = New System.Drawing.Point(70, 105)
        Me.dateEnde.Name = "dateEnde"
        Me.dateEnde.Size = New System.Drawing.Size(118, 20)
        Me.dateEnde.TabIndex = 22
        '
        'cmbErinnerung
        '
        Me.cmbErinnerung.FormattingEnabled = True
        Me.cmbErinnerung.Items.AddRange(New Object() {"Am selben Tag", "Am Vortag", "Zwei Tage davor", "Eine Woche davor", "Ein Monat davor"})
        Me.cmbErinnerung.Location = New System.Drawing.Point(419, 83)
        Me.cmbErinnerung.Name = "cmbErinnerung"
        Me.cmbErinnerung.Size = New System.Drawing.Size(140, 21)
        Me.cmbErinnerung.TabIndex = 24
        Me.cmbErinnerung.Visible = False
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(15, 133)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(544, 146)
        Me.txtText.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdDeleteDocument)
        Me.GroupBox1.Controls.Add(Me.cmdAddDocument)
        Me.GroupBox1.Controls.Add(Me.ListView)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 285)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(543, 137)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dokumente"
        '
        'cmdDeleteDocument
        '
        Me.cmdDeleteDocument.Image = CType(resources.GetObject("cmdDeleteDocument.Image"), System.Drawing.Image)
        Me.cmdDeleteDocument.Location = New System.Drawing.Point(505, 57)
        Me.cmdDeleteDocument.Name = "cmdDeleteDocument"
        Me.cmdDeleteDocument.Size = New System.Drawing.Size(32, 32)
        Me.cmdDeleteDocument.TabIndex = 2
        Me.cmdDeleteDocument.UseVisualStyleBackColor = True
        '
        'cmdAddDocument
        '
        Me.cmdAddDocument.Image = CType(resources.GetObject("cmdAddDocument.Image"), System.Drawing.Image)
        Me.cmdAddDocument.Location = New System.Drawing.Point(505, 19)
        Me.cmdAddDocument.Name = "cmdAddDocument"
        Me.cmdAddDocument.Size = New System.Drawing.Size(32, 32)
        Me.cmdAddDocument.TabIndex = 1
        Me.cmdAddDocument.UseVisualStyleBackColor = True
        '
        'ListView
        '
        Me.ListView.HideSelection = False
        Me.ListView.Location = New System.Drawing.Point(6, 19)
        Me.ListView.Name = "ListView"
        Me.ListView.Size = New System.Drawing.Size(493, 112)
        Me.ListView.SmallImageList = Me.ListViewSmallImageList
        Me.ListView.TabIndex = 0
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.List
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewSmallImageList.ImageSize = New System.Drawing.Size(17, 17)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdTerminSpeichern
        '
        Me.cmdTerminSpeichern.Image = CType(resources.GetObject("cmdTerminSpeichern.Image"), System.Drawing.Image)
        Me.cmdTerminSpeichern.Location = New System.Drawing.Point(440, 428)
        Me.cmdTerminSpeichern.Name = "cmdTerminSpeichern"
        Me.cmdTerminSpeichern.Size = New System.Drawing.Size(119, 23)
        Me.cmdTerminSpeichern.TabIndex = 27
        Me.cmdTerminSpeichern.Text = "Termin speichern"
        Me.cmdTerminSpeichern.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTerminSpeichern.UseVisualStyleBackColor = True
        '
        'chkErinnerung
        '
        Me.chkErinnerung.AutoSize = True
        Me.chkErinnerung.Image = CType(resources.GetObject("chkErinnerung.Image"), System.Drawing.Image)
        Me.chkErinnerung.Location = New System.Drawing.Point(320, 84)
        Me.chkErinnerung.Name = "chkErinnerung"
        Me.chkErinnerung.Size = New System.Drawing.Size(93, 17)
        Me.chkErinnerung.TabIndex = 23
        Me.chkErinnerung.Text = "Erinnerung"
        Me.chkErinnerung.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkErinnerung.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'chkTerminVerwLaden
        '
        Me.chkTerminVerwLaden.AutoSize = True
        Me.chkTerminVerwLaden.Location = New System.Drawing.Point(213, 432)
        Me.chkTerminVerwLaden.Name = "chkTerminVerwLaden"
        Me.chkTerminVerwLaden.Size = New System.Drawing.Size(221, 17)
        Me.chkTerminVerwLaden.TabIndex = 100001
        Me.chkTerminVerwLaden.Text = "Terminverwaltung nach Speichern öffnen"
        Me.chkTerminVerwLaden.UseVisualStyleBackColor = True
        Me.chkTerminVerwLaden.Visible = False
        '
        'cmdSendTerminViaOutlook
        '
        Me.cmdSendTerminViaOutlook.Image = CType(resources.GetObject("cmdSendTerminViaOutlook.Image"), System.Drawing.Image)
        Me.cmdSendTerminViaOutlook.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSendTerminViaOutlook.Location = New System.Drawing.Point(21, 427)
        Me.cmdSendTerminViaOutlook.Name = "cmdSendTerminViaOutlook"
        Me.cmdSendTerminViaOutlook.Size = New System.Drawing.Size(167, 23)
        Me.cmdSendTerminViaOutlook.TabIndex = 100002
        Me.cmdSendTerminViaOutlook.Text = "    Terminanfrage versenden"
        Me.cmdSendTerminViaOutlook.UseVisualStyleBackColor = True
        '
        'chkErledigt
        '
        Me.chkErledigt.AutoSize = True
        Me.chkErledigt.Image = CType(resources.GetObject("chkErledigt.Image"), System.Drawing.Image)
        Me.chkErledigt.Location = New System.Drawing.Point(320, 108)
        Me.chkErledigt.Name = "chkErledigt"
        Me.chkErledigt.Size = New System.Drawing.Size(77, 17)
        Me.chkErledigt.TabIndex = 100003
        Me.chkErledigt.Text = "Erledigt"
        Me.chkErledigt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.chkErledigt.UseVisualStyleBackColor = True
        '
        'frmNeuTermin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 463)
        Me.Controls.Add(Me.chkErledigt)
        Me.Controls.Add(Me.cmdSendTerminViaOutlook)
        Me.Controls.Add(Me.chkTerminVerwLaden)
        Me.Controls.Add(Me.cmdTerminSpeichern)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.cmbErinnerung)
        Me.Controls.Add(Me.chkErinnerung)
        Me.Controls.Add(Me.dateEnde)
        Me.Controls.Add(Me.dateBeginn)
        Me.Controls.Add(Me.cmbUhrzeitEnde)
        Me.Controls.Add(Me.cmbUhrzeitBeginn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbTerminArt)
        Me.Controls.Add(Me.inpOrt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbBenutzer)
        Me.Controls.Add(Me.inpBetreff)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNeuTermin"
        Me.Text = ""
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpBetreff, 0)
        Me.Controls.SetChildIndex(Me.cmbBenutzer, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpOrt, 0)
        Me.Controls.SetChildIndex(Me.cmbTerminArt, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.cmbUhrzeitBeginn, 0)
        Me.Controls.SetChildIndex(Me.cmbUhrzeitEnde, 0)
        Me.Controls.SetChildIndex(Me.dateBeginn, 0)
        Me.Controls.SetChildIndex(Me.dateEnde, 0)
        Me.Controls.SetChildIndex(Me.chkErinnerung, 0)
        Me.Controls.SetChildIndex(Me.cmbErinnerung, 0)
        Me.Controls.SetChildIndex(Me.txtText, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.cmdTerminSpeichern, 0)
        Me.Controls.SetChildIndex(Me.chkTerminVerwLaden, 0)
        Me.Controls.SetChildIndex(Me.cmdSendTerminViaOutlook, 0)
        Me.Controls.SetChildIndex(Me.chkErledigt, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBenutzer As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpBetreff As InputFeld.InputField
    Friend WithEvents inpOrt As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbTerminArt As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbUhrzeitBeginn As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUhrzeitEnde As System.Windows.Forms.ComboBox
    Friend WithEvents dateBeginn As System.Windows.Forms.DateTimePicker
    Friend WithEvents dateEnde As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkErinnerung As System.Windows.Forms.CheckBox
    Friend WithEvents cmbErinnerung As System.Windows.Forms.ComboBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView As System.Windows.Forms.ListView
    Friend WithEvents cmdTerminSpeichern As System.Windows.Forms.Button
    Friend WithEvents cmdAddDocument As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteDocument As System.Windows.Forms.Button
    Friend WithEvents ListViewSmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkTerminVerwLaden As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSendTerminViaOutlook As System.Windows.Forms.Button
    Friend WithEvents chkErledigt As System.Windows.Forms.CheckBox
End Class
