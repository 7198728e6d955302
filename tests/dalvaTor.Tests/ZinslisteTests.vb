Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' The rent roll as the main window opens it (New frmZinsliste, FormÖffnen), printed through the print dialog.
Public Class ZinslisteTests
    Implements IDisposable
    ''' <summary>
    ''' Datenordner.Anlegen runs once per test, since xUnit builds a new instance of the class for
    ''' each test. The databases, the templates' target and the Vorschau folder of that test all
    ''' live under this folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Info carries the database paths and the session into the form through FormÖffnen. The month
    ''' status here matches the heading month that the first test expects. The NotifyIcon is
    ''' disposed in Dispose.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadTemplate = Datenordner.Vorlagen(),
                                                           .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' This is the same client database path that Info hands to the form, so rows written through
    ''' mand are the rows the rent roll reads.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Each Öffnen call adds a new TabControl to host, and FormÖffnen places the form in it.
    ''' Disposing host in Dispose takes all of them down.
    ''' </summary>
    Private ReadOnly host As New Form
    ''' <summary>
    ''' Benutzer fills this list with the caption and body of each message box it closes. Drucken
    ''' fails the test with that text if any box appeared.
    ''' </summary>
    Private ReadOnly meldungen As New List(Of String)

    Public Sub New()
        ' The expected print lines use decimal commas ("50,00"). The culture is set on the test
        ' thread before any form is created.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' Idle events keep firing while a modal dialog runs its message loop, so Benutzer can
        ' answer dialogs that open inside PerformClick. Dispose removes the handler, so a finished
        ' instance no longer reacts to later tests' dialogs.
        AddHandler Application.Idle, AddressOf Benutzer
        ' This path and the one Gedruckt reads must agree. The printed text file is expected as
        ' Zinsliste.txt inside this Vorschau folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Vorschau"))
        Dim reg As New RegReader.RegReader
        ' These values are written under the current user's key. The data path carries a trailing
        ' backslash and the document path does not.
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath", ordner & "\", "REG_SZ")
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok", "REG_SZ")
        ' Sets setting 665 to the folder. Seeds object 1 with unit 3, tenant 1 at address 7, item
        ' 1 charged 500 at 10 %, and key 1 with 80 for the unit. The expected lines follow from
        ' these: 500 × 10 % = 50,00 VAT and 550,00 gross.
        Sql("UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRNation, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, ADRTelefonNr, ADRMobilNr, ADRFaxNr, ADREmail, ADRHomepage, AdrAnredeSymbol, AdrEndDatum) VALUES (7, 'Maier', '', '', 'Hauptstraße 1', 'A', 4020, 'Linz', '', '', '', '', '', '', '', '', '', 1, #12/31/2999#)",
            "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt, ObjTypus, ObjHvStatusDatum, ObjGueltigBisDatum, ObjNutzflSchlNr, ObjAnteileSchlNr) VALUES (1, 'Haus 1', 'Gasse 2', '4020', 'Linz', 0, #3/1/2024#, #12/31/2999#, 1, 2)",
            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeTypus, BeArt, BeStrasse, BeTuerNr, BePlz, BeOrt) VALUES (1, 3, 0, 0, 'Gasse 2', '4', '4020', 'Linz')",
            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, AdrNr, BnBezugsDatum, BnAuszugsDatum, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol) VALUES (1, 3, 1, 'Maier', 7, #1/1/2020#, #12/31/2999#, 10, 1, 1)",
            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz) VALUES (1, 'Miete', 99, 0, 1)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 1, #1/1/2000#, #12/31/2999#, 1, 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBnNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 3, 1, 0, 500, 10, #1/1/2024#, #12/31/2999#)",
            "INSERT INTO AllgSchluesselDaten (SchlNummer, SchlKurzBezeich, SchlAnzDezimalen) VALUES (1, 'Nutzfläche', 2)",
            "INSERT INTO ObjSchlDaten (ObjSchlObjNr, ObjSchlPos, ObjSchlSchlNr, ObjSchlAbDatum, ObjSchlBisDatum) VALUES (1, 1, 1, #1/1/2000#, #12/31/2999#)",
            "INSERT INTO BeSchlDaten (BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos, BeSchlAbDatum, BeSchlBisDatum, BeSchlBetrag) VALUES (1, 3, 1, #1/1/2000#, #12/31/2999#, 80)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Benutzer
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ' Message boxes are noted and closed; the print dialog is answered with "Drucken".
    Private Sub Benutzer(sender As Object, e As EventArgs)
        ' ToArray copies the list first, because closing a form changes Application.OpenForms
        ' during the loop. Only modal forms are looked at.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToArray
            ' The message box is recognised by its type name, not by a type reference.
            If f.GetType.Name = "MessageBoxForm" Then
                ' Every non-public string field of the box is read by reflection and joined after
                ' the caption, which gives the failure text Drucken shows.
                meldungen.Add(f.Text & ": " & String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Close()
            ElseIf TypeOf f Is quariRa.hvwPrintDialog Then
                ' Find searches nested controls, and (0) throws if cmdDrucken is not there.
                ' Clicking it starts the print instead of leaving the dialog open.
                CType(f.Controls.Find("cmdDrucken", True)(0), Button).PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Statements run one by one in the given order, so a row may depend on rows inserted before
    ''' it.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' The host is shown before FormÖffnen, and the caption "Zinsliste" is passed to it. The caller
    ''' disposes the form through Using.
    ''' </summary>
    Private Function Öffnen() As dalvaTor.frmZinsliste
        Dim frm As New dalvaTor.frmZinsliste
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Zinsliste")
        Return frm
    End Function

    ''' <summary>
    ''' Carriage returns are stripped, so every assertion can look for a line as vbLf followed by
    ''' its start, whatever line ends the print wrote.
    ''' </summary>
    Private Function Gedruckt() As String
        Return File.ReadAllText(Path.Combine(ordner, "Vorschau", "Zinsliste.txt")).Replace(vbCr, "")
    End Function

    ''' <summary>
    ''' txtVon0 and txtBis0 take the range: object numbers, or address numbers when chkAdrNr is
    ''' checked. The print dialog that opens during the click is answered by Benutzer.
    ''' </summary>
    Private Sub Drucken(frm As Form, von As String, bis As String)
        Feld(frm, "txtVon0").Text = von
        Feld(frm, "txtBis0").Text = bis
        CType(Feld(frm, "DruckStarten"), Button).PerformClick()
        Assert.True(meldungen.Count = 0, String.Join(vbLf, meldungen))
    End Sub

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Takes the first match among all nested controls and throws if the name is not found.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' The rent roll of object 1 for the month status 03.2024: the tenant with rent 500 + 10 % VAT and 80 m², and the object's totals.
    <Fact>
    Public Sub Zinsliste_DrucktMieterUndObjektsummen()
        Using frm = Öffnen()
            Drucken(frm, "1", "1")
            Dim druck = Gedruckt()
            ' This is the object's heading line: object 1, its street, postcode and town, and the
            ' month of the month status.
            Assert.Contains(vbLf & "1;Gasse 2;4020;Linz;;;;;;Z I N S L I S T E 03.24", druck)
            Assert.Contains(vbLf & "1;3;3;1;Maier;Wohnung;Gasse 2 4;False;;;;;;Nutzfl:;80;;", druck)
            ' The unit's row for item 1: VAT 10 %, key Nutzfläche, 500 net, 50,00 VAT, 550,00
            ' gross and the unit's 80,00 from BeSchlDaten.
            Assert.Contains(vbLf & "3;001;Miete;10;Nutzfläche;;1;500;50,00;550,00;80,00", druck)
            ' The same item summed for object 1. There is one unit, so the totals equal the unit's
            ' values.
            Assert.Contains(vbLf & "1;-1;001;Miete;10;Nutzfläche;1;500;50,00;550,00;80", druck)
        End Using
    End Sub

    ' A period over the turn of the year (12.2023 - 02.2024) takes a quarterly item (code 15: February, May …) once, at the unit and
    ' in the object's totals.
    <Fact>
    Public Sub Periode_UeberJahreswechsel_ZaehltQuartalsposten()
        ' Item 2 has PoVarKz 15 and a charge of 100 at 10 % that starts before the period. It is
        ' placed second on the object.
        Sql("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoArtKennz) VALUES (2, 'Garage', 99, 15, 1)",
            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr, ObjPoSchlPos) VALUES (1, 2, #1/1/2000#, #12/31/2999#, 2, 1)",
            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBnNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum) VALUES (1, 3, 2, 0, 100, 10, #1/1/2023#, #12/31/2999#)")
        Using frm = Öffnen()
            CType(Feld(frm, "rdPeriode"), RadioButton).Checked = True
            ' Only the period option is set here. The range fields still select object 1.
            Eintippen(frm, "inpPeriodeVon=12.2023", "inpPeriodeBis=02.2024")
            Drucken(frm, "1", "1")
            Dim druck = Gedruckt()
            ' 100 appears once, not multiplied over the three months, giving 10,00 VAT and 110,00
            ' gross.
            Assert.Contains(vbLf & "3;002;Garage;10;Nutzfläche;;2;100;10,00;110,00;80,00", druck)
            Assert.Contains(vbLf & "1;-1;002;Garage;10;Nutzfläche;2;100;10,00;110,00;80", druck)
        End Using
    End Sub

    ' The rent statistics option is kept in the settings; the statistics give each item's share of the rent and its rent per m².
    <Fact>
    Public Sub Mietstatistik_BleibtEingestelltUndRechnetProQuadratmeter()
        Using frm = Öffnen()
            ' The first form is closed by End Using after the box is checked. The second form can
            ' only see the setting if it was stored outside the form.
            CType(Feld(frm, "chkMietstatistik"), CheckBox).Checked = True
        End Using
        Using frm = Öffnen()
            Assert.True(CType(Feld(frm, "chkMietstatistik"), CheckBox).Checked)
            Drucken(frm, "1", "1")
            ' One item makes 100 % of the rent, and 500 / 80 m² = 6,25 per m².
            Assert.Contains(vbLf & "1;1;Miete;10;100;6,25" & vbLf, Gedruckt())
        End Using
    End Sub

    ' By address number the tenant's rows hang at the address (7), not at the object.
    <Fact>
    Public Sub NachAdressnummer_ZeilenDerAdresse()
        Using frm = Öffnen()
            CType(Feld(frm, "chkAdrNr"), CheckBox).Checked = True
            ' With chkAdrNr checked, "7" selects address 7 instead of an object number.
            Drucken(frm, "7", "7")
            Dim druck = Gedruckt()
            ' The print text shows the option's value along with the rows.
            Assert.Contains("DruckNachAdrNr=True", druck)
            Assert.Contains(vbLf & "7;Gasse 2;4020;Linz;", druck)
            Assert.Contains(vbLf & "7;1;3;1;Maier;Wohnung;", druck)
            ' The address row carries the key value 0 where the object row carried 80.
            Assert.Contains(vbLf & "7;7;001;Miete;10;;1;500;50,00;550,00;0", druck)
        End Using
    End Sub

    ' The sub-tenants' list reads their charges; a sub-tenant's rows hang at its address.
    <Fact>
    Public Sub SubBestandnehmer_ZeilenMitIhrenVorschreibungen()
        ' Renaming address 7 to Gruber and adding sub-tenant 1 at that address lets the row be
        ' matched by name. Its charge is 300 at 20 %.
        Sql("UPDATE AdressStamm SET ADRName = 'Gruber'",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol) VALUES (1, 3, 1, 'Gruber', 7, #1/1/2020#, #12/31/2999#, 20, 1, 1)",
            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (1, 3, 1, 300, 20, #1/1/2024#, #12/31/2999#)")
        Using frm = Öffnen()
            CType(Feld(frm, "chkSubBn"), CheckBox).Checked = True
            Drucken(frm, "1", "1")
            Dim druck = Gedruckt()
            Assert.Contains(vbLf & "7;1;3;1;Gruber;Wohnung;", druck)
            ' 300 × 20 % = 60,00 VAT and 360,00 gross, with the unit's 80,00.
            Assert.Contains(vbLf & "1;001;Miete;20;Nutzfläche;;1;300;60,00;360,00;80,00", druck)
        End Using
    End Sub

    ' A tenant whose unit is sublet is a landlord: by address number he gets the list of his sub-tenants as a PDF, which
    ' counts his one unit.
    <Fact>
    Public Sub Vermieter_SubBestandnehmerListe_ZaehltSeineEinheit()
        ' Address 8 belongs to the sub-tenant Gruber. Tenant Maier at address 7 stays the one
        ' selected by number.
        Sql("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt, AdrAnredeSymbol, AdrEndDatum) VALUES (8, 'Gruber', 'Gasse 2', 4020, 'Linz', 1, #12/31/2999#)",
            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol) VALUES (1, 3, 1, 'Gruber', 8, #1/1/2020#, #12/31/2999#, 20, 1, 1)")
        Using frm = Öffnen()
            CType(Feld(frm, "chkAdrNr"), CheckBox).Checked = True
            Drucken(frm, "7", "7")
            Dim druck = Gedruckt()
            Assert.Contains(vbLf & "7;1;3;1;Gruber;Wohnung;", druck)
            ' The row keyed by address 7 that the test expects for the landlord's list.
            Assert.Contains(vbLf & "7;7;1;;;;;0;0;False", druck)
        End Using
    End Sub
End Class
