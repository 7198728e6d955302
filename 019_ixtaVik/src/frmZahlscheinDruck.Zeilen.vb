' Builds the per-item lines of a payment-slip print run for one tenant: SchluesselSelect loads the
' item's key share into SchlData, and BeVorschrZeileBilden works on the OpData row at
' OpRowCounter. For that row it resolves the VAT rate, computes the VAT amount, decides whether a
' variable item counts, adds to the shared VAT totals and emits a display line. Lines go straight
' into ÜbergabePoTabelle for notices and first monthly slips. For quarterly sets, a call with
' AnzZahlscheineGedruckt = 1 buffers the line in QuartalZData, and a later call with 3 moves every
' buffered line across. Errors are reported through VbStandardFehler after ProgrammName is set.
Imports hvwAllgError.err
Imports combit.ListLabel24
Imports System.Drawing.Printing
Imports ixtaVik.GlobaleProperties

Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Fills the shared SchlData for the OpData row at OpRowCounter; BeVorschrZeileBilden reads
    ''' only its first row. A DBNull ObjPoSchlPos is queried as key position 0.
    ''' </summary>
    Private Sub SchluesselSelect(ObjNr As Integer, BeNr As Integer, ObjMonStatus As Date, OpRowCounter As Integer)
        Try
            Dim aktPoSchlPos As Integer
            With OpData.Rows(OpRowCounter)
                aktPoSchlPos = IIf(IsDBNull(.Item("ObjPoSchlPos")), 0, .Item("ObjPoSchlPos"))
            End With
            ' A row qualifies only when both the tenant key and the object key are valid on
            ' ObjMonStatus. The date is turned into text with the current culture and parsed back
            ' by DateValue, so both must use the same date format. On failure SchlData is left
            ' empty.
            SchlData = SchlCon.abfrageAusführen("SELECT asd.SchlKurzBezeich,asd.SchlAnzDezimalen,bsd.BeSchlBetrag  FROM (" & _
                                                        "BeSchlDaten as bsd" & _
                                                        " LEFT JOIN ObjSchlDaten as osd ON bsd.BeSchlSchlPos = osd.ObjSchlPos AND bsd.BeSchlObjNr = osd.ObjSchlObjNr" & _
                                                        ") LEFT JOIN AllgSchluesselDaten as asd ON osd.ObjSchlSchlNr = asd.SchlNummer" & _
                                                        " WHERE bsd.BeSchlObjNr = " & ObjNr & _
                                                        " AND bsd.BeSchlBeNr = " & BeNr & _
                                                        " AND bsd.BeSchlSchlPos = " & aktPoSchlPos & _
                                                        " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum" &
                                                        " AND DateValue('" & ObjMonStatus & "') BETWEEN ObjSchlAbdatum and ObjSchlBisdatum")
        Catch ex As Exception
            ' Resetting to an empty table makes the caller treat the item as having no key, so it
            ' prints without key name or value.
            SchlData = New DataTable
            ProgrammName = "frmZahlscheinDruck, in SchlüsselSelect"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one output line for the OpData row at OpRowCounter and updates the shared VAT totals.
    ''' It may also rewrite the stored item VAT rate in Vorschreibungen and set
    ''' VerarbeitungAbgebrochen. For Quartalsset it must be called first with AnzZahlscheineGedruckt
    ''' = 1 to buffer and later with 3 to flush.
    ''' </summary>
    Private Sub BeVorschrZeileBilden(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, BnNr As Integer, ZahlschPerDatum As Date, HvStatus As Date, ObjMonStatus As Date, OpRowCounter As Integer, Optional Kontoinhaber As String = "", Optional AnzZahlscheineGedruckt As Integer = 0)
        Try
            'hier wird das Voschrieb-Array für den Bestandnehmer-Datensatz beschickt
            'außerdem ist zu beachten, dass die Posten/Bn-Mwst unterschiedlich sein könnte, was ein Abbruch anstoßt.

            'ansonsten gibts noch variable Posten, die nur dann mitgezählt werden, wenn sie im Zahlungstermin-Monat gültig sind. Ansonsten müssen sie hier weggefiltert werden
            Dim SchlBez As String = ""
            Dim Schlüssel As String = ""
            Dim SchlBezGes As String = ""

            Dim VoZähler As Integer 'neu mit variablen Posten
            Dim aktPoNettobetrag As Decimal
            Dim aktPoMwst As Decimal
            Dim aktBnMwstProz As Integer
            Dim aktPoMwstProz As Integer
            Dim aktPoBruttoBetrag As Decimal
            Dim WerteÄndern As Integer   'braucht man nur, wenn die Mwst-Proz zwischen Posten und Bn unterschiedlich sind
            Dim RestlMwst As Decimal
            Dim VorArt As Integer
            Dim VarPoBoolScalar As Boolean = False
            Dim DTClone As DataTable

            Dim Nachkommastellen As String

            Dim Vorz As Integer
            Dim AktPoNr As Integer

            Dim aktMwstProz As Integer                                  'Sammelfelder zur Bestimmung der Sa von Netto Mwst Brutto pro aktMwstWert
            Dim bntMwstAusweisbetrag As Decimal

            Dim objPoNr As Integer
            Dim aktZahlungPeriodeAlterMonat As Date
            Dim Row As DataRow

            SchlBez = ""
            SchlBezGes = ""
            Schlüssel = ""
            Dim weitereBe As String = ""
            VarPoBoolScalar = False

            ' BnNr above 10000 restricts the later Vorschreibungen update to that exact number;
            ' 10000 itself and below match every VoPoBNNr under 10000.
            If BnNr > 10000 Then
                weitereBe = " AND VoPoBNNr =" & BnNr
            Else
                weitereBe = " AND VoPoBNNr < 10000"
            End If

            Call SchluesselSelect(ObjNr, BeNr, ObjMonStatus, OpRowCounter)
            With SchlData
                ' With no valid key row, SchlBezGes becomes Nothing and Schlüssel stays empty, and
                ' both are written that way into the output row.
                If .Rows.Count = 0 Then
                    SchlBezGes = Nothing
                Else
                    ' Decimal places pick the display mask; any other count shows 2 to 6 places,
                    ' e.g. 12.5 with 3 places prints as "12.500" and with 5 places as "12.50".
                    ' Group and decimal separators follow the current culture.
                    Select Case .Rows(0).Item("SchlAnzDezimalen")
                        Case 2
                            Nachkommastellen = "#,##0.00"
                        Case 3
                            Nachkommastellen = "#,##0.000"
                        Case 4
                            Nachkommastellen = "#,##0.0000"
                        Case Else
                            Nachkommastellen = "#,##0.00####"
                    End Select
                    Schlüssel = Format(.Rows(0).Item("BeSchlBetrag"), Nachkommastellen)
                    SchlBezGes = .Rows(0).Item("SchlKurzBezeich")
                End If
            End With

            With OpData.Rows(OpRowCounter)
                aktPoMwstProz = .Item("PoMwstProz")
                aktBnMwstProz = BeRow.Item("BnMwstProzent")
                If .Item("ObjPoNr") = 21 Then AktPoNr = .Item("ObjPoNr")
                Call MwstSaetzeFromDB()

                ' Codes 98 and 88 map to 20 or 19 unless the tenant is VAT-exempt (rate 0), codes
                ' 99 and 89 take the tenant rate, and any other value is used as a literal
                ' percent.
                Select Case aktPoMwstProz
                    Case 98  'Äquivalent zu "höherer Mwst-Satz"
                        VorArt = IIf(aktBnMwstProz = 0, 0, 20)   'falls Bn mwst-befreit, wird 0 hergenommen, ansonsten Maximal-Mwst
                    Case 99  'Äquivalent zu "Bestandnehmer-Mwst-Satz"
                        VorArt = aktBnMwstProz
                    Case 88
                        VorArt = IIf(aktBnMwstProz = 0, 0, 19)      'bis 31.12.2021
                    Case 89
                        VorArt = aktBnMwstProz
                    Case Else
                        VorArt = aktPoMwstProz  'Bei allen übrigen fixen Proz-Sätzen wird aktPoMwstProz verwendet
                End Select

                ' The first entry whose ValidFrom lies before HvStatus supplies all seven rates,
                ' so entry order decides which period wins. If no entry qualifies, MWSTsatz keeps
                ' whatever it held before.
                For i As Integer = 0 To UBound(MwstSaetze)
                    If HvStatus > MwstSaetze(i).ValidFrom Then
                        MWSTsatz(0) = MwstSaetze(i).Satz(0)
                        MWSTsatz(1) = MwstSaetze(i).Satz(1)
                        MWSTsatz(2) = MwstSaetze(i).Satz(2)
                        MWSTsatz(3) = MwstSaetze(i).Satz(3)
                        MWSTsatz(4) = MwstSaetze(i).Satz(4)
                        MWSTsatz(5) = MwstSaetze(i).Satz(5)
                        MWSTsatz(6) = MwstSaetze(i).Satz(6)
                        Exit For
                    End If
                Next

                Select Case VorArt
                    Case 0 : VoZähler = MWSTsatz(0)
                    Case 10 : VoZähler = MWSTsatz(1)
                    Case 20 : VoZähler = MWSTsatz(2)
                    Case 15 : VoZähler = MWSTsatz(3)
                    Case 5 : VoZähler = MWSTsatz(4)
                    Case 7 : VoZähler = MWSTsatz(5)
                    Case 19 : VoZähler = MWSTsatz(6)
                End Select

                If Not IsDBNull(.Item("VoPoMwstProzent")) Then
                    ' Only reached when a stored item rate exists, it differs from the resolved
                    ' rate, and the tenant shows VAT (BnMwstAusweis above 0). Answering Yes only
                    ' sets VerarbeitungAbgebrochen; the rest of this method still runs.
                    If .Item("VoPoMwstProzent") <> VorArt And BeRow.Item("BnMwstAusweis") > 0 Then 'bei unterschiedlicher bzw. Ex-post-Änderung der Vorschreib-Mwst von BN verglichen mit Posten-Mwst wird die Verarbeitung angehalten
                        If MsgBox("Bestandnehmer-Mwst-Prozentsatz: " & VorArt & vbCrLf & "Posten-Nr: " & .Item("ObjPoNr") & "  gespeicherter Posten-Mwst-Prozentsatz: " & .Item("VoPoMwstProzent") & vbCrLf & vbCrLf & "Achtung: unterschiedliche Mwst-Prozentsätze in Bn und Posten festgestellt." & "Dies kann zu fehlerhaften Vorschreibungsermittlungen führen." & "Der Posten-Mwst-Prozentsatz wird ab jetzt automatisch richtiggestellt " & "und an den Bn-Mwst-Prozentsatz angeglichen." & vbCrLf & vbCrLf & "Abbrechen ... Ja,   Weiterverarbeitung ... Nein klicken.", MsgBoxStyle.Information Or vbYesNo, "Verständigung-Verarbeitung") = vbYes Then VerarbeitungAbgebrochen = True

                        'die Posten-Mwst wird angeglichen
                        VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " AND VoPoNr = " & OpData.Rows(OpRowCounter).Item("ObjPoNr") & " AND VoPoAbdatum = datevalue ('" & OpData.Rows(OpRowCounter).Item("VoPoAbdatum") & "') " & weitereBe)
                        ' The first matching Vorschreibungen row gets the tenant's BnMwstProzent
                        ' and is saved. This happens whichever answer was given. The query
                        ' replaces the shared VoData.
                        If VoData.Rows.Count > 0 Then
                            VoData.Rows(0)("VoPoMwstProzent") = BeRow.Item("BnMwstProzent")
                            BindingContext(VoData).EndCurrentEdit()
                            VoCon.update()
                        End If
                    End If 'are not the same
                End If
                aktPoNettobetrag = .Item("VoPoBetrag")
                ' Vorz is -1 for negative amounts and 1 otherwise, including zero, so the VAT is
                ' rounded on the absolute value and the sign is put back afterwards.
                Vorz = Interaction.Switch(aktPoNettobetrag < 0, -1,
                              Not (aktPoNettobetrag < 0), 1)

                ' Adding 0.0051 before truncating to cents rounds up from 0.0049. Example: net
                ' 10.03 at 20 gives 2.006 + 0.0051 = 2.0111, then 201.11, truncated 201, so 2.01.
                ' Net -12.34 at 10 gives 1.2391, so 1.23, then -1.23.
                aktPoMwst = Int((aktPoNettobetrag * Vorz * VorArt / 100 + 0.0051) * 100) / 100  'kaufmänn. runden
                aktPoMwst = aktPoMwst * Vorz
                ' The value goes through text with two decimals and back to Decimal, which relies
                ' on the current culture reading its own format.
                aktPoMwst = Format(aktPoMwst, "0.00")
                ' Kind 1 counts only when the latest Vorschreibungen row for this item starts in
                ' the same month and year as ZahlschPerDatum. For example, a slip dated in March
                ' counts it only if the newest row also starts in March of that year. Every other
                ' PoVarKz, including 0, always counts. An item with no rows makes Rows(0) throw,
                ' which ends in the Catch.
                If .Item("PoVarKz") = 1 Then
                    DTClone = VoData.Clone
                    VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " AND VoPoNr = " & OpData.Rows(OpRowCounter).Item("ObjPoNr") & " ORDER BY VoPoAbDatum DESC")
                    If Month(ZahlschPerDatum) <> Month(VoData.Rows(0).Item("VoPoAbDatum")) Then
                        VarPoBoolScalar = False 'werden bei Monat-ungleich nicht hoch gezählt
                    Else
                        If Year(ZahlschPerDatum) = Year(VoData.Rows(0).Item("VoPoAbDatum")) Then
                            VarPoBoolScalar = True 'werden bei Monat-gleich hoch gezählt
                        Else
                            VarPoBoolScalar = False 'werden bei Monat-ungleich nicht hoch gezählt
                        End If
                    End If 'month gleich
                    ' DataTable.Clone copies only the schema, so VoData continues as an empty
                    ' table with the earlier columns.
                    VoData = DTClone
                Else
                    VarPoBoolScalar = True
                End If '.item("PoVarkz") 
                ' Counted items add net and VAT into VorschrMWST1 under the resolved rate. Gross
                ' includes VAT only when BnMwstAusweis is exactly 1. For an item that is not
                ' counted, bntMwstAusweisbetrag keeps its initial 0, while net and VAT still reach
                ' the line below.
                If VarPoBoolScalar = True Then
                    VorschrMWST1(VorArt, 1) += aktPoNettobetrag 'aktPoNetto
                    VorschrMWST1(VorArt, 0) += aktPoMwst 'aktPoMwst
                    If BeRow.Item("BnMwstAusweis") = 1 Then
                        bntMwstAusweisbetrag = aktPoNettobetrag + aktPoMwst 'Sa Netto und Mwst Brutto bei Bn Mwst Ausw
                    Else
                        bntMwstAusweisbetrag = aktPoNettobetrag
                    End If
                End If

                SchlBez = .Item("PoKurzBezeich")
                ' Kind 1 marks "(var)"; kinds 2 to 13 name one month, shifted down by one (e.g. 5
                ' gives "(var 4)"). Kinds 14 to 16 name quarterly month sets and 17 to 22 name
                ' half-year pairs; any higher kind gets no suffix.
                If .Item("PoVarKz") > 0 Then
                    Select Case .Item("PoVarKz")
                        Case 1 : SchlBez = SchlBez & " (var)"   'hier kann man auch leer lassen- da in ListLabel das Datenfeld ausgeblendet wird falls der Wert null beträgt
                        Case 2 : SchlBez = SchlBez & " (var 1)"
                        Case 3 : SchlBez = SchlBez & " (var 2)"
                        Case 4 : SchlBez = SchlBez & " (var 3)"
                        Case 5 : SchlBez = SchlBez & " (var 4)"
                        Case 6 : SchlBez = SchlBez & " (var 5)"
                        Case 7 : SchlBez = SchlBez & " (var 6)"
                        Case 8 : SchlBez = SchlBez & " (var 7)"
                        Case 9 : SchlBez = SchlBez & " (var 8)"
                        Case 10 : SchlBez = SchlBez & " (var 9)"
                        Case 11 : SchlBez = SchlBez & " (var 10)"
                        Case 12 : SchlBez = SchlBez & " (var 11)"
                        Case 13 : SchlBez = SchlBez & " (var 12)"
                        Case 14 : SchlBez = SchlBez & " (var 1,4,7,10)"
                        Case 15 : SchlBez = SchlBez & " (var 2,5,8,11)"
                        Case 16 : SchlBez = SchlBez & " (var 3,6,9,12)"
                        Case 17 : SchlBez = SchlBez & " (var 1,7)"
                        Case 18 : SchlBez = SchlBez & " (var 2,8)"
                        Case 19 : SchlBez = SchlBez & " (var 3,9)"
                        Case 20 : SchlBez = SchlBez & " (var 4,10)"
                        Case 21 : SchlBez = SchlBez & " (var 5,11)"
                        Case 22 : SchlBez = SchlBez & " (var 6,12)"
                    End Select
                End If
            End With

            ' Second-part sums for split quarterly sets take counted items only. Without VAT
            ' display, gross equals net and no VAT is summed.
            If VoGeteilt = True And Art = ZahlscheinArt.Quartalsset And VarPoBoolScalar = True Then
                PoNettoSummeBn2 += aktPoNettobetrag
                If BeRow.Item("BnMwstAusweis") = 0 Then
                    PoBruttoSummeBn2 += aktPoNettobetrag
                Else
                    PoBruttoSummeBn2 += bntMwstAusweisbetrag
                    PoUstSummeBn2 += aktPoMwst
                End If
            End If
            ' Notices, and the first slip of a monthly set, get their line straight away. A tenant
            ' without VAT display gets net as gross and zero VAT, whatever was computed above.
            If Art = ZahlscheinArt.Verständigung Or (Art = ZahlscheinArt.Monatsset And AnzZahlscheineGedruckt = 1) Then
                Row = ÜbergabePoTabelle.NewRow
                Row("Entgelt") = SchlBez
                Row("Netto") = aktPoNettobetrag
                Row("Brutto") = bntMwstAusweisbetrag
                row("Mwst") = VorArt
                Row("MwstBetrag") = aktPoMwst
                If BeRow.Item("BnMwstAusweis") = 0 Then
                    Row.Item("Brutto") = aktPoNettobetrag
                    Row.Item("MwstBetrag") = 0
                End If
                row("SchlBez") = SchlBezGes
                row("Schlüssel") = Schlüssel
                Row.Item("Kontoinhaber") = Kontoinhaber
                Row.Item("ZahlscheinID") = GedruckteZSgesamt
                ÜbergabePoTabelle.Rows.Add(Row)
            ElseIf Art = ZahlscheinArt.Quartalsset And AnzZahlscheineGedruckt = 1 Then
                ' The buffer table is created on first use. Values are added by position, so their
                ' order must match the columns in ErstelleDataTable. The stored ID is the current
                ' slip count plus 2.
                If IsNothing(QuartalZData) Then Call ErstelleDataTable()
                QuartalZData.Rows.Add(SchlBez, aktPoNettobetrag, bntMwstAusweisbetrag, VorArt, aktPoMwst, SchlBezGes, Schlüssel, Kontoinhaber, GedruckteZSgesamt + 2)
            ElseIf Art = ZahlscheinArt.Quartalsset And AnzZahlscheineGedruckt = 3 Then
                ' On the third quarterly slip, the buffered lines are copied across; the current
                ' item's own values are not added in this branch. The VAT-display check uses the
                ' current BeRow, not the tenant of the buffered line. If nothing was buffered yet,
                ' QuartalZData is Nothing and the Catch reports it.
                For z As Integer = 0 To QuartalZData.Rows.Count - 1
                    Row = ÜbergabePoTabelle.NewRow
                    Row("Entgelt") = QuartalZData.Rows(z).Item("Entgelt")
                    Row("Netto") = QuartalZData.Rows(z).Item("Netto")
                    Row("Brutto") = QuartalZData.Rows(z).Item("Brutto")
                    Row("Mwst") = QuartalZData.Rows(z).Item("Mwst")
                    row("MwstBetrag") = QuartalZData.Rows(z).Item("MwstBetrag")
                    If BeRow.Item("BnMwstAusweis") = 0 Then
                        Row.Item("Brutto") = QuartalZData.Rows(z).Item("Netto")
                        Row.Item("MwstBetrag") = 0
                    End If
                    row("SchlBez") = QuartalZData.Rows(z).Item("SchlBez")
                    row("Schlüssel") = QuartalZData.Rows(z).Item("Schlüssel")
                    Row.Item("Kontoinhaber") = QuartalZData.Rows(z).Item("Kontoinhaber")
                    Row.Item("ZahlscheinID") = QuartalZData.Rows(z).Item("ZahlscheinID")
                    ÜbergabePoTabelle.Rows.Add(Row)
                Next
                ' Deleting from the end keeps the remaining indexes valid. Rows added and not yet
                ' accepted are removed outright by Delete, which leaves the buffer empty for the
                ' next quarter.
                For z As Integer = QuartalZData.Rows.Count - 1 To 0 Step -1
                    QuartalZData.Rows(z).Delete()
                Next
            End If '  Monatszahlscheinübermittlung oder z3. 6a Quartalszahlschein Übermittlung
        Catch ex As Exception
            ProgrammName = "frmZahlscheinDruck, in BeVorschrZeileBilden"
            VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Creates the quarterly buffer; the column order here is the positional order used by
    ''' QuartalZData.Rows.Add in BeVorschrZeileBilden.
    ''' </summary>
    Private Sub ErstelleDataTable()
        QuartalZData = New DataTable
        QuartalZData.Columns.Add(New DataColumn("Entgelt", GetType(String)))
        QuartalZData.Columns.Add(New DataColumn("Netto", GetType(Decimal)))
        QuartalZData.Columns.Add(New DataColumn("Brutto", GetType(Decimal)))
        QuartalZData.Columns.Add(New DataColumn("Mwst", GetType(Integer)))
        QuartalZData.Columns.Add(New DataColumn("MwstBetrag", GetType(Decimal)))
        QuartalZData.Columns.Add(New DataColumn("SchlBez", GetType(String)))
        QuartalZData.Columns.Add(New DataColumn("Schlüssel", GetType(String)))
        QuartalZData.Columns.Add(New DataColumn("Kontoinhaber", GetType(String)))
        QuartalZData.Columns.Add(New DataColumn("ZahlscheinID", GetType(Integer)))
    End Sub

End Class
