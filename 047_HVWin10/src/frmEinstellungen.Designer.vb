<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstellungen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblInfoDatei = New System.Windows.Forms.Label()
        Me.lblInf = New System.Windows.Forms.Label()
        Me.lblWrkDir = New System.Windows.Forms.Label()
        Me.lblHV00Pfad = New System.Windows.Forms.Label()
        Me.lblHV0xPfad = New System.Windows.Forms.Label()
        Me.lblCHMPfad = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblVerfuegbar = New System.Windows.Forms.Label()
        Me.lblGesGroesse = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(199, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "HVW-Informationsdatei ""HVW.inf"" Inhalt:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(202, 33)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "definiertes Arbeitsverzeichnis lt.Desktop-Programmaufruf-Einstellungen:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(202, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Pfad allgem.HV-Datenbank HV00.MDB:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(36, 173)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Pfad Mandanten-Datenbank:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 186)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(202, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Pfad Onlinehilfe-Datei (CHM):"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(517, 303)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(79, 29)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblInfoDatei
        '
        Me.lblInfoDatei.Location = New System.Drawing.Point(244, 37)
        Me.lblInfoDatei.Name = "lblInfoDatei"
        Me.lblInfoDatei.Size = New System.Drawing.Size(276, 15)
        Me.lblInfoDatei.TabIndex = 6
        Me.lblInfoDatei.Text = "#"
        '
        'lblInf
        '
        Me.lblInf.Location = New System.Drawing.Point(244, 52)
        Me.lblInf.Name = "lblInf"
        Me.lblInf.Size = New System.Drawing.Size(308, 63)
        Me.lblInf.TabIndex = 7
        Me.lblInf.Text = "#"
        '
        'lblWrkDir
        '
        Me.lblWrkDir.Location = New System.Drawing.Point(244, 127)
        Me.lblWrkDir.Name = "lblWrkDir"
        Me.lblWrkDir.Size = New System.Drawing.Size(308, 33)
        Me.lblWrkDir.TabIndex = 8
        Me.lblWrkDir.Text = "#"
        '
        'lblHV00Pfad
        '
        Me.lblHV00Pfad.AutoSize = True
        Me.lblHV00Pfad.Location = New System.Drawing.Point(244, 160)
        Me.lblHV00Pfad.Name = "lblHV00Pfad"
        Me.lblHV00Pfad.Size = New System.Drawing.Size(14, 13)
        Me.lblHV00Pfad.TabIndex = 9
        Me.lblHV00Pfad.Text = "#"
        '
        'lblHV0xPfad
        '
        Me.lblHV0xPfad.AutoSize = True
        Me.lblHV0xPfad.Location = New System.Drawing.Point(244, 173)
        Me.lblHV0xPfad.Name = "lblHV0xPfad"
        Me.lblHV0xPfad.Size = New System.Drawing.Size(14, 13)
        Me.lblHV0xPfad.TabIndex = 10
        Me.lblHV0xPfad.Text = "#"
        '
        'lblCHMPfad
        '
        Me.lblCHMPfad.Location = New System.Drawing.Point(244, 186)
        Me.lblCHMPfad.Name = "lblCHMPfad"
        Me.lblCHMPfad.Size = New System.Drawing.Size(308, 50)
        Me.lblCHMPfad.TabIndex = 11
        Me.lblCHMPfad.Text = "#"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(36, 240)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(202, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Kapazität vom Datenbanklaufwerk"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(36, 255)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Gesamt:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(36, 268)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Verfügbar:"
        '
        'lblVerfuegbar
        '
        Me.lblVerfuegbar.AutoSize = True
        Me.lblVerfuegbar.Location = New System.Drawing.Point(99, 268)
        Me.lblVerfuegbar.Name = "lblVerfuegbar"
        Me.lblVerfuegbar.Size = New System.Drawing.Size(14, 13)
        Me.lblVerfuegbar.TabIndex = 15
        Me.lblVerfuegbar.Text = "#"
        '
        'lblGesGroesse
        '
        Me.lblGesGroesse.AutoSize = True
        Me.lblGesGroesse.Location = New System.Drawing.Point(99, 255)
        Me.lblGesGroesse.Name = "lblGesGroesse"
        Me.lblGesGroesse.Size = New System.Drawing.Size(14, 13)
        Me.lblGesGroesse.TabIndex = 16
        Me.lblGesGroesse.Text = "#"
        '
        'frmEinstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 344)
        Me.Controls.Add(Me.lblGesGroesse)
        Me.Controls.Add(Me.lblVerfuegbar)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblCHMPfad)
        Me.Controls.Add(Me.lblHV0xPfad)
        Me.Controls.Add(Me.lblHV00Pfad)
        Me.Controls.Add(Me.lblWrkDir)
        Me.Controls.Add(Me.lblInf)
        Me.Controls.Add(Me.lblInfoDatei)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEinstellungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblInfoDatei As System.Windows.Forms.Label
    Friend WithEvents lblInf As System.Windows.Forms.Label
    Friend WithEvents lblWrkDir As System.Windows.Forms.Label
    Friend WithEvents lblHV00Pfad As System.Windows.Forms.Label
    Friend WithEvents lblHV0xPfad As System.Windows.Forms.Label
    Friend WithEvents lblCHMPfad As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblVerfuegbar As System.Windows.Forms.Label
    Friend WithEvents lblGesGroesse As System.Windows.Forms.Label
End Class
