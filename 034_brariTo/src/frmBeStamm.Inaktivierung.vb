' Part of the frmBeStamm form. It decides whether a Bestandseinheit (BE) may be set inactive and,
' if so, sets its amounts to 0. It also reacts to combo-box changes, enables or locks controls,
' binds controls to BeData and writes BeData/BnData back. IstInaktivierungMöglich checks the state
' of the form and sums the Vorschreibungen and BeSchlDaten for the month shown in lblObjMonStat.
' After a yes from the user it writes zero-amount periods and recomputes the object key sums.
' Every handler and save step works on the current rows BeData.Rows(DataPositionBe) and
' BnData.Rows(DataPositionBn), and most are guarded by FormGeladen and InPeriodenAuswahl.
Imports JetOleDb
Imports System.ComponentModel.ComponentResourceManager
Imports System.Globalization.DateTimeFormatInfo
Imports hvwDBCon.hvwDBConNET
Imports hvwAdressStamm.frmAdressStamm.AdressDaten
Imports quariRa
Imports quariRa.hvwBKSchlKonstanten
Imports quariRa.hvwMahnKonstanten
Imports quariRa.hvwVOBetrMonate
Imports quariRa.hvwRatenVereinbarung
Imports quariRa.hvwBkKtoKonstanten
Imports hvwBildkonten.frmBildkonten
Imports hvwAuswahlhilfen
Imports hvwAuswahlhilfen.frmPLzAuswahl
Imports hvwSubBnVerwaltung.frmSubBnVerwaltung
Imports CBDI = ComboBoxDisabledItems.ComboBoxDisabledItems
Imports hvwNeuAnlagen.frmNeuAnlagen
Imports hvwAdressStamm.Personendaten
Imports hvwAdressStamm.Firmendaten
Imports hvwAdressStamm.frmAdressStamm
Imports hvwZwInfo.Zugriffsrechte
Imports System.Math
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports hvwGlobalProps.usDienstleistungen
Imports hvwAdressStamm.Funktionen
Imports System.Threading.Thread
Imports quariRa.hvwMahnKonstanten.enumInkassoState
Imports quariRa.hvwVOBetrMonate.enumMahnState
Imports quariRa.hvwBeMahnungen
Imports AdressLabel.LabelCountrySettings
Imports hvwAuswahlhilfen.frmBnAuswahl
Imports hvwAuswahlhilfen.frmBeAuswahl
Imports hvwAllgError
Imports renvaZo
Imports hvwAuswahlhilfen.frmDatumsAuwahl


Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    ''' <summary>
    ''' Returns True only after every step has passed, including when nothing needed zeroing. It
    ''' returns False in these cases: an active period selection, an unusable move-out date, a No
    ''' from the user, an unparsable month, an error from NeueVoPeriode, a failed save, Nothing from
    ''' GetÜKSchlüssel, or any exception. Vorschreibung amounts that were already saved stay saved
    ''' if the key step returns False afterwards.
    ''' </summary>
    Private Function IstInaktivierungMöglich() As Boolean
        If InPeriodenAuswahl Then
            MsgBox("Bitte beenden Sie zuerst die Periodenauswahl, bevor Sie die Bestandseinheit inaktiv sezten.",
                   vbInformation, "Inaktivierung nicht möglich")
            Return False
        End If

        ' Or evaluates both comparisons. The literal date in the first comparison stands for "no
        ' move-out date entered", as the message shows. The check also rejects a move-out date
        ' later than the last day of the month shown in lblObjMonStat.
        If BnData.Rows(DataPositionBn).Item("BnAuszugsDatum") = CDate("30.12.1899") Or _
            BnData.Rows(DataPositionBn).Item("BnAuszugsDatum") > funktionen.dhLastDayinMonth(CDate(lblObjMonStat.Text)) Then
            MsgBox("Inaktivierung einer BE ist nur möglich, wenn ein Auszugsdatum eingegeben wurde!", vbExclamation,
                   "Inaktivierung nicht möglich")
            Return False
        End If

        Dim blnÜKVorMon As Boolean = False
        Dim blnÜKSchlMon As Boolean = False

        ' Falls Beträge vorhanden, dann auf 0 setzen
        '   BeSchlDaten enthalten Schlüsselbeträge
        '   BETRAG nicht 0
        'als Sicherheitskriterium muss sonst nichts gelten
        Dim dbZugriff As hvwDBConNET = New hvwDBConNET
        ' A second connection on the same database path, used only for the key-sum query inside
        ' the key loop.
        Dim dbZugriffEigenePosi As hvwDBConNET = New hvwDBConNET
        Try
            'Datenbankanbindung 
            dbZugriff.pfad = Info.HvDbPfadMand
            dbZugriffEigenePosi.pfad = Info.HvDbPfadMand

            ' "01." prefixed to the month text in lblObjMonStat gives the first day of that month,
            ' which is the reference day for all three queries. SUM over no matching rows still
            ' returns one row, holding NULL, which is why IsNull is checked before comparing.
            Dim TempBeSchlüsselDaten As DataTable =
                    dbZugriff.abfrageAusführen("SELECT SUM(VoPoBetrag) AS SumBePoSumme" &
                     " FROM Vorschreibungen WHERE VoPoObjNr = " & BeData.Rows(DataPositionBe).Item("BeObjNr") &
                     " AND VoPoBeNr = " & BeData.Rows(DataPositionBe).Item("BeBeNr") &
                     " AND DateValue('" & "01." & lblObjMonStat.Text & "') BETWEEN VoPoAbdatum and VoPoBisdatum" &
                     " AND VoPoBetrag > 0;")

            If TempBeSchlüsselDaten.Rows.Count > 0 Then
                If Not TempBeSchlüsselDaten.Rows(0).IsNull("SumBePoSumme") Then
                    If TempBeSchlüsselDaten.Rows(0).Item("SumBePoSumme") <> 0 Then
                        blnÜKVorMon = True
                    End If
                End If
            End If

            ' Positive and negative Vorschreibung amounts are summed in separate queries so they
            ' cannot cancel each other. Example: +30 and -30 give 0 as one sum, but here the first
            ' query returns 30 and already sets the flag. If only -30 exists, the first sum is
            ' NULL and the second returns -30, which also sets the flag.
            If blnÜKVorMon = False Then
                Dim TempBeSchlüsselDaten2 As DataTable =
                        dbZugriff.abfrageAusführen("SELECT SUM(VoPoBetrag) AS SumBePoSumme" &
                         " FROM Vorschreibungen WHERE VoPoObjNr = " & BeData.Rows(DataPositionBe).Item("BeObjNr") &
                         " AND VoPoBeNr = " & BeData.Rows(DataPositionBe).Item("BeBeNr") &
                         " AND DateValue('" & "01." & lblObjMonStat.Text & "') BETWEEN VoPoAbdatum and VoPoBisdatum" &
                         " AND VoPoBetrag < 0;")

                If TempBeSchlüsselDaten2.Rows.Count > 0 Then
                    If Not TempBeSchlüsselDaten2.Rows(0).IsNull("SumBePoSumme") Then
                        If TempBeSchlüsselDaten2.Rows(0).Item("SumBePoSumme") <> 0 Then
                            blnÜKVorMon = True
                        End If
                    End If
                End If
            End If

            ' Unlike the Vorschreibungen, the key amounts are summed over both signs together. Key
            ' amounts of +30 and -30 therefore give 0, and no key zeroing is triggered.
            Dim TempBeVorschreibungsDaten As DataTable =
                    dbZugriff.abfrageAusführen("SELECT SUM(BeSchlBetrag) AS SumBeSchlüsselSumme" &
                     " FROM BeSchlDaten WHERE BeSchlObjNr = " & BeData.Rows(DataPositionBe).Item("BeObjNr") &
                     " AND BeSchlBeNr = " & BeData.Rows(DataPositionBe).Item("BeBeNr") &
                     " AND DateValue('" & "01." & lblObjMonStat.Text & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

            If TempBeVorschreibungsDaten.Rows.Count > 0 Then
                If Not TempBeVorschreibungsDaten.Rows(0).IsNull("SumBeSchlüsselSumme") Then
                    If TempBeVorschreibungsDaten.Rows(0).Item("SumBeSchlüsselSumme") <> 0 Then
                        blnÜKSchlMon = True
                    End If
                End If
            End If

            ' The question is asked only when at least one sum is non-zero. Answering No returns
            ' False before anything has been written.
            If blnÜKVorMon Or blnÜKSchlMon Then
                If MsgBox("Inaktivierung einer BE ist nur möglich, wenn die Vorschreibungs- und die Schlüssel-Summe der jew. " _
                    & "BE = 0 ist!" & vbCrLf & vbCrLf & "Wollen Sie die Vorscheibungs-Postenbeträge und die Schlüssel-Beträge " _
                    & "für diese Bestandseinheit auf 0 setzen, " _
                    & " dann bestätigen Sie bitte mit 'JA'." & vbCrLf & vbCrLf & "Bitte auf 'Nein' klicken, um abzubrechen.",
                          vbQuestion + vbYesNo,
                          "Inaktivierung nur mit 0er Beträgen") = MsgBoxResult.No Then
                    Return False
                End If
            End If

            If blnÜKVorMon Then
                'Vorschreibngspostenbeträge auf 0 stellen
                Dim objVoAktual As New quariRa.hvwVoAktualisieren(Info, False, True, False)
                Dim blnFehler As Boolean = False


                If grdVorschr.Rows.Count = 0 Then
                    'Falls Kreditoren als Hauptkategorie ausgewählt wurde, sind i.d.R. noch keine VO-Daten da!
                    'Daher oben ein Sonderfall in der SubRoutine VoGridSelect(): Sub-Kategorie Kreditoren
                    VoGridSelect()
                End If


                ' For every grid row with a non-zero amount in column 6, a new period from the
                ' first of the month to the open end is added with amount 0. The value in column 1
                ' identifies the position passed to NeueVoPeriode. Null, DBNull and exact zero
                ' amounts are passed over.
                For i As Integer = 0 To grdVorschr.Rows.Count - 1
                    If IsNothing(grdVorschr.Rows(i).Cells(6).Value) Then Continue For
                    If IsDBNull(grdVorschr.Rows(i).Cells(6).Value) Then Continue For
                    ' Only an amount of exactly 0 is skipped.
                    If CDec(grdVorschr.Rows(i).Cells(6).Value) = 0 Then Continue For

                    'Neue VO-Periode einfügen mit 0 als Betrag
                    'Setzt voraus, daß bereits alte VO-Periode existiert, die bei DateCheck beendet werden kann

                    Dim datVoVonDatum As Date
                    ' The month text is parsed with the current culture, so lblObjMonStat must
                    ' hold text that becomes a valid day.month date after "01.". A parse failure
                    ' returns False before SaveAndCloseDb is reached.
                    If Date.TryParse("01." & lblObjMonStat.Text, datVoVonDatum) = False Then
                        Return False
                    End If

                    Dim datVoBisDatum As Date = CDate("31.12.2099")
                    Call objVoAktual.NeueVoPeriode(datVoVonDatum,
                                                   datVoBisDatum, 0, BeData.Rows(DataPositionBe).Item("BeObjNr"),
                                                   BeData.Rows(DataPositionBe).Item("BeBeNr"),
                                                   grdVorschr.Rows(i).Cells(1).Value, 99, -1, Nothing, Nothing, 0, 0, 0, Nothing)
                    ' ErrorString is checked after each call, so the first rejected period ends
                    ' the function before SaveAndCloseDb runs.
                    blnFehler = objVoAktual.ErrorString <> String.Empty
                    If blnFehler Then 'Datum war ungültig, überlappend
                        Return False
                    End If
                Next

                ' All periods added in the loop are written in this single call, together with the
                ' note text and 99.
                If objVoAktual.SaveAndCloseDb(True, "Automatisches 0-Setzen der Beträge durch Inaktivierung einer BE", 99, "", Nothing) _
                    = False Then
                    Return False
                End If

                ' The grid is read again so it shows the new zero-amount periods.
                objVoAktual = Nothing
                'Vorschreibungsgrid neu einlesen
                Call VoGridSelect()
            End If 'Vo-Beträge auf 0 setzen

            If blnÜKSchlMon Then
                'Schlüsselbeträge auf 0 stellen
                Call SchlüsselGridSelect()

                ' The upper bound of a VB For loop is evaluated once, so rows added inside the
                ' loop are not visited. Their amount is 0, so they would be passed over anyway.
                For i As Integer = 0 To BeSchlData.Rows.Count - 1
                    If BeSchlData.Rows(i).Item("BeSchlBetrag") = 0 Then Continue For

                    ' The key position is kept because it drives the sum query, the ObjSchlData
                    ' update and the GetÜKSchlüssel lookup below.
                    Dim lngSchlPos As Integer = BeSchlData.Rows(i).Item("BeSchlSchlPos")
                    'Beschlüsseldaten abschließen
                    If CDate(BeSchlData.Rows(i).Item("BeSchlAbDatum")) = VerglMonStatus Then
                        BeSchlData.Rows(i).Item("BeSchlBetrag") = 0
                        BeSchlData.Rows(i).Item("BeSchlAutoNeuKalk") = 0
                    Else
                        BeSchlData.Rows(i).Item("BeSchlBisDatum") = VerglMonStatus.AddDays(-1)

                        Dim NeueSchlNeu As DataRow = BeSchlData.NewRow()
                        With NeueSchlNeu
                            .Item("BeSchlObjNr") = SelObjNr.Text
                            .Item("BeSchlBeNr") = SelBeNr.Text
                            .Item("BeSchlSchlPos") = lngSchlPos
                            .Item("BeSchlBetrag") = 0
                            .Item("BeSchlAbDatum") = VerglMonStatus
                            .Item("BeSchlBisDatum") = DateValue("31.12.2099")
                            .Item("BeSchlAutoNeuKalk") = 0
                        End With
                        BeSchlData.Rows.Add(NeueSchlNeu)
                    End If

                    'Schlüsselbeträge auf 0 stellen, automatis. Neuberechnung für diesen Schlüssel ausschalten
                    If IsDBNull(ObjSchlData.Rows(0).Item("ObjSchlAutoNeuKalk")) Then
                        ObjSchlData.Rows(0).Item("ObjSchlAutoNeuKalk") = 0
                        ObjSchlCon.update()
                    End If

                    If CInt(ObjSchlData.Rows(0).Item("ObjSchlAutoNeuKalk")) > 0 Then
                    End If

                    ' Committed and written for each row before the sum query. The query reads the
                    ' database, so without this write it would still see the old amount.
                    Me.BindingContext(BeSchlData).EndCurrentEdit()
                    BeSchlCon.update()

                    'Unterkonto-Eigene Aktualisieren
                    'SchlüsselBetrag = SUMME der Einzelbeträge
                    Dim UKEigeneTemp As DataTable =
                            dbZugriffEigenePosi.abfrageAusführen("SELECT SUM(BeSchlBetrag) as Summe FROM BeSchlDaten WHERE " _
                                                                 & " BeSchlObjNr = " & CInt(SelObjNr.Text) & " AND BeSchlSchlPos" _
                                                                 & " = " & lngSchlPos & " AND DateValue('" & VerglMonStatus _
                                                                 & "') BETWEEN BeSchlAbdatum and BeSchlBisDatum")


                    ' The recomputed total is written into every object key row of this position,
                    ' not just the first one.
                    For Each ObjSchlRow As DataRow In ObjSchlData.Select("ObjSchlPos = " & lngSchlPos)
                        ObjSchlRow.Item("ObjSchlSumme") = UKEigeneTemp.Rows(0).Item("Summe")
                    Next

                    Me.BindingContext(ObjSchlData).EndCurrentEdit()
                    ObjSchlCon.update()

                    ' GetÜKSchlüssel returns the keys linked to this position for the object and
                    ' month. Nothing ends the function with False. A non-empty list is passed on
                    ' to SchlüsselÜK, together with the reference date and the displayed month.
                    Dim Schlüssel As New quariRa.hvwAllgSchlFunktionen(Info, err)
                    Dim SchlüsselListe As Dictionary(Of Integer, Integer) = _
                        Schlüssel.GetÜKSchlüssel(lngSchlPos,
                                                 CInt(SelObjNr.Text),
                                                 VerglMonStatus)

                    ' Returning here skips the remaining BeSchlData rows of the loop.
                    If IsNothing(SchlüsselListe) Then Return False

                    If SchlüsselListe.Count > 0 Then
                        Schlüssel.SchlüsselÜK(SchlüsselListe,
                                              lngSchlPos,
                                              CInt(SelObjNr.Text),
                                              VerglMonStatus, CDate(lblObjMonStat.Text), False)
                    End If
                Next
                ' Any remaining BeSchlData changes are written here.
                Me.BindingContext(BeSchlData).EndCurrentEdit()
                ' The final commit and write cover any edits that are still pending after the
                ' loop, for example when the loop body never ran.
                BeSchlCon.update()
                'Schlüsselgrid neu einlesen
                Call SchlüsselGridSelect()

                ' Lets the form process pending messages so the reloaded key grid is painted.
                Application.DoEvents()
            End If 'SchlBeträge auf 0 setzen

            'kein ApplicationException - u.a. Hinweis: Vo- und oder Schlüsselbeträge auf 0 gestellt
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg",
                                              "VO-Posten- und Schlüssel-Beträge wurden auf 0 gestellt. BE ist nun inaktiv.",
                                              ToolTipIcon.Info)
            ' Reached even when both flags were False. In that case nothing was changed, yet the
            ' success balloon is still shown.
            Return True
        Catch ex As Exception
            ' Any exception is reported under this program name, and the function returns False.
            ' The Finally block closes both connections on every path, including the early Return
            ' statements inside the Try.
            err.ProgrammName = "frmBeStamm, in IstInaktivierungMöglich"
            err.VbStandardFehler(ex)
            Return False
        Finally
            If Not IsNothing(dbZugriff) Then dbZugriff.schließen()
            If Not IsNothing(dbZugriffEigenePosi) Then dbZugriffEigenePosi.schließen()
        End Try


    End Function

    ''' <summary>
    ''' The visibility of the state combo is set before the FormGeladen check, so it also follows
    ''' index changes made while the form loads. Saving happens only once the form has loaded. Index
    ''' 7 is the only index that shows the state combo.
    ''' </summary>
    Private Sub cmbMrgTypus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbMrgTypus.SelectedIndexChanged

        If cmbMrgTypus.SelectedIndex = 7 Then 'Österreich
            cmbBundesland.Visible = True
            Label26.Visible = True
        Else
            cmbBundesland.Visible = False
            Label26.Visible = False
        End If

        If Not FormGeladen Then Exit Sub

        Me.BindingContext(BeData).EndCurrentEdit()
        BeCon.update()
    End Sub

    ''' <summary>
    ''' One handler serves both category combos and tells them apart by sender. The stored value is
    ''' the first character of the selected item text, so an item whose text starts with "B" stores
    ''' "B". Index 0 or no selection stores an empty string.
    ''' </summary>
    Private Sub cmbKategorien_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbBeKategorie.SelectedIndexChanged, cmbBeUrKategorie.SelectedIndexChanged

        If Not FormGeladen Then Exit Sub

        If sender Is cmbBeKategorie Then
            If cmbBeKategorie.SelectedIndex > 0 Then
                BeData.Rows(DataPositionBe).Item("BeKategorie") = cmbBeKategorie.SelectedItem.ToString.Substring(0, 1)
            Else
                BeData.Rows(DataPositionBe).Item("BeKategorie") = ""
            End If
        Else
            If cmbBeUrKategorie.SelectedIndex > 0 Then
                BeData.Rows(DataPositionBe).Item("BeUrKategorie") = cmbBeUrKategorie.SelectedItem.ToString.Substring(0, 1)
            Else
                BeData.Rows(DataPositionBe).Item("BeUrKategorie") = ""
            End If
        End If

        Me.BindingContext(BeData).EndCurrentEdit()
        BeCon.update()
    End Sub


#Region "unverarbeitet17.07"

    ''' <summary>
    ''' The else branch stores the index itself, so index 0 and the other indices both end up as
    ''' SelectedIndex. No selection (-1) is written as -1.
    ''' </summary>
    Private Sub cmbBundesland_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbBundesland.SelectedIndexChanged

        If Not FormGeladen Then Exit Sub

        'Die ersten 16 entsprechen den jew. Bundesländern
        'eines Staates. Daher index um 1 niedriger als bei Datenbank-Werten für Bundesland 
        If cmbBundesland.SelectedIndex = 0 Then
            ' Unlike the other handlers, this one commits and writes BnData, not BeData.
            BnData.Rows(DataPositionBn).Item("BnRwBlKz") = 0
        Else
            BnData.Rows(DataPositionBn).Item("BnRwBlKz") = cmbBundesland.SelectedIndex
        End If

        Me.BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    ''' <summary>
    ''' lblAdressenObjekt takes the passed value before read-only access overrides it. Every control
    ''' after that uses aktiv forced to False when the user has only read access.
    ''' </summary>
    Private Sub InaktivSetzen(ByVal aktiv As Boolean)
        lblAdressenObjekt.Enabled = aktiv
        If Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            aktiv = False
        End If

        cmbBeKategorie.Enabled = aktiv
        cmbBeTypus.Enabled = aktiv
        cmbBeUrKategorie.Enabled = aktiv
        inpBeTelefonNr.Enabled = aktiv
        inpBeFreiesFeld.Enabled = aktiv

        mnuBankverbAnlegen.Enabled = aktiv
        mnuBankverbLöschen.Enabled = aktiv
        mnuVersAdrAnlegen.Enabled = aktiv
        mnuVersAdrLöschen.Enabled = aktiv
        mnuBnNeu.Enabled = aktiv


        'Nur Wohnungen und vermietete Gaze-BEs dürfen in Leerstand oder 'nicht verfügbar' versetzt werden
        If BeData.Rows(DataPositionBe).Item("BeArt") = 99 Then
            mnuLeerstand.Enabled = aktiv
        End If

        If Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            mnuLeerstand.Enabled = False
        End If

        'Für diese Lizenz nicht verfügbar
        If Info.LizenzNummer = 2202 Then
            mnuLeerstand.Enabled = False
        End If

        'Nur Wohnungen und vermietete Gaze-BEs dürfen in "Heizkostenabrechnung" 'enthalten sein
        'Nur Wohnungen und vermietete Gaze-BEs dürfen in Leerstand oder 'nicht verfügbar' versetzt werden
        If BeData.Rows(DataPositionBe).Item("BeArt") = 99 Then
            mnuHeizkosten.Enabled = aktiv
        End If

        If Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            mnuHeizkosten.Enabled = False
        End If

        'SAP

        If Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            mnuSAP.Enabled = False
        End If


        If Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            tsRatenbriefTexte.Enabled = False
        End If


        ' Both grid-level and column-level ReadOnly flags are set, because a column flag can
        ' differ from the grid flag.
        grdBeSchl.ReadOnly = Not aktiv
        grdVorschr.ReadOnly = Not aktiv

        grdWertsicherung.ReadOnly = Not aktiv
        grdWertsicherung.Columns.Item(4).ReadOnly = Not aktiv
        grdWertsicherung.Columns.Item(5).ReadOnly = Not aktiv
        grdWertsicherung.Columns.Item(10).ReadOnly = Not aktiv

        colPoBetrag.ReadOnly = Not aktiv
        colPoWährung.ReadOnly = Not aktiv
        colSchlBetrag.ReadOnly = Not aktiv

        tsVorschreibung.Enabled = aktiv

        Dim ctrl As Control

        ' In the address, value-adjustment, BN and mailing-address containers only TextBox and
        ' ComboBox controls are switched. The dunning, deposit, option, heating-cost, move-in/out
        ' and tax groups switch every child control.
        For Each ctrl In grpBeAdresse.Controls
            If TypeOf ctrl Is System.Windows.Forms.TextBox _
                Or TypeOf ctrl Is ComboBox Then
                ctrl.Enabled = aktiv
            End If
        Next

        For Each ctrl In grpWertsich.Controls
            If TypeOf ctrl Is System.Windows.Forms.TextBox _
                Or TypeOf ctrl Is ComboBox Then
                ctrl.Enabled = aktiv
            End If
        Next

        For Each ctrl In tabBnStamm.Controls
            If TypeOf ctrl Is System.Windows.Forms.TextBox _
                Or TypeOf ctrl Is ComboBox Then
                ctrl.Enabled = aktiv
            End If
        Next

        For Each ctrl In grpMahnung.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In grpKaution.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In grpVorOption.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In grpWaermKosten.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In grpEinAuszug.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In grpBNSteuer.Controls
            ctrl.Enabled = aktiv
        Next

        For Each ctrl In tabVersAdr.Controls

            If TypeOf ctrl Is System.Windows.Forms.TextBox _
                Or TypeOf ctrl Is ComboBox Then

                ctrl.Enabled = aktiv

            End If
        Next

        ' These three controls follow the period selection and the access right, not aktiv, so
        ' they stay enabled for an inactive BE.
        If InPeriodenAuswahl Or Info.Zugriffsrecht.BeBnStamm = Berechtigung.Lesezugriff Then
            cmbBeArt.Enabled = False
            tsVersandAdr.Enabled = False
            tsBankverbindung.Enabled = False
        Else
            cmbBeArt.Enabled = True
            tsVersandAdr.Enabled = True
            tsBankverbindung.Enabled = True
        End If

        lvZusatzTexte.Enabled = aktiv
        cmdNeuerZusatzText.Enabled = aktiv
        cmdEntferneZusatzText.Enabled = aktiv
        inpBeRestguth.Enabled = aktiv
        ' The page's TabIndex is used as its position in TabPages. The rate-agreement page is
        ' enabled only when an address number is set and BeArt is not 99. Or evaluates both parts.
        TabControl.TabPages.Item(tabRatenvereinbarung.TabIndex).Enabled = _
            Not (lblAdressenObjekt.AdressNummer = 0 Or BeData.Rows(DataPositionBe).Item("BeArt") = 99)
    End Sub


    ''' <summary>
    ''' Each control is bound to the BeData column named after the control name without its first
    ''' three characters, so inpBeRestguth binds to BeRestguth. Clearing first avoids a duplicate
    ''' binding of the same property. Combos bind SelectedIndex, and text boxes bind Text.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            cmbBeTypus.DataBindings.Clear()
            cmbBeTypus.DataBindings.Add("SelectedIndex", BeData, "BeTypus")
            AddHandler cmbBeTypus.SelectedIndexChanged, AddressOf DatenSpeichern

            cmbMrgTypus.DataBindings.Clear()
            cmbMrgTypus.DataBindings.Add("SelectedIndex", BeData, "BeMrgTypus")
            ' cmbMrgTypus thus runs both its Handles method and DatenSpeichern on an index change.
            AddHandler cmbMrgTypus.SelectedIndexChanged, AddressOf DatenSpeichern

            cmbIndexArt.DataBindings.Clear()
            cmbIndexArt.DataBindings.Add("SelectedIndex", BeData, "BeIndexArt")
            AddHandler cmbIndexArt.SelectedIndexChanged, AddressOf DatenSpeichern

            cmbEhbJN.DataBindings.Clear()
            cmbEhbJN.DataBindings.Add("SelectedIndex", BeData, "BeEhbJn")
            AddHandler cmbEhbJN.SelectedIndexChanged, AddressOf DatenSpeichern

            inpBeRestguth.DataBindings.Clear()
            inpBeRestguth.DataBindings.Add("Text", BeData, inpBeRestguth.Name.Substring(3))
            AddHandler inpBeRestguth.Leave, AddressOf DatenSpeichern

            For Each ctrl As Control In grpBeAdresse.Controls
                If TypeOf ctrl Is TextBox Then
                    ctrl.DataBindings.Clear()
                    ctrl.DataBindings.Add("Text", BeData, ctrl.Name.Substring(3))
                    AddHandler ctrl.Leave, AddressOf DatenSpeichern
                End If
            Next

            For Each ctrl As Control In grpWertsich.Controls
                If TypeOf ctrl Is TextBox Then
                    ctrl.DataBindings.Clear()
                    ctrl.DataBindings.Add("Text", BeData, ctrl.Name.Substring(3))
                    AddHandler ctrl.Leave, AddressOf DatenSpeichern
                End If
            Next

            inpBeTelefonNr.DataBindings.Clear()
            inpBeTelefonNr.DataBindings.Add("Text", BeData, inpBeTelefonNr.Name.Substring(3))
            AddHandler inpBeTelefonNr.Leave, AddressOf DatenSpeichern

            inpBeFreiesFeld.DataBindings.Clear()
            inpBeFreiesFeld.DataBindings.Add("Text", BeData, inpBeFreiesFeld.Name.Substring(3))
            AddHandler inpBeFreiesFeld.Leave, AddressOf DatenSpeichern
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' The optional parameters let this method serve as a SelectedIndexChanged or Leave handler and
    ''' also be called directly.
    ''' </summary>
    Private Sub DatenSpeichern(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)
        'Hinzugefügt wegen Enter-Taste

        If Not FormGeladen Then Exit Sub

        If InPeriodenAuswahl = True Then
            Exit Sub
        End If

        'Falls noch grid mit Wertsicherung oder Vorschreibung im Edit-Modus
        If TabControl.SelectedIndex = 2 Then
            ' Tab index 2 is the one whose grids may still be in edit mode. Those edits are ended
            ' before anything is saved.
            Call GridWertsEditMode()
        End If

        Try
            If IsNumeric(inpBeRestguth.Text) Then
                ' This runs before EndCurrentEdit, so the row still holds the old balance and a
                ' changed entry can be detected and logged. Comparing after the commit would never
                ' find a difference. The row position comes from the BindingContext, not from
                ' DataPositionBe.
                If BeData.Rows(Me.BindingContext(BeData).Position).Item("BeRestguth") <> inpBeRestguth.Text Then
                    AddNewOrUpdateGuthabenLog()
                End If
            End If

            Me.BindingContext(BeData).EndCurrentEdit()
            BeCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatenSpeichern_BE-Daten"
            err.VbStandardFehler(ex)
        End Try

        ' BE and BN data are saved in separate Try blocks, so a failure while saving BeData still
        ' lets BnData be written.
        Try
            Me.BindingContext(BnData).EndCurrentEdit()
            BnCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in DatenSpeichern_BN-Daten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

End Class
