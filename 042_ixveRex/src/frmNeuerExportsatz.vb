' Die Buchungstabellen eines Exportsatzes, in der Reihenfolge von cmbBuchungsTabelle.
Public Enum BuchungsTabellen
    ''' <summary>
    ''' The values equal the item positions added to cmbBuchungsTabelle, so the combo's
    ''' SelectedIndex and a BuchungsTabellen value can be compared and assigned to each other
    ''' directly.
    ''' </summary>
    Bestandnehmerbuchungen = 0
    Sachbuchungen = 1
End Enum

''' <summary>
''' Neuer Exportsatz: Bezeichnung, Buchungstabelle und auf Wunsch ein vorhandener Satz derselben Buchungstabelle, dessen
''' Felder übernommen werden (sein Platz unter den Exportsätzen). Abbrechen lässt SelectedBuTabelleIndex auf -1.
''' </summary>
Public Class frmNeuerExportsatz
    Inherits Form

    Public SelectedBuTabelleIndex As Integer = -1
    Public SelectedÜbernahmeVonIndex As Integer = -1
    Public NeueExportsatzBezeichnung As String = ""

    ''' <summary>
    ''' Maps each existing set's name to its booking table; it fills the source list and rejects
    ''' names already in use.
    ''' </summary>
    Private ReadOnly exportSätze As Dictionary(Of String, BuchungsTabellen)
    Private ReadOnly inpBezeichnung As New TextBox With {.Name = "inpBezeichnung", .Width = 200}
    Private WithEvents cmbBuchungsTabelle As New ComboBox With {.Name = "cmbBuchungsTabelle", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private ReadOnly cmbÜbernahmeVon As New ComboBox With {.Name = "cmbÜbernahmeVon", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Private WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK"}

    Public Sub New(exportSätze As Dictionary(Of String, BuchungsTabellen))
        ' Stored before the items are added below, because selecting an item raises the handler
        ' that reads this dictionary.
        Me.exportSätze = exportSätze
        Text = "Neuer Exportsatz"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim cmdAbbrechen As New Button With {.Name = "cmdAbbrechen", .Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
        Dim felder As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True}
        felder.Controls.AddRange({New Label With {.Text = "Bezeichnung:", .AutoSize = True}, inpBezeichnung,
                                  New Label With {.Text = "Buchungstabelle:", .AutoSize = True}, cmbBuchungsTabelle,
                                  New Label With {.Text = "Felder übernehmen von:", .AutoSize = True}, cmbÜbernahmeVon, cmdOK, cmdAbbrechen})
        Controls.Add(felder)
        CancelButton = cmdAbbrechen
        cmbBuchungsTabelle.Items.AddRange({"Bestandnehmerbuchungen", "Sachbuchungen"})
        ' Setting the index fires cmbBuchungsTabelle_SelectedIndexChanged, so the source list is
        ' filled before the dialog shows.
        cmbBuchungsTabelle.SelectedIndex = BuchungsTabellen.Sachbuchungen
    End Sub

    ' Only sets of the same booking table can give their fields.
    Private Sub cmbBuchungsTabelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBuchungsTabelle.SelectedIndexChanged
        cmbÜbernahmeVon.Items.Clear()
        cmbÜbernahmeVon.Items.Add("(keine)")
        ' Keeps only sets whose table value equals the chosen index; for example, index 1 lists
        ' the Sachbuchungen sets after "(keine)".
        cmbÜbernahmeVon.Items.AddRange(exportSätze.Where(Function(s) s.Value = cmbBuchungsTabelle.SelectedIndex).Select(Function(s) s.Key).ToArray())
        cmbÜbernahmeVon.SelectedIndex = 0
    End Sub

    ' A set needs a name that no other set has.
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' The name is checked after Trim, so "  A " clashes with an existing "A"; the lookup uses
        ' the dictionary's own comparer.
        If Trim(inpBezeichnung.Text) = "" OrElse exportSätze.ContainsKey(Trim(inpBezeichnung.Text)) Then
            MsgBox("Bitte eine neue Bezeichnung für den Exportsatz angeben.", MsgBoxStyle.Exclamation, "Neuer Exportsatz")
            Exit Sub
        End If
        NeueExportsatzBezeichnung = Trim(inpBezeichnung.Text)
        SelectedBuTabelleIndex = cmbBuchungsTabelle.SelectedIndex
        ' The position counts among all keys of the dictionary, not among the filtered combo
        ' items; "(keine)" finds no key unless a set carries that name, leaving -1.
        SelectedÜbernahmeVonIndex = exportSätze.Keys.ToList().IndexOf(cmbÜbernahmeVon.Text)
        ' Setting DialogResult closes the modal dialog; the early Exit Sub above keeps it open.
        DialogResult = DialogResult.OK
    End Sub
End Class
