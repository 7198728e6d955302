<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostenHistory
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmPostenHistory))
        Me.grdVorschreibungen = New System.Windows.Forms.DataGridView()
        Me.lblPostenSchluesselInfo = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.grdVorschreibungen, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'grdVorschreibungen
        '
        Me.grdVorschreibungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVorschreibungen.Location = New System.Drawing.Point(31, 60)
        Me.grdVorschreibungen.Name = "grdVorschreibungen"
        Me.grdVorschreibungen.ReadOnly = True
        Me.grdVorschreibungen.Size = New System.Drawing.Size(1196, 310)
        Me.grdVorschreibungen.TabIndex = 100001
        '
        'lblPostenSchluesselInfo
        '
        Me.lblPostenSchluesselInfo.Location = New System.Drawing.Point(1233, 60)
        Me.lblPostenSchluesselInfo.Name = "lblPostenSchluesselInfo"
        Me.lblPostenSchluesselInfo.Size = New System.Drawing.Size(82, 34)
        Me.lblPostenSchluesselInfo.TabIndex = 100002
        Me.lblPostenSchluesselInfo.Text = "Schlüssel"
        Me.lblPostenSchluesselInfo.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(564, 364)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 38)
        Me.Button1.TabIndex = 100003
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'frmPostenHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1327, 409)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblPostenSchluesselInfo)
        Me.Controls.Add(Me.grdVorschreibungen)
        Me.Name = "frmPostenHistory"
        Me.Text = "frmPostenHistory"
        Me.Controls.SetChildIndex(Me.grdVorschreibungen, 0)
        Me.Controls.SetChildIndex(Me.lblPostenSchluesselInfo, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        CType(Me.grdVorschreibungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents grdVorschreibungen As DataGridView
    Friend WithEvents lblPostenSchluesselInfo As Label
    Friend WithEvents Button1 As Button
End Class
