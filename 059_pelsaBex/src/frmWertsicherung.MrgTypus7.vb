' Applies a Richtwert-type adjustment to one unit and records the result. MrgTypus7Verarb runs a
' fixed chain of checks, and each one can end the unit's processing, either silently or with a
' message. After the checks it calls the posting steps and writes each amount whose flag is set.
' Only when optEchteÄnd is checked does it go on to update master data and the BeWertsBriefe1
' record through Iv1DatenAusgeben. Called steps report errors through the shared FehlerEingetreten
' flag, which is reset here after it is read, and new records are also appended to the in-memory
' Iv1Data.
Imports CommonFunctionality
Imports combit.ListLabel24.DataProviders

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Only row 0 is read. It supplies the base column RichtwProzent and one percentage column for
    ''' each WsBlKz value from 1 to 9.
    ''' </summary>
    Private RichtwData As DataTable
    ''' <summary>
    ''' In-memory table of BeWertsBriefe1 rows. GetBeWertsBriefeObjBePo searches it, and both
    ''' new-record methods append to it, so a unit handled a second time finds the row added on the
    ''' first pass.
    ''' </summary>
    Private Iv1Data As DataTable

    ''' <summary>
    ''' Chooses the percentage column in MrgTypus7Verarb. 0 and any value outside 1 to 9 use
    ''' RichtwProzent, while 1 to 9 each use their own regional column.
    ''' </summary>
    Private WsBlKz As Integer
    ''' <summary>
    ''' Compared with PostenBetragNeu in Iv1DatenAusgeben. When the two are equal, no BeWertsBriefe1
    ''' record is written.
    ''' </summary>
    Private PostenBetragAlt As Decimal


    ''' <summary>
    ''' Each amount pairs with one of the flags below. MrgTypus7Verarb writes an amount only when
    ''' its flag is set, and then clears that flag.
    ''' </summary>
    Public curEinreihung As Decimal
    Public curMieteNeu As Decimal
    Public curAbschlag30 As Decimal
    Public curJahresAbschl50 As Decimal

    Public JahrAbschl50Kz As Boolean
    Public Abschl30Kz As Boolean
    Public EinreihungKz As Boolean
    Public MieteKz As Boolean


    ''' <summary>
    ''' Every early Exit Sub skips all later steps, including the amount writes and the master-data
    ''' updates. Steps that already ran before it, such as GemeinsamerWertsTeil1, are not undone
    ''' here.
    ''' </summary>
    Private Sub MrgTypus7Verarb(BeRow As DataRow, VoRow As DataRow, LtztIndex As Decimal, LtztIndexDatum As Date, KatSatz As Decimal)
        Try
            Dim SollMiete As Decimal
            Dim FiftyfiftyMiete As Decimal
            Dim ltztÄndDatum As Date
            Dim neuerQmGesPreisV_Mon As Decimal
            Dim letztesIndexMon As Decimal

            ' Gives 1 December of the year before the status month, so a status month in year Y
            ' gives 1 December of Y-1. This value is later stored as the new index date.
            ltztÄndDatum = DateSerial(Year(Info.Monatsstatus) - 1, 12, 1)

            ' IxWertData is read only after these two calls, so they must stay ahead of the With
            ' block.
            IxWertSelect()
            GemeinsamerWertsTeil1(BeRow, VoRow, LtztIndex, LtztIndexDatum, KatSatz)

            Dim ixBasis As Decimal
            Dim neuerIndexProz As Decimal
            Dim letzterProz As Decimal
            Dim restProz As Decimal
            Dim ProzAnzFuss As String
            Dim neueMieteRoh As Decimal
            Dim nutzFl As Decimal
            Dim neueMieteMwSt As Decimal
            With IxWertData
                ' With no index row, the base is 0 and processing continues. With a row but
                ' WsIndexArt 0, the unit is marked through KeineWsVerarb and skipped.
                If .Rows.Count = 0 Then
                    ixBasis = 0
                Else
                    If WsIndexArt = 0 Then
                        KeineWsVerarb = True
                        Exit Sub
                    End If
                    ' WsIndexArt selects the column of the first row that holds the base value.
                    ixBasis = .Rows(0).Item(WsIndexArt)
                End If
                neuerIndexProz = NeuprozBerechnung(LtztIndex, ixBasis)
                ' VB And evaluates all three operands, so BeRow("BnVorschreibArtSymbol") is always
                ' read. Outside the SAP case for client 2 with symbol 3, a zero percentage ends
                ' processing; inside that case, processing continues even at zero.
                If (Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2) = False Then
                    ' SAP-Export: Ist Mietzins-Differenz oder Prozentsatz-Diff. zu gering, dann keine Wertsicherungs-Verarbeitung
                    ' + keine Meldung,
                    ' (für Echt-Abrechnungen)
                    If neuerIndexProz = 0 Then Exit Sub
                End If
            End With

            ' The percentage from NeuprozBerechnung serves only the zero check above. From here on
            ' it is replaced by the Richtwert percentage chosen by WsBlKz.
            With RichtwData.Rows(0)
                Select Case WsBlKz
                    Case 0  ' ohne Bundesland
                        neuerIndexProz = .Item("RichtwProzent")
                        letzterProz = .Item("RichtwProzent")
                        ProzAnzFuss = ""
                    Case 1  ' Wien
                        neuerIndexProz = .Item("RichtwProzentWien")  'Freie Richtwert-Kategorie A für Wien
                        letzterProz = .Item("RichtwProzentWien")
                        ProzAnzFuss = "(W)"
                    Case 2  ' Niederösterreich
                        neuerIndexProz = .Item("RichtwProzentNOe")  'Freie Richtwert-Kategorie A für NÖ (seit 09)
                        letzterProz = .Item("RichtwProzentNOe")
                        ProzAnzFuss = "(N)"
                    Case 3  ' Oberösterreich
                        neuerIndexProz = .Item("RichtwProzentOOe")  'Freie Richtwert-Kategorie A für OÖ
                        letzterProz = .Item("RichtwProzentOOe")
                        ProzAnzFuss = "(O)"
                    Case 4  ' Salzburg
                        neuerIndexProz = .Item("RichtwProzentSbg")  'Freie Richtwert-Kategorie A für Sbg
                        letzterProz = .Item("RichtwProzentSbg")
                        ProzAnzFuss = "(S)"
                    Case 5  ' Tirol
                        neuerIndexProz = .Item("RichtwProzentTirol")  'Freie Richtwert-Kategorie A für T
                        letzterProz = .Item("RichtwProzentTirol")
                        ProzAnzFuss = "(T)"
                    Case 6  ' Vorarlberg
                        neuerIndexProz = .Item("RichtwProzentVbg")  'Freie Richtwert-Kategorie A für Vorarl
                        letzterProz = .Item("RichtwProzentVbg")
                        ProzAnzFuss = "(V)"
                    Case 7  ' Burgenland
                        neuerIndexProz = .Item("RichtwProzentBgl")  'Freie Richtwert-Kategorie A für Bgl
                        letzterProz = .Item("RichtwProzentBgl")
                        ProzAnzFuss = "(B)"
                    Case 8  ' Steiermark
                        neuerIndexProz = .Item("RichtwProzentStmk")  'Freie Richtwert-Kategorie A für Steierm
                        letzterProz = .Item("RichtwProzentStmk")
                        ProzAnzFuss = "(St)"
                    Case 9  ' Kärnten
                        neuerIndexProz = .Item("RichtwProzentKtn")  'Freie Richtwert-Kategorie A für Kärnten
                        letzterProz = .Item("RichtwProzentKtn")
                        ProzAnzFuss = "(K)"

                    ' Only neuerIndexProz is set in this branch; letzterProz and ProzAnzFuss keep
                    ' their default values.
                    Case Else
                        neuerIndexProz = .Item("RichtwProzent")
                End Select

                ' Gap between the base and the chosen percentage. For example, a base of 5.0 and a
                ' regional 3.5 give 1.5; for WsBlKz 0 or an out-of-range value it is always 0.
                restProz = .Item("RichtwProzent") - neuerIndexProz
                ' Turns a percentage into a multiplier, so 3.5 gives 1.035.
                Dim faktorRichtWProz As Decimal = neuerIndexProz / 100 + 1
                ' The tolerance is computed with the Richtwert percentage, not with the
                ' NeuprozBerechnung result.
                Dim toleranzDiff As Decimal = ToleranzDiffErmittlung(BeRow, LtztIndex, ixBasis, neuerIndexProz)

                ' And does not short-circuit, so ObjData must have a row even when the variant is
                ' not 7. For variant 7, the unit is handled only when WsPrüfMon equals the month
                ' of ObjHvStatusDatum.
                If WsVariante = 7 And
                    WsPrüfMon <> DatePart("M", ObjData.Rows(0).Item("ObjHvStatusDatum")) Then
                    Exit Sub
                End If

                ' Testen, ob eine ungerade Wertsicherung vorliegt
                Dim fixmonftigKz As Boolean
                fixmonftigKz = FixmonCheck(BeRow)

                Dim detailfreiProz As Boolean      ' Differenz Prozente geringer 0,0259% -> Meldung Werte zu geringe Abweichungen
                ' Same SAP exception as above. Otherwise the unit continues only when the
                ' tolerance difference is positive and FixmonCheck returns True.
                If (Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2) = False Then
                    ' SAP-Export: Ist Mietzins-Differenz oder Prozentsatz-Diff. zu gering, dann keine Wertsicherungs-Verarbeitung + keine Meldung,
                    ' (für Echt-Abrechn
                    If toleranzDiff > 0 And fixmonftigKz = True Then
                        detailfreiProz = False
                    Else
                        Exit Sub
                    End If
                End If

                ' This check comes after the regional selection, so a zero base percentage stops
                ' the unit even when the regional column is non-zero. The balloon stays for 5000
                ' ms.
                If .Item("RichtwProzent") = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & Format(BeRow("BeObjNr"), "00000") & vbCrLf & "Be-Nr: " & Format(BeRow("BeBeNr"), "0000") & vbCrLf & "Der Richtwert-Erhöhungsprozentsatz im Firmenstamm ist NULL. " & vbCrLf & "Diese Bestandseinheit wird nicht verarbeitet.", ToolTipIcon.Error)
                    Exit Sub
                End If

            End With

            ' With no rows in VoData, processing of the unit stops here.
            If VoData.Rows.Count = 0 Then
                Exit Sub
            End If

            ' Applies only in the SAP case. An error in CalcPvaRichtwert arrives through
            ' FehlerEingetreten, which is reset here so the next check does not see it, and a
            ' False from PVAaltneuVergleich also skips the unit.
            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                SollMiete = CalcPvaRichtwert(BeRow)
                If FehlerEingetreten Then
                    FehlerEingetreten = False
                    Exit Sub
                End If

                If PVAaltneuVergleich() = False Then Exit Sub
            End If

            Dim ErhBeitrVorhanden As Decimal
            ' Sums kind-2 items valid in the status month. Any non-zero sum, including a negative
            ' one, blocks the unit, while items that net to zero let it pass.
            ErhBeitrVorhanden = ErhBeitrVorhandenCheck(BeRow, 2)

            If FehlerEingetreten Then
                FehlerEingetreten = False
                Exit Sub
            End If
            If ErhBeitrVorhanden <> 0 Then
                '  Meldung machen, daß der Erhaltungsbeitrag vorhanden ist und die Best-Einheit nicht verarbeitet wird
                MsgBox("Objekt-Nr: " & Format(BeRow("BeObjNr"), "00000") & vbCrLf &
                       "Be-Nr: " & Format(BeRow("BeBeNr"), "0000") & vbCrLf &
                       "Erhaltungsbeitrag festgestellt (bei dieser Wertberichtigungsart ""Richtwerte"" nicht möglich." & vbCrLf &
                       "Diese Bestandseinheit wird nicht verarbeitet.")
                Exit Sub
            End If

            nutzFl = NutzflEntnahme(BeRow)

            ' Both calls receive the same nutzFl and the Richtwert percentage, and they run before
            ' the flag block that reads the cur amounts and flags.
            HauptbefüllungProtzeile(BeRow, VoRow, LtztIndex, LtztIndexDatum, ixBasis, neuerIndexProz, KatSatz, nutzFl)

            ' Wertsicherungs-Buchung erfolgt
            WsPostenverarb(BeRow, VoRow, nutzFl, KatSatz, neuerIndexProz, ixBasis, LtztIndex)

            Dim MwStProz As Decimal = BeRow("BnMwstProzent")

            ' Checked in this order: Einreihung, Abschl30, JahrAbschl50, Miete. Each set flag
            ' loads its amount into PostenBetragNeu and writes it with its own code (6 or 5, then
            ' 3, 4, 1). PostenBetragNeu therefore ends as the last amount written, and
            ' Iv1DatenAusgeben compares that value with PostenBetragAlt.
            If EinreihungKz Then
                ' Only a BnKuerzungsproz of 45 or 35 writes the Einreihung amount. For any other
                ' value nothing is written, but the flag is still cleared below.
                If BeRow("BnKuerzungsproz") = 45 Then
                    PostenBetragNeu = curEinreihung
                    WsVoUpdaten(BeRow, 6, MwStProz, #12/31/2099#, #1/1/1900#, 0)
                ElseIf BeRow("BnKuerzungsproz") = 35 Then
                    PostenBetragNeu = curEinreihung
                    WsVoUpdaten(BeRow, 5, MwStProz, #12/31/2099#, #1/1/1900#, 0)
                End If
                EinreihungKz = False
            End If
            If Abschl30Kz Then
                PostenBetragNeu = curAbschlag30
                WsVoUpdaten(BeRow, 3, MwStProz, #12/31/2099#, #1/1/1900#, 0)
                Abschl30Kz = False
            End If
            If JahrAbschl50Kz Then
                PostenBetragNeu = curJahresAbschl50
                WsVoUpdaten(BeRow, 4, MwStProz, #12/31/2099#, #1/1/1900#, 0)
                JahrAbschl50Kz = False
            End If
            If MieteKz Then
                PostenBetragNeu = curMieteNeu
                WsVoUpdaten(BeRow, 1, MwStProz, #12/31/2099#, #1/1/1900#, 0)
                MieteKz = False
            End If

            ' The master-data steps below run only when optEchteÄnd is checked; without it, the
            ' unit ends after the amount writes above.
            If optEchteÄnd.Checked = False Then Exit Sub

            ' When abbruchWegenVoDatumInVergangenheit is set, the unit stops before the
            ' last-adjustment date, the index data and BeWertsBriefe1 are touched.
            If abbruchWegenVoDatumInVergangenheit Then Exit Sub

            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
            Else
            End If

            ' Datum Letzter Wertsicherung und Beetrag Nutzfl in Stammdaten eintragen
            UpdateLetztesWsDatum(BeRow)

            ' ixBasis and ltztÄndDatum are stored as the new index and its date. Iv1DatenAusgeben
            ' receives the same two values as NeuerIndex and NeuesLtztÄndDatum.
            UpdateIndexDaten(BeRow, ixBasis, ltztÄndDatum)

            Iv1DatenAusgeben(BeRow, LtztIndex, LtztIndexDatum, ixBasis, ltztÄndDatum, neuerIndexProz, nutzFl)

        Catch ex As Exception
            ' The error is reported through err and not rethrown.
            err.ProgrammName = "frmWertsicherung, in MrgTypus7'Verarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the amounts of one unit's items with the given PoartKennz that are valid in the status
    ''' month. It returns 0 when there are no rows or the sum is NULL. After an exception it also
    ''' returns 0 but sets FehlerEingetreten, which the caller checks before using the result.
    ''' </summary>
    Private Function ErhBeitrVorhandenCheck(BeRow As DataRow, SelPoArtKennz As Integer) As Decimal

        Try
            Dim SelectPoSumme As Decimal = 0
            Dim WsPoData As DataTable
            Dim sqlQuery As String
            ' bSubBn selects the sub-unit tables. The main query also requires VoPoBnNr below
            ' 10000, while the sub query instead drops zero amounts.
            If bSubBn = False Then
                sqlQuery = "SELECT SUM(VoPoBetrag) as SelectPoSumme " &
                 " FROM  Vorschreibungen LEFT JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr " &            ' Hier wurde auf VoPoNr ohne Versatz um 1000 zugegriffen
                 " WHERE  VoPoObjNr = " & BeRow("BeObjNr") &
                 " and VoPoBeNr = " & BeRow("BeBeNr") &
                 " AND AllgPostenDaten.PoartKennz = " & SelPoArtKennz & " AND " &
                 " DateValue('" & Info.Monatsstatus & "') " &
                 " between VoPoAbdatum and VoPoBisdatum " &
                 " and VoPoBnNr<10000 "
                WsPoData = dbMandant.GetDatenAsDataTable(sqlQuery)
            Else
                sqlQuery = "SELECT SUM(SubVoPoBetrag) as SelectPoSumme " &
                 " FROM  SubVorschreibungen LEFT JOIN AllgPostenDaten ON SubVorschreibungen.SubVoPoNr = AllgPostenDaten.PoNr " &            ' Hier wurde auf VoPoNr ohne Versatz um 1000 zugegriffen
                 " WHERE  SubVoPoObjNr = " & BeRow("BeObjNr") &
                 " and SubVoPoBeNr = " & BeRow("BeBeNr") &
                 " AND AllgPostenDaten.PoartKennz = " & SelPoArtKennz & " and SubVoPoBetrag <> 0 " & " AND " &
                 " DateValue('" & Info.Monatsstatus & "') " &
                 " between SubVoPoAbdatum and SubVoPoBisdatum "
                WsPoData = dbMandant.GetDatenAsDataTable(sqlQuery)
            End If

            If WsPoData.Rows.Count > 0 Then
                With WsPoData.Rows(0)
                    If Not IsDBNull(.Item("SelectPoSumme")) Then
                        SelectPoSumme = .Item("SelectPoSumme")
                    End If
                End With
            End If

            Return SelectPoSumme

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ErhBeitrVorhandenCheck"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes the BeWertsBriefe1 record for the unit's item BeWsPoNr, using the index values and
    ''' percentage passed in from MrgTypus7Verarb.
    ''' </summary>
    Private Sub Iv1DatenAusgeben(BeRow As DataRow, LtztIndex As Decimal, LtztIndexDatum As Date, NeuerIndex As Decimal,
                                 NeuesLtztÄndDatum As Date, NeuProz As Decimal, NutzFl As Decimal)

        Try

            ' Nothing is recorded when the amount did not change or when an earlier step set
            ' FehlerEingetreten.
            If PostenBetragAlt = PostenBetragNeu Then
                Exit Sub
            End If
            If FehlerEingetreten Then Exit Sub

            Dim wsDatum As Date
            wsDatum = ObjData.Rows(0)("ObjHvStatusDatum")
            ' The validity date defaults to the object's status date. When chkMitGueltigAbDatum is
            ' checked and the text parses after the "01." prefix, it overrides the default, so an
            ' override always falls on day 1 of a month. IsDate is evaluated even when the box is
            ' unchecked.
            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then
                wsDatum = "01." & inpGueltigAbDatum.Text
            End If

            ' OpSummen is built here only when it is missing, and an existing instance is reused
            ' as it is. Both the update and the insert read its five totals.
            If OpSummen Is Nothing Then
                OpSummenBilden(BeRow, wsDatum, False)
            End If

            Dim objNr As Integer = BeRow("BeObjNr")
            Dim beNr As Integer = BeRow("BeBeNr")
            Dim WsPoNr As Integer = BeRow("BeWsPoNr")
            ' The lookup uses the in-memory Iv1Data, not the database.
            Dim BeWertsBriefeRow As DataRow = GetBeWertsBriefeObjBePo(objNr, beNr, WsPoNr)
            ' Default SET fragment that clears the Nachverrechnung fields to the date literal
            ' shown and to zero. Variant 9 replaces it with NachverrBeginnDatum, the totals, and
            ' an end date on day 01 of the month typed into inpNeuIndexDatum.
            Dim IvNichtUpdateTeil As String = ",  IvNachvVonDatum = " & FormatDatumForQueryString(#12/30/1899#) & ",  IvNachvBisDatum = " &
                  FormatDatumForQueryString(#12/30/1899#) & ",  IvNachvBetr00 = 0 ,  IvNachvBetr10 = 0 ,  IvNachvBetr20 = 0 "

            If WsVariante = 9 Then      ' Nachverrechnungs- 
                Dim NachverrBisDatum As Date
                NachverrBisDatum = CDate("01." & inpNeuIndexDatum.Text)
                IvNichtUpdateTeil = ",  IvNachvVonDatum = " & FormatDatumForQueryString(NachverrBeginnDatum) &
                        ",  IvNachvBisDatum = " & FormatDatumForQueryString(NachverrBisDatum) &
                        ",  IvNachvBetr00 = " & FormatBetragForQueryString(NachverrGesamt_00) &
                        ",  IvNachvBetr10 = " & FormatBetragForQueryString(NachverrGesamt_10) &
                        ",  IvNachvBetr20 = " & FormatBetragForQueryString(NachverrGesamt_20)
            End If

            ' A missing or deleted row leads to an insert, which also adds the row to Iv1Data.
            ' Otherwise the database row with the same object, unit and item numbers is updated
            ' with the values of this run.
            If BeWertsBriefeRow Is Nothing OrElse BeWertsBriefeRow.RowState = DataRowState.Deleted Then
                ' Neuanlage-BEWERTSBRIEFE1
                NeuerWsBrief1Datensatz(BeRow, LtztIndex, LtztIndexDatum, NeuerIndex, NeuesLtztÄndDatum, NeuProz, NutzFl,
                                       wsDatum)
            Else
                Dim sqlUpdate As String

                sqlUpdate = "UPDATE BeWertsBriefe1 " &
                         " SET " &
                         "IvMrgTypus = " & WsVariante &
                         ", IvIndexArt = " & WsIndexArt &
                         ", IvWsPrfMon = " & WsPrüfMon &
                         ", IvLtztIndex = " & FormatBetragForQueryString(LtztIndex) &
                         ", IVLtztIndexDatum = " & FormatDatumForQueryString(LtztIndexDatum) &
                         ", IvNeuIndex = " & FormatBetragForQueryString(NeuerIndex) &
                         ", IVNeuIndexDatum = " & FormatDatumForQueryString(NeuesLtztÄndDatum) &
                         ", IvTlProz = " & FormatBetragForQueryString(WsTolProz) &
                         ", IvKategorie = ?" &
                         ", IvNeuProz = " & FormatBetragForQueryString(NeuProz) &
                         ", IvNutzfl = " & FormatBetragForQueryString(NutzFl) &
                         ", IvNichtWertgEntg00 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg00) &
                         ", IvNichtWertgEntg10 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg10) &
                         ", IvNichtWertgEntg20 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg20) &
                         ", IvNichtWertgEntgMwst10 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntgMwst10) &
                         ", IvNichtWertgEntgMwst20 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntgMwst20) &
                         IvNichtUpdateTeil &
                         ", IvLetzteWsDatum = " & FormatDatumForQueryString(wsDatum) &
                         " WHERE IVObjNr = " & BeRow("BeObjNr") &
                         " And IVBeNr = " & BeRow("BeBeNr") &
                         " And IvPoNr = " & BeRow("BeWsPoNr")
                ' OleDb parameters bind by position, so this single value fills the one ?
                ' placeholder used for IvKategorie.
                Dim updateParameter As JetOleDb.OleDbParameter() = {New JetOleDb.OleDbParameter("@IvKategorie", BeRow("BeKategorie"))}
                dbMandant.ChangeDaten(sqlUpdate, updateParameter)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, In Iv1DatenAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the same fields as the UPDATE in Iv1DatenAusgeben and adds the row to Iv1Data, so a
    ''' later lookup for this unit and item finds it. It then passes the fields, converted to a
    ''' string, to InsertIntoTest for BeWertsBriefe1.
    ''' </summary>
    Private Sub NeuerWsBrief1Datensatz(beRow As DataRow, ltztIndex As Decimal, ltztIndexDatum As Date,
                                       neuerIndex As Decimal,
                                       neuesLtztÄndDatum As Date, neuProz As Decimal, nutzFl As Decimal,
                                       gueltigAbDatum As Date)
        ' Neuen Datensatz in BEWERTSBRIEFE1 hinzufügen
        Dim dbRow As DataRow = Iv1Data.NewRow

        With dbRow
            .Item("IvObjNr") = beRow("BeObjNr")
            .Item("IvBeNr") = beRow("BeBeNr")
            .Item("IvMrgTypus") = WsVariante
            .Item("IvIndexArt") = WsIndexArt
            .Item("IvWsPrfMon") = WsPrüfMon
            .Item("IvLtztIndex") = ltztIndex
            .Item("IVLtztIndexDatum") = ltztIndexDatum
            .Item("IvNeuIndex") = neuerIndex
            .Item("IVNeuIndexDatum") = neuesLtztÄndDatum
            .Item("IvTlProz") = WsTolProz
            .Item("IvKategorie") = beRow("BeKategorie")
            .Item("IvNeuProz") = neuProz
            .Item("IvNutzfl") = nutzFl
            'OpSummen
            .Item("IvNichtWertgEntg00") = OpSummen.NichtWertgEntg00
            .Item("IvNichtWertgEntg10") = OpSummen.NichtWertgEntg10
            .Item("IvNichtWertgEntg20") = OpSummen.NichtWertgEntg20
            .Item("IvNichtWertgEntgMwst10") = OpSummen.NichtWertgEntgMwst10
            .Item("IvNichtWertgEntgMwst20") = OpSummen.NichtWertgEntgMwst20
            ' Variant 9 stores the Nachverrechnung period and totals. Other variants store the
            ' fixed date literal and zeros, which matches the default fragment of the update path.
            If WsVariante = 9 Then
                .Item("IvNachvVonDatum") = NachverrBeginnDatum
                Dim NachverrBisDatum As Date
                NachverrBisDatum = DateValue("1." & inpNeuIndexDatum.Text)
                .Item("IvNachvBisDatum") = NachverrBisDatum
                .Item("IvNachvBetr00") = NachverrGesamt_00
                .Item("IvNachvBetr10") = NachverrGesamt_10
                .Item("IvNachvBetr20") = NachverrGesamt_20
            Else
                .Item("IvNachvVondatum") = DateValue("30.12.1899")
                .Item("IvNachvBisdatum") = DateValue("30.12.1899")
                .Item("IvNachvBetr00") = 0
                .Item("IvNachvBetr10") = 0
                .Item("IvNachvBetr20") = 0
            End If

            .Item("IvPoNr") = beRow("BeWsPoNr")
            ' Receives wsDatum from Iv1DatenAusgeben, which is either the object's status date or
            ' the day-1 override.
            .Item("IvLetzteWsDatum") = gueltigAbDatum
        End With
        Iv1Data.Rows.Add(dbRow)
        Dim felderUndWerte As String
        felderUndWerte = ConvertIv1FieldsIntoString(dbRow)
        InsertIntoTest("BeWertsBriefe1", felderUndWerte)
    End Sub

    ''' <summary>
    ''' Returns the first matching row, or Nothing when none match. DataTable.Select with only a
    ''' filter and a sort returns current rows, so deleted rows are not found.
    ''' </summary>
    Private Function GetBeWertsBriefeObjBePo(objNr As Integer, beNr As Integer, poNr As Integer) As DataRow
        Dim DataRows As DataRow()
        DataRows = Iv1Data.Select("IvObjNr = " & objNr & " And IvBeNr = " & beNr & " And IvPoNr = " & poNr, "")
        If DataRows Is Nothing OrElse DataRows.Length = 0 Then Return Nothing
        Return DataRows(0)
    End Function

    ''' <summary>
    ''' Counterpart for sub-units. It fills the Sub-prefixed columns, adds SubBnSubBnNr, takes the
    ''' item number from SubBeWsPoNr and hands the row to InsertIntoTest for SubBeWertsBriefe1. The
    ''' row is created from and added to Iv1Data, so that table must carry the Sub-prefixed columns,
    ''' or assigning them fails.
    ''' </summary>
    Private Sub NeuerWsBrief1DatensatzSubBn(beRow As DataRow, ltztIndex As Decimal, ltztIndexDatum As Date,
                                       neuerIndex As Decimal,
                                       neuesLtztÄndDatum As Date, neuProz As Decimal, nutzFl As Decimal,
                                       gueltigAbDatum As Date)
        ' Neuen Datensatz in SUBBEWERTSBRIEFE1 hinzufügen
        Dim dbRow As DataRow = Iv1Data.NewRow

        With dbRow
            .Item("SubIvObjNr") = beRow("BeObjNr")
            .Item("SubIvBeNr") = beRow("BeBeNr")
            .Item("SubIvSubBnNr") = beRow("SubBnSubBnNr")
            .Item("SubIvMrgTypus") = WsVariante
            .Item("SubIvIndexArt") = WsIndexArt
            .Item("SubIvWsPrfMon") = WsPrüfMon
            .Item("SubIvLtztIndex") = ltztIndex
            .Item("SubIvLtztIndexDatum") = ltztIndexDatum
            .Item("SubIvNeuIndex") = neuerIndex
            .Item("SubIvNeuIndexDatum") = neuesLtztÄndDatum
            .Item("SubIvTlProz") = WsTolProz
            .Item("SubIvKategorie") = beRow("BeKategorie")
            .Item("SubIvNeuProz") = neuProz
            .Item("SubIvNutzfl") = nutzFl
            'OpSummen
            .Item("SubIvNichtWertgEntg00") = OpSummen.NichtWertgEntg00
            .Item("SubIvNichtWertgEntg10") = OpSummen.NichtWertgEntg10
            .Item("SubIvNichtWertgEntg20") = OpSummen.NichtWertgEntg20
            .Item("SubIvNichtWertgEntgMwst10") = OpSummen.NichtWertgEntgMwst10
            .Item("SubIvNichtWertgEntgMwst20") = OpSummen.NichtWertgEntgMwst20
            ' Uses the same variant-9 split as the main-unit insert, with the end date taken as
            ' day 1 of the month in inpNeuIndexDatum.
            If WsVariante = 9 Then
                .Item("SubIvNachvVonDatum") = NachverrBeginnDatum
                Dim NachverrBisDatum As Date
                NachverrBisDatum = DateValue("1." & inpNeuIndexDatum.Text)
                .Item("SubIvNachvBisDatum") = NachverrBisDatum
                .Item("SubIvNachvBetr00") = NachverrGesamt_00
                .Item("SubIvNachvBetr10") = NachverrGesamt_10
                .Item("SubIvNachvBetr20") = NachverrGesamt_20
            Else
                .Item("SubIvNachvVondatum") = DateValue("30.12.1899")
                .Item("SubIvNachvBisdatum") = DateValue("30.12.1899")
                .Item("SubIvNachvBetr00") = 0
                .Item("SubIvNachvBetr10") = 0
                .Item("SubIvNachvBetr20") = 0
            End If

            .Item("SubIvPoNr") = beRow("SubBeWsPoNr")
            .Item("SubIvLetzteWsDatum") = gueltigAbDatum
        End With
        Iv1Data.Rows.Add(dbRow)
        Dim felderUndWerte As String
        felderUndWerte = ConvertIv1FieldsIntoStringSubBn(dbRow)
        InsertIntoTest("SubBeWertsBriefe1", felderUndWerte)
    End Sub

End Class
