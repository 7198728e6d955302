Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports hvwBkAbr
Imports Xunit

' Die BK-Abrechnung wie das Hauptbild sie öffnet (New, Modus setzen, FormÖffnen in einen Reiter), an einem Objekt mit zwei
' Einheiten: Wasser 1.000,00 im Jahr nach dem Schlüssel 60 : 40, Akonto 900,00 auf dem Akontokonto.
Public Class BkAbrTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon,
        .Monatsstatus = #12/1/2024#}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        Sql("INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt, ObjHvStatusDatum, ObjAllgAufteilSchlNr, ObjAuslSperr, ObjBuKonto1) VALUES (12, 'Hauptstraße 1', '1010', 'Wien', '2024-12-01 00:00:00', 1, 0, '2000')",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlAnzDezimalen) VALUES (10, 'BKS', 2)",
            "INSERT INTO ObjSchlDaten VALUES (12, 1, 10, '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO AbrPosBkBlöcke (BkBlockPos, BkBlockText, BkBlockSchlPos, BkAntAnReserven, BkBlockArt, BkBlockUebPosten) VALUES (1001, 'Wasser', 1, 0, 0, 40)",
            "INSERT INTO ObjKontenZuord VALUES (12, 1001, 1, 0, '5500', '5600')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz) VALUES (2024, '4000', 'Wasser', 1, 1001, 1, 10, 1, 0)",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz) VALUES (2024, '4500', 'BK-Akonto', 1, 1001, 2, 10, 1, 0)",
            "CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
            " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
            " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long," &
            " Zeitstempel Date, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt, BuHerkunft, BuText1) VALUES (12, '4000', '2024-03-01 00:00:00', 1, 1, 1000, 'S', -1, '10', 1, 'Wasserwerk')",
            "INSERT INTO ObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuSHVorzeichen, BuArt, BuHerkunft, BuText1) VALUES (12, '4500', '2024-06-30 00:00:00', 2, 1, 900, 'H', 1, '10', 1, 'Akonto')")
        For Each be In {"1, 'Maier', 60", "2, 'Huber', 40"}
            Dim t = be.Split(","c)
            Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeAktuellBnNr, BeStrasse, BeTuerNr, BePlz, BeOrt, BeTypus, BeArt, BeGueltigAbDatum) VALUES (12, " & t(0) & ", 1, 'Hauptstraße 1', '" & t(0) & "', '1010', 'Wien', 1, 1, '2000-01-01 00:00:00')",
                "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum, BnEmailVersandJN) VALUES (12, " & t(0) & ", 1, " & t(1) & ", '', 10, '2000-01-01 00:00:00', '1899-12-30 00:00:00', 0)",
                "INSERT INTO BeSchlDaten VALUES (12, " & t(0) & ", 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', " & t(2) & ")")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Function Öffnen(frm As quariRa.hvwStandardForm) As quariRa.hvwStandardForm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ' Drückt einen Knopf des Formulars und beantwortet den Druckdialog mit "Drucken"; gibt den Druck zurück.
    Private Function Drucken(frm As Form, knopf As String, vorlage As String) As String()
        Dim antwort As EventHandler = Sub()
                                          For Each f As Form In Application.OpenForms
                                              If TypeOf f Is quariRa.hvwPrintDialog AndAlso f.Visible Then CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick() : Exit For
                                          Next
                                      End Sub
        AddHandler Application.Idle, antwort
        CType(frm.Controls.Find(knopf, True)(0), Button).PerformClick()
        RemoveHandler Application.Idle, antwort
        Return File.ReadAllLines(Path.Combine(ordner, "Druck", vorlage & ".txt"))
    End Function

    Private Function Ergebnisse(abrArt As Integer) As String()
        Return mand.abfrageAusführen("SELECT AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz, AbrErgBetrag FROM AbrErgebnisse WHERE AbrJahr = 2024 AND AbrArt = " & abrArt & " ORDER BY AbrHeBeNr, AbrPos").Rows.Cast(Of DataRow) _
            .Select(Function(r) String.Join("/", r.ItemArray.Select(Function(o) CDec(o).ToString("0.##", CultureInfo.InvariantCulture)))).ToArray()
    End Function

    ' Jede Einheit trägt ihren Schlüsselanteil an den Kosten und am Akonto; das Ergebnis wird je Block und Ust-Satz gespeichert.
    <Fact>
    Public Sub Einzelabrechnung_Mieter_ErgebnisJeEinheit()
        Using frm As New frmBkAbr With {.EigentümerAbr = False, .ObjektAbr = False}
            Öffnen(frm)
            Dim druck = Drucken(frm, "cmdStart", "BkAbr_Be-SjK")
            Console.WriteLine(String.Join(vbLf, druck))
        End Using
        Assert.Equal({"12/1/1001/10/-60", "12/2/1001/10/-40"}, Ergebnisse(10))
    End Sub
End Class
