<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAktualisierAdressen
    Inherits quariRa.hvwStandardForm

    'Form überschreibt den Löschvorgang der Basisklasse.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Die Windows Form-Designer-Variable.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAktualisierAdressen))
        Me.chkBnStamm = New System.Windows.Forms.CheckBox()
        Me.chkVersand = New System.Windows.Forms.CheckBox()
        Me.chkDebKredStamm = New System.Windows.Forms.CheckBox()
        Me.chkHeStamm = New System.Windows.Forms.CheckBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.grpStammAuswahl = New System.Windows.Forms.GroupBox()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.chkDesigner = New System.Windows.Forms.CheckBox()
        Me.chkListeDrucken = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.grpStammAuswahl.SuspendLayout()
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
        'chkBnStamm
        '
        Me.chkBnStamm.AutoSize = True
        Me.chkBnStamm.Checked = True
        Me.chkBnStamm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBnStamm.Location = New System.Drawing.Point(14, 31)
        Me.chkBnStamm.Name = "chkBnStamm"
        Me.chkBnStamm.Size = New System.Drawing.Size(100, 17)
        Me.chkBnStamm.TabIndex = 100001
        Me.chkBnStamm.Text = "Bestandnehmer"
        Me.chkBnStamm.UseVisualStyleBackColor = True
        '
        'chkVersand
        '
        Me.chkVersand.AutoSize = True
        Me.chkVersand.Checked = True
        Me.chkVersand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVersand.Location = New System.Drawing.Point(14, 54)
        Me.chkVersand.Name = "chkVersand"
        Me.chkVersand.Size = New System.Drawing.Size(108, 17)
        Me.chkVersand.TabIndex = 100002
        Me.chkVersand.Text = "Versandadressen"
        Me.chkVersand.UseVisualStyleBackColor = True
        '
        'chkDebKredStamm
        '
        Me.chkDebKredStamm.AutoSize = True
        Me.chkDebKredStamm.Checked = True
        Me.chkDebKredStamm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDebKredStamm.Location = New System.Drawing.Point(151, 31)
        Me.chkDebKredStamm.Name = "chkDebKredStamm"
        Me.chkDebKredStamm.Size = New System.Drawing.Size(125, 17)
        Me.chkDebKredStamm.TabIndex = 100003
        Me.chkDebKredStamm.Text = "Debitoren/Kreditoren"
        Me.chkDebKredStamm.UseVisualStyleBackColor = True
        '
        'chkHeStamm
        '
        Me.chkHeStamm.AutoSize = True
        Me.chkHeStamm.Checked = True
        Me.chkHeStamm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeStamm.Location = New System.Drawing.Point(151, 54)
        Me.chkHeStamm.Name = "chkHeStamm"
        Me.chkHeStamm.Size = New System.Drawing.Size(103, 17)
        Me.chkHeStamm.TabIndex = 100004
        Me.chkHeStamm.Text = "Hauseigentümer"
        Me.chkHeStamm.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfo.Location = New System.Drawing.Point(25, 57)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(451, 87)
        Me.lblInfo.TabIndex = 100005
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'grpStammAuswahl
        '
        Me.grpStammAuswahl.Controls.Add(Me.chkBnStamm)
        Me.grpStammAuswahl.Controls.Add(Me.chkVersand)
        Me.grpStammAuswahl.Controls.Add(Me.chkHeStamm)
        Me.grpStammAuswahl.Controls.Add(Me.chkDebKredStamm)
        Me.grpStammAuswahl.Location = New System.Drawing.Point(28, 207)
        Me.grpStammAuswahl.Name = "grpStammAuswahl"
        Me.grpStammAuswahl.Size = New System.Drawing.Size(289, 100)
        Me.grpStammAuswahl.TabIndex = 100006
        Me.grpStammAuswahl.TabStop = False
        Me.grpStammAuswahl.Text = "Folgende Adress-Daten übernehmen:"
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(369, 325)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(45, 18)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100007
        Me.progBar.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(25, 358)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(126, 13)
        Me.lblProgress.TabIndex = 100008
        Me.lblProgress.Text = "Warte auf Verarbeitung..."
        '
        'chkDesigner
        '
        Me.chkDesigner.AutoSize = True
        Me.chkDesigner.Location = New System.Drawing.Point(335, 216)
        Me.chkDesigner.Name = "chkDesigner"
        Me.chkDesigner.Size = New System.Drawing.Size(104, 17)
        Me.chkDesigner.TabIndex = 100011
        Me.chkDesigner.Text = "Designer Mode?"
        Me.chkDesigner.UseVisualStyleBackColor = True
        Me.chkDesigner.Visible = False
        '
        'chkListeDrucken
        '
        Me.chkListeDrucken.AutoSize = True
        Me.chkListeDrucken.Checked = True
        Me.chkListeDrucken.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListeDrucken.Location = New System.Drawing.Point(335, 239)
        Me.chkListeDrucken.Name = "chkListeDrucken"
        Me.chkListeDrucken.Size = New System.Drawing.Size(141, 17)
        Me.chkListeDrucken.TabIndex = 100012
        Me.chkListeDrucken.Text = "Auswertung ausdrucken"
        Me.chkListeDrucken.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(420, 326)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(17, 17)
        Me.lblStatus.TabIndex = 100013
        Me.lblStatus.Text = "#"
        '
        'frmAktualisierAdressen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 390)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.chkListeDrucken)
        Me.Controls.Add(Me.chkDesigner)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.grpStammAuswahl)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "frmAktualisierAdressen"
        Me.Text = "Synchronisiere Adressen von HVW32"
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.grpStammAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.chkDesigner, 0)
        Me.Controls.SetChildIndex(Me.chkListeDrucken, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.grpStammAuswahl.ResumeLayout(False)
        Me.grpStammAuswahl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkBnStamm As CheckBox
    Friend WithEvents chkVersand As CheckBox
    Friend WithEvents chkDebKredStamm As CheckBox
    Friend WithEvents chkHeStamm As CheckBox
    Friend WithEvents lblInfo As Label
    Friend WithEvents grpStammAuswahl As GroupBox
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents lblProgress As Label
    Friend WithEvents chkDesigner As CheckBox
    Friend WithEvents chkListeDrucken As CheckBox
    Friend WithEvents lblStatus As Label
End Class
