Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Der Mandantenstamm, geöffnet wie im Hauptfenster (New welvoVik, FormÖffnen): jedes verlassene Feld wird gespeichert.
Public Class MandantenstammTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own data
    ''' folder and its own constructor run.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Buchungsjahr 2024 must match the KontoJJ seeded in the constructor, or the Debitoren account
    ''' would not be found for the year.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' This one host form is shared by every Öffnen call in a test; it owns the tab controls the
    ''' forms are opened into.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' The de-AT culture makes comma decimals such as "5,50" parse, and makes Convert.ToString
        ' render the number 5.5 as "5,5".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' These two tax offices are the choices the Finanzamt tests select by name.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgFaDaten (FaNummer, FaName) VALUES (3, 'Wien 3/6/7/11/15'), (8, 'Graz-Stadt')")
        ' Only 200000 is seeded, so the 330000 entered later is an unknown account.
        mand.abfrageAusführen("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung) VALUES (2024, '200000', 'Debitoren')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The forms themselves are disposed by the Using blocks in the tests.
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As Global.welvoVik.welvoVik
        Dim frm As New Global.welvoVik.welvoVik
        Dim tabForms As New TabControl
        ' Each call adds another TabControl to the host, so opening the form twice in a test
        ' leaves the first one in place.
        host.Controls.Add(tabForms)
        ' The host must be visible because WinForms only gives focus to visible controls, and
        ' saving depends on focus leaving a field.
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Mandantenstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        ' Searches nested containers too, and throws if no control has that name.
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Wie ein Benutzer: die Karteiseite wählen, ins Feld, tippen (mit der Tastatur, wo gesagt), mit Tab (am Ende der Seite Umschalt+Tab) hinaus.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String, Optional tastatur As Boolean = False)
        Dim f = Feld(frm, name)
        Dim seite = f.Parent
        ' The field must lie somewhere inside a TabPage, or the walk runs off the top of the
        ' parent chain.
        While Not TypeOf seite Is TabPage
            seite = seite.Parent
        End While
        ' The page has to be selected first, because a control on a hidden page cannot take focus.
        CType(Feld(frm, "TabControl1"), TabControl).SelectedTab = seite
        f.Focus()
        If tastatur Then Tippen(frm, text) Else f.Text = text
        frm.SelectNextControl(f, True, True, True, True)
        ' If tabbing forward did not take focus away, tabbing backward does, so the field is still
        ' left and saved.
        If f.Focused Then frm.SelectNextControl(f, False, True, True, True)
    End Sub

    Private Function Gespeichert(spalte As String) As String
        ' A DBNull column comes back as "", and numbers and dates come back formatted in the de-AT
        ' culture.
        Return Convert.ToString(mand.abfrageAusführen("SELECT " & spalte & " FROM AllgMandDaten WHERE MandNummer = 1").Rows(0)(0))
    End Function

    <Fact>
    Public Sub Mandantendaten_WerdenBeimVerlassenGespeichert()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandName1", "Hausverwaltung Huber")
            Eingeben(frm, "inpMandOrt", "Wien")
            ' The stored value is expected to be the index itself, 2, with no field left
            ' afterwards, so the selection change alone must save it.
            CType(Feld(frm, "cmbVoranmPeriode"), ComboBox).SelectedIndex = 2
            Assert.Equal({"Hausverwaltung Huber", "Wien", "2"}, {Gespeichert("MandName"), Gespeichert("MandOrt"), Gespeichert("MandVoranmPeriode")})
        End Using
    End Sub

    ' Ein Sammelkonto des Buchungsjahres zeigt seine Bezeichnung; ein unbekanntes keine.
    <Fact>
    Public Sub Sammelkonto_ZeigtBezeichnungOderFehler()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandDebitSammelKoNr", "200000")
            Assert.Equal(" = Debitoren", Feld(frm, "lblDebitorenSammelkonto").Text)
            Eingeben(frm, "inpMandKreditSammelKoNr", "330000")
            Assert.Equal("", Feld(frm, "lblKreditorenSammelkonto").Text)
            Assert.Equal("200000", Gespeichert("MandDebitSammelKoNr"))
        End Using
    End Sub

    ' Der Monatsstatus (MM.JJJJ) wird als Erster des Monats gespeichert.
    <Fact>
    Public Sub Monatsstatus_WirdAlsMonatsersterGespeichert()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandMonStatus", "03.2024")
            ' A VB date literal is read as month/day/year whatever the culture, so this is 1 March
            ' 2024.
            Assert.Equal(#3/1/2024#, CDate(Gespeichert("MandMonStatusDatum")))
        End Using
    End Sub

    ' Das gewählte Finanzamt gibt seine Nummer an den Mandanten; das gespeicherte wird beim Öffnen gezeigt.
    <Fact>
    Public Sub Finanzamt_AuswahlSetztNummer()
        Using frm = Öffnen()
            Dim cmb = CType(Feld(frm, "cmbFinanzamt"), ComboBox)
            cmb.SelectedItem = "Graz-Stadt"
            Eingeben(frm, "inpMandSteuernummer", "123/4567")
            Assert.Equal({"8", "123/4567"}, {Gespeichert("MandFaNr"), Gespeichert("MandSteuerNr")})
        End Using
        ' Reopening shows that the saved number 8 maps back to its name.
        Using frm = Öffnen()
            Assert.Equal("Graz-Stadt", Feld(frm, "cmbFinanzamt").Text)
        End Using
    End Sub

    ' Liefert die Datenbank die Finanzämter nicht in der Namensfolge der Auswahl, bekommt der Mandant doch die Nummer des gewählten.
    <Fact>
    Public Sub Finanzamt_AuswahlSetztNummerAuchBeiAndererReihenfolge()
        ' This is added before the form opens, so the list holds three offices whose number order
        ' 3, 5, 8 differs from their name order.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO AllgFaDaten (FaNummer, FaName) VALUES (5, 'Österreich')")
        Using frm = Öffnen()
            CType(Feld(frm, "cmbFinanzamt"), ComboBox).SelectedItem = "Wien 3/6/7/11/15"
            Eingeben(frm, "inpMandSteuernummer", "123/4567")
            Assert.Equal("3", Gespeichert("MandFaNr"))
        End Using
    End Sub
End Class
