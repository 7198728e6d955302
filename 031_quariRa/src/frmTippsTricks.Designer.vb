<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTippsTricks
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTippsTricks))
        Me.lblDownloadLink = New System.Windows.Forms.LinkLabel()
        Me.lblTipp = New System.Windows.Forms.Label()
        Me.chkNichtMehrAnzeigen = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblDownloadLink
        '
        Me.lblDownloadLink.AutoSize = True
        Me.lblDownloadLink.Location = New System.Drawing.Point(25, 153)
        Me.lblDownloadLink.Name = "lblDownloadLink"
        Me.lblDownloadLink.Size = New System.Drawing.Size(86, 20)
        Me.lblDownloadLink.TabIndex = 1
        Me.lblDownloadLink.TabStop = True
        Me.lblDownloadLink.Text = "LinkLabel1"
        '
        'lblTipp
        '
        Me.lblTipp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTipp.Location = New System.Drawing.Point(25, 24)
        Me.lblTipp.Name = "lblTipp"
        Me.lblTipp.Size = New System.Drawing.Size(376, 112)
        Me.lblTipp.TabIndex = 2
        Me.lblTipp.Text = "Label1"
        Me.lblTipp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkNichtMehrAnzeigen
        '
        Me.chkNichtMehrAnzeigen.AutoSize = True
        Me.chkNichtMehrAnzeigen.Location = New System.Drawing.Point(25, 198)
        Me.chkNichtMehrAnzeigen.Name = "chkNichtMehrAnzeigen"
        Me.chkNichtMehrAnzeigen.Size = New System.Drawing.Size(266, 24)
        Me.chkNichtMehrAnzeigen.TabIndex = 3
        Me.chkNichtMehrAnzeigen.Text = "Diesen Tipp nicht mehr anzeigen"
        Me.chkNichtMehrAnzeigen.UseVisualStyleBackColor = True
        Me.chkNichtMehrAnzeigen.Visible = False
        '
        'frmTippsTricks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 210)
        Me.Controls.Add(Me.chkNichtMehrAnzeigen)
        Me.Controls.Add(Me.lblTipp)
        Me.Controls.Add(Me.lblDownloadLink)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTippsTricks"
        Me.ShowInTaskbar = False
        Me.Text = "Tipp"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDownloadLink As LinkLabel
    Friend WithEvents lblTipp As Label
    Friend WithEvents chkNichtMehrAnzeigen As CheckBox
End Class
