<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExportMain
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grdAdressAuswahl = New System.Windows.Forms.DataGridView()
        Me.colAdrNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colZuordnung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpInternetUsers = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colZugangDrucken = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdHinzufügen = New System.Windows.Forms.Button()
        Me.cmdEntfernen = New System.Windows.Forms.Button()
        Me.cmdStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Label_UploadCompleted = New System.Windows.Forms.Label()
        Me.cmdLeererDesigner = New System.Windows.Forms.Button()
        CType(Me.grdAdressAuswahl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpInternetUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'grdAdressAuswahl
        '
        Me.grdAdressAuswahl.AllowUserToAddRows = False
        Me.grdAdressAuswahl.AllowUserToDeleteRows = False
        Me.grdAdressAuswahl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdAdressAuswahl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAdressAuswahl.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAdrNr, Me.colName, Me.colZuordnung})
        Me.grdAdressAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.grdAdressAuswahl.Name = "grdAdressAuswahl"
        Me.grdAdressAuswahl.ReadOnly = True
        Me.grdAdressAuswahl.Size = New System.Drawing.Size(757, 234)
        Me.grdAdressAuswahl.TabIndex = 100001
        '
        'colAdrNr
        '
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colAdrNr.DefaultCellStyle = DataGridViewCellStyle1
        Me.colAdrNr.Frozen = True
        Me.colAdrNr.HeaderText = "AdressNr"
        Me.colAdrNr.Name = "colAdrNr"
        Me.colAdrNr.ReadOnly = True
        Me.colAdrNr.Width = 75
        '
        'colName
        '
        Me.colName.Frozen = True
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 60
        '
        'colZuordnung
        '
        Me.colZuordnung.Frozen = True
        Me.colZuordnung.HeaderText = "Zuordnungen"
        Me.colZuordnung.Name = "colZuordnung"
        Me.colZuordnung.ReadOnly = True
        Me.colZuordnung.Width = 96
        '
        'grpInternetUsers
        '
        Me.grpInternetUsers.AllowUserToAddRows = False
        Me.grpInternetUsers.AllowUserToDeleteRows = False
        Me.grpInternetUsers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grpInternetUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grpInternetUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.colPass, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.colZugangDrucken})
        Me.grpInternetUsers.Location = New System.Drawing.Point(12, 292)
        Me.grpInternetUsers.Name = "grpInternetUsers"
        Me.grpInternetUsers.Size = New System.Drawing.Size(757, 234)
        Me.grpInternetUsers.TabIndex = 100002
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "User"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 54
        '
        'colPass
        '
        Me.colPass.Frozen = True
        Me.colPass.HeaderText = "Passwort"
        Me.colPass.Name = "colPass"
        Me.colPass.ReadOnly = True
        Me.colPass.Width = 75
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Frozen = True
        Me.DataGridViewTextBoxColumn2.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.Frozen = True
        Me.DataGridViewTextBoxColumn3.HeaderText = "Zuordnungen"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 96
        '
        'colZugangDrucken
        '
        Me.colZugangDrucken.Frozen = True
        Me.colZugangDrucken.HeaderText = "drucken"
        Me.colZugangDrucken.Name = "colZugangDrucken"
        Me.colZugangDrucken.Width = 52
        '
        'cmdHinzufügen
        '
        Me.cmdHinzufügen.Location = New System.Drawing.Point(299, 252)
        Me.cmdHinzufügen.Name = "cmdHinzufügen"
        Me.cmdHinzufügen.Size = New System.Drawing.Size(84, 34)
        Me.cmdHinzufügen.TabIndex = 100003
        Me.cmdHinzufügen.Text = "Hinzufügen"
        Me.cmdHinzufügen.UseVisualStyleBackColor = True
        '
        'cmdEntfernen
        '
        Me.cmdEntfernen.Location = New System.Drawing.Point(401, 252)
        Me.cmdEntfernen.Name = "cmdEntfernen"
        Me.cmdEntfernen.Size = New System.Drawing.Size(84, 34)
        Me.cmdEntfernen.TabIndex = 100004
        Me.cmdEntfernen.Text = "Entfernen"
        Me.cmdEntfernen.UseVisualStyleBackColor = True
        '
        'cmdStarten
        '
        Me.cmdStarten.Location = New System.Drawing.Point(513, 543)
        Me.cmdStarten.Name = "cmdStarten"
        Me.cmdStarten.Size = New System.Drawing.Size(100, 36)
        Me.cmdStarten.TabIndex = 100007
        Me.cmdStarten.Text = "Verarbeitung starten"
        Me.cmdStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 543)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100006
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 558)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(495, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100005
        '
        'Label_UploadCompleted
        '
        Me.Label_UploadCompleted.Location = New System.Drawing.Point(444, 543)
        Me.Label_UploadCompleted.Name = "Label_UploadCompleted"
        Me.Label_UploadCompleted.Size = New System.Drawing.Size(63, 13)
        Me.Label_UploadCompleted.TabIndex = 100008
        Me.Label_UploadCompleted.Text = "Label1"
        Me.Label_UploadCompleted.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label_UploadCompleted.Visible = False
        '
        'cmdLeererDesigner
        '
        Me.cmdLeererDesigner.Location = New System.Drawing.Point(619, 543)
        Me.cmdLeererDesigner.Name = "cmdLeererDesigner"
        Me.cmdLeererDesigner.Size = New System.Drawing.Size(92, 36)
        Me.cmdLeererDesigner.TabIndex = 100009
        Me.cmdLeererDesigner.Text = "Leerer Designer"
        Me.cmdLeererDesigner.UseVisualStyleBackColor = True
        Me.cmdLeererDesigner.Visible = False
        '
        'frmExportMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1086, 628)
        Me.Controls.Add(Me.cmdLeererDesigner)
        Me.Controls.Add(Me.Label_UploadCompleted)
        Me.Controls.Add(Me.cmdStarten)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdEntfernen)
        Me.Controls.Add(Me.cmdHinzufügen)
        Me.Controls.Add(Me.grpInternetUsers)
        Me.Controls.Add(Me.grdAdressAuswahl)
        Me.Name = "frmExportMain"
        Me.Text = "frmExportMain"
        Me.Controls.SetChildIndex(Me.grdAdressAuswahl, 0)
        Me.Controls.SetChildIndex(Me.grpInternetUsers, 0)
        Me.Controls.SetChildIndex(Me.cmdHinzufügen, 0)
        Me.Controls.SetChildIndex(Me.cmdEntfernen, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.cmdStarten, 0)
        Me.Controls.SetChildIndex(Me.Label_UploadCompleted, 0)
        Me.Controls.SetChildIndex(Me.cmdLeererDesigner, 0)
        CType(Me.grdAdressAuswahl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpInternetUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdAdressAuswahl As DataGridView
    Friend WithEvents grpInternetUsers As DataGridView
    Friend WithEvents cmdHinzufügen As Button
    Friend WithEvents cmdEntfernen As Button
    Friend WithEvents colAdrNr As DataGridViewTextBoxColumn
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents colZuordnung As DataGridViewTextBoxColumn
    Friend WithEvents cmdStarten As Button
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents Label_UploadCompleted As Label
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents colPass As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents colZugangDrucken As DataGridViewCheckBoxColumn
    Friend WithEvents cmdLeererDesigner As Button
End Class
