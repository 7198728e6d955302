<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionen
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

    'Für die Windows Form-Designerunterstützung ist der folgende Prozeduraufruf erforderlich.
    'Das Bearbeiten ist mit dem Microsoft Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkNachverrPoInAkonto = New System.Windows.Forms.CheckBox()
        Me.chkSVmitdrucken = New System.Windows.Forms.CheckBox()
        Me.chkNullSaldenDrucken = New System.Windows.Forms.CheckBox()
        Me.chckKeineUstZusamenstell = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbEAbrUstAutomJN = New System.Windows.Forms.ComboBox()
        Me.chckGesamtSaldo = New System.Windows.Forms.CheckBox()
        Me.chkKeineEAbrZusammenstell = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkKeineVoVerstDrucken = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'chkNachverrPoInAkonto
        '
        Me.chkNachverrPoInAkonto.AutoSize = True
        Me.chkNachverrPoInAkonto.Location = New System.Drawing.Point(22, 27)
        Me.chkNachverrPoInAkonto.Name = "chkNachverrPoInAkonto"
        Me.chkNachverrPoInAkonto.Size = New System.Drawing.Size(216, 30)
        Me.chkNachverrPoInAkonto.TabIndex = 6
        Me.chkNachverrPoInAkonto.Text = "Nachverrechnungsposten in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BK-Abrechnungs-Akon" &
    "to miteinbeziehen"
        Me.chkNachverrPoInAkonto.UseVisualStyleBackColor = True
        '
        'chkSVmitdrucken
        '
        Me.chkSVmitdrucken.AutoSize = True
        Me.chkSVmitdrucken.Location = New System.Drawing.Point(25, 317)
        Me.chkSVmitdrucken.Name = "chkSVmitdrucken"
        Me.chkSVmitdrucken.Size = New System.Drawing.Size(134, 17)
        Me.chkSVmitdrucken.TabIndex = 7
        Me.chkSVmitdrucken.Text = "Druck mit Saldovortrag"
        Me.chkSVmitdrucken.UseVisualStyleBackColor = True
        Me.chkSVmitdrucken.Visible = False
        '
        'chkNullSaldenDrucken
        '
        Me.chkNullSaldenDrucken.AutoSize = True
        Me.chkNullSaldenDrucken.Location = New System.Drawing.Point(22, 73)
        Me.chkNullSaldenDrucken.Name = "chkNullSaldenDrucken"
        Me.chkNullSaldenDrucken.Size = New System.Drawing.Size(204, 17)
        Me.chkNullSaldenDrucken.TabIndex = 8
        Me.chkNullSaldenDrucken.Text = "Buchungsdetail bei Nullsaldo drucken"
        Me.chkNullSaldenDrucken.UseVisualStyleBackColor = True
        '
        'chckKeineUstZusamenstell
        '
        Me.chckKeineUstZusamenstell.AutoSize = True
        Me.chckKeineUstZusamenstell.Location = New System.Drawing.Point(22, 109)
        Me.chckKeineUstZusamenstell.Name = "chckKeineUstZusamenstell"
        Me.chckKeineUstZusamenstell.Size = New System.Drawing.Size(201, 17)
        Me.chckKeineUstZusamenstell.TabIndex = 9
        Me.chckKeineUstZusamenstell.Tag = "638"
        Me.chckKeineUstZusamenstell.Text = "Ust-Zusammenstellung nicht drucken"
        Me.chckKeineUstZusamenstell.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.cmbEAbrUstAutomJN)
        Me.GroupBox1.Controls.Add(Me.chckGesamtSaldo)
        Me.GroupBox1.Controls.Add(Me.chkKeineEAbrZusammenstell)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(22, 180)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(332, 114)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Eigentümer-Bk-Abrechnung"
        '
        'cmbEAbrUstAutomJN
        '
        Me.cmbEAbrUstAutomJN.FormattingEnabled = True
        Me.cmbEAbrUstAutomJN.Items.AddRange(New Object() {"keine E-Abr-Ustautomatik", "E-Abr-Ustautomatik", "Nur Instandh.Ustautomatik (ab 95)"})
        Me.cmbEAbrUstAutomJN.Location = New System.Drawing.Point(142, 22)
        Me.cmbEAbrUstAutomJN.Name = "cmbEAbrUstAutomJN"
        Me.cmbEAbrUstAutomJN.Size = New System.Drawing.Size(184, 21)
        Me.cmbEAbrUstAutomJN.TabIndex = 12
        '
        'chckGesamtSaldo
        '
        Me.chckGesamtSaldo.AutoSize = True
        Me.chckGesamtSaldo.Location = New System.Drawing.Point(9, 89)
        Me.chckGesamtSaldo.Name = "chckGesamtSaldo"
        Me.chckGesamtSaldo.Size = New System.Drawing.Size(317, 17)
        Me.chckGesamtSaldo.TabIndex = 11
        Me.chckGesamtSaldo.Text = "GesamtSaldo-Zeile auf Zusammenstellung nicht mitandrucken"
        Me.chckGesamtSaldo.UseVisualStyleBackColor = True
        '
        'chkKeineEAbrZusammenstell
        '
        Me.chkKeineEAbrZusammenstell.AutoSize = True
        Me.chkKeineEAbrZusammenstell.Location = New System.Drawing.Point(9, 53)
        Me.chkKeineEAbrZusammenstell.Name = "chkKeineEAbrZusammenstell"
        Me.chkKeineEAbrZusammenstell.Size = New System.Drawing.Size(180, 30)
        Me.chkKeineEAbrZusammenstell.TabIndex = 10
        Me.chkKeineEAbrZusammenstell.Tag = "136"
        Me.chkKeineEAbrZusammenstell.Text = "Zusammenstellung am Ende der " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Abrechnung" &
    "  n i c h t  drucken"
        Me.chkKeineEAbrZusammenstell.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(131, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ust-Automatik (Rücklage):"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(266, 300)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(88, 34)
        Me.cmdAbbrechen.TabIndex = 11
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(172, 300)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(88, 34)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'chkKeineVoVerstDrucken
        '
        Me.chkKeineVoVerstDrucken.AutoSize = True
        Me.chkKeineVoVerstDrucken.Location = New System.Drawing.Point(22, 144)
        Me.chkKeineVoVerstDrucken.Name = "chkKeineVoVerstDrucken"
        Me.chkKeineVoVerstDrucken.Size = New System.Drawing.Size(225, 17)
        Me.chkKeineVoVerstDrucken.TabIndex = 100001
        Me.chkKeineVoVerstDrucken.Tag = "638"
        Me.chkKeineVoVerstDrucken.Text = "VO-Verständigung am Ende nicht drucken"
        Me.chkKeineVoVerstDrucken.UseVisualStyleBackColor = True
        '
        'frmOptionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 363)
        Me.Controls.Add(Me.chkKeineVoVerstDrucken)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chckKeineUstZusamenstell)
        Me.Controls.Add(Me.chkNullSaldenDrucken)
        Me.Controls.Add(Me.chkSVmitdrucken)
        Me.Controls.Add(Me.chkNachverrPoInAkonto)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmOptionen"
        Me.Text = "Bk-Abrechnungen Optionen"
        Me.Controls.SetChildIndex(Me.chkNachverrPoInAkonto, 0)
        Me.Controls.SetChildIndex(Me.chkSVmitdrucken, 0)
        Me.Controls.SetChildIndex(Me.chkNullSaldenDrucken, 0)
        Me.Controls.SetChildIndex(Me.chckKeineUstZusamenstell, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.cmdAbbrechen, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.chkKeineVoVerstDrucken, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkNachverrPoInAkonto As System.Windows.Forms.CheckBox
    Friend WithEvents chkSVmitdrucken As System.Windows.Forms.CheckBox
    Friend WithEvents chkNullSaldenDrucken As System.Windows.Forms.CheckBox
    Friend WithEvents chckKeineUstZusamenstell As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbEAbrUstAutomJN As System.Windows.Forms.ComboBox
    Friend WithEvents chckGesamtSaldo As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineEAbrZusammenstell As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkKeineVoVerstDrucken As System.Windows.Forms.CheckBox
End Class
