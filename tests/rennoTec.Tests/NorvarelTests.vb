Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports rennoTec
Imports rennoTec.frmNORVARELDruck
Imports Xunit

' The NORVAREL evaluations as the main window opens them (New, NorvarelDiaArt, FormÖffnen), run with "Bestätigen":
' each fills the Excel template of its kind and saves it at the output path (the Excel stand-in writes CSV).
Public Class NorvarelTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadTemp = ordner & "\",
                                                           .HvDbPfadTemplate = ordner, .MandantNummer = 2, .UserNr = 1001, .Buchungsjahr = 2024}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' The evaluations keep their history in the template, so each test works on a copy of the shipped ones.
        Directory.CreateDirectory(Path.Combine(ordner, "Templates"))
        For Each vorlage In Directory.GetFiles(Path.Combine(Datenordner.Vorlagen(), "Templates"), "NORVAREL *.xlsx")
            File.Copy(vorlage, Path.Combine(ordner, "Templates", Path.GetFileName(vorlage)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Private Sub Objekt(ParamArray objNummern() As Integer)
        For Each objNr In objNummern
            Sql($"INSERT INTO ObjDaten (ObjNummer, ObjPlz, ObjOrt, ObjAnschrift, ObjGueltigBisDatum) VALUES ({objNr}, '1010', 'Wien', 'Ring {objNr}', '2099-12-31 00:00:00')")
        Next
    End Sub

    ' A unit with one tenant record and its area (key position 1).
    Private Sub Einheit(objNr As Integer, beNr As Integer, bnNr As Integer, name As String, bezug As String, Optional auszug As String = "2099-12-31",
                        Optional beArt As Integer = 0, Optional persNr As String = "NULL", Optional aktpas As Integer = 0, Optional qm As Double = 0, Optional kat As String = "A")
        Sql($"INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, PersNr, aktpas, BnBezugsDatum, BnAuszugsDatum) VALUES ({objNr}, {beNr}, {bnNr}, '{name}', {If(name = "LEER", 0, beNr)}, {persNr}, {aktpas}, '{bezug} 00:00:00', '{auszug} 00:00:00')")
        If bnNr > 1 Then Return
        Sql($"INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeTypus, BeKategorie, BeTuerNr, BeStiege) VALUES ({objNr}, {beNr}, {beArt}, 0, '{kat}', '{beNr}', '1')",
            $"INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES ({objNr}, {beNr}, 1, '2000-01-01 00:00:00', '2099-12-31 00:00:00', {qm})")
    End Sub

    ' Object 101: a staff flat, a rented flat and a vacant one at the end of March 2024; one tenant moves in after it, one moved out before.
    Private Sub Bestand()
        Objekt(101, 102)
        Einheit(101, 1, 1, "Dienst", "2010-01-01", beArt:=5, persNr:="'P7'", aktpas:=-1, qm:=70)
        Einheit(101, 2, 1, "Maier", "2015-01-01", qm:=50, kat:="B")
        Einheit(101, 3, 1, "LEER", "2024-01-01", qm:=30)
        Einheit(101, 4, 1, "Später", "2024-04-01", qm:=40)
        Einheit(101, 5, 1, "Weg", "2010-01-01", "2024-02-29", beArt:=5, persNr:="'P8'", aktpas:=-1, qm:=60)
    End Sub

    Private Function Auswerten(art As NorvarelDiagrammArt, monat As String) As String()()
        Using frm As New frmNORVARELDruck With {.NorvarelDiaArt = art}
            Dim tabForms As New TabControl
            host.Controls.Add(tabForms)
            host.Show()
            frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
            frm.Controls.Find("inpDatum", True)(0).Text = monat
            CType(frm.Controls.Find("DruckStarten", True)(0), Button).PerformClick()
            Return File.ReadAllLines(frm.Controls.Find("inpFileName", True)(0).Text).Select(Function(z) z.Split(";"c)).ToArray()
        End Using
    End Function

    Private Shared Function Zellen(blatt As String()(), zeile As Integer, ParamArray spalten() As Integer) As String()
        Return spalten.Select(Function(s) If(zeile <= blatt.Length AndAlso s <= blatt(zeile - 1).Length, blatt(zeile - 1)(s - 1), "")).ToArray()
    End Function

    <Fact>
    Public Sub Jahresauswertung_ZaehltDienstMietUndLeerwohnungenJeObjekt()
        Bestand()
        Dim blatt = Auswerten(NorvarelDiagrammArt.JahrAusw, "03.2024")
        Assert.Equal({"STAND: 31.03.2024"}, Zellen(blatt, 4, 1))
        Assert.Equal({"1", "1", "1"}, Zellen(blatt, 10, 3, 4, 5))
        Assert.Equal({"0", "0", "0"}, Zellen(blatt, 11, 3, 4, 5))
    End Sub

    <Fact>
    Public Sub Einzelauswertung_SchreibtAnzahlFlaechenKategorienUndGaragenJeObjekt()
        Bestand()
        Sql("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeKategorie) VALUES (101, 9, 11, '')")
        Dim blatt = Auswerten(NorvarelDiagrammArt.EinzelAusw, "03.2024")
        Assert.Equal({"1", "70", "1", "50", "1", "30"}, Zellen(blatt, 10, 4, 6, 8, 10, 12, 14))
        Assert.Equal({"4", "1", "0", "0", "0"}, Zellen(blatt, 10, 21, 22, 23, 24, 25))
        Assert.Equal({"0", "1", "0", "0"}, Zellen(blatt, 10, 35, 36, 37, 38))
    End Sub

    <Fact>
    Public Sub ProzentualeAuswertung_RechnetDieAuslastungZuDenDreiMonatsenden()
        Objekt(651)
        Einheit(651, 1, 1, "Dienst", "2010-01-01", beArt:=5, persNr:="'P7'", aktpas:=-1, qm:=80)
        Einheit(651, 2, 1, "LEER", "2020-01-01", "2024-02-29", qm:=120)
        Einheit(651, 2, 2, "Maier", "2024-03-01")
        Einheit(651, 3, 1, "LEER", "2020-01-01", qm:=50)
        Dim blatt = Auswerten(NorvarelDiagrammArt.PrBez, "03.2024")
        Assert.Equal({"31.01.2024", "29.02.2024", "31.03.2024"}, Zellen(blatt, 4, 2, 5, 8))
        ' by area and by count; the new tenant of March fills the flat that stood empty in January and February
        Assert.Equal({"32%", "33%", "32%", "33%", "80%", "67%"}, Zellen(blatt, 7, 2, 3, 5, 6, 8, 9))
        Assert.Equal({"0%", "0%"}, Zellen(blatt, 8, 8, 9))
        Assert.Equal({"80%", "67%"}, Zellen(blatt, 6, 8, 9))
    End Sub

    <Fact>
    Public Sub NeuvergabeUndRueckgabe_ZaehltEinUndAuszuegeDesJahres()
        Objekt(550, 561)
        Einheit(550, 1, 1, "Alt", "2015-01-01", "2024-01-31")
        Einheit(550, 1, 2, "LEER", "2024-02-01", "2024-02-29")
        Einheit(550, 1, 3, "Neu", "2024-03-01")
        Einheit(550, 2, 1, "Vorjahr", "2023-06-01")
        Einheit(561, 1, 1, "Huber", "2024-02-01")
        Dim blatt = Auswerten(NorvarelDiagrammArt.NeuRück, "03.2024")
        Assert.Equal({"31.03.2024", "", "1", "1"}, Zellen(blatt, 3, 1, 2, 3, 4))
        Assert.Equal({"31.03.2024", "", "1", "0"}, Zellen(blatt, 8, 1, 2, 3, 4))
    End Sub

    ' The template keeps the last evaluation above the current one; one from an earlier year keeps only its year.
    <Fact>
    Public Sub NeuvergabeUndRueckgabe_SchiebtDieLetzteAuswertungNachOben()
        Objekt(550)
        Einheit(550, 1, 1, "Alt", "2015-01-01", "2024-01-31")
        Einheit(550, 1, 3, "Neu", "2024-05-01")
        Auswerten(NorvarelDiagrammArt.NeuRück, "03.2024")
        Dim blatt = Auswerten(NorvarelDiagrammArt.NeuRück, "06.2024")
        Assert.Equal({"31.03.2024", "0", "1"}, Zellen(blatt, 3, 1, 3, 4))
        Assert.Equal({"30.06.2024", "1", "1"}, Zellen(blatt, 4, 1, 3, 4))
        blatt = Auswerten(NorvarelDiagrammArt.NeuRück, "01.2025")
        Assert.Equal({"2024", "1", "1"}, Zellen(blatt, 3, 1, 3, 4))
        Assert.Equal({"31.01.2025", "0", "0"}, Zellen(blatt, 4, 1, 3, 4))
    End Sub
End Class
