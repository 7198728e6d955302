<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerminVerwaltung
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
        Me.components = New System.ComponentModel.Container()
        Dim DrawTool1 As Calendar.DrawTool = New Calendar.DrawTool()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTerminVerwaltung))
        Me.DayView = New Calendar.DayView()
        Me.contextMenuTEVerw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tscmdTerminNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdTerminBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdTerminLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdTerminDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdTermineinladungSenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlPanel = New System.Windows.Forms.Panel()
        Me.lblKalenderWoche = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MonthCalendar = New System.Windows.Forms.MonthCalendar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmbAnzeigeModus = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tsTerminVerwaltung = New System.Windows.Forms.ToolStrip()
        Me.tsNeu = New System.Windows.Forms.ToolStripButton()
        Me.tsDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsSendMeetRequest = New System.Windows.Forms.ToolStripButton()
        Me.contextMenuTEVerw.SuspendLayout()
        Me.ControlPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DayView
        '
        DrawTool1.DayView = Me.DayView
        Me.DayView.ActiveTool = DrawTool1
        Me.DayView.ContextMenuStrip = Me.contextMenuTEVerw
        Me.DayView.DaysToShow = 7
        Me.DayView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DayView.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.DayView.HalfHourHeight = 20
        Me.DayView.Location = New System.Drawing.Point(0, 25)
        Me.DayView.Name = "DayView"
        Me.DayView.SelectionEnd = New Date(CType(0, Long))
        Me.DayView.SelectionStart = New Date(CType(0, Long))
        Me.DayView.Size = New System.Drawing.Size(621, 407)
        Me.DayView.StartDate = New Date(CType(0, Long))
        Me.DayView.TabIndex = 0
        Me.DayView.Text = "DayView1"
        '
        'contextMenuTEVerw
        '
        Me.contextMenuTEVerw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscmdTerminNeu, Me.tscmdTerminBearbeiten, Me.tscmdTerminLöschen, Me.tscmdTerminDrucken, Me.tscmdTermineinladungSenden})
        Me.contextMenuTEVerw.Name = "contextMenuTEVerw"
        Me.contextMenuTEVerw.Size = New System.Drawing.Size(205, 114)
        '
        'tscmdTerminNeu
        '
        Me.tscmdTerminNeu.Name = "tscmdTerminNeu"
        Me.tscmdTerminNeu.Size = New System.Drawing.Size(204, 22)
        Me.tscmdTerminNeu.Text = "Neuer Termin"
        '
        'tscmdTerminBearbeiten
        '
        Me.tscmdTerminBearbeiten.Name = "tscmdTerminBearbeiten"
        Me.tscmdTerminBearbeiten.Size = New System.Drawing.Size(204, 22)
        Me.tscmdTerminBearbeiten.Text = "Termin Bearbeiten"
        '
        'tscmdTerminLöschen
        '
        Me.tscmdTerminLöschen.Name = "tscmdTerminLöschen"
        Me.tscmdTerminLöschen.Size = New System.Drawing.Size(204, 22)
        Me.tscmdTerminLöschen.Text = "Termin Löschen"
        '
        'tscmdTerminDrucken
        '
        Me.tscmdTerminDrucken.Name = "tscmdTerminDrucken"
        Me.tscmdTerminDrucken.Size = New System.Drawing.Size(204, 22)
        Me.tscmdTerminDrucken.Text = "Termin Drucken"
        '
        'tscmdTermineinladungSenden
        '
        Me.tscmdTermineinladungSenden.Name = "tscmdTermineinladungSenden"
        Me.tscmdTermineinladungSenden.Size = New System.Drawing.Size(204, 22)
        Me.tscmdTermineinladungSenden.Text = "Termineinladung senden"
        '
        'ControlPanel
        '
        Me.ControlPanel.Controls.Add(Me.lblKalenderWoche)
        Me.ControlPanel.Controls.Add(Me.Label1)
        Me.ControlPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ControlPanel.Location = New System.Drawing.Point(0, 0)
        Me.ControlPanel.Name = "ControlPanel"
        Me.ControlPanel.Size = New System.Drawing.Size(822, 50)
        Me.ControlPanel.TabIndex = 1
        '
        'lblKalenderWoche
        '
        Me.lblKalenderWoche.AutoSize = True
        Me.lblKalenderWoche.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKalenderWoche.Location = New System.Drawing.Point(232, 9)
        Me.lblKalenderWoche.Name = "lblKalenderWoche"
        Me.lblKalenderWoche.Size = New System.Drawing.Size(30, 31)
        Me.lblKalenderWoche.TabIndex = 2
        Me.lblKalenderWoche.Text = "#"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(214, 31)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Kalenderwoche"
        '
        'MonthCalendar
        '
        Me.MonthCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MonthCalendar.Location = New System.Drawing.Point(0, 0)
        Me.MonthCalendar.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.MonthCalendar.MinDate = New Date(1970, 1, 1, 0, 0, 0, 0)
        Me.MonthCalendar.Name = "MonthCalendar"
        Me.MonthCalendar.ShowWeekNumbers = True
        Me.MonthCalendar.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DayView)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.tsTerminVerwaltung)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(822, 432)
        Me.Panel1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.MonthCalendar)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(621, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(201, 407)
        Me.Panel2.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmbAnzeigeModus)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 276)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(201, 131)
        Me.Panel3.TabIndex = 3
        '
        'cmbAnzeigeModus
        '
        Me.cmbAnzeigeModus.FormattingEnabled = True
        Me.cmbAnzeigeModus.Items.AddRange(New Object() {"Alle Termine", "Nur eigene Termine"})
        Me.cmbAnzeigeModus.Location = New System.Drawing.Point(90, 3)
        Me.cmbAnzeigeModus.Name = "cmbAnzeigeModus"
        Me.cmbAnzeigeModus.Size = New System.Drawing.Size(99, 21)
        Me.cmbAnzeigeModus.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(79, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Anzeigemodus:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(48, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Urlaub"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Legende:"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.LemonChiffon
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(9, 108)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.OrangeRed
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(9, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(48, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Telefonanruf"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(48, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "privat"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.PaleGreen
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(9, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Navy
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(9, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(48, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Jahrestag"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.DimGray
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(9, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(48, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "geschäftlich"
        '
        'tsTerminVerwaltung
        '
        Me.tsTerminVerwaltung.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTerminVerwaltung.Location = New System.Drawing.Point(0, 0)
        Me.tsTerminVerwaltung.Name = "tsTerminVerwaltung"
        Me.tsTerminVerwaltung.Size = New System.Drawing.Size(822, 25)
        Me.tsTerminVerwaltung.TabIndex = 3
        Me.tsTerminVerwaltung.Text = "ToolStrip1"
        '
        'tsNeu
        '
        Me.tsNeu.Image = CType(resources.GetObject("tsNeu.Image"), System.Drawing.Image)
        Me.tsNeu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsNeu.Name = "tsNeu"
        Me.tsNeu.Size = New System.Drawing.Size(46, 22)
        Me.tsNeu.Text = "Neu"
        '
        'tsDelete
        '
        Me.tsDelete.Image = CType(resources.GetObject("tsDelete.Image"), System.Drawing.Image)
        Me.tsDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDelete.Name = "tsDelete"
        Me.tsDelete.Size = New System.Drawing.Size(66, 22)
        Me.tsDelete.Text = "Löschen"
        '
        'tsEdit
        '
        Me.tsEdit.Image = CType(resources.GetObject("tsEdit.Image"), System.Drawing.Image)
        Me.tsEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsEdit.Name = "tsEdit"
        Me.tsEdit.Size = New System.Drawing.Size(79, 22)
        Me.tsEdit.Text = "Bearbeiten"
        '
        'tsPrint
        '
        Me.tsPrint.Image = CType(resources.GetObject("tsPrint.Image"), System.Drawing.Image)
        Me.tsPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPrint.Name = "tsPrint"
        Me.tsPrint.Size = New System.Drawing.Size(66, 22)
        Me.tsPrint.Text = "Drucken"
        '
        'tsSendMeetRequest
        '
        Me.tsSendMeetRequest.Image = CType(resources.GetObject("tsSendMeetRequest.Image"), System.Drawing.Image)
        Me.tsSendMeetRequest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSendMeetRequest.Name = "tsSendMeetRequest"
        Me.tsSendMeetRequest.Size = New System.Drawing.Size(79, 22)
        Me.tsSendMeetRequest.Text = "Einladung senden"
        '
        'frmTerminVerwaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 482)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ControlPanel)
        Me.Name = "frmTerminVerwaltung"
        Me.Text = "HVWin.NET Terminverwaltung"
        Me.contextMenuTEVerw.ResumeLayout(False)
        Me.ControlPanel.ResumeLayout(False)
        Me.ControlPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DayView As Calendar.DayView

    Friend WithEvents ControlPanel As System.Windows.Forms.Panel
    Friend WithEvents lblKalenderWoche As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MonthCalendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsNeu As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSendMeetRequest As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbAnzeigeModus As System.Windows.Forms.ComboBox
    Friend WithEvents contextMenuTEVerw As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tscmdTerminNeu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscmdTerminLöschen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscmdTerminBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tscmdTerminDrucken As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsTerminVerwaltung As System.Windows.Forms.ToolStrip
    Friend WithEvents tscmdTermineinladungSenden As System.Windows.Forms.ToolStripMenuItem
End Class
