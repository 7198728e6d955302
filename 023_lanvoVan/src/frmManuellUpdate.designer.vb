<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManuellUpdate
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManuellUpdate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstUpdates = New System.Windows.Forms.ListBox()
        Me.lstUpdatesAuswahl = New System.Windows.Forms.ListBox()
        Me.cmdUpdateAdd = New System.Windows.Forms.Button()
        Me.cmdUpdateRemove = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.DummyBoxAuswahl = New System.Windows.Forms.ListBox()
        Me.DummyBoxGesamt = New System.Windows.Forms.ListBox()
        Me.prog = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblVersNr = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(317, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Bitte wählen Sie die Updates aus, welche Sie durchführen wollen."
        '
        'lstUpdates
        '
        Me.lstUpdates.FormattingEnabled = True
        Me.lstUpdates.Location = New System.Drawing.Point(12, 36)
        Me.lstUpdates.Name = "lstUpdates"
        Me.lstUpdates.Size = New System.Drawing.Size(163, 277)
        Me.lstUpdates.TabIndex = 2
        '
        'lstUpdatesAuswahl
        '
        Me.lstUpdatesAuswahl.FormattingEnabled = True
        Me.lstUpdatesAuswahl.Location = New System.Drawing.Point(229, 36)
        Me.lstUpdatesAuswahl.Name = "lstUpdatesAuswahl"
        Me.lstUpdatesAuswahl.Size = New System.Drawing.Size(163, 277)
        Me.lstUpdatesAuswahl.TabIndex = 3
        '
        'cmdUpdateAdd
        '
        Me.cmdUpdateAdd.Location = New System.Drawing.Point(181, 88)
        Me.cmdUpdateAdd.Name = "cmdUpdateAdd"
        Me.cmdUpdateAdd.Size = New System.Drawing.Size(42, 36)
        Me.cmdUpdateAdd.TabIndex = 4
        Me.cmdUpdateAdd.Text = ">>>"
        Me.cmdUpdateAdd.UseVisualStyleBackColor = True
        '
        'cmdUpdateRemove
        '
        Me.cmdUpdateRemove.Location = New System.Drawing.Point(181, 130)
        Me.cmdUpdateRemove.Name = "cmdUpdateRemove"
        Me.cmdUpdateRemove.Size = New System.Drawing.Size(42, 36)
        Me.cmdUpdateRemove.TabIndex = 5
        Me.cmdUpdateRemove.Text = "<<<"
        Me.cmdUpdateRemove.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(299, 340)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(93, 25)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "Updates starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(200, 340)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 25)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'DummyBoxAuswahl
        '
        Me.DummyBoxAuswahl.FormattingEnabled = True
        Me.DummyBoxAuswahl.Location = New System.Drawing.Point(25, 361)
        Me.DummyBoxAuswahl.Name = "DummyBoxAuswahl"
        Me.DummyBoxAuswahl.Size = New System.Drawing.Size(79, 4)
        Me.DummyBoxAuswahl.TabIndex = 8
        Me.DummyBoxAuswahl.Visible = False
        '
        'DummyBoxGesamt
        '
        Me.DummyBoxGesamt.FormattingEnabled = True
        Me.DummyBoxGesamt.Location = New System.Drawing.Point(25, 351)
        Me.DummyBoxGesamt.Name = "DummyBoxGesamt"
        Me.DummyBoxGesamt.Size = New System.Drawing.Size(79, 4)
        Me.DummyBoxGesamt.TabIndex = 9
        Me.DummyBoxGesamt.Visible = False
        '
        'prog
        '
        Me.prog.Location = New System.Drawing.Point(12, 319)
        Me.prog.Name = "prog"
        Me.prog.Size = New System.Drawing.Size(380, 14)
        Me.prog.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 339)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 29)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Ihre derzeitige DB-VersionsNr.:"
        '
        'lblVersNr
        '
        Me.lblVersNr.AutoSize = True
        Me.lblVersNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersNr.Location = New System.Drawing.Point(110, 336)
        Me.lblVersNr.Name = "lblVersNr"
        Me.lblVersNr.Size = New System.Drawing.Size(66, 33)
        Me.lblVersNr.TabIndex = 12
        Me.lblVersNr.Text = "100"
        '
        'frmManuellUpdate
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(404, 372)
        Me.Controls.Add(Me.lblVersNr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.prog)
        Me.Controls.Add(Me.DummyBoxGesamt)
        Me.Controls.Add(Me.DummyBoxAuswahl)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdUpdateRemove)
        Me.Controls.Add(Me.cmdUpdateAdd)
        Me.Controls.Add(Me.lstUpdatesAuswahl)
        Me.Controls.Add(Me.lstUpdates)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmManuellUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manuelles Datenbankupdate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstUpdates As System.Windows.Forms.ListBox

    Friend WithEvents lstUpdatesAuswahl As System.Windows.Forms.ListBox
    Friend WithEvents cmdUpdateAdd As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateRemove As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents DummyBoxAuswahl As System.Windows.Forms.ListBox
    Friend WithEvents DummyBoxGesamt As System.Windows.Forms.ListBox
    Friend WithEvents prog As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblVersNr As System.Windows.Forms.Label

End Class
