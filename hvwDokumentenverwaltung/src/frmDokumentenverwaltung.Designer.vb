<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDokumentenverwaltung
    Inherits quariRa.hvwStandardForm

    Private Sub InitializeComponent()
        Me.tvOrdner = New System.Windows.Forms.TreeView()
        Me.lstvDokumente = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colSchlüsselwörter = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'tvOrdner
        '
        Me.tvOrdner.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvOrdner.HideSelection = False
        Me.tvOrdner.Name = "tvOrdner"
        Me.tvOrdner.Size = New System.Drawing.Size(220, 400)
        '
        'lstvDokumente
        '
        Me.lstvDokumente.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colSchlüsselwörter})
        Me.lstvDokumente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstvDokumente.FullRowSelect = True
        Me.lstvDokumente.MultiSelect = False
        Me.lstvDokumente.Name = "lstvDokumente"
        Me.lstvDokumente.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Dokument (Doppelklick: öffnen)"
        Me.colName.Width = 300
        '
        'colSchlüsselwörter
        '
        Me.colSchlüsselwörter.Text = "Schlüsselwörter"
        Me.colSchlüsselwörter.Width = 250
        '
        'frmDokumentenverwaltung
        '
        Me.ClientSize = New System.Drawing.Size(800, 400)
        Me.Controls.Add(Me.lstvDokumente)
        Me.Controls.Add(Me.tvOrdner)
        Me.Name = "frmDokumentenverwaltung"
        Me.Text = "Dokumentenverwaltung"
        Me.Controls.SetChildIndex(Me.tvOrdner, 0)
        Me.Controls.SetChildIndex(Me.lstvDokumente, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvOrdner As TreeView
    Friend WithEvents lstvDokumente As ListView
    Friend WithEvents colName As ColumnHeader
    Friend WithEvents colSchlüsselwörter As ColumnHeader
End Class
