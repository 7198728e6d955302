<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjAuslagern
    Inherits quariRa.hvwStandardForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.inpExterneDB = New InputFeld.InputField
        Me.cmdFileOpen = New System.Windows.Forms.Button
        Me.grdIntern = New System.Windows.Forms.DataGridView
        Me.colIntObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIntAnschrift = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIntPlz = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIntOrt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIntHvStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdExtern = New System.Windows.Forms.DataGridView
        Me.colExtObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExtAnschrift = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExtPlz = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExtOrt = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExtHvStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblIntern = New System.Windows.Forms.Label
        Me.lblExtern = New System.Windows.Forms.Label
        Me.cmdAuslagern = New System.Windows.Forms.Button
        Me.cmdRueckspielen = New System.Windows.Forms.Button
        Me.lblVersError = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.lblTable = New System.Windows.Forms.Label
        Me.chkMandDaten = New System.Windows.Forms.CheckBox
        CType(Me.grdIntern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdExtern, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "mdb"
        Me.OpenFileDialog.Filter = "Access Datenbanken|*.mdb"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Externe Datenbank:"
        '
        'inpExterneDB
        '
        Me.inpExterneDB.AnzDezimalzahlen = 0
        Me.inpExterneDB.BearbNummer = 0
        Me.inpExterneDB.Fehlermeldungen = False
        Me.inpExterneDB.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpExterneDB.KeinMinus = False
        Me.inpExterneDB.KeinTausendPkt = False
        Me.inpExterneDB.Location = New System.Drawing.Point(120, 21)
        Me.inpExterneDB.MaxWert = 32767.0R
        Me.inpExterneDB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpExterneDB.Name = "inpExterneDB"
        Me.inpExterneDB.NullerDatumMitBuchungsJahr = 0
        Me.inpExterneDB.oldWert = Nothing
        Me.inpExterneDB.Size = New System.Drawing.Size(423, 20)
        Me.inpExterneDB.TabIndex = 8
        Me.inpExterneDB.WertVorStellen = False
        '
        'cmdFileOpen
        '
        Me.cmdFileOpen.Location = New System.Drawing.Point(542, 21)
        Me.cmdFileOpen.Name = "cmdFileOpen"
        Me.cmdFileOpen.Size = New System.Drawing.Size(30, 20)
        Me.cmdFileOpen.TabIndex = 9
        Me.cmdFileOpen.Text = "..."
        Me.cmdFileOpen.UseVisualStyleBackColor = True
        '
        'grdIntern
        '
        Me.grdIntern.AllowUserToAddRows = False
        Me.grdIntern.AllowUserToDeleteRows = False
        Me.grdIntern.AllowUserToResizeRows = False
        Me.grdIntern.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdIntern.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colIntObjNr, Me.colIntAnschrift, Me.colIntPlz, Me.colIntOrt, Me.colIntHvStatus})
        Me.grdIntern.Location = New System.Drawing.Point(12, 81)
        Me.grdIntern.Name = "grdIntern"
        Me.grdIntern.ReadOnly = True
        Me.grdIntern.Size = New System.Drawing.Size(379, 341)
        Me.grdIntern.TabIndex = 10
        '
        'colIntObjNr
        '
        Me.colIntObjNr.Frozen = True
        Me.colIntObjNr.HeaderText = "ObjNr"
        Me.colIntObjNr.Name = "colIntObjNr"
        Me.colIntObjNr.ReadOnly = True
        Me.colIntObjNr.Width = 40
        '
        'colIntAnschrift
        '
        Me.colIntAnschrift.Frozen = True
        Me.colIntAnschrift.HeaderText = "Anschrift"
        Me.colIntAnschrift.Name = "colIntAnschrift"
        Me.colIntAnschrift.ReadOnly = True
        Me.colIntAnschrift.Width = 120
        '
        'colIntPlz
        '
        Me.colIntPlz.Frozen = True
        Me.colIntPlz.HeaderText = "PLZ"
        Me.colIntPlz.Name = "colIntPlz"
        Me.colIntPlz.ReadOnly = True
        Me.colIntPlz.Width = 40
        '
        'colIntOrt
        '
        Me.colIntOrt.Frozen = True
        Me.colIntOrt.HeaderText = "Ort"
        Me.colIntOrt.Name = "colIntOrt"
        Me.colIntOrt.ReadOnly = True
        Me.colIntOrt.Width = 60
        '
        'colIntHvStatus
        '
        Me.colIntHvStatus.Frozen = True
        Me.colIntHvStatus.HeaderText = "HvStatus"
        Me.colIntHvStatus.Name = "colIntHvStatus"
        Me.colIntHvStatus.ReadOnly = True
        Me.colIntHvStatus.Width = 70
        '
        'grdExtern
        '
        Me.grdExtern.AllowUserToAddRows = False
        Me.grdExtern.AllowUserToDeleteRows = False
        Me.grdExtern.AllowUserToResizeRows = False
        Me.grdExtern.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdExtern.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExtObjNr, Me.colExtAnschrift, Me.colExtPlz, Me.colExtOrt, Me.colExtHvStatus})
        Me.grdExtern.Location = New System.Drawing.Point(495, 80)
        Me.grdExtern.Name = "grdExtern"
        Me.grdExtern.ReadOnly = True
        Me.grdExtern.Size = New System.Drawing.Size(379, 341)
        Me.grdExtern.TabIndex = 11
        '
        'colExtObjNr
        '
        Me.colExtObjNr.Frozen = True
        Me.colExtObjNr.HeaderText = "ObjNr"
        Me.colExtObjNr.Name = "colExtObjNr"
        Me.colExtObjNr.ReadOnly = True
        Me.colExtObjNr.Width = 40
        '
        'colExtAnschrift
        '
        Me.colExtAnschrift.Frozen = True
        Me.colExtAnschrift.HeaderText = "Anschrift"
        Me.colExtAnschrift.Name = "colExtAnschrift"
        Me.colExtAnschrift.ReadOnly = True
        Me.colExtAnschrift.Width = 120
        '
        'colExtPlz
        '
        Me.colExtPlz.Frozen = True
        Me.colExtPlz.HeaderText = "PLZ"
        Me.colExtPlz.Name = "colExtPlz"
        Me.colExtPlz.ReadOnly = True
        Me.colExtPlz.Width = 40
        '
        'colExtOrt
        '
        Me.colExtOrt.Frozen = True
        Me.colExtOrt.HeaderText = "Ort"
        Me.colExtOrt.Name = "colExtOrt"
        Me.colExtOrt.ReadOnly = True
        Me.colExtOrt.Width = 60
        '
        'colExtHvStatus
        '
        Me.colExtHvStatus.Frozen = True
        Me.colExtHvStatus.HeaderText = "HvStatus"
        Me.colExtHvStatus.Name = "colExtHvStatus"
        Me.colExtHvStatus.ReadOnly = True
        Me.colExtHvStatus.Width = 70
        '
        'lblIntern
        '
        Me.lblIntern.AutoSize = True
        Me.lblIntern.Location = New System.Drawing.Point(9, 52)
        Me.lblIntern.Name = "lblIntern"
        Me.lblIntern.Size = New System.Drawing.Size(113, 13)
        Me.lblIntern.TabIndex = 12
        Me.lblIntern.Text = "Interner Datenbestand"
        '
        'lblExtern
        '
        Me.lblExtern.AutoSize = True
        Me.lblExtern.Location = New System.Drawing.Point(492, 52)
        Me.lblExtern.Name = "lblExtern"
        Me.lblExtern.Size = New System.Drawing.Size(116, 13)
        Me.lblExtern.TabIndex = 13
        Me.lblExtern.Text = "Externer Datenbestand"
        '
        'cmdAuslagern
        '
        Me.cmdAuslagern.Location = New System.Drawing.Point(397, 81)
        Me.cmdAuslagern.Name = "cmdAuslagern"
        Me.cmdAuslagern.Size = New System.Drawing.Size(92, 34)
        Me.cmdAuslagern.TabIndex = 14
        Me.cmdAuslagern.Text = "Auslagern" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ">>>>>>>"
        Me.cmdAuslagern.UseVisualStyleBackColor = True
        '
        'cmdRueckspielen
        '
        Me.cmdRueckspielen.Location = New System.Drawing.Point(397, 121)
        Me.cmdRueckspielen.Name = "cndRueckspielen"
        Me.cmdRueckspielen.Size = New System.Drawing.Size(92, 34)
        Me.cmdRueckspielen.TabIndex = 15
        Me.cmdRueckspielen.Text = "Rückspielen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<<<<<<<"
        Me.cmdRueckspielen.UseVisualStyleBackColor = True
        '
        'lblVersError
        '
        Me.lblVersError.AutoSize = True
        Me.lblVersError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersError.ForeColor = System.Drawing.Color.Red
        Me.lblVersError.Location = New System.Drawing.Point(12, 428)
        Me.lblVersError.Name = "lblVersError"
        Me.lblVersError.Size = New System.Drawing.Size(0, 13)
        Me.lblVersError.TabIndex = 16
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 480)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(862, 18)
        Me.ProgressBar1.TabIndex = 17
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 464)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(163, 13)
        Me.lblProgress.TabIndex = 18
        Me.lblProgress.Text = "Warte auf Verarbeitungsbeginn..."
        '
        'lblTable
        '
        Me.lblTable.AutoSize = True
        Me.lblTable.Location = New System.Drawing.Point(276, 464)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(0, 13)
        Me.lblTable.TabIndex = 19
        '
        'chkMandDaten
        '
        Me.chkMandDaten.AutoSize = True
        Me.chkMandDaten.Location = New System.Drawing.Point(12, 427)
        Me.chkMandDaten.Name = "chkMandDaten"
        Me.chkMandDaten.Size = New System.Drawing.Size(297, 17)
        Me.chkMandDaten.TabIndex = 100001
        Me.chkMandDaten.Text = "Mandantendaten übernehmen (gilt nur für das Auslagern!)"
        Me.chkMandDaten.UseVisualStyleBackColor = True
        '
        'frmObjAuslagern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(888, 502)
        Me.Controls.Add(Me.chkMandDaten)
        Me.Controls.Add(Me.lblTable)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblVersError)
        Me.Controls.Add(Me.cmdRueckspielen)
        Me.Controls.Add(Me.cmdAuslagern)
        Me.Controls.Add(Me.lblExtern)
        Me.Controls.Add(Me.lblIntern)
        Me.Controls.Add(Me.grdExtern)
        Me.Controls.Add(Me.grdIntern)
        Me.Controls.Add(Me.cmdFileOpen)
        Me.Controls.Add(Me.inpExterneDB)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmObjAuslagern"
        Me.Text = "frmObjAuslagern"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpExterneDB, 0)
        Me.Controls.SetChildIndex(Me.cmdFileOpen, 0)
        Me.Controls.SetChildIndex(Me.grdIntern, 0)
        Me.Controls.SetChildIndex(Me.grdExtern, 0)
        Me.Controls.SetChildIndex(Me.lblIntern, 0)
        Me.Controls.SetChildIndex(Me.lblExtern, 0)
        Me.Controls.SetChildIndex(Me.cmdAuslagern, 0)
        Me.Controls.SetChildIndex(Me.cmdRueckspielen, 0)
        Me.Controls.SetChildIndex(Me.lblVersError, 0)
        Me.Controls.SetChildIndex(Me.ProgressBar1, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.lblTable, 0)
        Me.Controls.SetChildIndex(Me.chkMandDaten, 0)
        CType(Me.grdIntern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdExtern, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpExterneDB As InputFeld.InputField
    Friend WithEvents cmdFileOpen As System.Windows.Forms.Button
    Friend WithEvents grdIntern As System.Windows.Forms.DataGridView
    Friend WithEvents grdExtern As System.Windows.Forms.DataGridView
    Friend WithEvents lblIntern As System.Windows.Forms.Label
    Friend WithEvents lblExtern As System.Windows.Forms.Label
    Friend WithEvents cmdAuslagern As System.Windows.Forms.Button
    Friend WithEvents cmdRueckspielen As System.Windows.Forms.Button
    Friend WithEvents colIntObjNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntAnschrift As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntPlz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntOrt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntHvStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtObjNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtAnschrift As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtPlz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtOrt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExtHvStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblVersError As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents chkMandDaten As System.Windows.Forms.CheckBox
End Class
