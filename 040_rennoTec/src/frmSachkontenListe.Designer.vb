<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSachkontenListe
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
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.KontenAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.inpAuswahlJahr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(11, 268)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(313, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 32
        '
        'KontenAuswahl
        '
        Me.KontenAuswahl.AbDatumEnabled = False
        Me.KontenAuswahl.AuftragJN = False
        Me.KontenAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Mandaten
        Me.KontenAuswahl.AuswahlNachAdrNr = False
        Me.KontenAuswahl.BeBezeichner = ""
        Me.KontenAuswahl.BisDatumEnabled = False
        Me.KontenAuswahl.BnBezeichner = ""
        Me.KontenAuswahl.DatumBezeichnerAb = ""
        Me.KontenAuswahl.DatumBezeichnerBis = ""
        Me.KontenAuswahl.DebitorKontoAuszug = False
        Me.KontenAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Bereich
        Me.KontenAuswahl.KreditorKontoAuszug = False
        Me.KontenAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.KontenAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.KontenAuswahl.Name = "KontenAuswahl"
        Me.KontenAuswahl.ObjBezeichner = "KontoNr"
        Me.KontenAuswahl.OrderParamter = ""
        Me.KontenAuswahl.PerDatumBuchungsjahr = 0
        Me.KontenAuswahl.SachkontenAlsBe = True
        Me.KontenAuswahl.SachkontenAuswahl = True
        Me.KontenAuswahl.SachkontenDruck = False
        Me.KontenAuswahl.SelectKlausel = ""
        Me.KontenAuswahl.Size = New System.Drawing.Size(576, 126)
        Me.KontenAuswahl.SubBn = False
        Me.KontenAuswahl.TabellenBezeichner = "ObjKanzleiKontenstamm"
        Me.KontenAuswahl.TabIndex = 28
        Me.KontenAuswahl.ZusatzParameter = ""
        '
        'inpAuswahlJahr
        '
        Me.inpAuswahlJahr.AnzDezimalzahlen = 0
        Me.inpAuswahlJahr.BearbNummer = 0
        Me.inpAuswahlJahr.Fehlermeldungen = False
        Me.inpAuswahlJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAuswahlJahr.KeinMinus = True
        Me.inpAuswahlJahr.KeinTausendPkt = True
        Me.inpAuswahlJahr.Location = New System.Drawing.Point(123, 191)
        Me.inpAuswahlJahr.MaxWert = 4.0R
        Me.inpAuswahlJahr.MinWert = 0
        Me.inpAuswahlJahr.Name = "inpAuswahlJahr"
        Me.inpAuswahlJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpAuswahlJahr.oldWert = Nothing
        Me.inpAuswahlJahr.Size = New System.Drawing.Size(90, 20)
        Me.inpAuswahlJahr.TabIndex = 9
        Me.inpAuswahlJahr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Jahresauswahl (JJJJ):"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(472, 261)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(104, 28)
        Me.Designer.TabIndex = 31
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(330, 261)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 28)
        Me.DruckStarten.TabIndex = 30
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(8, 252)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 33
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 226)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(571, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckaktivitäten  ________________________________________________________________" & _
    "________________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(14, 157)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(563, 13)
        Me.Label3.TabIndex = 100002
        Me.Label3.Text = "Druckoptionen  ____________________________________________________________________" & _
    "____________"
        '
        'frmSachkontenListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 380)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpAuswahlJahr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.KontenAuswahl)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmSachkontenListe"
        Me.Text = "frmSachkontenListe"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.KontenAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpAuswahlJahr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents KontenAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents inpAuswahlJahr As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
