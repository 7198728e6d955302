Imports System.IO

''' <summary>
''' Dokumentenverwaltung: die Ordner der Dokumente des Mandanten (Objekt\Be\Bn bzw. Objekt\HE\He, wie Dokumenten-Import
''' und Druckdialog sie anlegen) mit ihren Dateien und deren Schlüsselwörtern aus hvwdok.mdb; Doppelklick öffnet ein
''' Dokument. Aus einem Stamm aufgerufen zeigt sie den Ordner von Info.ObjektNummer/BeNummer/BnNummer (HeNummer), aus
''' dem Adressstamm die Dokumente der Info.AdressNummer.
''' </summary>
Public Class frmDokumentenverwaltung
    Inherits quariRa.hvwStandardForm

    ' Je Datei (Dateipfad und DateiName) eine Zeile je Schlüsselwort.
    Private dokInfo As DataTable
    ''' <summary>
    ''' Maps each folder's normalized path (see Schlüssel) to its tree node. OrdnerKnoten fills it
    ''' while building the tree, and Load uses it to select the start folder by path.
    ''' </summary>
    Private ReadOnly knoten As New Dictionary(Of String, TreeNode)

    Private Sub frmDokumentenverwaltung_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwDokumentenverwaltung"
            Me.ToolBar.Visible = False
            Using dokCon As New hvwDBCon.hvwDBConNET
                dokCon.pfad = Info.HvDbPfadDoc
                ' One query loads every file with its keywords. The LEFT JOINs keep files without
                ' keywords as a single row whose Keyword is DBNull, which DokumenteAnzeigen
                ' filters out.
                dokInfo = dokCon.abfrageAusführen("SELECT DateiInfo.Dateipfad, DateiInfo.DateiName, DateiInfo.DateiAdrNr, Keyword.Keyword " &
                                                  "FROM (DateiInfo LEFT JOIN KeywordZwischentabelle ON DateiInfo.Dateinummer = KeywordZwischentabelle.Dateinummer) " &
                                                  "LEFT JOIN Keyword ON KeywordZwischentabelle.KeywordID = Keyword.KeywordID")
            End Using

            Dim wurzel As String = funktionen.getDokPath() & Info.MandantNummer & "\"
            Dim start As String = wurzel
            If Info.ObjektNummer > 0 Then
                ' When the He number is above 0, it replaces the Be number and the last argument
                ' is True. Otherwise the Be number is passed.
                start = funktionen.GetPdfPfadAusDokuVerwaltung(Info, Info.ObjektNummer, If(Info.HeNummer > 0, Info.HeNummer, Info.BeNummer), Info.BnNummer, Info.HeNummer > 0)
            End If
            ' Creates the start folder, with any missing parents, before the tree is read from
            ' disk, so its node exists when the selection below looks it up.
            Directory.CreateDirectory(start)
            tvOrdner.Nodes.Add(OrdnerKnoten(wurzel, "Mandant " & Info.MandantNummer))

            If Info.AdressNummer > 0 Then
                ' In address mode the list shows files matched by DateiAdrNr in any folder, and no
                ' folder is selected. An empty DateiAdrNr gives Val("") = 0, which never equals a
                ' positive address number.
                DokumenteAnzeigen(From r In dokInfo.Rows.Cast(Of DataRow)()
                                  Where Val(r("DateiAdrNr").ToString) = Info.AdressNummer
                                  Select datei = r("Dateipfad").ToString & r("DateiName").ToString)
            Else
                ' Setting SelectedNode raises AfterSelect, which fills the document list with that
                ' folder's files.
                tvOrdner.SelectedNode = knoten(Schlüssel(start))
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDokumentenverwaltung, in frmDokumentenverwaltung_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function OrdnerKnoten(ByVal ordner As String, ByVal text As String) As TreeNode
        Dim knoten As New TreeNode(text) With {.Tag = ordner}
        Me.knoten(Schlüssel(ordner)) = knoten
        ' Recurses into each subfolder, sorted by name. Child paths end in "\" so that a folder
        ' and a file name can simply be joined.
        For Each unter In Directory.GetDirectories(ordner).Select(Function(d) DateiName(d)).OrderBy(Function(d) d)
            knoten.Nodes.Add(OrdnerKnoten(ordner & unter & "\", unter))
        Next
        Return knoten
    End Function

    Private Sub tvOrdner_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvOrdner.AfterSelect
        Dim ordner As String = e.Node.Tag
        ' The Tag holds the folder with a trailing "\", so ordner & name rebuilds the full path in
        ' the same form as Dateipfad & DateiName.
        DokumenteAnzeigen(Directory.GetFiles(ordner).Select(Function(d) ordner & DateiName(d)))
    End Sub

    ' Dateien, die es nicht mehr gibt, fehlen in der Liste.
    Private Sub DokumenteAnzeigen(ByVal dateien As IEnumerable(Of String))
        lstvDokumente.Items.Clear()
        ' dokInfo has one row per keyword, so the address query can return the same path several
        ' times. Distinct lists a file with three keywords once.
        For Each datei In dateien.Distinct().Where(Function(d) File.Exists(d)).OrderBy(Function(d) DateiName(d))
            ' Paths are compared after normalization, so a stored "C:/Dok/a.pdf" matches
            ' "c:\dok\a.pdf" found on disk.
            Dim wörter = From r In dokInfo.Rows.Cast(Of DataRow)()
                         Where Schlüssel(r("Dateipfad").ToString & r("DateiName").ToString) = Schlüssel(datei) AndAlso Not IsDBNull(r("Keyword"))
                         Select wort = r("Keyword").ToString
            Dim eintrag As ListViewItem = lstvDokumente.Items.Add(DateiName(datei))
            eintrag.SubItems.Add(String.Join(", ", wörter))
            ' The full path in Tag is what a double-click opens.
            eintrag.Tag = datei
        Next
    End Sub

    Private Sub lstvDokumente_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstvDokumente.DoubleClick
        If lstvDokumente.SelectedItems.Count = 0 Then Exit Sub
        Try
            ' Any failure to open the file goes to the shared error handler with this method's
            ' name.
            Process.Start(lstvDokumente.SelectedItems(0).Tag.ToString)
        Catch ex As Exception
            err.ProgrammName = "frmDokumentenverwaltung, in lstvDokumente_DoubleClick"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' Pfade der Datenbank und des Dateisystems verglichen wie unter Windows: ohne Groß-/Kleinschreibung, / wie \.
    Private Shared Function Schlüssel(ByVal pfad As String) As String
        Return pfad.Replace("/"c, "\"c).ToLowerInvariant()
    End Function

    Private Shared Function DateiName(ByVal pfad As String) As String
        ' Returns the text after the last "\" or "/". A path without a separator gives index -1,
        ' so the whole string is returned.
        Return pfad.Substring(pfad.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

End Class
