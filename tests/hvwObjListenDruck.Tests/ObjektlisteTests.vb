Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwObjListenDruck
Imports quariRa
Imports Xunit

' The object list as the main window opens it (New, FormÖffnen), printed with "Druck starten" on a data folder made
' from the schema; the print dialog is answered with "Drucken".
Public Class ObjektlisteTests
    Implements IDisposable
    ''' <summary>
    ''' Fresh data folder per test instance; the printed list file is read back from this same
    ''' folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The expected output shows Monatsstatus deciding which objects count as active and which
    ''' HeHonorare row is in force.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        ' The print engine's preview temporary files go into the test's folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' Setting 665 gets the data folder, which is the folder Drucken reads "Objekt Liste.txt"
        ' from. Object 12 has two units, charged 401 at 10 % and 300 at 20 %, with key shares 80.5
        ' + 39.5 = 120 on key 3 (one decimal). Object 13 belongs to collective object 12, and its
        ' validity ended before the month status.
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjSammelObjNr, ObjVoranmPeriode, ObjSteuerNr, ObjReferat, ObjFaNr, ObjMiKontoNr, ObjMikoBankltz, ObjMiIBAN, ObjNutzflSchlNr, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum) " &
            "VALUES (12, 'Wohnhaus', 'Ring 12', '1010', 'Wien', 0, 1, '123/4567', 5, 7, '4711', 20111, 'AT611904300234573201', 0, '2024-03-01 00:00:00', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 1, 401, 10, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 1, 300, 20, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, 1, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 80.5)",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (12, 2, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', 39.5)",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum) VALUES (12, 1, 3, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlAnzDezimalen) VALUES (3, 1)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjSammelObjNr, ObjVoranmPeriode, ObjReferat, ObjFaNr, ObjNutzflSchlNr, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum) " &
            "VALUES (13, 'Verkauft', 12, 3, 5, 7, 0, '2023-12-01 00:00:00', '2000-01-01 00:00:00', '2023-12-31 00:00:00')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Runs each command in the given order on the client database.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' Opens a fresh form on each call, lets the caller set options, then prints. The print dialog
    ''' is modal, so an Application.Idle handler, fired while the dialog's message loop runs, waits
    ''' for a visible hvwPrintDialog, detaches itself and clicks cmdDrucken.
    ''' </summary>
    Private Function Drucken(Optional einstellen As Action(Of Form) = Nothing) As String()
        Using frm As New frmObjListenDruck
            Dim tabForms As New TabControl
            host.Controls.Add(tabForms)
            host.Show()
            frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
            einstellen?.Invoke(frm)
            Dim antworten As EventHandler = Nothing
            antworten = Sub()
                            Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                            If dlg Is Nothing Then Return
                            RemoveHandler Application.Idle, antworten
                            CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                        End Sub
            AddHandler Application.Idle, antworten
            ' PerformClick returns only after the dialog and the print are done. The handler is
            ' detached again below in case no dialog ever showed.
            CType(frm.Controls.Find("DruckenStarten", True)(0), Button).PerformClick()
            RemoveHandler Application.Idle, antworten
        End Using
        ' Keeps only lines that start with "1". All object numbers here (12, 13, 14) start with 1,
        ' so lines that are not objects drop out.
        Return File.ReadAllLines(Path.Combine(ordner, "Objekt Liste.txt")).Where(Function(z) z.StartsWith("1")).ToArray()
    End Function

    <Fact>
    Public Sub Objektliste_DrucktDieObjekteMitBruttovorschreibungNutzflaecheUndHonorar()
        ' The fees in the table that lanvoVan's update 74 creates. The whole 401 is stored as an integer and its 10 % keep
        ' their cents: 401 + 40,10 + 300 + 60 = 801,10, and 3,5 % of it 28,04.
        Sql("INSERT INTO HeHonorare VALUES (12, 2, 0, '2020-01-01 00:00:00', 45, 1, 0, '2020-01-01 00:00:00', 3.5, 0, 0)",
            "INSERT INTO HeHonorare VALUES (12, 2, 0, '2024-06-01 00:00:00', 99, 1, 0, '2024-06-01 00:00:00', 9, 0, 0)")
        ' Fields are separated by ';'. The fee row dated after the month status is not used: 45
        ' and 3,50 come from the earlier row, not 99 and 9. 120 is the key total, and 03.24 and
        ' 12.23 are each object's status month.
        Assert.Equal({"12;Wohnhaus;Ring 12;1010;Wien;;M;123/4567;05;07;4711;20111;S;45;B;3,50;28,04;801,1;120;03.24;n/a;AT611904300234573201;n/a",
                      "13;Verkauft;;;;12;J;;05;07;;;;0;;;0;0;0;12.23;n/a;n/a;n/a"}, Drucken())
    End Sub

    ' "Aktive" keeps the objects valid in the month status, "Passive" those that are not. Object 14 starts on the month
    ' date and has no end date: it is active only.
    <Fact>
    Public Sub Objektliste_AktiveUndPassiveNachDemGueltigkeitszeitraum()
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjSammelObjNr, ObjVoranmPeriode, ObjReferat, ObjFaNr, ObjNutzflSchlNr, ObjHvStatusDatum, ObjGueltigAbDatum) " &
            "VALUES (14, 'Neubau', 0, 1, 5, 7, 0, '2024-03-01 00:00:00', '2024-03-01 00:00:00')")
        ' Drucken runs twice, each time on a new form; only the first field, the object number, is
        ' compared.
        Assert.Equal({"12", "14"}, Drucken(Sub(frm) CType(frm.Controls.Find("rdAktive", True)(0), RadioButton).PerformClick()).Select(Function(z) z.Split(";"c)(0)))
        Assert.Equal({"13"}, Drucken(Sub(frm) CType(frm.Controls.Find("rdPassive", True)(0), RadioButton).PerformClick()).Select(Function(z) z.Split(";"c)(0)))
    End Sub
End Class
