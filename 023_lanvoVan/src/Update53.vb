' Rebuilds the AdressStamm table of the client database from four older sources: debtor and
' creditor rows from AdDaten, tenants from BestandnehmerDaten, owners from HauseigentümerDaten and
' shipping addresses from VersandAdressen. Update53 first asks whether existing addresses may be
' wiped, then obtains a salutation mapping from frmAnredenZuordnung, adds the new link columns,
' and asks for confirmation once more. Each source table is then walked in turn, with one shared
' running counter supplying AdrNummer for every new address, and each source row gets that number
' back in its AdrNr column. For tenants it can also add reminder rows to Termine through
' TerminSpeichernNeu, which shares the lazily loaded TeData table with update.
Imports hvwDBCon.hvwDBConNET
Imports hvwZwInfo.hvwZwInfo
Imports quariRa.quariRa
Imports hvwAllgError.AllgError
Imports JetOleDb
Imports lanvoVan.Update
Imports ADODB

Public Class Update53
    Inherits lanvoVan.Update

    ''' <summary>
    ''' Holds whichever source table is being converted at the moment; it is reloaded for each of
    ''' the four sources, and its rows receive AdrNr.
    ''' </summary>
    Private HlpData As DataTable
    Private HlpCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' HlpCon2 serves the per-row lookups: the unit matching a tenant, and the tenant matching a
    ''' shipping address.
    ''' </summary>
    Private HlpData2 As DataTable
    Private HlpCon2 As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' AdrData first holds the existing addresses, then the maximum number, and finally the full
    ''' AdressStamm that all new rows are appended to.
    ''' </summary>
    Private AdrData As DataTable
    Private AdrCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' TeData stays Nothing until TerminSpeichernNeu first needs it, and update only saves through
    ''' TeCon when it has been loaded.
    ''' </summary>
    Private TeCon As New hvwDBCon.hvwDBConNET
    Private TeData As DataTable

    ''' <summary>
    ''' Info supplies the database paths, Monatsstatus and the user number that the rest of the
    ''' class depends on, so init must run before update.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 53
    End Sub

    ''' <summary>
    ''' All exits, including the early returns, pass through the outer Finally, which closes the
    ''' four helper connections. DBMand and DBAllg are closed explicitly instead.
    ''' </summary>
    Public Overrides Sub update()
        Try
            ' The check is > 0, so "\restore\" anywhere after the first character skips the update
            ' without writing a Report, e.g. "C:\restore\mand.mdb".
            If Info.HvDbPfadMand.IndexOf("\restore\") > 0 Then Return
            AdrCon.pfad = Info.HvDbPfadMand
            AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer > 0;")



            ' With three or fewer positive address numbers the table counts as empty, and the
            ' conversion runs without asking.
            If AdrData.Rows.Count > 3 Then
                Dim result = MsgBox("Es wurde erkannt, dass der Adress-Stamm (neu im HVWin10 hizugekommen) inklusive mehrerer Adressen vorhanden sind." + vbNewLine + vbNewLine + "Wenn Sie die vorhandenen Adressen komplett vorlöschen und erneut aus den Stammdaten-Tabellen des HVWin32 einlesen möchten, dann bestätigen Sie diese Meldung bitte mit 'JA'. " + vbNewLine + "Andernfalls klicken Sie auf 'NEIN', um dadruch dieses Update zu überpsringen und Ihren derzeitigen Stand aller Adressen unverändert beizubehalten.", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "WICHTIG: Bitte LESEN")

                ' Declining ends the update with a "skipped" report, and the existing addresses
                ' and numbering stay untouched.
                If result = MsgBoxResult.No Then
                    If Report = "" Then
                        Report = vbNewLine & "Keine Fehler bei der Durchführung (überpsrungen)."
                    End If
                    Report = "Update 53:" + Report
                    Exit Sub
                Else
                    ' Removing from the end keeps the remaining indices valid. The DELETE then
                    ' clears the same rows in the database, so the in-memory table and the file
                    ' agree before new numbers are assigned.
                    For i As Integer = AdrData.Rows.Count - 1 To 0 Step -1
                        AdrData.Rows.RemoveAt(i)
                    Next
                    AdrCon.abfrageAusführen("DELETE FROM AdressStamm WHERE ADRNummer > 0;")
                End If

            End If

            ' These are the salutation codes used in AdDaten and HauseigentümerDaten. MandAnrede
            ' gives the code to store in AdressStamm for each of them.
            Const A_Firma = 4
            Const A_NoDef = 0
            Const A_Herr = 1
            Const A_Frau = 2
            Const A_Frlein = 3
            Const A_FrauHerr = 5

            Dim MandAnrede As frmAnredenZuordnung.hvwAnreden = Nothing
            Dim frm As New frmAnredenZuordnung(Info)
            Dim bAbbruch As Boolean = False

            ' The dialog is modal, so MandAnrede is read only after the user has closed it.
            frm.ShowDialog()
            MandAnrede = frm.MandAnrede


            If IsNothing(MandAnrede) Then
                bAbbruch = True
            Else
                ' The mapping counts as missing when NoDef, Herr, Frau and FrauHerr are all 0.
                ' Firma and Frlein are not checked.
                If MandAnrede.NoDef = 0 And MandAnrede.Herr = 0 And MandAnrede.Frau = 0 And MandAnrede.FrauHerr = 0 Then
                    bAbbruch = True
                End If
            End If

            If bAbbruch Then
                MsgBox("Da Sie die Anreden nicht festgelegt haben, kann dieses Update nicht durchgeführt werden.", MsgBoxStyle.Critical, "FEHLER")

                Finalize()
                Exit Sub
            End If

            ' f is only passed on to TerminSpeichernNeu, which uses it to build the address and
            ' place text of reminders.
            Dim f As New quariRa.quariRa

            version = 53
            ' DBMand and DBAllg are closed when the second prompt is declined and at the end of
            ' the normal path, but not in Finally.
            DBMand.pfad = Info.HvDbPfadMand

            DBMand.verbinden()

            DBAllg.pfad = Info.HvDbPfadAllg
            DBAllg.verbinden()

            ' Both ALTERs share one Try, so if the first fails the second is not attempted. Only
            ' messages accepted by ErrorValid reach Report, and the conversion continues either
            ' way.
            Try
                DBMand.abfrageAusführen("ALTER TABLE AdressStamm ADD COLUMN AdrAnredeSymbol LONG")
                DBMand.abfrageAusführen("ALTER TABLE AdressStamm ADD COLUMN AdrEndDatum Date")
            Catch e As Exception
                If ErrorValid(e.Message) Then Report &= vbNewLine & "Fehler: " & e.Message
            End Try

            ' These columns carry the links written later: AdrNr for every source row, and
            ' VersAdrNr for the tenant behind a shipping address.
            Try
                DBMand.abfrageAusführen("ALTER TABLE AdDaten ADD COLUMN AdrNr LONG")
                DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN AdrNr LONG")
                DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN VersAdrNr LONG")
                DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN AdrNr LONG")
            Catch e As Exception
                If ErrorValid(e.Message) Then Report &= vbNewLine & "Fehler: " & e.Message
            End Try


            ' The columns above already exist by now, so answering No here leaves them in place
            ' while converting nothing.
            Dim result2 = MsgBox("Mit dem Update zur Version " & version & " werden die Adressdaten automatisch in den Adressstamm konvertiert und zugewiesen." & vbNewLine &
                                 "Nach der Konvertierung finden sich die Adressdaten von Hauseigentümern, Debitoren, Kreditoren und Bestandnehmern (sowie deren Versandadressen) im Adressstamm wieder. Es werden unter Umständen doppelte Einträge vorgenommen, diese müssen manuell berichtigt werden." & vbNewLine & vbNewLine &
                                 "Soll die Konvertierung nun gestartet werden?", MsgBoxStyle.YesNo, "Konvertierung der Adressdaten")
            If result2 = MsgBoxResult.No Then
                DBMand.schließen()
                DBAllg.schließen()
                Exit Sub
            End If

            ' One counter numbers the addresses from all four sources in order. For example, 10
            ' AdDaten rows starting at 1 leave the tenants starting at 11.
            Dim lAdrNr As Long = 1

            HlpCon.pfad = Info.HvDbPfadMand
            HlpCon2.pfad = Info.HvDbPfadMand
            TeCon.pfad = Info.HvDbPfadMand

            Try
                ' The number 999999 is left out of the maximum. An empty table yields DBNull and
                ' numbering starts at 1; a maximum of 12 starts it at 13.
                AdrData = AdrCon.abfrageAusführen("SELECT MAX(AdrNummer) as Maximum FROM AdressStamm WHERE AdrNummer <> 999999")
                If IsDBNull(AdrData.Rows(0).Item("Maximum")) Then
                    lAdrNr = 1
                Else
                    lAdrNr = AdrData.Rows(0).Item("Maximum") + 1
                End If
                ' Reloading every row gives AdrData the full AdressStamm schema, so the NewRow
                ' calls below have all target columns.
                AdrData = AdrCon.abfrageAusführen("SELECT * FROM AdressStamm")
            Catch e As Exception
                Report &= vbNewLine & "Beim Vorlöschen der Adressstammdaten ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & e.Message
            End Try

            Try
                HlpData = HlpCon.abfrageAusführen("SELECT * FROM AdDaten")
                Dim Row As DataRow
                Dim AdrRow As DataRow
                frmProg = New frmProgress()
                frmProg.progBar.Maximum = HlpData.Rows.Count
                frmProg.progBar.Value = 0
                frmProg.lblProgress.Text = "Verarbeite Deb/Kred: "
                Application.DoEvents()
                frmProg.Show()

                ' Every AdDaten row gets a new address, with no duplicate check, so the same
                ' person can appear several times.
                For Each Row In HlpData.Rows
                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Verarbeite Deb/Kred: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()

                    AdrRow = AdrData.NewRow()
                    With AdrRow
                        .Item("AdrNummer") = lAdrNr
                        .Item("AdrName") = Row.Item("AdName")
                        .Item("AdrName2") = Row.Item("AdName2")
                        .Item("AdrName3") = Row.Item("AdName3")
                        .Item("AdrStrasse") = Row.Item("AdAnschrift")
                        .Item("AdrPlz") = Row.Item("AdPLZ")
                        .Item("AdrOrt") = Row.Item("AdOrt")
                        .Item("AdrNation") = Row.Item("AdNationalitätSymb")

                        ' A null code maps to NoDef. A code outside 0 to 5 reaches the empty Case
                        ' Else and leaves AdrAnredeSymbol unset. With bNoFrleinAnymore set, code 3
                        ' stores the mapped value for Frau.
                        If IsDBNull(Row.Item("AdAnrKz")) Then
                            .Item("AdrAnredeSymbol") = MandAnrede.NoDef
                        Else
                            Select Case CInt(Row.Item("AdAnrKz"))
                                Case 0
                                    .Item("AdrAnredeSymbol") = MandAnrede.NoDef
                                Case A_Herr
                                    .Item("AdrAnredeSymbol") = MandAnrede.Herr
                                Case A_Frau
                                    .Item("AdrAnredeSymbol") = MandAnrede.Frau
                                Case A_Frlein
                                    ' Änderung 05.02.2015: Es gibt kein Fräulein mehr (Standard wird sein Frau)
                                    If MandAnrede.bNoFrleinAnymore = True Then
                                        .Item("AdrAnredeSymbol") = MandAnrede.Frau
                                    Else
                                        .Item("AdrAnredeSymbol") = MandAnrede.Frlein
                                    End If
                                Case A_Firma
                                    .Item("AdrAnredeSymbol") = MandAnrede.Firma
                                Case A_FrauHerr
                                    .Item("AdrAnredeSymbol") = MandAnrede.FrauHerr
                                Case Else
                            End Select
                        End If

                        .Item("AdrEnddatum") = DateValue("30.12.1899")
                        Application.DoEvents()
                    End With
                    AdrData.Rows.Add(AdrRow)

                    ' Writing the number back into the source row is what links it to its address,
                    ' once HlpCon saves HlpData.
                    Row.Item("AdrNr") = lAdrNr
                    lAdrNr += 1
                Next

                frmProg.Close()
                ' Both saves come only after the whole loop, so an exception part way through
                ' skips saving this source's rows and addresses. The counter is still advanced for
                ' the rows already handled.
                HlpCon.update()
                AdrCon.update()

            Catch e As Exception
                If Not frmProg Is Nothing Then frmProg.Close()
                Report &= vbNewLine & "Beim Umschreiben der AdDaten ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & e.Message
            End Try

            Try
                HlpData = HlpCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten")
                Dim Row As DataRow
                Dim AdrRow As DataRow
                frmProg = New frmProgress()
                frmProg.progBar.Maximum = HlpData.Rows.Count
                frmProg.progBar.Value = 0
                frmProg.lblProgress.Text = "Verarbeite Bestandnehmer: "
                Application.DoEvents()
                frmProg.Show()

                For Each Row In HlpData.Rows
                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Verarbeite Bestandnehmer: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()

                    ' The unit is found by object and unit number, and only its first matching row
                    ' supplies the street, block, stair, floor, door, postcode, town and nation.
                    HlpData2 = HlpCon2.abfrageAusführen("SELECT * FROM BestandsEinheitsDaten WHERE BeObjNr = " & CLng(Row.Item("BnObjNr")) & " AND BeBeNr = " & CLng(Row.Item("BnBeNr")) & "")
                    ' A tenant without a unit keeps its AdrNr unchanged and uses no number.
                    If HlpData2.Rows.Count = 0 Then
                        ' keine BE zugeordnet -> Überspringen
                    Else
                        ' The test ignores case and matches anywhere in the name, so "LEERSTAND"
                        ' and "Leer" both count as vacant and get AdrNr 0 instead of an address.
                        If LCase(Row.Item("BnName").ToString).Contains("leer") Then
                            ' Bestandnehmer leer -> Überspringen
                            ' Attribut AdrNr in BN-Tabelle mit 0 eintragen
                            Row.Item("AdrNr") = 0
                            Application.DoEvents()
                        Else

                            AdrRow = AdrData.NewRow()
                            With AdrRow
                                .Item("AdrNummer") = lAdrNr
                                .Item("AdrName") = Row.Item("BnName")
                                .Item("AdrName2") = Row.Item("BnName2")
                                .Item("AdrEmail") = Row.Item("BnEmail")
                                .Item("AdrEndDatum") = Row.Item("BnAuszugsDatum")


                                .Item("AdrStrasse") = HlpData2.Rows(0).Item("BeStrasse")
                                .Item("AdrBlock") = HlpData2.Rows(0).Item("BeBlock")
                                .Item("AdrStiege") = HlpData2.Rows(0).Item("BeStiege")
                                .Item("AdrStock") = HlpData2.Rows(0).Item("BeStock")
                                .Item("AdrTuerNr") = HlpData2.Rows(0).Item("BeTuerNr")
                                .Item("AdrPlz") = HlpData2.Rows(0).Item("BePlz")
                                .Item("AdrOrt") = HlpData2.Rows(0).Item("BeOrt")
                                .Item("AdrNation") = HlpData2.Rows(0).Item("BeNationalitätSymb")
                                ' Unlike AdDaten and owners, the tenant code is copied as it is,
                                ' not mapped through the constants. Only a value equal to
                                ' MandAnrede.Frlein is changed, and only when bNoFrleinAnymore is
                                ' set.
                                .Item("AdrAnredeSymbol") = Row.Item("BnAnredeSymbol")
                                If MandAnrede.bNoFrleinAnymore AndAlso Not IsDBNull(Row.Item("BnAnredeSymbol")) Then
                                    ' A null BnAnredeSymbol is copied as is and not converted here.
                                    Dim anredeType As Integer = Row.Item("BnAnredeSymbol")

                                    If anredeType = MandAnrede.Frlein Then
                                        .Item("AdrAnredeSymbol") = MandAnrede.Frau
                                    End If
                                End If
                            End With
                            AdrData.Rows.Add(AdrRow)

                            ' AdrNr must be set before the reminder calls below, because
                            ' TerminSpeichernNeu reads it from this row to fetch the address and
                            ' place.
                            Row.Item("AdrNr") = lAdrNr
                            Application.DoEvents()

                            ' The reminders that follow are created only for a date on or after
                            ' the first of January of Info.Monatsstatus's year. A date in the
                            ' previous year creates none.
                            lAdrNr += 1

                            'Update 53 -> Termine anpassen für 24er Monitoring: Befristungsdatum

                            If Not Row.IsNull("BnBefristungsDatum") Then
                                ' Befristungs-Datum eingegeben -> Updaten!
                                If CDate(Row.Item("BnBefristungsDatum")) >= CDate("01.01." & Info.Monatsstatus.Year) Then
                                    ' Bestandnehmer im aktuellen Jahr ausgezogen? -> Nur darn Updaten!
                                    TerminSpeichernNeu(Row, f, 0)
                                End If
                            End If

                            'Update 53 -> Termine anpassen für 24er Monitoring: KautionsDatum
                            If Not Row.IsNull("BnKautionDatum") Then
                                ' Kautionen zurückgezahlt? -> Neuen Termin für 24er Monitoring erstellen
                                If CDate(Row.Item("BnKautionDatum")) >= CDate("01.01." & Info.Monatsstatus.Year) Then
                                    ' Bestandnehmer im aktuellen Jahr ausgezogen? -> Nur darn Updaten!
                                    TerminSpeichernNeu(Row, f, 1)
                                End If

                            End If

                        End If
                    End If
                Next

                frmProg.Close()
                HlpCon.update()
                AdrCon.update()

                ' TeData stays Nothing when no reminder was attempted, and then nothing is
                ' written. A failing reminder save is added to Report.
                Try
                    ' Saving the reminders has its own Try, so a failure here is reported without
                    ' the outer message about BestandnehmerDaten.
                    If Not TeCon Is Nothing Then
                        If Not TeData Is Nothing Then
                            TeCon.update()
                        End If
                    End If
                Catch ex As Exception
                    Report &= vbNewLine & "Beim Speichern der Termine ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & ex.Message
                End Try

            Catch e As Exception
                If Not frmProg Is Nothing Then frmProg.Close()
                Report &= vbNewLine & "Beim Umschreiben der BestandnehmerDaten ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & e.Message
            End Try

            Try

                HlpData = HlpCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten")
                Dim Row As DataRow
                Dim AdrRow As DataRow
                frmProg = New frmProgress()
                frmProg.progBar.Maximum = HlpData.Rows.Count
                frmProg.progBar.Value = 0
                frmProg.lblProgress.Text = "Verarbeite Hauseigentümer: "
                Application.DoEvents()
                frmProg.Show()

                ' Owners are all converted, with no vacancy or unit check, and each takes the next
                ' number.
                For Each Row In HlpData.Rows
                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Verarbeite Hauseigentümer: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()

                    AdrRow = AdrData.NewRow()
                    With AdrRow
                        .Item("AdrNummer") = lAdrNr
                        .Item("AdrName") = Row.Item("HeName")
                        .Item("AdrName2") = Row.Item("HeName2")
                        .Item("AdrStrasse") = Row.Item("HeStrasse")
                        .Item("AdrBlock") = Row.Item("HeBlock")
                        .Item("AdrStiege") = Row.Item("HeStiege")
                        .Item("AdrStock") = Row.Item("HeStock")
                        .Item("AdrTuerNr") = Row.Item("HeTürnr")
                        .Item("AdrPlz") = Row.Item("HePLZ")
                        .Item("AdrOrt") = Row.Item("HeOrt")
                        .Item("AdrNation") = Row.Item("HeNationalitätSymb")

                        If IsDBNull(Row.Item("HeAnredeSymbol")) Then
                            .Item("AdrAnredeSymbol") = MandAnrede.NoDef
                        Else
                            ' Owner codes are mapped like the Deb/Kred codes, including FrauHerr.
                            Select Case CInt(Row.Item("HeAnredeSymbol"))
                                Case 0
                                    .Item("AdrAnredeSymbol") = MandAnrede.NoDef
                                Case A_Herr
                                    .Item("AdrAnredeSymbol") = MandAnrede.Herr
                                Case A_Frau
                                    .Item("AdrAnredeSymbol") = MandAnrede.Frau
                                Case A_Frlein
                                    ' Änderung 05.02.2015: Es gibt kein Fräulein mehr (Standard wird sein Frau)
                                    If MandAnrede.bNoFrleinAnymore = True Then
                                        .Item("AdrAnredeSymbol") = MandAnrede.Frau
                                    Else
                                        .Item("AdrAnredeSymbol") = MandAnrede.Frlein
                                    End If
                                Case A_Firma
                                    .Item("AdrAnredeSymbol") = MandAnrede.Firma
                                Case A_FrauHerr
                                    .Item("AdrAnredeSymbol") = MandAnrede.FrauHerr
                                Case Else
                            End Select
                        End If

                        ' An exception from either assignment is ignored. The row is still added,
                        ' but without the values not yet assigned.
                        Try
                            .Item("ADREmail") = Row.Item("HeEMail")
                            .Item("ADRTelefonNr") = Row.Item("HeTelefonNr")
                        Catch ex As Exception

                        End Try

                        'Änderung 12.11.2015: Es kann auch eine leere EndDatum-Spalte sein:
                        .Item("AdrEndDatum") = Row.Item("HeBisDatum")
                    End With
                    AdrData.Rows.Add(AdrRow)

                    Row.Item("AdrNr") = lAdrNr
                    Application.DoEvents()

                    lAdrNr += 1
                Next

                frmProg.Close()
                HlpCon.update()
                AdrCon.update()

            Catch e As Exception
                If Not frmProg Is Nothing Then frmProg.Close()
                Report &= vbNewLine & "Beim Umschreiben der HauseigentümerDaten ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & e.Message
            End Try

            Try

                ' Each shipping address becomes its own address. The VersandAdressen row itself
                ' gets no AdrNr; the link goes to the matching tenant's VersAdrNr.
                HlpData = HlpCon.abfrageAusführen("SELECT * FROM VersandAdressen")
                Dim Row As DataRow
                Dim AdrRow As DataRow
                frmProg = New frmProgress()
                frmProg.progBar.Maximum = HlpData.Rows.Count
                frmProg.progBar.Value = 0
                frmProg.lblProgress.Text = "Verarbeite Versandadressen: "
                Application.DoEvents()
                frmProg.Show()

                For Each Row In HlpData.Rows
                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Verarbeite Versandadressen: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()
                    AdrRow = AdrData.NewRow()

                    ' Object, unit and tenant number pick the tenant. With no match, the address
                    ' is still created and numbered but linked to nobody.
                    HlpData2 = HlpCon2.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & CLng(Row.Item("VersandObjNr")) & " AND BnBeNr = " & CLng(Row.Item("VersandBeNr")) & " AND BnBnNr = " & CLng(Row.Item("VersandBnNr")))

                    ' Only the first match gets VersAdrNr, and it is saved right away through
                    ' HlpCon2, one query and one save per shipping address.
                    If HlpData2.Rows.Count > 0 Then
                        HlpData2.Rows(0).Item("VersAdrNr") = lAdrNr
                        HlpCon2.update()
                    End If

                    With AdrRow

                        .Item("AdrNummer") = lAdrNr
                        .Item("AdrName") = Row.Item("VersandName")
                        .Item("AdrName2") = Row.Item("VersandName2")
                        .Item("AdrName3") = Row.Item("VersandName3")
                        .Item("AdrStrasse") = Row.Item("VersandStrasse")
                        .Item("AdrBlock") = Row.Item("VersandBlock")
                        .Item("AdrStiege") = Row.Item("VersandStiege")
                        .Item("AdrStock") = Row.Item("VersandStock")
                        .Item("AdrTuerNr") = Row.Item("VersandTuerNr")
                        .Item("AdrPlz") = Row.Item("VersandPLZ")
                        .Item("AdrOrt") = Row.Item("VersandOrt")
                        .Item("AdrNation") = Row.Item("VersandNationalitätSymb")
                        .Item("AdrAnredeSymbol") = Row.Item("VersandAnrede")

                        ' This follows the same rule as for tenants: a stored Frlein value becomes
                        ' the Frau value only when bNoFrleinAnymore is set, and null is left as
                        ' is.
                        If MandAnrede.bNoFrleinAnymore AndAlso Not IsDBNull(Row.Item("VersandAnrede")) Then
                            Dim anredeType As Integer = Row.Item("VersandAnrede")

                            If anredeType = MandAnrede.Frlein Then
                                .Item("AdrAnredeSymbol") = MandAnrede.Frau
                            End If
                        End If

                        .Item("AdrEnddatum") = DateValue("30.12.1899")
                    End With
                    AdrData.Rows.Add(AdrRow)
                    Application.DoEvents()

                    lAdrNr += 1

                Next

                frmProg.Close()
                HlpCon.update()
                AdrCon.update()

            Catch e As Exception
                If Not frmProg Is Nothing Then frmProg.Close()
                Report &= vbNewLine & "Beim Umschreiben der VersandAdressen ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & e.Message
            End Try


            ' Report only collects errors, so an empty one after all four passes means every step
            ' succeeded.
            If Report = "" Then
                Report = vbNewLine & "Keine Fehler bei der Durchführung."
            End If
            Report = "Update 53:" + Report

            DBMand.schließen()
            DBAllg.schließen()
            f = Nothing
        Finally
            ' These run on every path out of update, including the restore return and both
            ' declined prompts.
            If Not AdrCon Is Nothing Then
                AdrCon.schließen()
            End If
            If Not HlpCon2 Is Nothing Then
                HlpCon2.schließen()
            End If
            If Not HlpCon Is Nothing Then
                HlpCon.schließen()
            End If
            If Not TeCon Is Nothing Then
                TeCon.schließen()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' terminKz picks the kind of reminder: 0 for the end of a fixed term from BnBefristungsDatum,
    ''' 1 for the deposit from BnKautionDatum. Any other value returns without doing anything.
    ''' </summary>
    Private Sub TerminSpeichernNeu(bnRow As DataRow, funktionen As quariRa.quariRa, terminKz As Integer)
        Try

            ' 0: Befristung
            ' 1: Kaution

            Dim DateString As String, TerminText As String, Erinnerungstext As String

            If terminKz = 0 Then
                DateString = bnRow.Item("BnBefristungsDatum")
                TerminText = "Befristungs-Ende"
                Erinnerungstext = "Befristungs-Ende des Bestandnehmers: "
            ElseIf terminKz = 1 Then
                DateString = bnRow.Item("BnKautionDatum")
                TerminText = "Kaution"
                Erinnerungstext = "Kaution des Bestandnehmers: "
            Else
                Exit Sub
            End If


            ' TeData is loaded once and then reused. Rows added by earlier calls therefore count
            ' in the duplicate check and the maximum below.
            If TeData Is Nothing Then
                TeData = TeCon.abfrageAusführen("SELECT * FROM Termine ORDER BY TeNr;")

            End If

            ' A reminder with the same object, unit, tenant and TeName already exists if this
            ' finds one, and then nothing is added, so each tenant gets at most one reminder of
            ' each kind.
            Dim filterAusdruck As String = "TeObjNr = " & CInt(bnRow.Item("BnObjNr")) & " AND TeBeNr = " & CInt(bnRow.Item("BnBeNr")) & " AND TeBnNr = " & CInt(bnRow.Item("BnBnNr")) & " AND TeName = '" & TerminText & "'"
            Dim results As DataRow()
            results = TeData.Select(filterAusdruck)
            If results.Count > 0 Then Exit Sub

            'Lfd. Nummer ermitteln
            Dim lfdTeNr As Integer = 1
            ' The next number is one above the current maximum, including rows added in this run.
            ' A maximum of 41 gives 42, the next call gives 43, and an empty table starts at 1.
            If TeData.Rows.Count > 0 Then lfdTeNr = TeData.Compute("MAX(TeNr)", "") + 1


            ' The tenant key is zero-padded to 5, 4 and 2 digits, e.g. object 12, unit 3, tenant 1
            ' give "00012/0003/01", followed by the address text from getAdresse for the tenant's
            ' AdrNr.
            Dim strTeErinnerung As String = Erinnerungstext & vbNewLine & CInt(bnRow.Item("BnObjNr")).ToString("D5") & "/" & CInt(bnRow.Item("BnBeNr")).ToString("D4") & "/" & CInt(bnRow.Item("BnBnNr")).ToString("D2") & " - " & vbNewLine & funktionen.getAdresse(CInt(bnRow.Item("AdrNr")), Info, False, False)

            Dim AdrOrt As String = funktionen.getAnschriftOrt(CInt(bnRow.Item("AdrNr")), Info)
            Application.DoEvents()

            Dim NeuesTeRow = TeData.NewRow
            With NeuesTeRow
                .Item("TeNr") = lfdTeNr
                .Item("TeObjNr") = bnRow.Item("BnObjNr")
                .Item("TeBeNr") = bnRow.Item("BnBeNr")
                .Item("TeBnNr") = bnRow.Item("BnBnNr")
                .Item("TeOrt") = AdrOrt
                .Item("TeName") = TerminText
                .Item("TeArt") = 1
                .Item("TeErinnerungsText") = strTeErinnerung
                .Item("TeBenutzer") = Info.UserNr
                ' The entry covers the given day from 08:00 to 17:00, and the reminder date is the
                ' same day.
                .Item("TeBeginnDatum") = CDate(DateString).ToShortDateString()
                .Item("TeBeginnUhrzeit") = CDate("08:00:00")
                .Item("TeEndeDatum") = CDate(DateString).ToShortDateString()
                .Item("TeEndeUhrzeit") = CDate("17:00:00")
                .Item("TeErinnerung") = True
                .Item("TeErinnerungsDatum") = CDate(DateString)
            End With

            ' Any failure here or in the outer block is added to Report, and a reminder that
            ' cannot be built is skipped.
            Try
                ' The row is only added to TeData here. It is written when update calls
                ' TeCon.update after the tenant loop.
                TeData.Rows.Add(NeuesTeRow)
            Catch ex As Exception
                Report &= vbNewLine & "Beim Anlegen eines Termins ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & ex.Message
            End Try
        Catch ex As Exception
            Report &= vbNewLine & "Beim Anlegen eines Termins ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & ex.Message
        End Try

    End Sub

End Class
