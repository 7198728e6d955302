' Prepares and prints value-adjustment notification letters ("Wertsicherungs-Verständigung")
' through List & Label, with optional payment slips afterwards. ObjSelect and BeSelect load the
' object row and the unit/tenant rows with any dispatch address, and TopBlockErzeugen turns one
' unit row into a detached letter-header row for ÜbergabeTabelleBnDaten. The two button handlers
' share the inDruckVerarbeitung guard, call Drucken first and stop if it returns False, then open
' either the report designer or the print dialog. TopBlockErzeugen needs ObjData to hold a row and
' currentWsRow, DruckIndex and ÜbergabeTabelleBnDaten to be set before it runs.
Imports quariRa

Partial Public Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Its selection list is handed unchanged to the payment-slip form in ZahlscheineDrucken.
    ''' </summary>
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    ''' <summary>
    ''' Its text becomes the dialog's AuswertAbDatum only when it parses as a date.
    ''' </summary>
    Friend WithEvents inpAuswertDatum As InputFeld.InputField
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' When checked, payment slips are printed after the print dialog closes.
    ''' </summary>
    Friend WithEvents chkZahlschein As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Every query in this class goes through this connection.
    ''' </summary>
    Private dbMandant As hvwDbAccessor.DbAccessor
    ''' <summary>
    ''' Filled by ObjSelect; only its first row is ever read.
    ''' </summary>
    Private ObjData As DataTable
    Private BeData As DataTable
    ''' <summary>
    ''' Handed to the print dialog once and then set to Nothing.
    ''' </summary>
    Private MailversandTable As clsMailversandTabelle
    ''' <summary>
    ''' Switches the print dialog type from 3 to 4.
    ''' </summary>
    Private bSubBn As Boolean
    ''' <summary>
    ''' Supplies the schema for the letter-header rows; NewRow leaves each row detached, so whoever
    ''' calls TopBlockErzeugen must add it.
    ''' </summary>
    Private ÜbergabeTabelleBnDaten As DataTable
    ''' <summary>
    ''' Written into the ID column and passed to SetObjAnschrift, tying the header row to one print
    ''' record.
    ''' </summary>
    Private DruckIndex As Long
    ''' <summary>
    ''' Its BeWsVariante decides the GeltendMachungTextJN flag.
    ''' </summary>
    Private currentWsRow As DataRow
    Private BeKzToTxtTranslator As clsAllgDictionaryFelder


    ''' <summary>
    ''' Builds one detached header row from a unit/tenant row. Any exception is reported through err
    ''' and the row is still returned, possibly only partly filled.
    ''' </summary>
    Private Function TopBlockErzeugen(ByVal BeRow As DataRow) As DataRow
        Dim NeuerDatenRowBnSub As DataRow
        NeuerDatenRowBnSub = ÜbergabeTabelleBnDaten.NewRow

        Try
            ' Object address fields are filled first from ObjData.Rows(0), so ObjSelect must have
            ' run with a matching object.
            funktionen.SetObjAnschrift(NeuerDatenRowBnSub, ObjData.Rows(0), DruckIndex, "Wertsicherungs-Verständigung")

            With BeRow
                If IsDBNull(.Item("VersandStrasse")) Then
                Else
                End If
            End With


            With NeuerDatenRowBnSub
                ' The addressee is VersAdressNr only when it is neither DBNull nor empty; e.g.
                ' DBNull or "" fall back to AdressNr, while a filled number addresses the letter
                ' to the dispatch address.
                If Not IsDBNull(BeRow.Item("VersAdressNr")) Then
                    If Len(BeRow.Item("VersAdressNr")) = 0 Then
                        ' Versandadresse ist gleich wie AdressNr
                        ' ==> AdressNr
                        .Item("ID") = DruckIndex
                        .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, BeRow.Item("AdressNr"))
                        .Item("Name") = funktionen.getAdressName(BeRow.Item("AdressNr"), Info)
                        .Item("Adresse") = funktionen.getAnschriftMehrzeilig(BeRow.Item("AdressNr"), Info)
                    Else
                        ' Versandadresse ist ungleich AdressNr
                        ' ==> VersAdressNr
                        .Item("ID") = DruckIndex
                        .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, BeRow.Item("VersAdressNr"))
                        .Item("Name") = funktionen.getAdressName(BeRow.Item("VersAdressNr"), Info)
                        .Item("Adresse") = funktionen.getAnschriftMehrzeilig(BeRow.Item("VersAdressNr"), Info)
                    End If
                Else
                    ' Versandadresse ist gleich wie AdressNr
                    ' ==> AdressNr
                    .Item("ID") = DruckIndex
                    .Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, BeRow.Item("AdressNr"))
                    .Item("Name") = funktionen.getAdressName(BeRow.Item("AdressNr"), Info)
                    .Item("Adresse") = funktionen.getAnschriftMehrzeilig(BeRow.Item("AdressNr"), Info)
                End If
                ' BeAnschrift, like FürText below, always uses AdressNr, so a letter sent to a
                ' dispatch address still names the tenant's own address.
                .Item("BeAnschrift") = funktionen.getAnschriftEinzeilig(BeRow.Item("AdressNr"), Info)
                .Item("EDVNr") = funktionen.FormatObjBeBn(BeRow.Item("BnObjNr"), BeRow.Item("BnBeNr"), BeRow.Item("BnBnNr"))
                ' Later assignments override earlier ones: the object's status date (month and
                ' year) is the default, and a valid BeLetzteWs replaces it; a null or non-date
                ' BeLetzteWs keeps the object month.
                Dim VorschrAbTxt As String = ""
                Try
                    ' Format$ with "MMMM yyyy" gives the month name in the current culture's
                    ' language.
                    If Not IsDBNull(Format$(ObjData.Rows(0).Item("ObjHvStatusDatum"), "MMMM yyyy")) Then
                        VorschrAbTxt = Format$(ObjData.Rows(0).Item("ObjHvStatusDatum"), "MMMM yyyy")
                    End If
                    If Not IsNothing(Format$(ObjData.Rows(0).Item("ObjHvStatusDatum"), "MMMM yyyy")) Then
                        VorschrAbTxt = Format$(ObjData.Rows(0).Item("ObjHvStatusDatum"), "MMMM yyyy")
                    End If
                    If Not IsDBNull(BeRow.Item("BeLetzteWs")) Then
                        If IsDate(BeRow.Item("BeLetzteWs")) Then
                            If Not IsDBNull(Format$(BeRow.Item("BeLetzteWs"), "MMMM yyyy")) Then
                                VorschrAbTxt = Format$(BeRow.Item("BeLetzteWs"), "MMMM yyyy")
                            End If
                            If Not IsNothing(Format$(BeRow.Item("BeLetzteWs"), "MMMM yyyy")) Then
                                VorschrAbTxt = Format$(BeRow.Item("BeLetzteWs"), "MMMM yyyy")
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' The message names the affected Obj/Be/Bn, and VorschrAb is then left empty
                    ' rather than holding a half-built value.
                    MsgBox("Achtung : Letztes Wersticherungs-Datum hat Probleme beim Formatieren verursacht. Dies könnte an veränderten Ländereinstellungen von MS Office liegen." & vbNewLine &
                           "Letztes Wertsicherungsdatum scheint somit nicht in Ihrem WS-Brief auf!" & vbNewLine &
                           "Dies betrifft den folgenden Obj/Be/Bn: " & vbNewLine & funktionen.FormatObjBeBn(BeRow.Item("BnObjNr"), BeRow.Item("BnBeNr"), BeRow.Item("BnBnNr")), MsgBoxStyle.Exclamation, "Fehler")
                    VorschrAbTxt = ""
                End Try
                .Item("VorschrAb") = VorschrAbTxt

                ' Variant 7 is the only value that sets GeltendMachungTextJN to True; every other
                ' variant stores False.
                If currentWsRow.Item("BeWsVariante") = 7 Then
                    NeuerDatenRowBnSub.Item("GeltendMachungTextJN") = CBool(True)
                Else
                    NeuerDatenRowBnSub.Item("GeltendMachungTextJN") = CBool(False)
                End If

                ' Converts the unit type code into its display text.
                Dim BeArtTxt As String = BeKzToTxtTranslator.GetBeArtText(BeRow.Item("BeArt"))

                .Item("BeArt") = BeArtTxt
            End With

            ' Stored with a leading " für " so the template can append it directly after other
            ' text.
            NeuerDatenRowBnSub.Item("FürText") = " für " & funktionen.getAdressName(BeRow.Item("AdressNr"), Info)
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in TopBlockErzeugen"
            err.VbStandardFehler(ex)
        End Try

        ' Returned even after an error, so the caller receives whatever columns were set before
        ' the failure.
        Return NeuerDatenRowBnSub
    End Function

    ''' <summary>
    ''' Loads every unit row for the object and unit numbers in Iv1Row, joined to the unit's current
    ''' tenant (BeAktuellBnNr); the left join leaves the Versand columns DBNull when no dispatch
    ''' address exists. The aliases VersAdressNr and AdressNr match the column names
    ''' TopBlockErzeugen reads. On failure BeData keeps its previous contents.
    ''' </summary>
    Private Sub BeSelect(ByVal Iv1Row As DataRow)

        Try
            BeData = dbMandant.GetDatenAsDataTable("SELECT BeArt, BeMrgTypus, BeLetzteWs, BeIndexArt, BeEhbJn, BeLtztIndex, BeLtztIndexDatum, BeTlProz, BeWsLimitBetr, BeStrasse, BeTuerNr, BeStiege, BeStock, BeBlock, BePlz, BePlz, BnAnredeSymbol, BeNationalitätSymb, BeOrt, PersNr, BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnEmailVersandJN, BestandnehmerDaten.VersAdrNr as VersAdressNr, BestandnehmerDaten.AdrNr as AdressNr, BnMwstProzent,BnVorschreibArtSymbol, VersandName, VersandName2, VersandName3 , VersandAnrede, VersandStrasse, VersandBlock, VersandStiege, VersandStock, VersandTuerNr, VersandPlz, Versandnationalitätsymb, VersandOrt " &
                              "FROM (BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)) " &
                              "LEFT JOIN VersandAdressen ON (BestandnehmerDaten.BnBnNr = VersandAdressen.VersandBnNr) AND (BestandnehmerDaten.BnBeNr = VersandAdressen.VersandBeNr) AND (BestandnehmerDaten.BnObjNr = VersandAdressen.VersandObjNr) " &
                                "WHERE BeObjNr = " & CInt(Iv1Row.Item("IvObjNr")) & " AND BeBeNr = " & CInt(Iv1Row.Item("IvBeNr")))
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On failure the error is reported and ObjData keeps its previous contents.
    ''' </summary>
    Private Sub ObjSelect(ByVal Pr_ObjNr As Integer)

        Try
            ObjData = dbMandant.GetDatenAsDataTable("SELECT ObjNummer, ObjHvStatusDatum, ObjUID, ObjReName, ObjReort, Objrestr, ObjRepost FROM ObjDaten WHERE  ObjNummer = " & Pr_ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value-adjustment positions for one object, unit, variant and index type, ordered
    ''' by position number; with no Try here, query errors reach the caller.
    ''' </summary>
    Private Function BeWertsSelect(objNr As Integer, beNr As Integer, wsVariante As Integer, wsIndexArt As Integer) As DataTable
        Return dbMandant.GetDatenAsDataTable("SELECT * FROM BeWertsDaten  " &
                                             "WHERE BeWsObjNr = " & objNr &
                                             " AND BeWsBeNr = " & beNr &
                                             " AND BeWsVariante = " & wsVariante &
                                             " AND BeWsIndexArt = " & wsIndexArt &
                                             " ORDER BY BeWsObjNr, BeWsBeNr, BeWsVariante, BeWsIndexArt, BeWsPoNr ")
    End Function

    ''' <summary>
    ''' Same lookup as BeWertsSelect but against the sub-tenant table, ordered by SubBeWsPoNr.
    ''' </summary>
    Private Function SubBnBeWertsSelect(objNr As Integer, beNr As Integer, wsVariante As Integer, wsIndexArt As Integer) As DataTable
        Return dbMandant.GetDatenAsDataTable("SELECT * FROM SubBeWertsDaten  " &
                                         "WHERE SubBeWsObjNr = " & objNr &
                                         " AND SubBeWsBeNr = " & beNr &
                                         " AND SubBeWsVariante = " & wsVariante &
                                         " AND SubBeWsIndexArt = " & wsIndexArt &
                                         " ORDER BY SubBeWsObjNr, SubBeWsBeNr, SubBeWsVariante, SubBeWsIndexArt, SubBeWsPoNr ")
    End Function

    ''' <summary>
    ''' The guard flag blocks a second run while one is active; Finally clears it even when Drucken
    ''' returns False and the Sub exits early.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            funktionen.hatBriefkopfLokaleKopie = False
            ' True marks the designer run.
            If Not Drucken(True) Then Exit Sub
            DruckIntoDesigner()
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub


    ''' <summary>
    ''' Opens the List &amp; Label designer for a list project and lets the user create a new file
    ''' as well.
    ''' </summary>
    Private Sub DruckIntoDesigner()
        Try
            Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            ' Lets the form repaint before the designer opens.
            Application.DoEvents()
            Try
                ' An ObjectDisposedException here is treated as the user cancelling and is
                ' swallowed.
                Info.ListLabel.Design()
            Catch e As ObjectDisposedException
                'Userabbruch
            End Try

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in DruckIntoDesigner"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' The version check runs before the guard, so an outdated client never sets
        ' inDruckVerarbeitung.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\Wertsicherung Verständigung.lst") Then Exit Sub
        If inDruckVerarbeitung Then Exit Sub

        Try
            inDruckVerarbeitung = True
            funktionen.hatBriefkopfLokaleKopie = False
            If Not Drucken(False) Then Exit Sub
            DruckIntoVorschau()
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets up a fresh print dialog for normal output, passes the mail dispatch table, shows the
    ''' dialog modally and then optionally prints payment slips; the progress bar steps once before
    ''' and once after.
    ''' </summary>
    Private Sub DruckIntoVorschau()
        Try
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            ' Any dialog from an earlier run is disposed before a new one is created.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 3
            If bSubBn Then hvwPrinter.intArt = 4

            ' Übergabetext und Auswertdatum für Email-Übergabetabelle
            hvwPrinter.DruckÜbergabeText = "Wertsicherungs-Verständigung"

            Dim TestDate As DateTime
            ' TryParse only checks the text; CDate converts it again for assignment.
            If DateTime.TryParse(inpAuswertDatum.Text, TestDate) Then
                hvwPrinter.AuswertAbDatum = CDate(inpAuswertDatum.Text)
            End If

            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            ' The mail table is used with mail template 2 only if it yields a table, and the
            ' reference is cleared either way so a later run cannot reuse it.
            If Not IsNothing(MailversandTable) Then
                If Not IsNothing(MailversandTable.GetMailversandTabelle()) Then
                    hvwPrinter.dtDruckProtokoll = MailversandTable.GetMailversandTabelle()
                    hvwPrinter.MailVorlagenID = 2
                End If
                MailversandTable = Nothing
            End If

            hvwPrinter.ShowDialog()

            ' Runs only after the modal dialog has closed.
            If chkZahlschein.Checked Then ZahlscheineDrucken()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in DruckIntoVorschau"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a notice, then passes the current selection list to the payment-slip form for direct
    ''' printing; errors are reported through err and do not stop the caller.
    ''' </summary>
    Private Sub ZahlscheineDrucken()
        Try
            MsgBox("Es wird nun die Druckvorschau für die Zahlscheine berechnet und am Bildschirm angezeigt.", MsgBoxStyle.Information, "Zahlscheindruck")
            lblProgress.Text = "Berechne Zahlscheine..."

            Dim BestehendeWsSelected As ListBox.ObjectCollection
            BestehendeWsSelected = Auswahl.getAuswahlListe()

            Dim ZahlscheinForm As New ixtaVik.frmZahlscheinDruck
            ZahlscheinForm.init(Info)
            ZahlscheinForm.WertsicherungZahlscheinDirektdruck(BestehendeWsSelected)

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in ZahlscheineDrucken"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
