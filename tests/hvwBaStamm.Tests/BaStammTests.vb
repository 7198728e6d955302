Imports System.Globalization
Imports System.Threading
Imports hvwBaStamm
Imports hvwDBCon
Imports Xunit

' Buchungstexte-, Bankleitzahlen-, Finanzämter- und Bank-Kontodatenstamm, geöffnet wie im Hauptfenster (New, FormÖffnen).
Public Class BaStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' NotifyService is created for the forms to use and is freed in Dispose together with the
    ''' host.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        ' The Austrian German culture fixes how the forms parse and show numbers and dates in the
        ' fields the tests read.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Each call adds a new TabControl to the shown host and opens the form into it through its own
    ''' funktionen, keyed by its type name.
    ''' </summary>
    Private Function Öffnen(Of T As quariRa.hvwStandardForm)(frm As T) As T
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.GetType().Name)
        Return frm
    End Function

    ' Beantwortet das modale Fenster (Eingabe oder Frage), das der Knopf öffnet: trägt den Text ein und drückt den Knopf.
    Private Shared Sub Antworten(knopf As ToolStripItem, Optional eingabe As String = Nothing, Optional antwort As String = "cmdOK")
        ' The handler runs on Application.Idle, which fires while the dialog's modal loop waits.
        ' It fills inpText if text is given and clicks the named button on the first modal form
        ' only.
        Dim h As EventHandler = Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            If eingabe IsNot Nothing Then f.Controls.Find("inpText", True)(0).Text = eingabe
                                            CType(f.Controls.Find(antwort, True)(0), Button).PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        AddHandler Application.Idle, h
        ' PerformClick returns only after the dialog it opened is closed, so the handler is still
        ' in place when the dialog first goes idle.
        knopf.PerformClick()
        ' Removing it keeps a later dialog from being answered with this step's text and button.
        RemoveHandler Application.Idle, h
    End Sub

    ' Schließt die Meldung (MsgBox), die der Vorgang am Ende zeigt.
    Private Shared Sub MeldungSchließen(vorgang As Action)
        ' Closes the first modal form found, which ends the message box that the action waits on.
        Dim h As EventHandler = Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then f.Close() : Exit For
                                    Next
                                End Sub
        AddHandler Application.Idle, h
        vorgang()
        RemoveHandler Application.Idle, h
    End Sub

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Tippt wie ein Benutzer: in das Feld und mit Tab wieder hinaus.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Dim f = Feld(frm, name)
        ' Focus comes first so that moving on with SelectNextControl runs what the form does when
        ' a field is left, as a Tab key would.
        f.Focus()
        f.Text = text
        frm.SelectNextControl(f, True, True, True, True)
    End Sub

    Private Function Werte(db As hvwDBConNET, sql As String) As String()
        ' Each row's columns are joined with "|", so TeNr 7, TeArt 0, "Miete" and "Hauptmietzins"
        ' compare as "7|0|Miete|Hauptmietzins".
        Return db.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' Speichern in the tool strip, which leaves the focus in the field just typed into, stores that field too.
    <Fact>
    Public Sub Buchungstext_NeuAnlegenUndTextSpeichern()
        Using frm = Öffnen(New frmTeStamm)
            Antworten(frm.tscmdNeu, "7")
            Eingeben(frm, "inpTeText1", "Miete")
            Feld(frm, "inpTeText2").Focus()
            Tippen(frm, "Hauptmietzins")
            ' The focus is still in inpTeText2 here, so the stored TeText2 shows that saving takes
            ' the field being edited.
            frm.tscmdSpeichern.PerformClick()
            Assert.Equal({"7|0|Miete|Hauptmietzins"}, Werte(mand, "SELECT TeNr, TeArt, TeText1, TeText2 FROM TeTexte"))
        End Using
    End Sub

    <Fact>
    Public Sub Bankleitzahl_NeuAnlegenUndLoeschen()
        ' A second bank code is stored first so that the later delete must remove only 12000.
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaBIC) VALUES (20111, 'Erste Bank', 'GIBAATWW')")
        Using frm = Öffnen(New frmBaStamm)
            Antworten(frm.tscmdNeu, "12000")
            ' A new bank code gets placeholder texts for the short name and the name.
            Assert.Equal({"12000|Kurzbezeichnung|Bezeichnung (Name) der Bank"}, Werte(allg, "SELECT BaBankleitz, BaKurzBezeich, BaBezeich FROM AllgBankDaten WHERE BaBankleitz = 12000"))
            ' The delete asks a question, which is answered with the Yes button, not cmdOK.
            Antworten(frm.tscmdLoeschen, antwort:="cmdYes")
            Assert.Equal({"20111"}, Werte(allg, "SELECT BaBankleitz FROM AllgBankDaten"))
        End Using
    End Sub

    <Fact>
    Public Sub Finanzamt_NeuAnlegen()
        allg.abfrageAusführen("INSERT INTO AllgFaDaten (FaNummer, FaName) VALUES (3, 'Wien 3')")
        Using frm = Öffnen(New frmFaStamm)
            Antworten(frm.tscmdNeu, "5")
            ' A new tax office gets 0 for the old number and the postcode, and a placeholder name.
            Assert.Equal({"5|0|Name des Finanzamts|0"}, Werte(allg, "SELECT FaNummer, FaNummerAlt, FaName, FaPlz FROM AllgFaDaten WHERE FaNummer = 5"))
        End Using
    End Sub

    <Fact>
    Public Sub Bankkonto_NeuAnlegenUndBankleitzahlZeigtBic()
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaBIC) VALUES (20111, 'Erste Bank', 'GIBAATWW')")
        Using frm = Öffnen(New frmKontoDatenStamm)
            Antworten(frm.tscmdNeu, "3")
            ' Leaving the bank-code field with Tab is what looks up the bank, so its name and BIC
            ' are expected before and after saving.
            Eingeben(frm, "inpBkBankBlz", "20111")
            frm.tscmdSpeichern.PerformClick()
            Assert.Equal({"Erste Bank", "GIBAATWW"}, {Feld(frm, "lblBkBankBlzBezeich").Text, Feld(frm, "inpBkBIC").Text})
            Assert.Equal({"3|20111"}, Werte(mand, "SELECT BkNr, BkBankBlz FROM ÜberwBankdaten"))
        End Using
    End Sub

    ' Im BIC-Feld wird getippt; nur F2 öffnet die BIC-Auswahl.
    <Fact>
    Public Sub Bankkonto_BicTippenOeffnetKeineAuswahl()
        mand.abfrageAusführen("INSERT INTO ÜberwBankdaten (BkNr, BkBankBlz, BkKonr, BkObnr) VALUES (1, 0, '', 0)")
        Using frm = Öffnen(New frmKontoDatenStamm)
            ' Counts each modal form that opens while the BIC is typed and closes it, so a
            ' selection dialog cannot block the test.
            Dim dialoge As Integer = 0
            Dim h As EventHandler = Sub()
                                        For Each f As Form In Application.OpenForms
                                            If f.Modal Then dialoge += 1 : f.Close() : Exit For
                                        Next
                                    End Sub
            AddHandler Application.Idle, h
            Feld(frm, "inpBkBIC").Focus()
            Tippen(frm, "GIBA")
            RemoveHandler Application.Idle, h
            ' No dialog may open, and the typed text must stay in the field unchanged.
            Assert.Equal({"0", "GIBA"}, {dialoge.ToString, Feld(frm, "inpBkBIC").Text})
        End Using
    End Sub

    ' Mit zwei Konten öffnet der Stamm ohne Fehler und zeigt die Bank des ersten.
    <Fact>
    Public Sub Bankkonto_ZweiKontenOeffnenMitDerBankDesErsten()
        ' With autoMail on, a failure while opening is expected in ErrorReport, which the test
        ' then requires to be Null.
        Info.AllgError.autoMail = True
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaBIC) VALUES (20111, 'Erste Bank', 'GIBAATWW'), (32000, 'Raiffeisen', 'RLNWATWW')")
        ' Account 1 uses bank 20111, so "Erste Bank" shows that the first account is the one
        ' shown.
        mand.abfrageAusführen("INSERT INTO ÜberwBankdaten (BkNr, BkBankBlz, BkKonr, BkObnr) VALUES (1, 20111, '', 0), (2, 32000, '', 0)")
        Using frm = Öffnen(New frmKontoDatenStamm)
            Assert.Null(Info.AllgError.ErrorReport)
            Assert.Equal("Erste Bank", Feld(frm, "lblBkBankBlzBezeich").Text)
        End Using
    End Sub

    ' Die Nummer 0 wird abgewiesen; eine vorhandene Nummer wird angezeigt statt ein zweites Mal angelegt.
    <Fact>
    Public Sub Buchungstext_NullUndVorhandeneNummerLegenNichtsAn()
        mand.abfrageAusführen("INSERT INTO TeTexte VALUES (3, 0, 'Miete', ''), (7, 0, 'Betriebskosten', '')")
        Using frm = Öffnen(New frmTeStamm)
            ' Number 0 is refused, so no TeTexte row with 0 is added.
            Antworten(frm.tscmdNeu, "0")
            ' Number 7 already exists, so it is shown in the form and not stored a second time.
            Antworten(frm.tscmdNeu, "7")
            Assert.Equal({"3", "7"}, Werte(mand, "SELECT TeNr FROM TeTexte ORDER BY TeNr"))
            Assert.Equal("Betriebskosten", Feld(frm, "inpTeText1").Text)
        End Using
    End Sub

    ' Ein geänderter BIC geht in jede Bankverbindung mit dieser Bankleitzahl, nicht in die anderer Banken.
    <Fact>
    Public Sub Bankleitzahl_GeaenderterBicGehtInDieBankverbindungen()
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaBIC) VALUES (20111, 'Erste Bank', 'GIBAATWW')")
        ' The second connection uses bank code 32000, so its BIC must stay "RLNWATWW" after the
        ' change.
        mand.abfrageAusführen("INSERT INTO BnBankVerbind (EzObjNr, EzBeNr, EzBnNr, EzBankltz, EzBIC) VALUES (12, 1, 1, 20111, 'ALT'), (12, 2, 1, 32000, 'RLNWATWW')")
        mand.abfrageAusführen("INSERT INTO BankverbindungProBn (BnBankObjNr, BnBankBeNr, BnBankBnNr, BnBankIBAN, BnBankBIC) VALUES (12, 1, 1, 'AT1', 'ALT')")
        ' AdBlz is text here, while the bank-connection tables hold the bank code as a number; the
        ' change must still reach this row.
        mand.abfrageAusführen("INSERT INTO AdDaten (AdNr, AdArtCode, AdBlz, AdBIC) VALUES (5, 1, '20111', 'ALT')")
        Using frm = Öffnen(New frmBaStamm)
            ' The form shows a message once the BIC has been passed on, and that message is closed
            ' here. The form is closed before the tables are read.
            MeldungSchließen(Sub() Eingeben(frm, "inpBaBIC", "GIBAATWWXXX"))
        End Using
        Assert.Equal({"20111|GIBAATWWXXX", "32000|RLNWATWW"}, Werte(mand, "SELECT EzBankltz, EzBIC FROM BnBankVerbind ORDER BY EzBankltz"))
        Assert.Equal({"GIBAATWWXXX"}, Werte(mand, "SELECT BnBankBIC FROM BankverbindungProBn"))
        Assert.Equal({"GIBAATWWXXX"}, Werte(mand, "SELECT AdBIC FROM AdDaten"))
    End Sub

    ' Mit Lesezugriff sind die Felder gesperrt.
    <Fact>
    Public Sub Bankleitzahl_LesezugriffSperrtDieFelder()
        allg.abfrageAusführen("INSERT INTO AllgBankDaten (BaBankleitz, BaBezeich, BaBIC) VALUES (20111, 'Erste Bank', 'GIBAATWW')")
        ' The right is set before the form is opened, so the form locks its fields when it opens.
        Info.Zugriffsrecht.BLZStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        Using frm = Öffnen(New frmBaStamm)
            Assert.False(Feld(frm, "inpBaBezeich").Enabled)
        End Using
    End Sub
End Class
