<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendMail
    Inherits hvwStandardForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendMail))
        Me.chkSignatur = New System.Windows.Forms.CheckBox()
        Me.cmdSchliessen = New System.Windows.Forms.Button()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.lstViewAddAttachments = New System.Windows.Forms.ListView()
        Me.colFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFilePath = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdAddMailAttachments = New System.Windows.Forms.Button()
        Me.fd = New System.Windows.Forms.OpenFileDialog()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblFileSize = New System.Windows.Forms.Label()
        Me.lstReceipents = New System.Windows.Forms.ListView()
        Me.colReceipent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chkPrintNichtVersendete = New System.Windows.Forms.CheckBox()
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
        'chkSignatur
        '
        Me.chkSignatur.AutoSize = True
        Me.chkSignatur.Checked = True
        Me.chkSignatur.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSignatur.Location = New System.Drawing.Point(563, 265)
        Me.chkSignatur.Name = "chkSignatur"
        Me.chkSignatur.Size = New System.Drawing.Size(116, 17)
        Me.chkSignatur.TabIndex = 100015
        Me.chkSignatur.Text = "Signatur anhängen"
        Me.chkSignatur.UseVisualStyleBackColor = True
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Location = New System.Drawing.Point(456, 285)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(101, 35)
        Me.cmdSchliessen.TabIndex = 23
        Me.cmdSchliessen.Text = "Abbrechen"
        Me.cmdSchliessen.UseVisualStyleBackColor = True
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(456, 248)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(101, 36)
        Me.cmdSend.TabIndex = 22
        Me.cmdSend.Text = "Mails versenden"
        Me.cmdSend.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'lstViewAddAttachments
        '
        Me.lstViewAddAttachments.CheckBoxes = True
        Me.lstViewAddAttachments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFileName, Me.colFilePath})
        Me.lstViewAddAttachments.FullRowSelect = True
        Me.lstViewAddAttachments.Location = New System.Drawing.Point(129, 75)
        Me.lstViewAddAttachments.Name = "lstViewAddAttachments"
        Me.lstViewAddAttachments.Size = New System.Drawing.Size(510, 136)
        Me.lstViewAddAttachments.TabIndex = 100001
        Me.lstViewAddAttachments.UseCompatibleStateImageBehavior = False
        Me.lstViewAddAttachments.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.colFileName.Text = "Dateiname"
        Me.colFileName.Width = 150
        '
        'colFilePath
        '
        Me.colFilePath.Text = "Dateipfad"
        Me.colFilePath.Width = 300
        '
        'cmdAddMailAttachments
        '
        Me.cmdAddMailAttachments.Location = New System.Drawing.Point(24, 75)
        Me.cmdAddMailAttachments.Name = "cmdAddMailAttachments"
        Me.cmdAddMailAttachments.Size = New System.Drawing.Size(99, 35)
        Me.cmdAddMailAttachments.TabIndex = 100002
        Me.cmdAddMailAttachments.Text = "Dokument anhängen"
        Me.cmdAddMailAttachments.UseVisualStyleBackColor = True
        '
        'fd
        '
        Me.fd.FileName = "OpenFileDialog1"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(23, 234)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(100, 13)
        Me.lblProgress.TabIndex = 100004
        Me.lblProgress.Text = "Mailversand-Status:"
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(24, 272)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(417, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100003
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(126, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(232, 13)
        Me.Label7.TabIndex = 100005
        Me.Label7.Text = "folgende Dateien werden zusätzlich angehängt:"
        '
        'lblFileSize
        '
        Me.lblFileSize.Location = New System.Drawing.Point(270, 214)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(369, 13)
        Me.lblFileSize.TabIndex = 100006
        Me.lblFileSize.Text = "0 KB"
        Me.lblFileSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lstReceipents
        '
        Me.lstReceipents.CheckBoxes = True
        Me.lstReceipents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colReceipent, Me.colName, Me.colIndex})
        Me.lstReceipents.Location = New System.Drawing.Point(691, 75)
        Me.lstReceipents.Name = "lstReceipents"
        Me.lstReceipents.Size = New System.Drawing.Size(327, 219)
        Me.lstReceipents.TabIndex = 100007
        Me.lstReceipents.UseCompatibleStateImageBehavior = False
        Me.lstReceipents.View = System.Windows.Forms.View.Details
        '
        'colReceipent
        '
        Me.colReceipent.Text = "Mail-Adresse"
        Me.colReceipent.Width = 150
        '
        'colName
        '
        Me.colName.Text = "Empfänger-Name"
        Me.colName.Width = 162
        '
        'colIndex
        '
        Me.colIndex.Text = "DataTableIndex"
        Me.colIndex.Width = 0
        '
        'chkPrintNichtVersendete
        '
        Me.chkPrintNichtVersendete.AutoSize = True
        Me.chkPrintNichtVersendete.Checked = True
        Me.chkPrintNichtVersendete.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintNichtVersendete.Location = New System.Drawing.Point(563, 303)
        Me.chkPrintNichtVersendete.Name = "chkPrintNichtVersendete"
        Me.chkPrintNichtVersendete.Size = New System.Drawing.Size(192, 17)
        Me.chkPrintNichtVersendete.TabIndex = 100016
        Me.chkPrintNichtVersendete.Text = "VOs ohne Mailversand ausdrucken"
        Me.chkPrintNichtVersendete.UseVisualStyleBackColor = True
        '
        'frmSendMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1071, 356)
        Me.Controls.Add(Me.chkPrintNichtVersendete)
        Me.Controls.Add(Me.chkSignatur)
        Me.Controls.Add(Me.lstReceipents)
        Me.Controls.Add(Me.lblFileSize)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdAddMailAttachments)
        Me.Controls.Add(Me.lstViewAddAttachments)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdSend)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSendMail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mails versenden"
        Me.Controls.SetChildIndex(Me.cmdSend, 0)
        Me.Controls.SetChildIndex(Me.cmdSchliessen, 0)
        Me.Controls.SetChildIndex(Me.lstViewAddAttachments, 0)
        Me.Controls.SetChildIndex(Me.cmdAddMailAttachments, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.lblFileSize, 0)
        Me.Controls.SetChildIndex(Me.lstReceipents, 0)
        Me.Controls.SetChildIndex(Me.chkSignatur, 0)
        Me.Controls.SetChildIndex(Me.chkPrintNichtVersendete, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents lstViewAddAttachments As System.Windows.Forms.ListView
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFilePath As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdAddMailAttachments As System.Windows.Forms.Button
    Friend WithEvents fd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents lstReceipents As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colReceipent As System.Windows.Forms.ColumnHeader
    Friend WithEvents colIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkSignatur As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintNichtVersendete As System.Windows.Forms.CheckBox
End Class
