Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwEinzAusgabe
Imports quariRa
Imports Xunit

' The collection run as the main window opens it (New, FormÖffnen), started with "Verarbeitung starten" on a data folder
' made from the schema: it writes the collection file, the SEPA XML and prints the list; print dialogs are answered.
Public Class EinzAusgabeTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaAbsenderKz, BaEmpfaengerKz) VALUES (20111, 'Erste Bank', 'HV Muster', 'Erste')")
        Sql("UPDATE AllgMandDaten SET MandCreditorID = 'AT12ZZZ00000000001', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'",
            "INSERT INTO ObjDaten (ObjNummer, ObjMikoBankltz, ObjMiKontoNr, ObjMikoBezeich, ObjMiIBAN, ObjMiBIC, ObjTypus, ObjMonÜbKz, ObjGueltigBisDatum) VALUES (12, 20111, '1234567', 'Haus Ring 12', 'AT611904300234573201', 'GIBAATWWXXX', 0, 0, '2099-12-31 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 1, 1, 'Maier', 7, '2020-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 2, 1, 'Huber', 8, '2020-01-01 00:00:00', '1899-12-30 00:00:00')",
            "INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzIBAN, EzBIC, EzBankltz, EzBankKontoNr) VALUES (12, 1, 1, 1, 'AT48 3200 0000 1234 5864', 'RLNWATWWXXX', 32000, '12345864')",
            "INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzIBAN) VALUES (12, 2, 1, 1, NULL)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 1, 1, 1, 500, 10, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (12, 2, 1, 1, 300, 20, '2024-01-01 00:00:00', '2024-12-31 00:00:00')",
            "CREATE TABLE AdressStamm(ADRNummer LONG, ADRName text(80), ADRName2 text(80), ADRName3 text(80), ADRStrasse text(100), ADRNation text(40), ADRPLZ INTEGER, ADROrt text(40), ADRTuerNr text(10), ADRStock text(10), ADRStiege text(10), " &
            "ADRBlock text(10), ADRTelefonNr text(30), ADRMobilNr text(30), ADRFaxNr text(60), ADREmail text(100), ADRHomepage text(255),AdrAnredeSymbol LONG, AdrEndDatum DATE, PRIMARY KEY(ADRNummer))",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol) VALUES (7, 'Maier', 'Gasse 3', 1020, 'Wien', 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Sub Einziehen()
        Using frm As New frmEinzAusgabe
            Dim tabForms As New TabControl
            host.Controls.Add(tabForms)
            host.Show()
            frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
            frm.Controls.Find("inpBLZ", True)(0).Text = "20111"
            frm.Controls.Find("inpDatumErstellung", True)(0).Text = "14.03.2024"
            frm.Controls.Find("inpDatumMiethaus", True)(0).Text = "15.03.2024"
            frm.Controls.Find("inpDatumEigentHaus", True)(0).Text = "15.03.2024"
            Dim antworten As EventHandler = Sub()
                                                Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                                                If dlg IsNot Nothing Then CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                    If f.Modal AndAlso Not TypeOf f Is hvwPrintDialog Then Console.WriteLine("DBG " & f.GetType.Name & ": " & String.Join(" | ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))))) : f.Close()
                                                Next
                                            End Sub
            AddHandler Application.Idle, antworten
            CType(frm.Controls.Find("cmdOk", True)(0), Button).PerformClick()
            RemoveHandler Application.Idle, antworten
        End Using
    End Sub

    <Fact>
    Public Sub Einzuege_SchreibtDenDatentraegerUndDieSepaDatei()
        Einziehen()
        Dim datei = File.ReadAllLines(Path.Combine(ordner, "EZ20111_202403.dat"))
        Console.WriteLine(String.Join(vbLf, datei))
        Console.WriteLine(File.ReadAllText(Path.Combine(ordner, "EZ20111_202403.xml")))
        Console.WriteLine(File.ReadAllText(Path.Combine(ordner, "EinzAusgabe.txt")))
    End Sub
End Class
