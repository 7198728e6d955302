Imports System.Globalization
Imports System.Threading
Imports hvwAuswahlhilfen
Imports hvwDBCon
Imports Xunit

' The selection dialogs as the other forms open them: New, init(Info, True, …), ShowDialog, then the chosen record.
Public Class AuswahlhilfenTests
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (12, 'Wohnhaus', 'Hauptstraße 1', '4020', 'Linz')")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (7, 'Zinshaus', 'Ringstraße 5', '1010', 'Wien')")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjAnschrift, ObjPlz, ObjOrt) VALUES (31, 'Büro', 'Haus ''A'', Ringweg 2', '5020', 'Salzburg')")
    End Sub

    ' Shows the dialog modally, as the callers do; the user acts once it is on screen and the dialog is then confirmed.
    ' A failure inside is handed back to the test (and the dialog closed) instead of reaching the message loop.
    Private Sub Zeigen(dlg As frmBase, Optional benutzer As Action(Of frmBase) = Nothing)
        Dim fehler As Exception = Nothing
        AddHandler dlg.Shown, Sub() dlg.BeginInvoke(Sub()
                                                        Try
                                                            If benutzer IsNot Nothing Then benutzer(dlg)
                                                            ' With no row the dialog would say so in a message box, which blocks the run.
                                                            If dlg.getGrid.CurrentRow Is Nothing Then Throw New InvalidOperationException("keine Zeile")
                                                            dlg.cmdOK_Click(Nothing, EventArgs.Empty)
                                                        Catch ex As Exception
                                                            fehler = ex
                                                            dlg.Close()
                                                        End Try
                                                    End Sub)
        dlg.ShowDialog()
        If fehler IsNot Nothing Then Throw fehler
    End Sub

    Private Function Suche(dlg As frmBase, feld As String, text As String) As String()
        dlg.Controls.Find(feld, True)(0).Text = text
        Return dlg.getGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ObjNummer").Value)).ToArray()
    End Function

    <Fact>
    Public Sub Objekt_SuchenUndUebernehmen_GibtDieObjektnummer()
        Using dlg As New frmObjekte
            dlg.init(Info, True, 0, 0)
            Zeigen(dlg, Sub(d) Suche(d, "txtSuchText", "Ringstr"))
            Assert.Equal(7, dlg.ausgewählteNummer)
        End Using
    End Sub

    <Fact>
    Public Sub Objekt_Abbruch_GibtMinusEins()
        Using dlg As New frmObjekte
            dlg.init(Info, True, 0, 0)
            AddHandler dlg.Shown, Sub() dlg.BeginInvoke(Sub() dlg.cmdAbbruch_Click(Nothing, EventArgs.Empty))
            dlg.ShowDialog()
            Assert.Equal(-1, dlg.ausgewählteNummer)
        End Using
    End Sub

    ' Each word of the search text is an alternative; an apostrophe is searched as itself.
    <Fact>
    Public Sub Suchtext_WorteSindAlternativen_HochkommaZaehltAlsZeichen()
        Using dlg As New frmObjekte
            dlg.init(Info, True, 0, 0)
            Dim treffer As New List(Of String())
            Zeigen(dlg, Sub(d)
                            treffer.Add(Suche(d, "txtSuchText", "Haupt Ring"))
                            treffer.Add(Suche(d, "txtSuchText", "'A'"))
                        End Sub)
            Assert.Equal({"12", "31", "7"}, treffer(0))
            Assert.Equal({"31"}, treffer(1))
            Assert.Equal(31, dlg.ausgewählteNummer)
        End Using
    End Sub

    ' The object-number option searches the number as text, so "1" finds 12 and 31; an apostrophe typed there finds nothing.
    <Fact>
    Public Sub Nummernsuche_FindetNummernDieDieZiffernEnthalten()
        Using dlg As New frmObjekte
            dlg.init(Info, True, 3, 0)
            Dim treffer As String() = Nothing
            Zeigen(dlg, Sub(d)
                            Assert.Empty(Suche(d, "txtSuchObjNr", "1'"))
                            treffer = Suche(d, "txtSuchObjNr", "1")
                        End Sub)
            Assert.Equal({"12", "31"}, treffer)
            Assert.Equal(12, dlg.ausgewählteNummer)
        End Using
    End Sub

    ' A default option that the user stored for the dialog (FormID 82) wins over the caller's: here the postcode.
    <Fact>
    Public Sub GespeicherterStandardfilter_GehtDemAufrufVor()
        Dim allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
        allg.abfrageAusführen("INSERT INTO AuswahlhilfeFilter VALUES (82,2,17,0,2)")
        allg.abfrageAusführen("INSERT INTO AuswahlhilfeUserEinstellugnen VALUES (1,82,2)")
        Using dlg As New frmObjekte
            dlg.init(Info, True, 0, 0)
            Dim treffer As String() = Nothing
            Zeigen(dlg, Sub(d) treffer = Suche(d, "txtSuchText", "10"))
            Assert.Equal({"7"}, treffer)
            Assert.Equal(7, dlg.ausgewählteNummer)
        End Using
    End Sub

    ' Two addresses in the AdressStamm that the program's update 52 makes.
    Private Sub AdressenAnlegen()
        mand.abfrageAusführen("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, AdrEndDatum) VALUES (5, 'Huber', '', '', 'Ringstraße 5', 1010, 'Wien', '3', '', '', '', #12/31/2024#)")
        mand.abfrageAusführen("INSERT INTO AdressStamm (ADRNummer, ADRName, ADRName2, ADRName3, ADRStrasse, ADRPLZ, ADROrt, ADRTuerNr, ADRStock, ADRStiege, ADRBlock, AdrEndDatum) VALUES (6, 'Maier', '', '', 'Hauptstraße 1', 4020, 'Linz', '1', '', '', '', #00:00:00#)")
    End Sub

    ' Date columns are shown as dd.MM.yyyy; Jet's zero date (30.12.1899) as "N/A" (address 0, "Leerstand", comes with update 52).
    <Fact>
    Public Sub Adressen_DatumAlsText_NulldatumAlsNA()
        AdressenAnlegen()
        Using dlg As New frmAdressen(False, False, False, Nothing, False)
            dlg.init(Info, True, 0, 0)
            Dim daten As String() = Nothing
            Zeigen(dlg, Sub(d) daten = d.getGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Name").Value & " " & r.Cells("AdrEndDatum").Value)).ToArray())
            Assert.Equal({"Huber 31.12.2024", "Leerstand 31.12.2999", "Maier N/A"}, daten)
            Assert.Equal(5, dlg.ausgewählteObjNummer)
            Assert.Equal("Huber", dlg.ausgewählterName)
        End Using
    End Sub

    ' Object, unit and tenant numbers are searched together; the dialog hands back all three and the address.
    <Fact>
    Public Sub BeBn_NummernsucheObjBeBn_GibtAlleDreiNummern()
        AdressenAnlegen()
        For Each bn In {"12, 3, 1, 5", "12, 13, 2, 6", "12, 5, 2, 5", "7, 3, 1, 6"}
            mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr) VALUES (" & bn & ")")
        Next
        For Each be In {"12, 3", "12, 13", "12, 5", "7, 3"}
            mand.abfrageAusführen("INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr) VALUES (" & be & ")")
        Next
        Using dlg As New frmBeBn
            dlg.init(Info, True, 3, 0)
            Dim treffer As New List(Of Integer)
            Zeigen(dlg, Sub(d)
                            d.Controls.Find("txtSuchObjNr", True)(0).Text = "12"
                            d.Controls.Find("txtSuchBeNr", True)(0).Text = "3"
                            treffer.Add(d.getGrid.Rows.Count)
                            d.Controls.Find("txtSuchBnNr", True)(0).Text = "2"
                            treffer.Add(d.getGrid.Rows.Count)
                        End Sub)
            Assert.Equal({2, 1}, treffer)
            Assert.Equal({12, 13, 2, 6}, {dlg.ausgewählteObjNummer, dlg.ausgewählteBeNummer, dlg.ausgewählteBnNummer, dlg.ausgewAdrNr})
        End Using
    End Sub

    ' The creditor dialog lists only creditors (AdArtCode 2), not debtors.
    <Fact>
    Public Sub Kreditoren_NurKreditorenKonten()
        AdressenAnlegen()
        mand.abfrageAusführen("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (100001, 1, 5, 'Huber')")
        mand.abfrageAusführen("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName) VALUES (200001, 2, 6, 'Maier')")
        Using dlg As New frmDebKred(frmDebKred.AufrufArt.Kreditor)
            dlg.init(Info, True, 0, 0)
            Dim zeilen As Integer
            Zeigen(dlg, Sub(d) zeilen = d.getGrid.Rows.Count)
            Assert.Equal(1, zeilen)
            Assert.Equal(200001D, dlg.ausgewählteNr)
        End Using
    End Sub
End Class
