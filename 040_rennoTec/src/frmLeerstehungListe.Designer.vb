<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeerstehungListe
    Inherits hvwStandardForm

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
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.grpPDFExport = New System.Windows.Forms.GroupBox()
        Me.rdPDFGesamt = New System.Windows.Forms.RadioButton()
        Me.rdPDFProObjekt = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpPDFExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 297)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 21
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 314)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(340, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 20
        '
        'objAuswahl
        '
        Me.objAuswahl.AbDatumEnabled = False
        Me.objAuswahl.AuftragJN = False
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.msMietVerknüpfung
        Me.objAuswahl.AuswahlNachAdrNr = False
        Me.objAuswahl.BeBezeichner = "BeBeNr"
        Me.objAuswahl.BisDatumEnabled = False
        Me.objAuswahl.BnBezeichner = ""
        Me.objAuswahl.DatumBezeichnerAb = ""
        Me.objAuswahl.DatumBezeichnerBis = ""
        Me.objAuswahl.DebitorKontoAuszug = False
        Me.objAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ObjBeListe
        Me.objAuswahl.KreditorKontoAuszug = False
        Me.objAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.objAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBezeichner = "BeObjNr"
        Me.objAuswahl.OrderParamter = ""
        Me.objAuswahl.PerDatumBuchungsjahr = 0
        Me.objAuswahl.SachkontenAlsBe = False
        Me.objAuswahl.SachkontenAuswahl = False
        Me.objAuswahl.SachkontenDruck = False
        Me.objAuswahl.SelectKlausel = ""
        Me.objAuswahl.Size = New System.Drawing.Size(622, 126)
        Me.objAuswahl.SubBn = False
        Me.objAuswahl.TabellenBezeichner = "BestandeinheitsDaten"
        Me.objAuswahl.TabIndex = 18
        Me.objAuswahl.ZusatzParameter = ""
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(363, 303)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(112, 32)
        Me.DruckStarten.TabIndex = 17
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(488, 303)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(146, 32)
        Me.Designer.TabIndex = 16
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'grpPDFExport
        '
        Me.grpPDFExport.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpPDFExport.Controls.Add(Me.rdPDFGesamt)
        Me.grpPDFExport.Controls.Add(Me.rdPDFProObjekt)
        Me.grpPDFExport.Location = New System.Drawing.Point(12, 184)
        Me.grpPDFExport.Name = "grpPDFExport"
        Me.grpPDFExport.Size = New System.Drawing.Size(264, 68)
        Me.grpPDFExport.TabIndex = 100001
        Me.grpPDFExport.TabStop = False
        Me.grpPDFExport.Text = "PDF Export:"
        '
        'rdPDFGesamt
        '
        Me.rdPDFGesamt.AutoSize = True
        Me.rdPDFGesamt.Checked = True
        Me.rdPDFGesamt.Location = New System.Drawing.Point(16, 44)
        Me.rdPDFGesamt.Name = "rdPDFGesamt"
        Me.rdPDFGesamt.Size = New System.Drawing.Size(94, 17)
        Me.rdPDFGesamt.TabIndex = 1
        Me.rdPDFGesamt.TabStop = True
        Me.rdPDFGesamt.Text = "1 Gesamt-PDF"
        Me.rdPDFGesamt.UseVisualStyleBackColor = True
        '
        'rdPDFProObjekt
        '
        Me.rdPDFProObjekt.AutoSize = True
        Me.rdPDFProObjekt.Location = New System.Drawing.Point(16, 19)
        Me.rdPDFProObjekt.Name = "rdPDFProObjekt"
        Me.rdPDFProObjekt.Size = New System.Drawing.Size(107, 17)
        Me.rdPDFProObjekt.TabIndex = 0
        Me.rdPDFProObjekt.Text = "1 PDF pro Objekt"
        Me.rdPDFProObjekt.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(8, 157)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100002
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(10, 274)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(559, 13)
        Me.Label2.TabIndex = 100003
        Me.Label2.Text = "Druckaktivitäten  ______________________________________________________________________________"
        '
        'frmLeerstehungListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 428)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpPDFExport)
        Me.Controls.Add(Me.objAuswahl)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmLeerstehungListe"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.objAuswahl, 0)
        Me.Controls.SetChildIndex(Me.grpPDFExport, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.grpPDFExport.ResumeLayout(False)
        Me.grpPDFExport.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Designer As Button
    Friend WithEvents grpPDFExport As GroupBox
    Friend WithEvents rdPDFGesamt As RadioButton
    Friend WithEvents rdPDFProObjekt As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
