<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressenMerger
    Inherits quariRa.hvwStandardForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressenMerger))
        Me.grdSimiliarNames = New System.Windows.Forms.DataGridView()
        Me.grdAdressenToMerge = New System.Windows.Forms.DataGridView()
        Me.btnRemoveAdresse = New System.Windows.Forms.Button()
        Me.btnAddAdresse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grdAusgewAdresse = New System.Windows.Forms.DataGridView()
        Me.colAdrNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAdrWaehlen = New System.Windows.Forms.Button()
        Me.btnAddMoreAdressen = New System.Windows.Forms.Button()
        Me.lblAdresse = New AdressLabel.AdressLabel()
        Me.btnAddAll = New System.Windows.Forms.Button()
        Me.btnRemoveAll = New System.Windows.Forms.Button()
        CType(Me.grdSimiliarNames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdAdressenToMerge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdAusgewAdresse, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'grdSimiliarNames
        '
        Me.grdSimiliarNames.AllowUserToAddRows = False
        Me.grdSimiliarNames.AllowUserToDeleteRows = False
        Me.grdSimiliarNames.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSimiliarNames.Location = New System.Drawing.Point(60, 263)
        Me.grdSimiliarNames.MultiSelect = False
        Me.grdSimiliarNames.Name = "grdSimiliarNames"
        Me.grdSimiliarNames.ReadOnly = True
        Me.grdSimiliarNames.Size = New System.Drawing.Size(527, 246)
        Me.grdSimiliarNames.TabIndex = 100001
        '
        'grdAdressenToMerge
        '
        Me.grdAdressenToMerge.AllowUserToAddRows = False
        Me.grdAdressenToMerge.AllowUserToDeleteRows = False
        Me.grdAdressenToMerge.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAdressenToMerge.Location = New System.Drawing.Point(715, 263)
        Me.grdAdressenToMerge.MultiSelect = False
        Me.grdAdressenToMerge.Name = "grdAdressenToMerge"
        Me.grdAdressenToMerge.ReadOnly = True
        Me.grdAdressenToMerge.Size = New System.Drawing.Size(519, 246)
        Me.grdAdressenToMerge.TabIndex = 100002
        '
        'btnRemoveAdresse
        '
        Me.btnRemoveAdresse.Location = New System.Drawing.Point(625, 350)
        Me.btnRemoveAdresse.Name = "btnRemoveAdresse"
        Me.btnRemoveAdresse.Size = New System.Drawing.Size(40, 24)
        Me.btnRemoveAdresse.TabIndex = 100003
        Me.btnRemoveAdresse.Text = "<"
        Me.btnRemoveAdresse.UseVisualStyleBackColor = True
        '
        'btnAddAdresse
        '
        Me.btnAddAdresse.Location = New System.Drawing.Point(625, 380)
        Me.btnAddAdresse.Name = "btnAddAdresse"
        Me.btnAddAdresse.Size = New System.Drawing.Size(40, 24)
        Me.btnAddAdresse.TabIndex = 100004
        Me.btnAddAdresse.Text = ">"
        Me.btnAddAdresse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(60, 244)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 100005
        Me.Label1.Text = "alle gefundenen:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(715, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 13)
        Me.Label2.TabIndex = 100006
        Me.Label2.Text = "mit ausgewählter Adresse verbinden:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(62, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 100007
        Me.Label3.Text = "Ausgewälte Adresse:"
        '
        'grdAusgewAdresse
        '
        Me.grdAusgewAdresse.AllowUserToAddRows = False
        Me.grdAusgewAdresse.AllowUserToDeleteRows = False
        Me.grdAusgewAdresse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAusgewAdresse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAdrNr, Me.colName})
        Me.grdAusgewAdresse.Location = New System.Drawing.Point(62, 92)
        Me.grdAusgewAdresse.MultiSelect = False
        Me.grdAusgewAdresse.Name = "grdAusgewAdresse"
        Me.grdAusgewAdresse.ReadOnly = True
        Me.grdAusgewAdresse.RowHeadersVisible = False
        Me.grdAusgewAdresse.Size = New System.Drawing.Size(362, 56)
        Me.grdAusgewAdresse.TabIndex = 100008
        '
        'colAdrNr
        '
        Me.colAdrNr.HeaderText = "Adress-Nr."
        Me.colAdrNr.Name = "colAdrNr"
        Me.colAdrNr.ReadOnly = True
        Me.colAdrNr.Width = 85
        '
        'colName
        '
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 250
        '
        'btnAdrWaehlen
        '
        Me.btnAdrWaehlen.Location = New System.Drawing.Point(430, 92)
        Me.btnAdrWaehlen.Name = "btnAdrWaehlen"
        Me.btnAdrWaehlen.Size = New System.Drawing.Size(75, 37)
        Me.btnAdrWaehlen.TabIndex = 100009
        Me.btnAdrWaehlen.Text = "Adresse wählen"
        Me.btnAdrWaehlen.UseVisualStyleBackColor = True
        '
        'btnAddMoreAdressen
        '
        Me.btnAddMoreAdressen.Location = New System.Drawing.Point(1114, 234)
        Me.btnAddMoreAdressen.Name = "btnAddMoreAdressen"
        Me.btnAddMoreAdressen.Size = New System.Drawing.Size(120, 23)
        Me.btnAddMoreAdressen.TabIndex = 100010
        Me.btnAddMoreAdressen.Text = "Weitere hinzufügen..."
        Me.btnAddMoreAdressen.UseVisualStyleBackColor = True
        '
        'lblAdresse
        '
        Me.lblAdresse.Adresse = Nothing
        Me.lblAdresse.AdressName = Nothing
        Me.lblAdresse.AdressNummer = 0
        Me.lblAdresse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblAdresse.BnRow = Nothing
        Me.lblAdresse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdresse.Info = Nothing
        Me.lblAdresse.InitAnschriftTable = Nothing
        Me.lblAdresse.Location = New System.Drawing.Point(511, 92)
        Me.lblAdresse.Name = "AdressLabel1"
        Me.lblAdresse.Size = New System.Drawing.Size(445, 93)
        Me.lblAdresse.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.Adresse
        Me.lblAdresse.TabIndex = 100011
        Me.lblAdresse.VersandAdresse = False
        Me.lblAdresse.Visible = False
        '
        'btnAddAll
        '
        Me.btnAddAll.Location = New System.Drawing.Point(625, 410)
        Me.btnAddAll.Name = "btnAddAll"
        Me.btnAddAll.Size = New System.Drawing.Size(40, 24)
        Me.btnAddAll.TabIndex = 100013
        Me.btnAddAll.Text = ">>"
        Me.btnAddAll.UseVisualStyleBackColor = True
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Location = New System.Drawing.Point(625, 320)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(40, 24)
        Me.btnRemoveAll.TabIndex = 100012
        Me.btnRemoveAll.Text = "<<"
        Me.btnRemoveAll.UseVisualStyleBackColor = True
        '
        'frmAdressenMerger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1443, 860)
        Me.Controls.Add(Me.btnAddAll)
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.lblAdresse)
        Me.Controls.Add(Me.btnAddMoreAdressen)
        Me.Controls.Add(Me.btnAdrWaehlen)
        Me.Controls.Add(Me.grdAusgewAdresse)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAddAdresse)
        Me.Controls.Add(Me.btnRemoveAdresse)
        Me.Controls.Add(Me.grdAdressenToMerge)
        Me.Controls.Add(Me.grdSimiliarNames)
        Me.Name = "frmAdressenMerger"
        Me.Text = "frmAdressenMerger"
        Me.Controls.SetChildIndex(Me.grdSimiliarNames, 0)
        Me.Controls.SetChildIndex(Me.grdAdressenToMerge, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveAdresse, 0)
        Me.Controls.SetChildIndex(Me.btnAddAdresse, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.grdAusgewAdresse, 0)
        Me.Controls.SetChildIndex(Me.btnAdrWaehlen, 0)
        Me.Controls.SetChildIndex(Me.btnAddMoreAdressen, 0)
        Me.Controls.SetChildIndex(Me.lblAdresse, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveAll, 0)
        Me.Controls.SetChildIndex(Me.btnAddAll, 0)
        CType(Me.grdSimiliarNames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdAdressenToMerge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdAusgewAdresse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdSimiliarNames As System.Windows.Forms.DataGridView
    Friend WithEvents grdAdressenToMerge As System.Windows.Forms.DataGridView
    Friend WithEvents btnRemoveAdresse As System.Windows.Forms.Button
    Friend WithEvents btnAddAdresse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdAusgewAdresse As System.Windows.Forms.DataGridView
    Friend WithEvents colAdrNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnAdrWaehlen As System.Windows.Forms.Button
    Friend WithEvents btnAddMoreAdressen As System.Windows.Forms.Button
    Friend WithEvents lblAdresse As AdressLabel.AdressLabel
    Friend WithEvents btnAddAll As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
End Class
