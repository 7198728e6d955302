<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReAnschrift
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpObjReName = New InputFeld.InputField()
        Me.inpObjReStr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpObjRePost = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpObjReOrt = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpObjUID = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 10)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(523, 60)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(513, 34)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Diese Adresse wird für alle Formulare, die als Rechnung gelten sollen, benötigt. " &
    vbCrLf & "Es sollte die Adresse des steuerpflichtigen Vermieters angegeben werden."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(60, 86)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Name:"
        '
        'inpObjReName
        '
        Me.inpObjReName.AnzDezimalzahlen = 0
        Me.inpObjReName.BearbNummer = 0
        Me.inpObjReName.Fehlermeldungen = False
        Me.inpObjReName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjReName.KeinMinus = False
        Me.inpObjReName.KeinTausendPkt = False
        Me.inpObjReName.Location = New System.Drawing.Point(119, 82)
        Me.inpObjReName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpObjReName.MaxWert = CType(30.0R, Decimal)
        Me.inpObjReName.MinWert = CType(0, Decimal)
        Me.inpObjReName.Name = "inpObjReName"
        Me.inpObjReName.oldWert = Nothing
        Me.inpObjReName.Size = New System.Drawing.Size(419, 22)
        Me.inpObjReName.TabIndex = 2
        Me.inpObjReName.WertVorStellen = False
        '
        'inpObjReStr
        '
        Me.inpObjReStr.AnzDezimalzahlen = 0
        Me.inpObjReStr.BearbNummer = 0
        Me.inpObjReStr.Fehlermeldungen = False
        Me.inpObjReStr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjReStr.KeinMinus = False
        Me.inpObjReStr.KeinTausendPkt = False
        Me.inpObjReStr.Location = New System.Drawing.Point(119, 111)
        Me.inpObjReStr.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpObjReStr.MaxWert = CType(30.0R, Decimal)
        Me.inpObjReStr.MinWert = CType(0, Decimal)
        Me.inpObjReStr.Name = "inpObjReStr"
        Me.inpObjReStr.oldWert = Nothing
        Me.inpObjReStr.Size = New System.Drawing.Size(419, 22)
        Me.inpObjReStr.TabIndex = 4
        Me.inpObjReStr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(43, 114)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Anschrift:"
        '
        'inpObjRePost
        '
        Me.inpObjRePost.AnzDezimalzahlen = 0
        Me.inpObjRePost.BearbNummer = 0
        Me.inpObjRePost.Fehlermeldungen = False
        Me.inpObjRePost.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjRePost.KeinMinus = True
        Me.inpObjRePost.KeinTausendPkt = True
        Me.inpObjRePost.Location = New System.Drawing.Point(119, 138)
        Me.inpObjRePost.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpObjRePost.MaxWert = CType(5.0R, Decimal)
        Me.inpObjRePost.MinWert = CType(0, Decimal)
        Me.inpObjRePost.Name = "inpObjRePost"
        Me.inpObjRePost.oldWert = Nothing
        Me.inpObjRePost.Size = New System.Drawing.Size(71, 22)
        Me.inpObjRePost.TabIndex = 6
        Me.inpObjRePost.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(71, 142)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "PLZ:"
        '
        'inpObjReOrt
        '
        Me.inpObjReOrt.AnzDezimalzahlen = 0
        Me.inpObjReOrt.BearbNummer = 0
        Me.inpObjReOrt.Fehlermeldungen = False
        Me.inpObjReOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjReOrt.KeinMinus = False
        Me.inpObjReOrt.KeinTausendPkt = False
        Me.inpObjReOrt.Location = New System.Drawing.Point(239, 138)
        Me.inpObjReOrt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpObjReOrt.MaxWert = CType(20.0R, Decimal)
        Me.inpObjReOrt.MinWert = CType(0, Decimal)
        Me.inpObjReOrt.Name = "inpObjReOrt"
        Me.inpObjReOrt.oldWert = Nothing
        Me.inpObjReOrt.Size = New System.Drawing.Size(299, 22)
        Me.inpObjReOrt.TabIndex = 8
        Me.inpObjReOrt.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(199, 142)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Ort:"
        '
        'inpObjUID
        '
        Me.inpObjUID.AnzDezimalzahlen = 0
        Me.inpObjUID.BearbNummer = 0
        Me.inpObjUID.Fehlermeldungen = False
        Me.inpObjUID.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjUID.KeinMinus = False
        Me.inpObjUID.KeinTausendPkt = False
        Me.inpObjUID.Location = New System.Drawing.Point(119, 166)
        Me.inpObjUID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.inpObjUID.MaxWert = CType(15.0R, Decimal)
        Me.inpObjUID.MinWert = CType(0, Decimal)
        Me.inpObjUID.Name = "inpObjUID"
        Me.inpObjUID.oldWert = Nothing
        Me.inpObjUID.Size = New System.Drawing.Size(419, 22)
        Me.inpObjUID.TabIndex = 10
        Me.inpObjUID.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 170)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 17)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "UID-Nummer:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(412, 198)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(127, 36)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmReAnschrift
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 242)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.inpObjUID)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.inpObjReOrt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpObjRePost)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.inpObjReStr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpObjReName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReAnschrift"
        Me.Text = "Rechnungsanschrift"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents inpObjReName As InputFeld.InputField
    Friend WithEvents inpObjReStr As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents inpObjRePost As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents inpObjReOrt As InputFeld.InputField
    Friend WithEvents Label5 As Label
    Friend WithEvents inpObjUID As InputFeld.InputField
    Friend WithEvents Label6 As Label
    Friend WithEvents cmdOK As Button
End Class
