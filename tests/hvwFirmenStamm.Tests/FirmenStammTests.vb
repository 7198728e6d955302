Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Der Firmenstamm (Anschrift, Kat-Sätze, Richtwerte), geöffnet wie im Hauptfenster (New, FormÖffnen).
Public Class FirmenStammTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so Datenordner.Anlegen runs once per
    ''' test, and every path below is built from its result.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Field initializers run in order, so allg on the next line can read HvDbPfadAllg. The test's
    ''' own queries and the opened form therefore use the same hv00.mdb.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form
    Private Const DokPfad As String = "HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath"

    Public Sub New()
        ' The expected strings depend on de-AT formatting: "5,5" needs the comma as decimal
        ' separator, and "01.03.2024 00:00:00" needs day.month.year.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Directory.CreateDirectory(ordner & "\Dok")
        ' Points the HVWDokPath registry value at the Dok folder just created inside this test's
        ' folder.
        Call New RegReader.RegReader().RegWrite(DokPfad, ordner & "\Dok", "REG_SZ")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Every call adds a fresh TabControl to the shared host form and shows the host before
    ''' FormÖffnen receives Info, the tab control and the form.
    ''' </summary>
    Private Function Öffnen() As Global.hvwFirmenStamm.hvwFirmenStamm
        Dim frm As New Global.hvwFirmenStamm.hvwFirmenStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Firmenstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Searches nested containers too, such as tab pages. A missing name makes index 0 throw,
        ' so a renamed control fails the test at once.
        Return frm.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Seite(frm As Form, index As Integer)
        ' The tests use 0 for the address, 1 for the Kat rates and 2 for the Richtwerte.
        CType(Feld(frm, "tabStammdaten"), TabControl).SelectedIndex = index
    End Sub

    ' Wie ein Benutzer: ins Feld, tippen, mit Tab hinaus.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Dim f = Feld(frm, name)
        f.Focus()
        f.Text = text
        ' Moving focus forward (wrapping at the end) makes the field lose focus, which is when the
        ' tests expect it to be saved. The database is only checked after this step.
        frm.SelectNextControl(f, True, True, True, True)
    End Sub

    ' Tippt im Datumsdialog, den der Knopf öffnet, Monat und Jahr ein und bestätigt.
    Private Shared Sub DatumEingeben(knopf As ToolStripItem, datum As String)
        ' Application.Idle fires while the modal dialog opened by PerformClick is waiting. The
        ' handler fills in the first modal form and clicks OK, which ends that dialog and lets
        ' PerformClick return.
        Dim h As EventHandler = Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            Eintippen(f, "inpDatum=" & datum)
                                            CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        AddHandler Application.Idle, h
        knopf.PerformClick()
        ' The handler is removed as soon as the click returns, so later idle events do not answer
        ' other modal forms.
        RemoveHandler Application.Idle, h
    End Sub

    Private Function Werte(sql As String) As String()
        ' String.Join calls ToString on each column, so a row becomes e.g. "12|18|8|9", with
        ' numbers and dates in the culture set in New.
        Return allg.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub Anschrift_WirdBeimVerlassenGespeichert()
        Using frm = Öffnen()
            Eingeben(frm, "inpFiName", "Hausverwaltung Huber GmbH")
            Eingeben(frm, "inpFiOrt", "Wien")
            Assert.Equal({"Hausverwaltung Huber GmbH|Wien"}, Werte("SELECT FiName, FiOrt FROM AllgFirmenDaten"))
        End Using
    End Sub

    ' Ein neuer Kat-Satz gilt ab dem Ersten des eingegebenen Monats; ein Satz wird mit 150 % und 2/3 ergänzt, die mit
    ' dem nächsten Feld gespeichert werden.
    <Fact>
    Public Sub KatSatz_NeuAnlegenUndAbleiten()
        ' A rate from 2020 already exists, so the new row is the second when sorted by date.
        ' "03.2024" is expected to be stored as 1 March 2024.
        allg.abfrageAusführen("INSERT INTO KatSaetze (KatDatum, KatASatz) VALUES (#1/1/2020#, 3)")
        Using frm = Öffnen()
            Seite(frm, 1)
            DatumEingeben(frm.tscmdNeu, "03.2024")
            Assert.Equal({"01.01.2020 00:00:00", "01.03.2024 00:00:00"}, Werte("SELECT KatDatum FROM KatSaetze ORDER BY KatDatum"))
            Eingeben(frm, "inpKatASatz", "12")
            Assert.Equal({"12"}, Werte("SELECT KatASatz FROM KatSaetze WHERE KatDatum = #3/1/2024#"))
            Assert.Equal({18D, 8D}, {CDec(Feld(frm, "inpKatASatz_150").Text), CDec(Feld(frm, "inpKatASatz_2_3").Text)})
            Eingeben(frm, "inpKatBSatz", "9")
            Assert.Equal({"12|18|8|9"}, Werte("SELECT KatASatz, KatASatz_150, KatASatz_2_3, KatBSatz FROM KatSaetze WHERE KatDatum = #3/1/2024#"))
        End Using
    End Sub

    ' Der Richtwert zeigt die Änderung in Prozent gegenüber dem vorigen Datum und speichert sie mit dem nächsten Feld.
    <Fact>
    Public Sub Richtwert_ProzentGegenueberVorigemDatum()
        ' The rate drops from 5 to 5,5 against the 2022 value of 5, which gives +10 %. The update
        ' is expected on the 2023 row.
        allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum, RichtwBetragWien) VALUES (#4/1/2022#, 5)")
        allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum, RichtwBetragWien) VALUES (#4/1/2023#, 5)")
        Using frm = Öffnen()
            Seite(frm, 2)
            Eingeben(frm, "inpRichtwBetragWien", "5,5")
            Assert.Equal(10D, CDec(Feld(frm, "inpRichtwProzentWien").Text))
            Eingeben(frm, "inpRichtwBetragNOe", "6")
            Assert.Equal({"5,5|10|6"}, Werte("SELECT RichtwBetragWien, RichtwProzentWien, RichtwBetragNOe FROM Richtwerte WHERE RichtwDatum = #4/1/2023#"))
        End Using
    End Sub

    ' Zurück zur Anschrift und wieder zu den Richtwerten: ein Klick auf "voriger Satz" geht einen Satz zurück, nicht zwei.
    <Fact>
    Public Sub Richtwert_NachSeitenwechselGehtVorigerSatzEinenSchritt()
        For Each jahr In {2021, 2022, 2023}
            ' jahr − 2016 gives 5, 6 and 7 for 2021 to 2023. One step back from 2023 must show 6;
            ' a double step would show 5.
            allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum, RichtwBetragWien) VALUES (#4/1/" & jahr & "#, " & jahr - 2016 & ")")
        Next
        Using frm = Öffnen()
            Seite(frm, 2)
            Seite(frm, 0)
            Seite(frm, 2)
            frm.tsMovePrevDS.PerformClick()
            Assert.Equal(6D, CDec(Feld(frm, "inpRichtwBetragWien").Text))
        End Using
    End Sub

    ' Wer den Firmenstamm nur lesen darf, kann auch einen leeren Richtwert nicht löschen.
    <Fact>
    Public Sub Richtwert_NurLesenLaesstNichtLoeschen()
        ' Set before Öffnen, so the form already sees read-only access when it opens. The 2023 row
        ' added below has no Wien amount.
        Info.Zugriffsrecht.FirmenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum, RichtwBetragWien) VALUES (#4/1/2022#, 5)")
        allg.abfrageAusführen("INSERT INTO Richtwerte (RichtwDatum) VALUES (#4/1/2023#)")
        Using frm = Öffnen()
            Seite(frm, 2)
            Assert.False(frm.tscmdLoeschen.Enabled)
        End Using
    End Sub
End Class
