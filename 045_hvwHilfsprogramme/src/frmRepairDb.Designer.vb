<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRepairDb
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRepairDb))
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.cmdAllgDbVerarb = New System.Windows.Forms.Button()
        Me.cmdMandDbVerarb = New System.Windows.Forms.Button()
        Me.lblAllgDbPfad = New System.Windows.Forms.Label()
        Me.lblMandantenDbPfad = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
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
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(12, 74)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(704, 479)
        Me.lblInfo.TabIndex = 100001
        Me.lblInfo.Text = "InfoText"
        '
        'cmdAllgDbVerarb
        '
        Me.cmdAllgDbVerarb.Location = New System.Drawing.Point(16, 564)
        Me.cmdAllgDbVerarb.Name = "cmdAllgDbVerarb"
        Me.cmdAllgDbVerarb.Size = New System.Drawing.Size(322, 63)
        Me.cmdAllgDbVerarb.TabIndex = 100002
        Me.cmdAllgDbVerarb.Text = "Verarbeitung allgemeine Datenbank"
        Me.cmdAllgDbVerarb.UseVisualStyleBackColor = True
        '
        'cmdMandDbVerarb
        '
        Me.cmdMandDbVerarb.Location = New System.Drawing.Point(398, 564)
        Me.cmdMandDbVerarb.Name = "cmdMandDbVerarb"
        Me.cmdMandDbVerarb.Size = New System.Drawing.Size(318, 63)
        Me.cmdMandDbVerarb.TabIndex = 100003
        Me.cmdMandDbVerarb.Text = "Verarbeitung Mandantendatenbank"
        Me.cmdMandDbVerarb.UseVisualStyleBackColor = True
        '
        'lblAllgDbPfad
        '
        Me.lblAllgDbPfad.Location = New System.Drawing.Point(16, 634)
        Me.lblAllgDbPfad.Name = "lblAllgDbPfad"
        Me.lblAllgDbPfad.Size = New System.Drawing.Size(322, 150)
        Me.lblAllgDbPfad.TabIndex = 100004
        Me.lblAllgDbPfad.Text = "allg. DB Pfad"
        '
        'lblMandantenDbPfad
        '
        Me.lblMandantenDbPfad.Location = New System.Drawing.Point(394, 634)
        Me.lblMandantenDbPfad.Name = "lblMandantenDbPfad"
        Me.lblMandantenDbPfad.Size = New System.Drawing.Size(322, 150)
        Me.lblMandantenDbPfad.TabIndex = 100005
        Me.lblMandantenDbPfad.Text = "Mand-DB Pfad"
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 525)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(703, 28)
        Me.progBar.TabIndex = 100006
        Me.progBar.Visible = False
        '
        'Timer1
        '
        '
        'frmRepairDb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 843)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.lblMandantenDbPfad)
        Me.Controls.Add(Me.lblAllgDbPfad)
        Me.Controls.Add(Me.cmdMandDbVerarb)
        Me.Controls.Add(Me.cmdAllgDbVerarb)
        Me.Controls.Add(Me.lblInfo)
        Me.Name = "frmRepairDb"
        Me.Text = "frmRepiarDb"
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.cmdAllgDbVerarb, 0)
        Me.Controls.SetChildIndex(Me.cmdMandDbVerarb, 0)
        Me.Controls.SetChildIndex(Me.lblAllgDbPfad, 0)
        Me.Controls.SetChildIndex(Me.lblMandantenDbPfad, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cmdAllgDbVerarb As System.Windows.Forms.Button
    Friend WithEvents cmdMandDbVerarb As System.Windows.Forms.Button
    Friend WithEvents lblAllgDbPfad As System.Windows.Forms.Label
    Friend WithEvents lblMandantenDbPfad As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
