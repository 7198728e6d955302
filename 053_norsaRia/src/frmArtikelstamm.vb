Imports hvwDBCon

''' <summary>
''' Artikelstamm (ArDaten): je Artikel Code, Kurztext und Zusatztexte für Faktura und Lieferschein, Einheit, Verkaufs- und
''' Einstandspreis, Rabattfähigkeit, der Nachfolgeartikel und die Erlös- und Wareneinsatzkonten, aus denen Sollstellung und
''' Fakturendruck Gegenkonto und Ust-Satz nehmen.
''' </summary>
Public Class frmArtikelstamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' The one connection for this form: it fills ArData on load and sends the grid's changes
    ''' through update() on save and delete, and DatenbankenSchließen closes it.
    ''' </summary>
    Private ReadOnly ArCon As New hvwDBConNET
    Private ArData As DataTable
    ''' <summary>
    ''' Adding rows in the grid is switched off, so new articles come only from tscmdNeu_Click,
    ''' which fills every column with a default.
    ''' </summary>
    Friend WithEvents grdArtikel As New DataGridView With {.Name = "grdArtikel", .Dock = DockStyle.Fill, .AllowUserToAddRows = False}

    ''' <summary>
    ''' Keyed by ArDaten column name; a column not listed here keeps its column name as its header.
    ''' </summary>
    Private Shared ReadOnly Überschriften As New Dictionary(Of String, String) From {
        {"ArKey", "Artikelcode"}, {"ArKurztext", "Kurztext"}, {"ArText1", "Text 1"}, {"ArText2", "Text 2"}, {"ArText3", "Text 3"},
        {"ArEinhCode", "Einheit (1=Stk, 2=Mon)"}, {"ArArtikelPreis", "Preis"}, {"ArArtikelEinstPreis", "Einstandspreis"},
        {"ArRabatt", "rabattfähig (1=Ja)"}, {"ArNeuArKey", "neuer Artikelcode"}, {"ArKontoNr", "Erlöskonto"}, {"ArKontoNrKred", "Wareneinsatzkonto"}}

    Public Sub New()
        Controls.Add(grdArtikel)
        ' Docked controls are laid out from back to front, so bringing the grid to the front lets
        ' Fill take only the space other docked controls leave.
        grdArtikel.BringToFront()
        ClientSize = New Size(900, 500)
        Text = "Artikelstamm"
    End Sub

    Private Sub frmArtikelstamm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "norsaRia"
        Try
            ' Neu, Löschen, Speichern und Hilfe bleiben in der Werkzeugleiste.
            SetToolstrip("3,4,5,6,7,8,9,10,11,12,14,15,16,17,18,19,", "3,4,5,6,7,8,9,10,11,12,14,15,16,17,18,19,")
            ArCon.pfad = Info.HvDbPfadMand
            ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten ORDER BY ArKey")
            grdArtikel.DataSource = ArData
            ' This loop must run after DataSource is set, because the grid creates its columns
            ' from ArData only when it is bound.
            For Each spalte As DataGridViewColumn In grdArtikel.Columns
                If Überschriften.ContainsKey(spalte.DataPropertyName) Then spalte.HeaderText = Überschriften(spalte.DataPropertyName)
            Next
            If Info.Zugriffsrecht.Rechnungswesen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmArtikelstamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Ein neuer Artikel ohne Preis und Konten, in der Tabelle auszufüllen.</summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Dim neu As DataRow = ArData.NewRow
        For Each spalte As DataColumn In ArData.Columns
            ' No field of the new row stays DBNull: text columns get "" and every other column
            ' gets 0; CObj gives both branches of If the type Object.
            neu(spalte) = If(spalte.DataType Is GetType(String), CObj(""), 0)
        Next
        ' Jeder noch nicht umbenannte neue Artikel bekommt einen eigenen Code (NEU1, NEU2, ...).
        Dim nr As Integer = 1
        ' Select sees unsaved rows as well, so if NEU1 and NEU2 already exist the loop stops at 3
        ' and the new code is NEU3.
        While ArData.Select("ArKey = 'NEU" & nr & "'").Length > 0
            nr += 1
        End While
        neu("ArKey") = "NEU" & nr
        ArData.Rows.Add(neu)
        ' The added row is at the end of the unsorted table, so the last grid row is the new
        ' article.
        grdArtikel.CurrentCell = grdArtikel.Rows(grdArtikel.Rows.Count - 1).Cells(0)
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        If grdArtikel.CurrentRow Is Nothing Then Exit Sub
        ' Delete only marks the row, and the save that follows at once sends the deletion, so
        ' deleting needs no separate Save.
        CType(grdArtikel.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
        tscmdSpeichern_Click(sender, e)
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Try
            grdArtikel.EndEdit()
            ' The grid's open cell and then the current row are committed first, because update
            ' only sees changes already in ArData.
            BindingContext(ArData).EndCurrentEdit()
            ArCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmArtikelstamm, in Speichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        ArCon.schließen()
    End Sub
End Class
