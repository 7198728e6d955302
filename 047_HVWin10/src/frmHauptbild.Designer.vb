Partial Class frmHauptbild
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form-Designer generierter Code"

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnsichtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÜberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HvwHauptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TerminverwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SLohnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstStamm As System.Windows.Forms.TreeView
    Friend WithEvents workPanel As System.Windows.Forms.Panel
    Friend WithEvents lblDataService2 As System.Windows.Forms.Label
    Friend WithEvents lblDataService As System.Windows.Forms.Label
    Friend WithEvents lblDataService3 As System.Windows.Forms.Label
    Friend WithEvents strpVersion As System.Windows.Forms.StatusStrip
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMandant As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUser As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents lblMonatsstatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblBuchungsJahr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSpring As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgrammBeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AktuelleDatenbankToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DATASERVICEHausverwaltungssystemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblLiz As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblUsrNr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BenutzerauflistungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgEinstAnzeigToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabForms As System.Windows.Forms.TabControl
    Friend WithEvents UpdateHerunterladenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents webBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents lblUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtZeit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdministrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventlogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenbankUpdatesEinspielenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormTitleBar As Panel
    Friend WithEvents lblFormName As Label
    Friend WithEvents FormSchließen As Button
    Friend WithEvents background As System.Windows.Forms.Panel
    Friend WithEvents Notify As NotifyIcon
    Friend WithEvents EinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents imgStamm As ImageList
    Friend WithEvents lstDrucke As TreeView
    Friend WithEvents lstObjBu As TreeView
    Friend WithEvents lstBnBu As TreeView
    Friend WithEvents lstHeBu As TreeView
    Friend WithEvents lstKrBu As TreeView
    Friend WithEvents lstDeBu As TreeView
    Friend WithEvents lstÜberweisungen As TreeView
    Friend WithEvents lstHilfsprogramme As TreeView
    Friend WithEvents navBarMain As MT.WindowsUI.NavigationPane.NavigateBar
    Friend WithEvents navStammdaten As MT.WindowsUI.NavigationPane.NavigateBarButton
#End Region

End Class
