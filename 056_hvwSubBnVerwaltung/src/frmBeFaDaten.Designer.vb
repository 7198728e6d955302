<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeFaDaten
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
        Me.cmbVoranmPeriode = New System.Windows.Forms.ComboBox()
        Me.inpBnSteuerNr = New InputFeld.InputField()
        Me.inpBnReferat = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFaNr = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAbbrech = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Voranm.Periode:"
        '
        'cmbVoranmPeriode
        '
        Me.cmbVoranmPeriode.FormattingEnabled = True
        Me.cmbVoranmPeriode.Items.AddRange(New Object() {"keine Definition", "monatlich", "vierteljährlich", "jährlich"})
        Me.cmbVoranmPeriode.Location = New System.Drawing.Point(103, 6)
        Me.cmbVoranmPeriode.Name = "cmbVoranmPeriode"
        Me.cmbVoranmPeriode.Size = New System.Drawing.Size(133, 21)
        Me.cmbVoranmPeriode.TabIndex = 7
        '
        'inpBnSteuerNr
        '
        Me.inpBnSteuerNr.AnzDezimalzahlen = 0
        Me.inpBnSteuerNr.BearbNummer = 0
        Me.inpBnSteuerNr.Fehlermeldungen = False
        Me.inpBnSteuerNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnSteuerNr.KeinMinus = False
        Me.inpBnSteuerNr.KeinTausendPkt = False
        Me.inpBnSteuerNr.Location = New System.Drawing.Point(103, 33)
        Me.inpBnSteuerNr.MaxWert = 8R
        Me.inpBnSteuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnSteuerNr.Name = "inpBnSteuerNr"
        Me.inpBnSteuerNr.oldWert = Nothing
        Me.inpBnSteuerNr.Size = New System.Drawing.Size(79, 20)
        Me.inpBnSteuerNr.TabIndex = 8
        Me.inpBnSteuerNr.WertVorStellen = False
        '
        'inpBnReferat
        '
        Me.inpBnReferat.AnzDezimalzahlen = 0
        Me.inpBnReferat.BearbNummer = 0
        Me.inpBnReferat.Fehlermeldungen = False
        Me.inpBnReferat.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnReferat.KeinMinus = True
        Me.inpBnReferat.KeinTausendPkt = True
        Me.inpBnReferat.Location = New System.Drawing.Point(242, 33)
        Me.inpBnReferat.MaxWert = 3R
        Me.inpBnReferat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnReferat.Name = "inpBnReferat"
        Me.inpBnReferat.oldWert = Nothing
        Me.inpBnReferat.Size = New System.Drawing.Size(52, 20)
        Me.inpBnReferat.TabIndex = 9
        Me.inpBnReferat.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Steuernummer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(191, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Referat:"
        '
        'cmbFaNr
        '
        Me.cmbFaNr.FormattingEnabled = True
        Me.cmbFaNr.Location = New System.Drawing.Point(103, 59)
        Me.cmbFaNr.Name = "cmbFaNr"
        Me.cmbFaNr.Size = New System.Drawing.Size(190, 21)
        Me.cmbFaNr.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(39, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Finanzamt:"
        '
        'cmdAbbrech
        '
        Me.cmdAbbrech.Location = New System.Drawing.Point(225, 86)
        Me.cmdAbbrech.Name = "cmdAbbrech"
        Me.cmdAbbrech.Size = New System.Drawing.Size(69, 28)
        Me.cmdAbbrech.TabIndex = 14
        Me.cmdAbbrech.Text = "Abbrechen"
        Me.cmdAbbrech.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(150, 86)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(69, 28)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmBeFaDaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 127)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbrech)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbFaNr)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpBnReferat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbVoranmPeriode)
        Me.Controls.Add(Me.inpBnSteuerNr)
        Me.Name = "frmBeFaDaten"
        Me.Text = "Finanzamtsdaten ändern"
        Me.Controls.SetChildIndex(Me.inpBnSteuerNr, 0)
        Me.Controls.SetChildIndex(Me.cmbVoranmPeriode, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpBnReferat, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.cmbFaNr, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.cmdAbbrech, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbVoranmPeriode As System.Windows.Forms.ComboBox
    Friend WithEvents inpBnSteuerNr As InputFeld.InputField
    Friend WithEvents inpBnReferat As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbFaNr As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdAbbrech As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
