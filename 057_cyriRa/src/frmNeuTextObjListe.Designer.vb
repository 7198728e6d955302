<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeuTextObjListe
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
        Me.grdObjekte = New System.Windows.Forms.DataGridView()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.inpKriterium = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdAnschrift = New System.Windows.Forms.RadioButton()
        Me.rdOrt = New System.Windows.Forms.RadioButton()
        Me.rdPLZ = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAnzahl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.grdObjekte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdObjekte
        '
        Me.grdObjekte.AllowUserToAddRows = False
        Me.grdObjekte.AllowUserToDeleteRows = False
        Me.grdObjekte.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdObjekte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdObjekte.Location = New System.Drawing.Point(12, 32)
        Me.grdObjekte.Name = "grdObjekte"
        Me.grdObjekte.ReadOnly = True
        Me.grdObjekte.Size = New System.Drawing.Size(700, 280)
        Me.grdObjekte.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(597, 390)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(115, 42)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'inpKriterium
        '
        Me.inpKriterium.AnzDezimalzahlen = 0
        Me.inpKriterium.BearbNummer = 0
        Me.inpKriterium.Fehlermeldungen = False
        Me.inpKriterium.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKriterium.KeinMinus = False
        Me.inpKriterium.KeinTausendPkt = False
        Me.inpKriterium.Location = New System.Drawing.Point(15, 331)
        Me.inpKriterium.MaxWert = 255.0R
        Me.inpKriterium.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKriterium.Name = "inpKriterium"
        Me.inpKriterium.oldWert = Nothing
        Me.inpKriterium.Size = New System.Drawing.Size(177, 20)
        Me.inpKriterium.TabIndex = 2
        Me.inpKriterium.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 315)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Filterkriterium"
        '
        'rdAnschrift
        '
        Me.rdAnschrift.AutoSize = True
        Me.rdAnschrift.Location = New System.Drawing.Point(15, 357)
        Me.rdAnschrift.Name = "rdAnschrift"
        Me.rdAnschrift.Size = New System.Drawing.Size(93, 17)
        Me.rdAnschrift.TabIndex = 4
        Me.rdAnschrift.Text = "nach Anschrift"
        Me.rdAnschrift.UseVisualStyleBackColor = True
        '
        'rdOrt
        '
        Me.rdOrt.AutoSize = True
        Me.rdOrt.Location = New System.Drawing.Point(15, 380)
        Me.rdOrt.Name = "rdOrt"
        Me.rdOrt.Size = New System.Drawing.Size(66, 17)
        Me.rdOrt.TabIndex = 5
        Me.rdOrt.Text = "nach Ort"
        Me.rdOrt.UseVisualStyleBackColor = True
        '
        'rdPLZ
        '
        Me.rdPLZ.AutoSize = True
        Me.rdPLZ.Location = New System.Drawing.Point(15, 403)
        Me.rdPLZ.Name = "rdPLZ"
        Me.rdPLZ.Size = New System.Drawing.Size(105, 17)
        Me.rdPLZ.TabIndex = 6
        Me.rdPLZ.Text = "nach Postleitzahl"
        Me.rdPLZ.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(557, 315)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Gefundene Datensätze: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnzahl
        '
        Me.lblAnzahl.AutoSize = True
        Me.lblAnzahl.Location = New System.Drawing.Point(686, 315)
        Me.lblAnzahl.Name = "lblAnzahl"
        Me.lblAnzahl.Size = New System.Drawing.Size(123, 13)
        Me.lblAnzahl.TabIndex = 8
        Me.lblAnzahl.Text = "Gefundene Datensätze: "
        Me.lblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(655, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Bitte wählen Sie das Objekt aus, für welches der neue Text angelegt werden soll:"
        '
        'frmNeuTextObjListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 443)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblAnzahl)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rdPLZ)
        Me.Controls.Add(Me.rdOrt)
        Me.Controls.Add(Me.rdAnschrift)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpKriterium)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grdObjekte)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNeuTextObjListe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auswahlhilfe Objekte"
        CType(Me.grdObjekte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdObjekte As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents inpKriterium As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdAnschrift As System.Windows.Forms.RadioButton
    Friend WithEvents rdOrt As System.Windows.Forms.RadioButton
    Friend WithEvents rdPLZ As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAnzahl As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
