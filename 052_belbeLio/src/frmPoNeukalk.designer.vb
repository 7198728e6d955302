<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPoNeukalk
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
        Me.prgPosten = New System.Windows.Forms.ProgressBar()
        Me.lblVerarbeitung = New System.Windows.Forms.Label()
        Me.lblPosten = New System.Windows.Forms.Label()
        Me.grdBeVO = New System.Windows.Forms.DataGridView()
        Me.grdVOVorher = New System.Windows.Forms.DataGridView()
        Me.lblVorNeukalHeader = New System.Windows.Forms.Label()
        Me.lblNachNeukalHeader = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.lblPoSummeBruttoVorher = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.lblPoSummeNettoVorher = New System.Windows.Forms.Label()
        Me.lblPoSummeMwstVorher = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPoSummeMwstNachher = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblPoSummeBruttoNachher = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPoSummeNettoNachher = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grdVONachher = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblInfoUnterschiedlicheMonate = New System.Windows.Forms.Label()
        CType(Me.grdBeVO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVOVorher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVONachher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'prgPosten
        '
        Me.prgPosten.Location = New System.Drawing.Point(12, 607)
        Me.prgPosten.Name = "prgPosten"
        Me.prgPosten.Size = New System.Drawing.Size(344, 19)
        Me.prgPosten.TabIndex = 2
        Me.prgPosten.Visible = False
        '
        'lblVerarbeitung
        '
        Me.lblVerarbeitung.AutoSize = True
        Me.lblVerarbeitung.Location = New System.Drawing.Point(9, 629)
        Me.lblVerarbeitung.Name = "lblVerarbeitung"
        Me.lblVerarbeitung.Size = New System.Drawing.Size(94, 13)
        Me.lblVerarbeitung.TabIndex = 3
        Me.lblVerarbeitung.Text = "Verarbeite Posten:"
        Me.lblVerarbeitung.Visible = False
        '
        'lblPosten
        '
        Me.lblPosten.AutoSize = True
        Me.lblPosten.Location = New System.Drawing.Point(109, 629)
        Me.lblPosten.Name = "lblPosten"
        Me.lblPosten.Size = New System.Drawing.Size(14, 13)
        Me.lblPosten.TabIndex = 4
        Me.lblPosten.Text = "#"
        Me.lblPosten.Visible = False
        '
        'grdBeVO
        '
        Me.grdBeVO.AllowUserToAddRows = False
        Me.grdBeVO.AllowUserToDeleteRows = False
        Me.grdBeVO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBeVO.Location = New System.Drawing.Point(9, 695)
        Me.grdBeVO.Name = "grdBeVO"
        Me.grdBeVO.ReadOnly = True
        Me.grdBeVO.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grdBeVO.RowHeadersVisible = False
        Me.grdBeVO.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdBeVO.Size = New System.Drawing.Size(932, 272)
        Me.grdBeVO.TabIndex = 5
        Me.grdBeVO.Visible = False
        '
        'grdVOVorher
        '
        Me.grdVOVorher.AllowUserToAddRows = False
        Me.grdVOVorher.AllowUserToDeleteRows = False
        Me.grdVOVorher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVOVorher.Location = New System.Drawing.Point(12, 79)
        Me.grdVOVorher.Name = "grdVOVorher"
        Me.grdVOVorher.ReadOnly = True
        Me.grdVOVorher.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grdVOVorher.RowHeadersVisible = False
        Me.grdVOVorher.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdVOVorher.Size = New System.Drawing.Size(693, 229)
        Me.grdVOVorher.TabIndex = 6
        '
        'lblVorNeukalHeader
        '
        Me.lblVorNeukalHeader.AutoSize = True
        Me.lblVorNeukalHeader.Location = New System.Drawing.Point(12, 63)
        Me.lblVorNeukalHeader.Name = "lblVorNeukalHeader"
        Me.lblVorNeukalHeader.Size = New System.Drawing.Size(178, 13)
        Me.lblVorNeukalHeader.TabIndex = 7
        Me.lblVorNeukalHeader.Text = "Vorschreibung VOR Neukalkulation:"
        '
        'lblNachNeukalHeader
        '
        Me.lblNachNeukalHeader.AutoSize = True
        Me.lblNachNeukalHeader.Location = New System.Drawing.Point(9, 11)
        Me.lblNachNeukalHeader.Name = "lblNachNeukalHeader"
        Me.lblNachNeukalHeader.Size = New System.Drawing.Size(185, 13)
        Me.lblNachNeukalHeader.TabIndex = 8
        Me.lblNachNeukalHeader.Text = "Vorschreibung NACH Neukalkulation:"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.ForeColor = System.Drawing.Color.Red
        Me.Label74.Location = New System.Drawing.Point(750, 283)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(83, 13)
        Me.Label74.TabIndex = 15
        Me.Label74.Text = "Mehrwertsteuer:"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.ForeColor = System.Drawing.Color.Red
        Me.Label70.Location = New System.Drawing.Point(722, 297)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(111, 13)
        Me.Label70.TabIndex = 14
        Me.Label70.Text = "Objektsumme (Brutto):"
        '
        'lblPoSummeBruttoVorher
        '
        Me.lblPoSummeBruttoVorher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeBruttoVorher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeBruttoVorher.ForeColor = System.Drawing.Color.Red
        Me.lblPoSummeBruttoVorher.Location = New System.Drawing.Point(839, 294)
        Me.lblPoSummeBruttoVorher.Name = "lblPoSummeBruttoVorher"
        Me.lblPoSummeBruttoVorher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeBruttoVorher.TabIndex = 13
        Me.lblPoSummeBruttoVorher.Text = "Label68"
        Me.lblPoSummeBruttoVorher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.ForeColor = System.Drawing.Color.Red
        Me.Label68.Location = New System.Drawing.Point(724, 269)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(109, 13)
        Me.Label68.TabIndex = 12
        Me.Label68.Text = "Objektsumme (Netto):"
        '
        'lblPoSummeNettoVorher
        '
        Me.lblPoSummeNettoVorher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeNettoVorher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeNettoVorher.ForeColor = System.Drawing.Color.Red
        Me.lblPoSummeNettoVorher.Location = New System.Drawing.Point(839, 268)
        Me.lblPoSummeNettoVorher.Name = "lblPoSummeNettoVorher"
        Me.lblPoSummeNettoVorher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeNettoVorher.TabIndex = 11
        Me.lblPoSummeNettoVorher.Text = "Label68"
        Me.lblPoSummeNettoVorher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPoSummeMwstVorher
        '
        Me.lblPoSummeMwstVorher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeMwstVorher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeMwstVorher.ForeColor = System.Drawing.Color.Red
        Me.lblPoSummeMwstVorher.Location = New System.Drawing.Point(839, 281)
        Me.lblPoSummeMwstVorher.Name = "lblPoSummeMwstVorher"
        Me.lblPoSummeMwstVorher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeMwstVorher.TabIndex = 16
        Me.lblPoSummeMwstVorher.Text = "Label68"
        Me.lblPoSummeMwstVorher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label3.Location = New System.Drawing.Point(747, 230)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Mehrwertsteuer:"
        '
        'lblPoSummeMwstNachher
        '
        Me.lblPoSummeMwstNachher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeMwstNachher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeMwstNachher.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblPoSummeMwstNachher.Location = New System.Drawing.Point(836, 229)
        Me.lblPoSummeMwstNachher.Name = "lblPoSummeMwstNachher"
        Me.lblPoSummeMwstNachher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeMwstNachher.TabIndex = 21
        Me.lblPoSummeMwstNachher.Text = "Label68"
        Me.lblPoSummeMwstNachher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label4.Location = New System.Drawing.Point(719, 244)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Objektsumme (Brutto):"
        '
        'lblPoSummeBruttoNachher
        '
        Me.lblPoSummeBruttoNachher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeBruttoNachher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeBruttoNachher.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblPoSummeBruttoNachher.Location = New System.Drawing.Point(836, 243)
        Me.lblPoSummeBruttoNachher.Name = "lblPoSummeBruttoNachher"
        Me.lblPoSummeBruttoNachher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeBruttoNachher.TabIndex = 19
        Me.lblPoSummeBruttoNachher.Text = "Label68"
        Me.lblPoSummeBruttoNachher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label5.Location = New System.Drawing.Point(721, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Objektsumme (Netto):"
        '
        'lblPoSummeNettoNachher
        '
        Me.lblPoSummeNettoNachher.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeNettoNachher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoSummeNettoNachher.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblPoSummeNettoNachher.Location = New System.Drawing.Point(836, 215)
        Me.lblPoSummeNettoNachher.Name = "lblPoSummeNettoNachher"
        Me.lblPoSummeNettoNachher.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeNettoNachher.TabIndex = 17
        Me.lblPoSummeNettoNachher.Text = "Label68"
        Me.lblPoSummeNettoNachher.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label6.Location = New System.Drawing.Point(713, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(230, 55)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "           S U M M E N                 nach der Neukalkulation:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(711, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(230, 55)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "           S U M M E N                 vor der Neukalkulation:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grdVONachher
        '
        Me.grdVONachher.AllowUserToAddRows = False
        Me.grdVONachher.AllowUserToDeleteRows = False
        Me.grdVONachher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVONachher.Location = New System.Drawing.Point(6, 28)
        Me.grdVONachher.Name = "grdVONachher"
        Me.grdVONachher.ReadOnly = True
        Me.grdVONachher.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.grdVONachher.RowHeadersVisible = False
        Me.grdVONachher.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdVONachher.Size = New System.Drawing.Size(696, 229)
        Me.grdVONachher.TabIndex = 26
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(0, 314)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(953, 287)
        Me.Panel1.TabIndex = 27
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.lblNachNeukalHeader)
        Me.Panel2.Controls.Add(Me.lblPoSummeMwstNachher)
        Me.Panel2.Controls.Add(Me.grdVONachher)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.lblPoSummeNettoNachher)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.lblPoSummeBruttoNachher)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(945, 279)
        Me.Panel2.TabIndex = 27
        '
        'lblInfoUnterschiedlicheMonate
        '
        Me.lblInfoUnterschiedlicheMonate.AutoSize = True
        Me.lblInfoUnterschiedlicheMonate.ForeColor = System.Drawing.Color.Red
        Me.lblInfoUnterschiedlicheMonate.Location = New System.Drawing.Point(362, 613)
        Me.lblInfoUnterschiedlicheMonate.Name = "lblInfoUnterschiedlicheMonate"
        Me.lblInfoUnterschiedlicheMonate.Size = New System.Drawing.Size(549, 13)
        Me.lblInfoUnterschiedlicheMonate.TabIndex = 100001
        Me.lblInfoUnterschiedlicheMonate.Text = "Da Posten für unterschiedliche Monate geändert werden, können keine Objekt-Gesamt" &
    "-Summen angezeigt werden"
        '
        'frmPoNeukalk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 651)
        Me.Controls.Add(Me.lblInfoUnterschiedlicheMonate)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.prgPosten)
        Me.Controls.Add(Me.lblPoSummeBruttoVorher)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblVorNeukalHeader)
        Me.Controls.Add(Me.Label74)
        Me.Controls.Add(Me.Label70)
        Me.Controls.Add(Me.Label68)
        Me.Controls.Add(Me.lblPoSummeNettoVorher)
        Me.Controls.Add(Me.grdVOVorher)
        Me.Controls.Add(Me.grdBeVO)
        Me.Controls.Add(Me.lblPosten)
        Me.Controls.Add(Me.lblVerarbeitung)
        Me.Controls.Add(Me.lblPoSummeMwstVorher)
        Me.Name = "frmPoNeukalk"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neukalkulation Betragseingaben"
        Me.Controls.SetChildIndex(Me.lblPoSummeMwstVorher, 0)
        Me.Controls.SetChildIndex(Me.lblVerarbeitung, 0)
        Me.Controls.SetChildIndex(Me.lblPosten, 0)
        Me.Controls.SetChildIndex(Me.grdBeVO, 0)
        Me.Controls.SetChildIndex(Me.grdVOVorher, 0)
        Me.Controls.SetChildIndex(Me.lblPoSummeNettoVorher, 0)
        Me.Controls.SetChildIndex(Me.Label68, 0)
        Me.Controls.SetChildIndex(Me.Label70, 0)
        Me.Controls.SetChildIndex(Me.Label74, 0)
        Me.Controls.SetChildIndex(Me.lblVorNeukalHeader, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.lblPoSummeBruttoVorher, 0)
        Me.Controls.SetChildIndex(Me.prgPosten, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.lblInfoUnterschiedlicheMonate, 0)
        CType(Me.grdBeVO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVOVorher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdVONachher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents prgPosten As System.Windows.Forms.ProgressBar
    Friend WithEvents lblVerarbeitung As System.Windows.Forms.Label
    Friend WithEvents lblPosten As System.Windows.Forms.Label
    Friend WithEvents grdBeVO As System.Windows.Forms.DataGridView
    Friend WithEvents grdVOVorher As System.Windows.Forms.DataGridView
    Friend WithEvents lblVorNeukalHeader As System.Windows.Forms.Label
    Friend WithEvents lblNachNeukalHeader As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents lblPoSummeBruttoVorher As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents lblPoSummeNettoVorher As System.Windows.Forms.Label
    Friend WithEvents lblPoSummeMwstVorher As System.Windows.Forms.Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblPoSummeMwstNachher As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblPoSummeBruttoNachher As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblPoSummeNettoNachher As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents grdVONachher As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblInfoUnterschiedlicheMonate As Label
End Class
