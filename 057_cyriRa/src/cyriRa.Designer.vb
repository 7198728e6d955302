<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cyriRa
    Inherits quariRa.hvwStandardForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(cyriRa))
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.zeilenAnzeige = New System.Windows.Forms.Label()
        Me.lblKurzbezeichnung = New System.Windows.Forms.Label()
        Me.lblObjAnschrift = New System.Windows.Forms.Label()
        Me.SelObjNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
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
        Me.imgToolstrip.Images.SetKeyName(8, "Periode.png")
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(17, 63)
        Me.txtText.Multiline = True
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(637, 498)
        Me.txtText.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Objekt:"
        '
        'zeilenAnzeige
        '
        Me.zeilenAnzeige.AutoSize = True
        Me.zeilenAnzeige.Location = New System.Drawing.Point(3, 66)
        Me.zeilenAnzeige.Name = "zeilenAnzeige"
        Me.zeilenAnzeige.Size = New System.Drawing.Size(39, 13)
        Me.zeilenAnzeige.TabIndex = 3
        Me.zeilenAnzeige.Text = "Label2"
        Me.zeilenAnzeige.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblKurzbezeichnung
        '
        Me.lblKurzbezeichnung.AutoSize = True
        Me.lblKurzbezeichnung.Location = New System.Drawing.Point(115, 11)
        Me.lblKurzbezeichnung.Name = "lblKurzbezeichnung"
        Me.lblKurzbezeichnung.Size = New System.Drawing.Size(0, 13)
        Me.lblKurzbezeichnung.TabIndex = 4
        '
        'lblObjAnschrift
        '
        Me.lblObjAnschrift.AutoSize = True
        Me.lblObjAnschrift.Location = New System.Drawing.Point(115, 30)
        Me.lblObjAnschrift.Name = "lblObjAnschrift"
        Me.lblObjAnschrift.Size = New System.Drawing.Size(0, 13)
        Me.lblObjAnschrift.TabIndex = 5
        '
        'SelObjNr
        '
        Me.SelObjNr.FormattingEnabled = True
        Me.SelObjNr.LastItemIndex = 0
        Me.SelObjNr.Location = New System.Drawing.Point(17, 27)
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.Size = New System.Drawing.Size(637, 21)
        Me.SelObjNr.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SelObjNr)
        Me.Panel2.Controls.Add(Me.txtText)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.zeilenAnzeige)
        Me.Panel2.Controls.Add(Me.lblKurzbezeichnung)
        Me.Panel2.Controls.Add(Me.lblObjAnschrift)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(861, 564)
        Me.Panel2.TabIndex = 23
        '
        'cyriRa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 621)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "cyriRa"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents zeilenAnzeige As System.Windows.Forms.Label
    Friend WithEvents lblKurzbezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblObjAnschrift As System.Windows.Forms.Label
    Friend WithEvents SelObjNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
