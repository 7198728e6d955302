<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRollungLöschen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRollungLöschen))
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblObjMonstat = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbPosten = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.selObjNr = New InputFeld.InputField()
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
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(268, 172)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(121, 23)
        Me.cmdStart.TabIndex = 0
        Me.cmdStart.Text = "Rollung rücksetzen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(265, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Objekt-Monatsstatus:"
        '
        'lblObjMonstat
        '
        Me.lblObjMonstat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjMonstat.Location = New System.Drawing.Point(378, 64)
        Me.lblObjMonstat.Name = "lblObjMonstat"
        Me.lblObjMonstat.Size = New System.Drawing.Size(83, 23)
        Me.lblObjMonstat.TabIndex = 2
        Me.lblObjMonstat.Text = "n/a"
        Me.lblObjMonstat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(266, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Rollungsposten wählen:"
        '
        'cmbPosten
        '
        Me.cmbPosten.FormattingEnabled = True
        Me.cmbPosten.Location = New System.Drawing.Point(268, 129)
        Me.cmbPosten.Name = "cmbPosten"
        Me.cmbPosten.Size = New System.Drawing.Size(121, 21)
        Me.cmbPosten.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Objektnummer angeben:"
        '
        'selObjNr
        '
        Me.selObjNr.AnzDezimalzahlen = 0
        Me.selObjNr.BearbNummer = 0
        Me.selObjNr.Fehlermeldungen = False
        Me.selObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.selObjNr.KeinMinus = True
        Me.selObjNr.KeinTausendPkt = True
        Me.selObjNr.Location = New System.Drawing.Point(153, 66)
        Me.selObjNr.MaxWert = 5.0R
        Me.selObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.selObjNr.Name = "selObjNr"
        Me.selObjNr.oldWert = Nothing
        Me.selObjNr.Size = New System.Drawing.Size(40, 20)
        Me.selObjNr.TabIndex = 100003
        Me.selObjNr.Text = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString
        Me.selObjNr.WertVorStellen = False
        '
        'frmRollungLöschen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 229)
        Me.Controls.Add(Me.selObjNr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbPosten)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblObjMonstat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdStart)
        Me.Name = "frmRollungLöschen"
        Me.Text = "frmRollungLöschen"
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblObjMonstat, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.cmbPosten, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.selObjNr, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdStart As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblObjMonstat As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbPosten As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents selObjNr As InputFeld.InputField
End Class
