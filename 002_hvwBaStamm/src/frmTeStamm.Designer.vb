<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeStamm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpTeText1 = New InputFeld.InputField()
        Me.inpTeText2 = New InputFeld.InputField()
        Me.SelTeNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(60, 60)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Textnummer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Buchungstext 1 (80-stellig):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Buchungstext 2 (80-stellig):"
        '
        'inpTeText1
        '
        Me.inpTeText1.AnzDezimalzahlen = 0
        Me.inpTeText1.BearbNummer = 0
        Me.inpTeText1.Fehlermeldungen = False
        Me.inpTeText1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTeText1.KeinMinus = False
        Me.inpTeText1.KeinTausendPkt = False
        Me.inpTeText1.Location = New System.Drawing.Point(152, 69)
        Me.inpTeText1.MaxWert = 80.0R
        Me.inpTeText1.MinWert = CType(0, Decimal)
        Me.inpTeText1.Name = "inpTeText1"
        Me.inpTeText1.oldWert = Nothing
        Me.inpTeText1.Size = New System.Drawing.Size(418, 20)
        Me.inpTeText1.TabIndex = 4
        Me.inpTeText1.WertVorStellen = False
        '
        'inpTeText2
        '
        Me.inpTeText2.AnzDezimalzahlen = 0
        Me.inpTeText2.BearbNummer = 0
        Me.inpTeText2.Fehlermeldungen = False
        Me.inpTeText2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTeText2.KeinMinus = False
        Me.inpTeText2.KeinTausendPkt = False
        Me.inpTeText2.Location = New System.Drawing.Point(152, 91)
        Me.inpTeText2.MaxWert = 80.0R
        Me.inpTeText2.MinWert = CType(0, Decimal)
        Me.inpTeText2.Name = "inpTeText2"
        Me.inpTeText2.oldWert = Nothing
        Me.inpTeText2.Size = New System.Drawing.Size(418, 20)
        Me.inpTeText2.TabIndex = 5
        Me.inpTeText2.WertVorStellen = False
        '
        'SelTeNr
        '
        Me.SelTeNr.FormattingEnabled = True
        Me.SelTeNr.Location = New System.Drawing.Point(15, 27)
        Me.SelTeNr.Name = "SelTeNr"
        Me.SelTeNr.Size = New System.Drawing.Size(78, 21)
        Me.SelTeNr.TabIndex = 30
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SelTeNr)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.inpTeText1)
        Me.Panel2.Controls.Add(Me.inpTeText2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(582, 206)
        Me.Panel2.TabIndex = 31
        '
        'frmTeStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 263)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmTeStamm"
        Me.Text = "Buchungstextestamm"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents inpTeText1 As InputFeld.InputField
    Friend WithEvents inpTeText2 As InputFeld.InputField
    Friend WithEvents SelTeNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As Panel
End Class
