''' <summary>
''' Gemeinsame Maske der Prüfprogramme: Beschreibung, Eingaben der Unterklasse, "Prüfen", die gefundenen
''' Datensätze in der Liste und deren Anzahl.
''' </summary>
Public MustInherit Class frmPrüfliste
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' The description of the subclass is shown here in red when the form loads.
    ''' </summary>
    Protected ReadOnly lblInfotext As New Label With {.Location = New Point(12, 60), .AutoSize = True, .ForeColor = Color.FromArgb(192, 0, 0)}
    Protected WithEvents cmdStart As New Button With {.Name = "cmdStart", .Text = "Prüfen", .Location = New Point(12, 130), .Size = New Size(103, 25)}
    Protected ReadOnly lblProgress As New Label With {.Name = "lblProgress", .Location = New Point(125, 136), .AutoSize = True, .Text = "Warte auf Verarbeitungsstart..."}
    ''' <summary>
    ''' The grid is read-only and anchored on all sides, so it grows with the window and shows only
    ''' what Prüfen returned.
    ''' </summary>
    Protected ReadOnly grdErgebnis As New DataGridView With {.Name = "grdErgebnis", .Location = New Point(12, 165), .Size = New Size(760, 380),
        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}

    ''' <summary>
    ''' This text is read once in Load and shown in lblInfotext.
    ''' </summary>
    Protected MustOverride ReadOnly Property Beschreibung As String

    ''' <summary>
    ''' Die gefundenen Datensätze; Nothing, wenn nicht geprüft werden konnte.
    ''' </summary>
    Protected MustOverride Function Prüfen() As DataTable

    Public Sub New()
        ClientSize = New Size(784, 561)
        Controls.AddRange({lblInfotext, cmdStart, lblProgress, grdErgebnis})
    End Sub

    Private Sub frmPrüfliste_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The DLL name is set for error reports before any check runs.
        err.DllName = "hvwHilfsprogramme"
        ToolBar.Visible = False
        MenuBar.Visible = False
        lblInfotext.Text = Beschreibung
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            lblProgress.Text = "Prüfe ..."
            ' DoEvents paints "Prüfe ..." before Prüfen runs on the UI thread.
            Application.DoEvents()
            Dim ergebnis = Prüfen()
            ' A result of Nothing clears the grid and leaves "Prüfe ..." in the progress label,
            ' because only a table updates the count.
            grdErgebnis.DataSource = ergebnis
            If ergebnis IsNot Nothing Then lblProgress.Text = If(ergebnis.Rows.Count = 0, "Keine Fehler gefunden.", ergebnis.Rows.Count & " Datensätze gefunden.")
        Catch ex As Exception
            ' Exceptions from any Prüfen override end up here and are reported through err.
            err.ProgrammName = Name & ", in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
