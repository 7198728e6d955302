<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÜbBeginn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÜbBeginn))
        Me.inpÜbObjNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkKnt = New System.Windows.Forms.CheckBox()
        Me.chkBkKnt = New System.Windows.Forms.CheckBox()
        Me.chkSchl = New System.Windows.Forms.CheckBox()
        Me.chkPo = New System.Windows.Forms.CheckBox()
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
        'inpÜbObjNr
        '
        Me.inpÜbObjNr.AnzDezimalzahlen = 0
        Me.inpÜbObjNr.BearbNummer = CType(0, Short)
        Me.inpÜbObjNr.Fehlermeldungen = False
        Me.inpÜbObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpÜbObjNr.KeinMinus = True
        Me.inpÜbObjNr.KeinTausendPkt = True
        Me.inpÜbObjNr.Location = New System.Drawing.Point(235, 255)
        Me.inpÜbObjNr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpÜbObjNr.MaxWert = 5.0R
        Me.inpÜbObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpÜbObjNr.Name = "inpÜbObjNr"
        Me.inpÜbObjNr.oldWert = Nothing
        Me.inpÜbObjNr.Size = New System.Drawing.Size(104, 22)
        Me.inpÜbObjNr.TabIndex = 100001
        Me.inpÜbObjNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(37, 258)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 17)
        Me.Label1.TabIndex = 100002
        Me.Label1.Text = "übernehmen von Objekt-Nr.:"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblInfo.Location = New System.Drawing.Point(37, 70)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(51, 17)
        Me.lblInfo.TabIndex = 100004
        Me.lblInfo.Text = "Label2"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(37, 304)
        Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(138, 17)
        Me.lblProgress.TabIndex = 100006
        Me.lblProgress.Text = "Warte auf Eingabe..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(41, 324)
        Me.progBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(636, 26)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100005
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox1.Controls.Add(Me.chkKnt)
        Me.GroupBox1.Controls.Add(Me.chkBkKnt)
        Me.GroupBox1.Controls.Add(Me.chkSchl)
        Me.GroupBox1.Controls.Add(Me.chkPo)
        Me.GroupBox1.Location = New System.Drawing.Point(389, 215)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(288, 85)
        Me.GroupBox1.TabIndex = 100007
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folgende Daten übernehmen:"
        '
        'chkKnt
        '
        Me.chkKnt.AutoSize = True
        Me.chkKnt.Checked = True
        Me.chkKnt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKnt.Location = New System.Drawing.Point(160, 23)
        Me.chkKnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkKnt.Name = "chkKnt"
        Me.chkKnt.Size = New System.Drawing.Size(75, 21)
        Me.chkKnt.TabIndex = 3
        Me.chkKnt.Text = "Konten"
        Me.chkKnt.UseVisualStyleBackColor = True
        '
        'chkBkKnt
        '
        Me.chkBkKnt.AutoSize = True
        Me.chkBkKnt.Checked = True
        Me.chkBkKnt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBkKnt.Location = New System.Drawing.Point(160, 52)
        Me.chkBkKnt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkBkKnt.Name = "chkBkKnt"
        Me.chkBkKnt.Size = New System.Drawing.Size(96, 21)
        Me.chkBkKnt.TabIndex = 2
        Me.chkBkKnt.Text = "Bk-Konten"
        Me.chkBkKnt.UseVisualStyleBackColor = True
        '
        'chkSchl
        '
        Me.chkSchl.AutoSize = True
        Me.chkSchl.Checked = True
        Me.chkSchl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSchl.Location = New System.Drawing.Point(27, 52)
        Me.chkSchl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkSchl.Name = "chkSchl"
        Me.chkSchl.Size = New System.Drawing.Size(90, 21)
        Me.chkSchl.TabIndex = 1
        Me.chkSchl.Text = "Schlüssel"
        Me.chkSchl.UseVisualStyleBackColor = True
        '
        'chkPo
        '
        Me.chkPo.AutoSize = True
        Me.chkPo.Checked = True
        Me.chkPo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPo.Location = New System.Drawing.Point(27, 23)
        Me.chkPo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkPo.Name = "chkPo"
        Me.chkPo.Size = New System.Drawing.Size(74, 21)
        Me.chkPo.TabIndex = 0
        Me.chkPo.Text = "Posten"
        Me.chkPo.UseVisualStyleBackColor = True
        '
        'frmÜbBeginn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 373)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpÜbObjNr)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "frmÜbBeginn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Datenstruktur von vorhandenem Objekt übernehmen"
        Me.Controls.SetChildIndex(Me.inpÜbObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents inpÜbObjNr As InputFeld.InputField
    Friend WithEvents Label1 As Label
    Friend WithEvents lblInfo As Label
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkKnt As CheckBox
    Friend WithEvents chkBkKnt As CheckBox
    Friend WithEvents chkSchl As CheckBox
    Friend WithEvents chkPo As CheckBox
End Class
