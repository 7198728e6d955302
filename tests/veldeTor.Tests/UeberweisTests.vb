Imports System.Globalization
Imports System.IO
Imports System.ComponentModel
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports quariRa
Imports veldeTor
Imports Xunit

Public Class UeberweisTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form
    Private ReadOnly tabForms As New TabControl

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.NotifyService = New NotifyIcon
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaBezeich, BaBIC, BaAbsenderKz, BaEmpfaengerKz) VALUES (20111, 'Erste Bank', 'Erste Bank der oesterreichischen Sparkassen', 'GIBAATWWXXX', 'HV Muster', 'Erste')")
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaKurzBezeich, BaBezeich, BaBIC) VALUES (32000, 'Raiffeisen', 'Raiffeisenlandesbank', 'RLNWATWWXXX')")
        Sql("ALTER TABLE Überweisungen ADD COLUMN UeSktoKz INTEGER", "ALTER TABLE VorrÜberweisungen ADD COLUMN UeSktoKz INTEGER",
            "ALTER TABLE Überweisungen ADD COLUMN UeIstValid BYTE;", "ALTER TABLE VorrÜberweisungen ADD COLUMN UeIstValid BYTE;",
            "ALTER TABLE Überweisungen ADD COLUMN UeEmpfObjNr LONG", "ALTER TABLE Überweisungen ADD COLUMN UeEmpfBeNr LONG",
            "ALTER TABLE Überweisungen ADD COLUMN UeEmpfBnNr LONG", "ALTER TABLE Überweisungen ADD COLUMN UeEmpfHeNr LONG",
            "CREATE TABLE AdressStamm(ADRNummer LONG, ADRName text(80), ADRName2 text(80), ADRName3 text(80), ADRStrasse text(100), ADRNation text(40), ADRPLZ INTEGER, ADROrt text(40), PRIMARY KEY(ADRNummer))",
            "INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (7, 'Installateur Huber')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdKontoTypus, AdBankKto, AdBankKtoBezeich, AdBlz, AdIBAN, AdBIC, AdKontoNr) VALUES (300001, 2, 7, 0, '12345864', 'Huber Installationen', '32000', 'AT483200000012345864', 'RLNWATWWXXX', '5000')",
            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjGueltigAbDatum, ObjGueltigBisDatum) VALUES (12, 'Ring 12', '2000-01-01 00:00:00', '2099-12-31 00:00:00')",
            "INSERT INTO ÜberwBankdaten (BkNr, BkBankBlz, BkKonr, BkObnr, BkKurzbezeich, BkBezeich, BkIBAN, BkBIC) VALUES (234573201, 20111, '2800', 12, 'Hausbank', 'HV Ring 12', 'AT611904300234573201', 'GIBAATWWXXX')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr) VALUES (2024, '2800', 'Bank', 1, 0, '')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr) VALUES (2024, '5000', 'Instandhaltung', 1, 20, '2500')",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoTypus, KontoUstProz, KontoUstKtoNr) VALUES (2024, '2500', 'Vorsteuer', 1, 0, '')",
            "UPDATE AllgMandDaten SET MandName = 'HV Muster', MandName2 = '', MandName3 = '', MandAnschrift = 'Ring 1', MandNation = '', MandPlz = '1010', MandOrt = 'Wien'")
        host.Controls.Add(tabForms)
        host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Shared Sub Verlassen(feld As Control, Optional text As String = Nothing)
        If text IsNot Nothing Then feld.Text = text
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(feld, {EventArgs.Empty})
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(feld, {New CancelEventArgs})
    End Sub

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub Erfassen_SchreibtGueltigeUeberweisung()
        Dim frm As New frmÜberweis With {.bBeginnMitNeuer = False, .bVorrÜberw = False}
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Überweisungen erfassen, ändern")
        Verlassen(Feld(frm, "inpUeZpflBankKonr"), "234573201")
        Assert.Equal("20111", Feld(frm, "inpUeZpflBankltz").Text)
        Assert.Equal("2800", Feld(frm, "inpUeGegKtonr").Text)
        Verlassen(Feld(frm, "inpUeEmpfBankltz"), "32000")
        Verlassen(Feld(frm, "inpUeEmpfBankkonr"), "12345864")
        Assert.Equal("300001", Feld(frm, "inpUeEmpfKreditNr").Text)
        Assert.Equal("AT483200000012345864", Feld(frm, "inpUeEmpfIBAN").Text)
        Verlassen(Feld(frm, "inpUeKtonr"), "5000")
        Verlassen(Feld(frm, "inpUeRechnugsBetr"), "1200,00")
        Verlassen(Feld(frm, "inpUeEmpfBankKonrBez"), "Huber Installationen")
        Verlassen(Feld(frm, "inpUeKurzText"), "Rechnung 4711")
        Verlassen(Feld(frm, "inpUeBuText1"), "Rechnung 4711 Huber")
        frm.tscmdSpeichern_Click(Nothing, EventArgs.Empty)
        Dim ue = mand.abfrageAusführen("SELECT * FROM Überweisungen").Rows(0)
        For Each c As DataColumn In ue.Table.Columns
            Console.WriteLine(c.ColumnName & "=" & ue(c).ToString)
        Next
        Assert.Equal(1, CInt(ue("UeIstValid")))
    End Sub
    Private Sub Ueberweisung(nr As Integer, Optional aktiv As Integer = 0, Optional merkmal As String = "", Optional tabelle As String = "Überweisungen")
        Sql("INSERT INTO " & tabelle & " (UeNr, UeAktivKz, UeDurchfMerkmal, UeZpflBankltz, UeZpflBankkonr, UeZpflBIC, UeZpflIBAN, UeDatum, UeEmpfKreditNr, UeEmpfBankltz, UeEmpfBankkonr, UeEmpfName, UeEmpfBankkonrBez, UeEmpfBIC, UeEmpfIBAN, UeBetrag, UeKurztext, UeKundendaten, UeButext1, UeButext2, UeBuchArt, UeJournalNr, UeGegKtonr, UeKtonr, UeKreditKtoNr, UeObnr, UeUstproz, UeUstBetrag, UeSktoproz, UeSktoBetrag, UeBelegNr, UeSktoKz, UeIstValid) " &
            "VALUES (" & nr & ", " & aktiv & ", '" & merkmal & "', 20111, 234573201, 'GIBAATWWXXX', 'AT611904300234573201', '2024-03-15 00:00:00', 300001, 32000, 12345864, 'Installateur Huber', 'Huber Installationen', 'RLNWATWWXXX', 'AT483200000012345864', 1200, 'Rechnung 47" & nr & "', '', 'Rechnung Huber', '', 0, 0, '2800', '5000', '', 12, 20, 200, 0, 0, " & nr & ", 0, 1)")
        Sql("INSERT INTO " & If(tabelle = "Überweisungen", "ÜberwTexte", "VorrÜberwTexte") & " (UtUeNr, UtTextNr, UtTextzeile) VALUES (" & nr & ", 1, 'Zusatztext " & nr & "')")
    End Sub

    Private Sub Drucken(druck As Action)
        Dim antworten As EventHandler = Sub()
                                            Dim dlg = Application.OpenForms.OfType(Of hvwPrintDialog).FirstOrDefault(Function(f) f.Visible)
                                            If dlg IsNot Nothing Then CType(dlg.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
                                        End Sub
        AddHandler Application.Idle, antworten
        druck()
        RemoveHandler Application.Idle, antworten
    End Sub

    <Fact>
    Public Sub Ausgabe_SchreibtDatentraegerUndMarkiert()
        Ueberweisung(1)
        Ueberweisung(2)
        Dim frm As New frmÜberwAusgabe
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Überweisungen Ausgabe auf Normdatenträger")
        Feld(frm, "inpBankltz").Text = "20111"
        Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick())
        For Each f In Directory.GetFiles(ordner)
            Console.WriteLine(f)
        Next
        For Each f In Directory.GetFiles(ordner, "U*")
            Console.WriteLine(File.ReadAllText(f))
        Next
        For Each r As DataRow In mand.abfrageAusführen("SELECT UeNr, UeDurchfMerkmal, UeAktivKz FROM Überweisungen").Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
    End Sub

    <Fact>
    Public Sub Bildanzeige()
        Ueberweisung(1)
        Dim frm As New frmBildanzeige With {.VorrÜberw = False}
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Dim g = CType(Feld(frm, "gridÜberweis"), DataGridView)
        Console.WriteLine("Zeilen " & g.RowCount & " " & Feld(frm, "lblÜberweisSummeNetto").Text & " " & String.Join("|", g.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
    End Sub

    <Fact>
    Public Sub Liste()
        Ueberweisung(1)
        Dim frm As New frmÜberweisListe
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Drucken(Sub() CType(Feld(frm, "DruckStarten"), Button).PerformClick())
        For Each f In Directory.GetFiles(ordner, "*.txt")
            Console.WriteLine(f & vbLf & File.ReadAllText(f))
        Next
    End Sub

    <Fact>
    Public Sub Beleg()
        Ueberweisung(1, 1, "UE150548.txt")
        Dim frm As New frmBeleg
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Dialoge.Beantworten("MessageBoxForm", "OK")
        Drucken(Sub() CType(Feld(frm, "Button3"), Button).PerformClick())
        For Each f In Directory.GetFiles(ordner, "*.txt")
            Console.WriteLine(f & vbLf & File.ReadAllText(f))
        Next
    End Sub

    <Fact>
    Public Sub Reaktivieren()
        Ueberweisung(1, 1, "UE150548.txt")
        Dim frm As New frmReaktivieren
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Dialoge.Beantworten("MessageBoxForm", "OK")
        CType(Feld(frm, "cmdOK"), Button).PerformClick()
        For Each r As DataRow In mand.abfrageAusführen("SELECT UeNr, UeDurchfMerkmal, UeAktivKz FROM Überweisungen").Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
    End Sub

    <Fact>
    Public Sub VorratAbrufen()
        Ueberweisung(5, 0, "MIETE", "VorrÜberweisungen")
        Ueberweisung(1)
        Dim frm As New frmVorratsÜberweisAbrufen
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Feld(frm, "inpÜberwDatum").Text = "01.04.2024"
        Dialoge.Beantworten("MessageBoxForm", "OK")
        CType(Feld(frm, "cmdOk"), Button).PerformClick()
        For Each r As DataRow In mand.abfrageAusführen("SELECT UeNr, UeDatum, UeVorratPaket, UeBetrag, UeIstValid FROM Überweisungen").Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
        For Each r As DataRow In mand.abfrageAusführen("SELECT * FROM ÜberwTexte").Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
    End Sub

    <Fact>
    Public Sub Buchen()
        Ueberweisung(1, 1, "UE150548.txt")
        Dim frm As New frmÜberwBuchen
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "x")
        Feld(frm, "inpVerbuchungsDatum").Text = "31.03.2024"
        Dialoge.Beantworten("MessageBoxForm", "OK")
        Dim h As EventHandler = Sub()
                                    Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm")
                                    If f Is Nothing Then Return
                                    Console.WriteLine("MSG: " & String.Join("|", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                    Dim b = f.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.Text = "Yes" Or c.Text = "OK")
                                    If b IsNot Nothing Then CType(b, Button).PerformClick()
                                End Sub
        AddHandler Application.Idle, h
        Drucken(Sub() CType(Feld(frm, "cmdOk"), Button).PerformClick())
        RemoveHandler Application.Idle, h
        For Each r As DataRow In mand.abfrageAusführen("SELECT UeNr, UeJournalNr FROM Überweisungen").Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
        For Each t In {"KreditorenBuchungen", "ObjKanzleiBuchungen", "BhJahresDaten"}
            Dim d = mand.abfrageAusführen("SELECT * FROM " & t)
            If d Is Nothing Then Continue For
            For Each r As DataRow In d.Rows
                Console.WriteLine(t & ": " & String.Join(";", r.ItemArray))
            Next
        Next
        For Each f In Directory.GetFiles(ordner, "*.txt")
            Console.WriteLine(f & vbLf & File.ReadAllText(f))
        Next
    End Sub
End Class