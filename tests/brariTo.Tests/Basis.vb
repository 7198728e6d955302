Imports System.Globalization
Imports System.Threading
Imports hvwDBCon

' A data folder as the program's start leaves it (schema, then lanvoVan's updates) with object 12, units 3 and 4
' (each with tenant 1, address 7), item 1 with 500 a month for unit 3 and arrears of 1200 for tenant 12/3/1; the
' object's month status is 03.2024. Dialogs: message boxes are answered Yes/OK, the print dialog with "Drucken",
' other dialogs by the test's entry in dialoge (by class name).
Public MustInherit Class Basis
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own data folder, and every database path in Info is built from
    ''' it.
    ''' </summary>
    Protected ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' HvDbPfadTemp ends with a backslash, unlike the database paths. The mandant number, user
    ''' number and booking year fix which mandant database and year the forms work on.
    ''' </summary>
    Protected ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                             .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    ''' <summary>
    ''' Sql, Werte and Vorbelegen all run their queries through this single connection to the
    ''' mandant database.
    ''' </summary>
    Protected ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Holds the strings of each message box that Dialog answers. It is cleared at the end of the
    ''' constructor, so only messages raised during the test remain.
    ''' </summary>
    Protected ReadOnly meldungen As New List(Of String)
    ''' <summary>
    ''' These entries are one-shot: Dialog removes an entry before running it, so a second dialog of
    ''' the same class gets the default handling unless the test adds another entry.
    ''' </summary>
    Protected ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))
    ''' <summary>
    ''' The host form is shown with tabForms inside it, so the forms opened into the tab control are
    ''' visible and can take focus and raise Leave events.
    ''' </summary>
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl

    Public Sub New()
        ' With the de-AT culture, values format as the tests expect, for example "500,00" and
        ' "01.03.2024 00:00:00".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.Zugriffsrecht.BeBnStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
        Info.ListLabel.Core.LlPreviewSetTempPath(IO.Path.Combine(ordner, "Druck"))
        ' The handler is attached before the update form runs, so any dialog that the update opens
        ' is also answered.
        AddHandler Application.Idle, AddressOf Dialog
        Using frm As New lanvoVan.frmUpdate(Info)
            frm.init(Info)
            frm.checkUpdate()
            frm.Show()
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        ' These inserts leave many columns null; Vorbelegen fills them afterwards.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (7, 'Huber', 'Anna', 'Ring 12/3', 1010, 'Wien', 1)",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjMiIBAN) VALUES (12, 'Ring 12', '1010', 'Wien', '2024-03-01 00:00:00', '2000-01-01 00:00:00', '2099-12-31 00:00:00', 'AT611904300234573201')",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse, BeAktuellBnNr) VALUES (12, 3, 'Ring 12', 1), (12, 4, 'Ring 12', 1)",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent) VALUES (12, 3, 1, 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00', 10), (12, 4, 1, 7, '2021-01-01 00:00:00', '1899-12-30 00:00:00', 10)",
            "INSERT INTO AllgPostenDaten (PoNr, PoBezeichnung, PoMwstProz, PoArtKennz, PoIndexKennz, PoVarKz) VALUES (1, 'Hauptmietzins', 10, 1, 0, 0)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoPlazierungNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoSchlPos) VALUES (12, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 0)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 3, 0, 1, 500, 10, '2023-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH) VALUES (12, 3, 1, '2024-01-05 00:00:00', 1, 1, 1200, 'S')")
        Vorbelegen("BestandseinheitsDaten", "BestandnehmerDaten")
        meldungen.Clear()
        host.Controls.Add(tabForms)
        host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Application.Idle is shared, so a handler left attached would keep answering dialogs for
        ' later tests with this instance's dictionary.
        RemoveHandler Application.Idle, AddressOf Dialog
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Dialog(sender As Object, e As EventArgs)
        ' The forms are copied with ToArray first, because the actions close forms and so change
        ' OpenForms during the loop.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal And x.Visible).ToArray
            If dialoge.ContainsKey(f.GetType.Name) Then
                Dim aktion = dialoge(f.GetType.Name)
                dialoge.Remove(f.GetType.Name)
                aktion(f)
            ElseIf f.GetType.Name = "MessageBoxForm" Then
                ' The private string fields of the box are read through reflection and joined with
                ' spaces, so tests can search the box's text.
                meldungen.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                ' First throws if the box has no button labelled "Yes" or "OK".
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Yes" Or b.Text = "OK").PerformClick()
            ElseIf TypeOf f Is quariRa.hvwPrintDialog Then
                CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
            ElseIf TypeOf f Is lanvoVan.frmAnredenZuordnung Then
                CType(f.Controls.Find("btnSave", True)(0), Button).PerformClick()
            ElseIf f.GetType.Namespace.StartsWith("lanvoVan") Then
                ' Setting DialogResult on a modal form closes it.
                f.DialogResult = DialogResult.Yes
            End If
        Next
    End Sub

    ' Fills empty fields as the program does for new rows (number 0, text empty, date 30.12.1899).
    Private Sub Vorbelegen(ParamArray tabellen() As String)
        For Each tabelle In tabellen
            ' The returned table is filled in place and then written back by mand.update, which
            ' runs once for each table.
            Dim daten = mand.abfrageAusführen("SELECT * FROM " & tabelle)
            For Each zeile As DataRow In daten.Rows
                For Each spalte As DataColumn In daten.Columns
                    If zeile.IsNull(spalte) Then zeile(spalte) = If(spalte.DataType Is GetType(Date), CObj(#12/30/1899#), If(spalte.DataType Is GetType(String), CObj(""), CObj(0)))
                Next
            Next
            mand.update()
        Next
    End Sub

    Protected Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ' The rows of the query, each as its values joined by ",", joined by " / ".
    Protected Function Werte(abfrage As String) As String
        ' For example, rows (12,3) and (12,4) give "12,3 / 12,4". A query that returns no rows
        ' gives "", which some tests check for.
        Return String.Join(" / ", mand.abfrageAusführen(abfrage).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    Protected Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T, caption As String) As T
        Dim f As New quariRa.quariRa
        f.FormÖffnen(Info, tabForms, frm, caption)
        ' DoEvents lets the form's load and show handlers run before the test reads its controls.
        Application.DoEvents()
        Return frm
    End Function

    Protected Shared Function Feld(frm As Form, name As String) As Control
        ' The search covers nested controls. Indexing with (0) throws if no control has the given
        ' name.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' In the next address choice the existing address nr is taken.
    Protected Sub AdresseWählen(nr As Integer)
        dialoge("frmAuswahlNeu") = Sub(d)
                                       Dim grd = CType(Feld(d, "grdObjekte"), DataGridView)
                                       ' First throws if the address list has no row with this
                                       ' number.
                                       grd.CurrentCell = grd.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Nummer").Value) = nr).Cells(0)
                                       CType(Feld(d, "cmdOK"), Button).PerformClick()
                                   End Sub
    End Sub

    Protected Shared Function Menü(frm As Form, name As String) As ToolStripItem
        ' ToolStripItems are not controls, so Controls.Find cannot reach them. They are read
        ' instead through the form's non-public property of the same name.
        Return CType(frm.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ToolStripItem)
    End Function

    ' Types the text into the field and leaves it for the next one, as a user does.
    Protected Shared Sub Eingeben(frm As Form, name As String, text As String, weiter As String)
        Feld(frm, name).Focus()
        Feld(frm, name).Text = text
        ' Moving the focus away raises the field's Leave and validation handlers, which is where
        ' the forms store the value. DoEvents then processes the messages this queues.
        Feld(frm, weiter).Focus()
        Application.DoEvents()
    End Sub

    ' The data rows of the print's text file (after the header line that starts with kopf).
    Protected Function DruckText(datei As String, kopf As String) As String
        Dim text = IO.File.ReadAllText(IO.Path.Combine(ordner, "Druck", datei))
        ' The returned text starts at kopf itself, so kopf must occur in the file; otherwise
        ' IndexOf gives -1 and Substring throws.
        Return text.Substring(text.IndexOf(kopf))
    End Function
End Class
