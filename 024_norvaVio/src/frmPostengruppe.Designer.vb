<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostengruppe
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpPoGruppenBezeichnung = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grdPosten = New System.Windows.Forms.DataGridView()
        Me.lblPoCount = New System.Windows.Forms.Label()
        Me.SelPostengruppe = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.grdPosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(14, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Postengruppe"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Bezeichnung: "
        '
        'inpPoGruppenBezeichnung
        '
        Me.inpPoGruppenBezeichnung.AnzDezimalzahlen = 0
        Me.inpPoGruppenBezeichnung.BearbNummer = 0
        Me.inpPoGruppenBezeichnung.Fehlermeldungen = False
        Me.inpPoGruppenBezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoGruppenBezeichnung.KeinMinus = False
        Me.inpPoGruppenBezeichnung.KeinTausendPkt = False
        Me.inpPoGruppenBezeichnung.Location = New System.Drawing.Point(95, 68)
        Me.inpPoGruppenBezeichnung.MaxWert = 16.0R
        Me.inpPoGruppenBezeichnung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPoGruppenBezeichnung.Name = "inpPoGruppenBezeichnung"
        Me.inpPoGruppenBezeichnung.oldWert = Nothing
        Me.inpPoGruppenBezeichnung.Size = New System.Drawing.Size(217, 20)
        Me.inpPoGruppenBezeichnung.TabIndex = 3
        Me.inpPoGruppenBezeichnung.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Zu dieser Gruppe zugehörige Posten: "
        '
        'grdPosten
        '
        Me.grdPosten.AllowUserToAddRows = False
        Me.grdPosten.AllowUserToDeleteRows = False
        Me.grdPosten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdPosten.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdPosten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPosten.Location = New System.Drawing.Point(17, 134)
        Me.grdPosten.Name = "grdPosten"
        Me.grdPosten.ReadOnly = True
        Me.grdPosten.Size = New System.Drawing.Size(476, 132)
        Me.grdPosten.TabIndex = 5
        '
        'lblPoCount
        '
        Me.lblPoCount.AutoSize = True
        Me.lblPoCount.Location = New System.Drawing.Point(206, 118)
        Me.lblPoCount.Name = "lblPoCount"
        Me.lblPoCount.Size = New System.Drawing.Size(14, 13)
        Me.lblPoCount.TabIndex = 19
        Me.lblPoCount.Text = "#"
        '
        'SelPostengruppe
        '
        Me.SelPostengruppe.FormattingEnabled = True
        Me.SelPostengruppe.Location = New System.Drawing.Point(17, 32)
        Me.SelPostengruppe.Name = "SelPostengruppe"
        Me.SelPostengruppe.Size = New System.Drawing.Size(70, 21)
        Me.SelPostengruppe.TabIndex = 20
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SelPostengruppe)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lblPoCount)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.inpPoGruppenBezeichnung)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.grdPosten)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(505, 289)
        Me.Panel2.TabIndex = 21
        '
        'frmPostengruppe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 346)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmPostengruppe"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        CType(Me.grdPosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents inpPoGruppenBezeichnung As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents grdPosten As DataGridView
    Friend WithEvents lblPoCount As Label
    Friend WithEvents SelPostengruppe As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As Panel
End Class
