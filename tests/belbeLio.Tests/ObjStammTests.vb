Imports System.Globalization
Imports System.Threading
Imports belbeLio
Imports hvwDBCon
Imports Xunit

' The object master as the main window opens it: New frmObjStamm, FormÖffnen into a tab (init(Info) runs there).
Partial Public Class ObjStammTests
    Implements IDisposable
    ''' <summary>
    ''' Field initializers run in this order before the constructor body, so Info and mand already
    ''' see the folder. Each test instance gets its own copy of the updated data folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Month status 1 March 2024 and booking year 2024 set the dates the tests expect. The
    ''' NotifyIcon is disposed in Dispose.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024,
        .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' Connection to the client database hv01, which Sql, Zeile and Werte use.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Shared host form; each Öffnen adds another TabControl to it.
    ''' </summary>
    Private ReadOnly host As New Form
    ''' <summary>
    ''' Text of every message box that Meldung closes, as caption, colon and the box's string
    ''' fields.
    ''' </summary>
    Private ReadOnly meldungen As New List(Of String)
    ''' <summary>
    ''' One-shot actions for modal dialogs, keyed by the form's type name.
    ''' </summary>
    Private ReadOnly dialoge As New Dictionary(Of String, Action(Of Form))

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Application.Idle also fires while a modal dialog's loop waits, so Meldung can answer the
        ' message boxes and dialogs a test opens.
        AddHandler Application.Idle, AddressOf Meldung
        For Each u As lanvoVan.Update In {New lanvoVan.Update62, New lanvoVan.Update66, New lanvoVan.Update69, New lanvoVan.Update74, New lanvoVan.Update77}
            u.init(Info)
            u.update()
        Next
        ' Spalte aus lanvoVans Update 76
        Sql("ALTER TABLE Vorschreibungen ADD COLUMN VoPoLogDatum DATE",
            "UPDATE AllgMandDaten SET MandMonStatusDatum = '2024-03-01 00:00:00'",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjTypus, ObjMonÜbKz, ObjFaNr, ObjBmdExport) VALUES (1, 'Haus 1', 'Gasse 1', '1010', 'Wien', '2024-03-01 00:00:00', '2020-01-01 00:00:00', '2099-12-31 00:00:00', 0, 0, 0, 0)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjTypus, ObjMonÜbKz, ObjFaNr, ObjBmdExport) VALUES (2, 'Haus 2', '2024-03-01 00:00:00', '2020-01-01 00:00:00', '2099-12-31 00:00:00', 1, 0, 0, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Idle is a shared event; left hooked, this instance's handler would keep firing in later
        ' tests.
        RemoveHandler Application.Idle, AddressOf Meldung
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Meldung(sender As Object, e As EventArgs)
        ' ToArray takes a snapshot, because closing forms changes OpenForms during the loop.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                ' The message box's private string fields hold its text, so they are joined after
                ' the caption.
                meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Close()
            ElseIf dialoge.ContainsKey(f.GetType.Name) Then
                Dim aktion = dialoge(f.GetType.Name)
                ' Removed before it runs, so an Idle raised inside the action cannot start it a
                ' second time.
                dialoge.Remove(f.GetType.Name)
                aktion(f)
            End If
        Next
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Zeile(sql As String) As String
        Dim dt = mand.abfrageAusführen(sql)
        ' Returns Nothing when there is no row; a null column joins as an empty string.
        Return If(dt.Rows.Count = 0, Nothing, String.Join("|", dt.Rows(0).ItemArray))
    End Function

    Private Function Öffnen() As frmObjStamm
        Dim frm As New frmObjStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        ' Shown so that the opened form's controls can take focus when fields are entered.
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Objektstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    Private Function Registerkarte(frm As Form, seite As String) As Form
        CType(Feld(frm, "TabControl1"), TabControl).SelectedTab = CType(Feld(frm, seite), TabPage)
        Return frm
    End Function

    ''' <summary>
    ''' SelectNextControl moves the focus on as Tab would, so the field's leave and validation run
    ''' and its value takes effect.
    ''' </summary>
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Dim f = Feld(frm, name)
        f.Focus()
        f.Text = text
        frm.SelectNextControl(f, True, True, True, True)
    End Sub

    ' Fields on several tabs are changed; the toolbar's move to the next object saves the record.
    <Fact>
    Public Sub Objektstamm_AendernUndSpeichern()
        ' Account 2000 exists in booking year 2024, so the label below can show its name.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '2000', 'Bank')")
        Using frm = Öffnen()
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("1", Feld(frm, "SelObjNr").Text)
            Assert.Equal("Haus 1", Feld(frm, "inpObjBezeichnung").Text)
            Eingeben(frm, "inpObjBezeichnung", "Haus Eins")
            Eingeben(Registerkarte(frm, "TabPage2"), "inpObjKatGem", "Innere Stadt")
            Eingeben(Registerkarte(frm, "TabPage5"), "inpObjBuKonto2", "2000")
            Assert.Equal(" = Bank", Feld(frm, "lblBankSammelkonto").Text)
            ' Moving on stores object 1, and SelObjNr then shows 2.
            frm.tsMoveNextDS.PerformClick()
            Assert.Equal("2", Feld(frm, "SelObjNr").Text)
            Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
            Assert.Equal("Haus Eins|Innere Stadt|2000", Zeile("SELECT ObjBezeichnung, ObjKatGem, ObjBuKonto2 FROM ObjDaten WHERE ObjNummer = 1"))
        End Using
    End Sub

    ' A bank code typed key by key and left with Tab is stored, with the BIC that the form fills in from it meanwhile.
    <Fact>
    Public Sub Bankleitzahl_GetipptMitTabGespeichert()
        ' The bank lives in the general database hv00, reached here with a separate connection.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaBIC) VALUES (32000, 'Raiffeisen', 'RLNWATWWXXX')")
        Using frm = Öffnen()
            Eintippen(frm, "inpObjMikoBankltz=32000")
            ' Tab goes through PreProcessMessage as a real key press would, which leaves the
            ' field.
            Drücken(frm, Keys.Tab)
            Assert.Equal("32000|RLNWATWWXXX", Zeile("SELECT ObjMikoBankltz, ObjMiBIC FROM ObjDaten WHERE ObjNummer = 1"))
        End Using
    End Sub
End Class
