<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostenListe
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
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'objAuswahl
        '
        Me.objAuswahl.AbDatumEnabled = False
        Me.objAuswahl.AuftragJN = False
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlNachTabelle
        Me.objAuswahl.AuswahlNachAdrNr = False
        Me.objAuswahl.BeBezeichner = ""
        Me.objAuswahl.BisDatumEnabled = False
        Me.objAuswahl.BnBezeichner = ""
        Me.objAuswahl.DatumBezeichnerAb = ""
        Me.objAuswahl.DatumBezeichnerBis = ""
        Me.objAuswahl.DebitorKontoAuszug = False
        Me.objAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.AlleWerte
        Me.objAuswahl.KreditorKontoAuszug = False
        Me.objAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.objAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBezeichner = "PoNr"
        Me.objAuswahl.OrderParamter = ""
        Me.objAuswahl.PerDatumBuchungsjahr = 0
        Me.objAuswahl.SachkontenAlsBe = False
        Me.objAuswahl.SachkontenAuswahl = False
        Me.objAuswahl.SachkontenDruck = False
        Me.objAuswahl.SelectKlausel = ""
        Me.objAuswahl.Size = New System.Drawing.Size(645, 126)
        Me.objAuswahl.SubBn = False
        Me.objAuswahl.TabellenBezeichner = "AllgPostenDaten"
        Me.objAuswahl.TabIndex = 100003
        Me.objAuswahl.ZusatzParameter = ""
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(356, 188)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(112, 32)
        Me.DruckStarten.TabIndex = 100002
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 183)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100005
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 198)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(340, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100004
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(473, 188)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(102, 32)
        Me.Designer.TabIndex = 100001
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 156)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(559, 13)
        Me.Label1.TabIndex = 100006
        Me.Label1.Text = "Druckaktivitäten  ______________________________________________________________" & _
    "________________"
        '
        'frmPostenListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 354)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.objAuswahl)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmPostenListe"
        Me.Text = "frmPostenListe"
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.objAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
