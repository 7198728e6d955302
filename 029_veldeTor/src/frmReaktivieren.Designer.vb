<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReaktivieren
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReaktivieren))
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbDurchfMerkmale = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblKeineSätze = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblInfo
        '
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblInfo.Location = New System.Drawing.Point(16, 11)
        Me.lblInfo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(665, 69)
        Me.lblInfo.TabIndex = 7
        Me.lblInfo.Text = resources.GetString("lblInfo.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 143)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 34)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Name des zu reaktivierenden" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Überweisungspakets:"
        '
        'cmbDurchfMerkmale
        '
        Me.cmbDurchfMerkmale.FormattingEnabled = True
        Me.cmbDurchfMerkmale.Location = New System.Drawing.Point(217, 149)
        Me.cmbDurchfMerkmale.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDurchfMerkmale.Name = "cmbDurchfMerkmale"
        Me.cmbDurchfMerkmale.Size = New System.Drawing.Size(440, 24)
        Me.cmbDurchfMerkmale.TabIndex = 9
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(541, 264)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(116, 44)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "Reaktivierung durchführen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblKeineSätze
        '
        Me.lblKeineSätze.AutoSize = True
        Me.lblKeineSätze.ForeColor = System.Drawing.Color.Red
        Me.lblKeineSätze.Location = New System.Drawing.Point(214, 190)
        Me.lblKeineSätze.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKeineSätze.Name = "lblKeineSätze"
        Me.lblKeineSätze.Size = New System.Drawing.Size(334, 17)
        Me.lblKeineSätze.TabIndex = 11
        Me.lblKeineSätze.Text = "Keine Überweisungen zum Reaktivieren vorhanden!"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(16, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(656, 17)
        Me.Label2.TabIndex = 100001
        Me.Label2.Text = "Verarbeitungsoptionen  ______________________________________________________________" &
    ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(16, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(657, 17)
        Me.Label3.TabIndex = 100002
        Me.Label3.Text = "Verarbeitungsaktivitäten  _____________________________________________________________" &
    ""
        '
        'frmReaktivieren
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 352)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblKeineSätze)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmbDurchfMerkmale)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblInfo)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "frmReaktivieren"
        Me.Text = "frmReaktivieren"
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cmbDurchfMerkmale, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.lblKeineSätze, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDurchfMerkmale As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblKeineSätze As System.Windows.Forms.Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
End Class
