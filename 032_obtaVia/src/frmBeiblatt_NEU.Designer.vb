<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeiblatt_NEU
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeiblatt_NEU))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkPosNrnMitdrucken = New System.Windows.Forms.CheckBox()
        Me.lblAfaAnzeige = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpAbrBisDatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpAbrVonDatum = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optKontrolliste = New System.Windows.Forms.RadioButton()
        Me.optBeiblatt = New System.Windows.Forms.RadioButton()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 365)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(697, 13)
        Me.Label5.TabIndex = 100010
        Me.Label5.Text = "Druckaktivitäten  _____________________________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 190)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(689, 13)
        Me.Label4.TabIndex = 100009
        Me.Label4.Text = "Druckoptionen  _____________________________________________________________________________________________________"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(29, 389)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100008
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(369, 393)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 33)
        Me.DruckStarten.TabIndex = 100005
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(32, 405)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(331, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100007
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(507, 393)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(101, 33)
        Me.Designer.TabIndex = 100006
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkPosNrnMitdrucken)
        Me.GroupBox1.Controls.Add(Me.lblAfaAnzeige)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpAbrBisDatum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.inpAbrVonDatum)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optKontrolliste)
        Me.GroupBox1.Controls.Add(Me.optBeiblatt)
        Me.GroupBox1.Location = New System.Drawing.Point(31, 216)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(460, 117)
        Me.GroupBox1.TabIndex = 100004
        Me.GroupBox1.TabStop = False
        '
        'chkPosNrnMitdrucken
        '
        Me.chkPosNrnMitdrucken.AutoSize = True
        Me.chkPosNrnMitdrucken.Location = New System.Drawing.Point(250, 71)
        Me.chkPosNrnMitdrucken.Name = "chkPosNrnMitdrucken"
        Me.chkPosNrnMitdrucken.Size = New System.Drawing.Size(195, 30)
        Me.chkPosNrnMitdrucken.TabIndex = 8
        Me.chkPosNrnMitdrucken.Text = "Beiblatt-Positions-Nummern werden " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "im Objektteil mitgedruckt"
        Me.chkPosNrnMitdrucken.UseVisualStyleBackColor = True
        '
        'lblAfaAnzeige
        '
        Me.lblAfaAnzeige.AutoSize = True
        Me.lblAfaAnzeige.ForeColor = System.Drawing.Color.Tan
        Me.lblAfaAnzeige.Location = New System.Drawing.Point(74, 91)
        Me.lblAfaAnzeige.Name = "lblAfaAnzeige"
        Me.lblAfaAnzeige.Size = New System.Drawing.Size(0, 13)
        Me.lblAfaAnzeige.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Tan
        Me.Label3.Location = New System.Drawing.Point(6, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Auswahlperiode bis 6 Monate bewirkt " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "halbe Afa, darüber ganze Afa"
        '
        'inpAbrBisDatum
        '
        Me.inpAbrBisDatum.AnzDezimalzahlen = 0
        Me.inpAbrBisDatum.BearbNummer = 0
        Me.inpAbrBisDatum.Fehlermeldungen = False
        Me.inpAbrBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAbrBisDatum.KeinMinus = False
        Me.inpAbrBisDatum.KeinTausendPkt = False
        Me.inpAbrBisDatum.Location = New System.Drawing.Point(77, 68)
        Me.inpAbrBisDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpAbrBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrBisDatum.Name = "inpAbrBisDatum"
        Me.inpAbrBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrBisDatum.oldWert = Nothing
        Me.inpAbrBisDatum.Size = New System.Drawing.Size(65, 20)
        Me.inpAbrBisDatum.TabIndex = 5
        Me.inpAbrBisDatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Beiblatt bis:"
        '
        'inpAbrVonDatum
        '
        Me.inpAbrVonDatum.AnzDezimalzahlen = 0
        Me.inpAbrVonDatum.BearbNummer = 0
        Me.inpAbrVonDatum.Fehlermeldungen = False
        Me.inpAbrVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAbrVonDatum.KeinMinus = False
        Me.inpAbrVonDatum.KeinTausendPkt = False
        Me.inpAbrVonDatum.Location = New System.Drawing.Point(77, 45)
        Me.inpAbrVonDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpAbrVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrVonDatum.Name = "inpAbrVonDatum"
        Me.inpAbrVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrVonDatum.oldWert = Nothing
        Me.inpAbrVonDatum.Size = New System.Drawing.Size(65, 20)
        Me.inpAbrVonDatum.TabIndex = 3
        Me.inpAbrVonDatum.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Beiblatt von:"
        '
        'optKontrolliste
        '
        Me.optKontrolliste.AutoSize = True
        Me.optKontrolliste.Location = New System.Drawing.Point(250, 42)
        Me.optKontrolliste.Name = "optKontrolliste"
        Me.optKontrolliste.Size = New System.Drawing.Size(187, 17)
        Me.optKontrolliste.TabIndex = 1
        Me.optKontrolliste.Text = "Kontrolliste (komprimiertes Beiblatt)"
        Me.optKontrolliste.UseVisualStyleBackColor = True
        '
        'optBeiblatt
        '
        Me.optBeiblatt.AutoSize = True
        Me.optBeiblatt.Checked = True
        Me.optBeiblatt.Location = New System.Drawing.Point(250, 19)
        Me.optBeiblatt.Name = "optBeiblatt"
        Me.optBeiblatt.Size = New System.Drawing.Size(208, 17)
        Me.optBeiblatt.TabIndex = 0
        Me.optBeiblatt.TabStop = True
        Me.optBeiblatt.Text = "Beiblatt zur Einkommensteuererklärung"
        Me.optBeiblatt.UseVisualStyleBackColor = True
        '
        'Auswahl
        '
        Me.Auswahl.AbDatumEnabled = False
        Me.Auswahl.AuftragJN = False
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ObjBlatt
        Me.Auswahl.AuswahlNachAdrNr = False
        Me.Auswahl.BeBezeichner = ""
        Me.Auswahl.BisDatumEnabled = False
        Me.Auswahl.BnBezeichner = ""
        Me.Auswahl.DatumBezeichnerAb = ""
        Me.Auswahl.DatumBezeichnerBis = ""
        Me.Auswahl.DebitorKontoAuszug = False
        Me.Auswahl.DebsAlsBe = False
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Tabelle
        Me.Auswahl.HesAlsBe = False
        Me.Auswahl.KreditorKontoAuszug = False
        Me.Auswahl.KredsAlsBe = False
        Me.Auswahl.Location = New System.Drawing.Point(31, 57)
        Me.Auswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.ObjBezeichner = "ObjNummer"
        Me.Auswahl.OrderParamter = ""
        Me.Auswahl.PerDatumBuchungsjahr = 0
        Me.Auswahl.SachkontenAlsBe = False
        Me.Auswahl.SachkontenAuswahl = False
        Me.Auswahl.SachkontenDruck = False
        Me.Auswahl.SelectKlausel = ""
        Me.Auswahl.Size = New System.Drawing.Size(750, 129)
        Me.Auswahl.SubBn = False
        Me.Auswahl.TabellenBezeichner = "ObjDaten"
        Me.Auswahl.TabIndex = 100003
        Me.Auswahl.ZusatzParameter = ""
        '
        'frmBeiblatt_NEU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Auswahl)
        Me.Name = "frmBeiblatt_NEU"
        Me.Text = "frmBeiblatt_NEU"
        Me.Controls.SetChildIndex(Me.Auswahl, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPosNrnMitdrucken As System.Windows.Forms.CheckBox
    Friend WithEvents lblAfaAnzeige As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpAbrBisDatum As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpAbrVonDatum As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optKontrolliste As System.Windows.Forms.RadioButton
    Friend WithEvents optBeiblatt As System.Windows.Forms.RadioButton
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
End Class
