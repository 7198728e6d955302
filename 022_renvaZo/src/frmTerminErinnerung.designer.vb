<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminErinnerung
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
		Label1 = New Label()
		cmdSchließen = New Button()
		ListView = New System.Windows.Forms.ListView()
		ColumnHeader1 = CType(New ColumnHeader(), ColumnHeader)
		ColumnHeader2 = CType(New ColumnHeader(), ColumnHeader)
		ColumnHeader3 = CType(New ColumnHeader(), ColumnHeader)
		ColumnHeader4 = CType(New ColumnHeader(), ColumnHeader)
		DruckenStarten = New Button()
		Label2 = New Label()
		chkAlsErledigtMarkieren = New CheckBox()
		SuspendLayout()
		' 
		' imgToolstrip
		' 
		imgToolstrip.ColorDepth = ColorDepth.Depth8Bit
		imgToolstrip.ImageSize = New Size(16, 16)
		imgToolstrip.ImageStream = Nothing
		' 
		' Label1
		' 
		Label1.AutoSize = True
		Label1.Location = New Point(9, 9)
		Label1.Name = "Label1"
		Label1.Size = New Size(285, 13)
		Label1.TabIndex = 1
		Label1.Text = "Sie haben eine Erinnerung für folgende Termine eingestellt:"
		' 
		' cmdSchließen
		' 
		cmdSchließen.Location = New Point(590, 152)
		cmdSchließen.Name = "cmdSchließen"
		cmdSchließen.Size = New Size(73, 40)
		cmdSchließen.TabIndex = 2
		cmdSchließen.Text = "Schließen"
		cmdSchließen.UseVisualStyleBackColor = True
		' 
		' ListView
		' 
		ListView.Columns.AddRange(New ColumnHeader() {ColumnHeader1, ColumnHeader2, ColumnHeader3, ColumnHeader4})
		ListView.HeaderStyle = ColumnHeaderStyle.Nonclickable
		ListView.HideSelection = False
		ListView.Location = New Point(12, 27)
		ListView.Name = "ListView"
		ListView.Size = New Size(651, 119)
		ListView.TabIndex = 3
		ListView.UseCompatibleStateImageBehavior = False
		ListView.View = View.Details
		' 
		' ColumnHeader1
		' 
		ColumnHeader1.Text = "Betreff"
		ColumnHeader1.Width = 250
		' 
		' ColumnHeader2
		' 
		ColumnHeader2.Text = "Gruppe"
		ColumnHeader2.Width = 95
		' 
		' ColumnHeader3
		' 
		ColumnHeader3.Text = "Art"
		ColumnHeader3.Width = 95
		' 
		' ColumnHeader4
		' 
		ColumnHeader4.Text = "Beginn"
		ColumnHeader4.Width = 180
		' 
		' DruckenStarten
		' 
		DruckenStarten.Location = New Point(487, 152)
		DruckenStarten.Name = "DruckenStarten"
		DruckenStarten.Size = New Size(97, 40)
		DruckenStarten.TabIndex = 7
		DruckenStarten.Text = "Ausgewählte Termine drucken"
		DruckenStarten.UseVisualStyleBackColor = True
		' 
		' Label2
		' 
		Label2.AutoSize = True
		Label2.ForeColor = Color.SteelBlue
		Label2.Location = New Point(12, 149)
		Label2.Name = "Label2"
		Label2.Size = New Size(307, 13)
		Label2.TabIndex = 8
		Label2.Text = "(Zum mehrfachen Markieren halten Sie die Strg-Taste gedrückt)"
		' 
		' chkAlsErledigtMarkieren
		' 
		chkAlsErledigtMarkieren.AutoSize = True
		chkAlsErledigtMarkieren.Location = New Point(251, 175)
		chkAlsErledigtMarkieren.Name = "chkAlsErledigtMarkieren"
		chkAlsErledigtMarkieren.Size = New Size(230, 17)
		chkAlsErledigtMarkieren.TabIndex = 100001
		chkAlsErledigtMarkieren.Text = "Ausgewählte Termine als erledigt markieren"
		chkAlsErledigtMarkieren.UseVisualStyleBackColor = True
		' 
		' frmTerminErinnerung
		' 
		AutoScaleDimensions = New SizeF(6F, 13F)
		AutoScaleMode = AutoScaleMode.Font
		ClientSize = New Size(675, 211)
		ControlBox = False
		Controls.Add(chkAlsErledigtMarkieren)
		Controls.Add(Label2)
		Controls.Add(DruckenStarten)
		Controls.Add(ListView)
		Controls.Add(cmdSchließen)
		Controls.Add(Label1)
		Name = "frmTerminErinnerung"
		StartPosition = FormStartPosition.CenterScreen
		Text = "Termin-Erinnerung"
		Controls.SetChildIndex(Label1, 0)
		Controls.SetChildIndex(cmdSchließen, 0)
		Controls.SetChildIndex(ListView, 0)
		Controls.SetChildIndex(DruckenStarten, 0)
		Controls.SetChildIndex(Label2, 0)
		Controls.SetChildIndex(chkAlsErledigtMarkieren, 0)
		ResumeLayout(False)
		PerformLayout()
	End Sub
	Friend WithEvents Label1 As Label
	Friend WithEvents cmdSchließen As Button
	Friend WithEvents ListView As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As ColumnHeader
	Friend WithEvents ColumnHeader2 As ColumnHeader
	Friend WithEvents ColumnHeader3 As ColumnHeader
	Friend WithEvents ColumnHeader4 As ColumnHeader
	Friend WithEvents DruckenStarten As Button
	Friend WithEvents Label2 As Label
    Friend WithEvents chkAlsErledigtMarkieren As CheckBox
End Class
