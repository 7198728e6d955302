' Fills the account master form's combo boxes, maps the current account row onto them and saves
' edits as the user leaves a field. ComboBefuellen loads the fixed lists and BkPosSelect builds
' the two-level position list. BefuelleAlle then calls the *Setzen helpers with False to copy the
' current KntoData row into the controls. AddenHandler wires Leave events to inp_Leave, which
' checks a few fields and calls DatenSpeichern. Every method works on the KntoData row at
' BindingContext(KntoData).Position, so that position must point at the account being shown.
' Exceptions are caught per method and passed to err with the method's name.
Imports hvwDBCon
Imports quariRa.quariRa

Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Rebuilds cmbAbrPos2 from AbrPosBkAbr as "group text  /  entry text" items behind a leading
    ''' "keine Definition". It then selects the item whose Pos1/Pos2 pair matches the current
    ''' account's KontoÖNORMAbrPos_I_II_III and KontoÖNORMAbrPos_ABC, or index 0 if none matches.
    ''' </summary>
    Private Sub BkPosSelect()

        Try
            Dim SuchKto As Integer
            Dim i As Integer
            Dim zeile As Integer
            Dim merkeBetreff As String
            Dim abrPosComboIndex As Integer
            ' merkeBetreff holds the text of the latest group header row and becomes the prefix of
            ' each following entry. SuchKto starts at 0, so a first row whose AbrPosBkPos1 is 0 is
            ' treated as an entry, not as a new group.
            merkeBetreff = ""

            ' The ORDER BY is required: grouping works only because all rows of one AbrPosBkPos1
            ' arrive together, with the Pos2 = 0 header first.
            BkPosData = BkPosCon.abfrageAusführen("SELECT * FROM AbrPosBkAbr ORDER BY AbrPosBkPos1, AbrPosBkPos2")

            ' On an empty result the method leaves before Clear, so cmbAbrPos2 keeps its previous
            ' items and selection.
            If BkPosData.Rows.Count = 0 Then Exit Sub

            ' Rows are walked by moving the BkPosData currency position. The separate zeile
            ' counter ends the loop, because the position itself cannot move past the last row.
            BindingContext(BkPosData).Position = 0
            cmbAbrPos2.Items.Clear()
            cmbAbrPos2.Items.Add("keine Definition")

            While zeile < BkPosData.Rows.Count

                ' A change of AbrPosBkPos1 marks a group row that adds no combo item. If its Pos2
                ' is not 0, merkeBetreff keeps the previous group's text.
                If SuchKto <> BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPos1") Then
                    SuchKto = CInt(BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPos1"))
                    If BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPos2") = 0 Then
                        merkeBetreff = BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPosText")
                    End If
                    ' i counts the items added after "keine Definition". It is lowered here
                    ' because the i += 1 below runs for every row, and this row added nothing.
                    i -= 1
                Else
                    ' For example, with rows (1,0,"A"), (1,1,"x"), (2,0,"B") and (2,1,"z"), the
                    ' items become "A  /  x" at index 1 and "B  /  z" at index 2.
                    cmbAbrPos2.Items.Add(merkeBetreff & "  /  " & BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPosText"))

                End If

                ' Null or non-positive account values leave abrPosComboIndex at 0, so "keine
                ' Definition" is selected after the loop.
                If Not IsDBNull(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrPos_I_II_III")) Then
                    If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrPos_I_II_III") > 0 Then
                        ' At an entry row, i + 1 is the index of the item just added. In the
                        ' example above, row (2,1) gives i = 1 and index 2. If several rows match,
                        ' the last one wins.
                        If KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrPos_I_II_III") = BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPos1") And KntoData.Rows(BindingContext(KntoData).Position).Item("KontoÖNORMAbrPos_ABC") = BkPosData.Rows(BindingContext(BkPosData).Position).Item("AbrPosBkPos2") Then
                            abrPosComboIndex = i + 1
                        End If

                    End If
                End If

                BindingContext(BkPosData).Position += 1
                i += 1
                zeile += 1

            End While

            ' abrPosComboIndex here is the local variable, not the form-level one that
            ' BefuelleAlle assigns.
            If abrPosComboIndex > 0 Then
                cmbAbrPos2.SelectedIndex = abrPosComboIndex
            Else
                cmbAbrPos2.SelectedIndex = 0
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BkPosSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Routes the Leave event of editable controls to inp_Leave, so that leaving a field saves the
    ''' record. The handlers are added, not replaced, so a second call would make each Leave run
    ''' inp_Leave twice.
    ''' </summary>
    Private Sub AddenHandler()
        Try
            Dim i As Integer

            ' Tab pages 0 through 6 are expected to exist. If there are fewer, the exception stops
            ' the method and the later handlers are never attached.
            For i = 0 To (6)

                ' Only direct children of each page are visited, and only TextBoxes whose name
                ' contains "inp". TextBoxes inside nested containers get no handler here.
                For Each objc As Control In TabControl1.TabPages(i).Controls

                    If TypeOf objc Is TextBox Then
                        If objc.Name.Contains("inp") Then
                            AddHandler objc.Leave, AddressOf inp_Leave
                        End If
                    End If
                Next

            Next

            ' On frm_pva every direct TextBox child is wired, whatever its name.
            For Each objc As Control In frm_pva.Controls

                If TypeOf objc Is TextBox Then
                    AddHandler objc.Leave, AddressOf inp_Leave
                End If
            Next
            ' These combo boxes are listed by name, because the loops above attach handlers only
            ' to TextBoxes.
            AddHandler cmbKontoTypus.Leave, AddressOf inp_Leave
            AddHandler cmbKontoUstProz.Leave, AddressOf inp_Leave
            AddHandler cmbKontoVoranmPos.Leave, AddressOf inp_Leave
            AddHandler cmbBkENAbrDef.Leave, AddressOf inp_Leave
            AddHandler cmbBkEinnAusgPos.Leave, AddressOf inp_Leave
            AddHandler cmbBkAbrVerdichtKz.Leave, AddressOf inp_Leave
            AddHandler cmbKostenArt.Leave, AddressOf inp_Leave
            AddHandler cmbBkBlockPos.Leave, AddressOf inp_Leave
            AddHandler cmbBkBlockPos2.Leave, AddressOf inp_Leave
            AddHandler cmbBkAbrUstProz.Leave, AddressOf inp_Leave
            AddHandler cmbBkAbrUstProz2.Leave, AddressOf inp_Leave
            AddHandler cmbHeAbrVerdichtKz.Leave, AddressOf inp_Leave
            AddHandler cmbHeEinnAusgPos.Leave, AddressOf inp_Leave
            AddHandler cmbBeiblVerdichtKz.Leave, AddressOf inp_Leave
            AddHandler cmbBeiblPos.Leave, AddressOf inp_Leave
            AddHandler cmbKontoHmzResPos.Leave, AddressOf inp_Leave
            AddHandler cmbKontoHmzResVerdichtKz.Leave, AddressOf inp_Leave
            AddHandler cmbKontoAbschlArt.Leave, AddressOf inp_Leave
            AddHandler cmbEstgPflichtig.Leave, AddressOf inp_Leave
            AddHandler cmbKontoPVAKz.Leave, AddressOf inp_Leave
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in AddenHandler"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shared Leave handler: it checks the two SAP export flag fields and otherwise saves the
    ''' current record through DatenSpeichern.
    ''' </summary>
    Private Sub inp_Leave(sender As Object, e As EventArgs)
        Try
            ' The checks run only when Info.SAPExport is set. Without it, any text in these fields
            ' is saved unchanged.
            If Info.SAPExport = True Then

                ' sender.name is resolved late-bound, so sender must be a control with a Name
                ' property.
                If sender.name = inpKontoHVSperre.Name Then
                    If inpKontoHVSperre.Text = "s" Then
                        inpKontoHVSperre.Text = "S"
                    End If
                    If inpKontoHVSperre.Text = "n" Then
                        inpKontoHVSperre.Text = "N"
                    End If
                    ' Lowercase input has already been upcased, so the only values accepted here
                    ' are "S", "N" and empty. For any other value the field is cleared and nothing
                    ' is saved on this Leave.
                    If inpKontoHVSperre.Text <> "S" And inpKontoHVSperre.Text <> "N" And inpKontoHVSperre.Text <> "" Then
                        MsgBox("HV-Sperre darf nur 'S' oder 'N' sein", MsgBoxStyle.Exclamation, "Eingabefehler")
                        inpKontoHVSperre.Text = ""
                        Exit Sub
                    End If
                ElseIf sender.name = inpKontoVerdichtKZ.Name Then
                    If inpKontoVerdichtKZ.Text = "v" Then
                        inpKontoVerdichtKZ.Text = "V"
                    End If
                    If inpKontoVerdichtKZ.Text = "n" Then
                        inpKontoVerdichtKZ.Text = "N"
                    End If
                    If inpKontoVerdichtKZ.Text = "s" Then
                        inpKontoVerdichtKZ.Text = "S"
                    End If
                    ' Accepted values are "V", "N", "S" and empty. Rejected input is cleared and
                    ' the save is skipped, as for the HV-Sperre field.
                    If inpKontoVerdichtKZ.Text <> "V" And inpKontoVerdichtKZ.Text <> "N" And inpKontoVerdichtKZ.Text <> "S" And inpKontoVerdichtKZ.Text <> "" Then
                        MsgBox("Verdichtungs-Kennzeichen darf nur 'V' oder 'N' oder 'S' sein", MsgBoxStyle.Exclamation, "Eingabefehler")
                        inpKontoVerdichtKZ.Text = ""
                        Exit Sub
                    End If

                End If

            End If


            ' Reached for every control wired in AddenHandler once the checks pass, so each field
            ' exit writes to the database.
            Call DatenSpeichern()

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in inp_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Commits the bound edits and writes KntoData through KntoCon. Changed account numbers are
    ''' recorded in modifizierteKonten when the next booking year already exists.
    ''' </summary>
    Private Sub DatenSpeichern()

        Try

            ' EndCurrentEdit pushes pending control values into the row. Without it the RowState
            ' test below could still see the row as unmodified.
            BindingContext(KntoData).EndCurrentEdit()

            ' Only rows in the Modified state are recorded, so newly added rows never reach
            ' modifizierteKonten. The state is read before KntoCon.update runs.
            If KntoData.Rows(BindingContext(KntoData).Position).RowState = DataRowState.Modified Then
                If IstFolgeJahrBereitsVorhanden() Then
                    ' Nothing here checks for duplicates, so editing the same account again adds
                    ' its KontoNr again.
                    modifizierteKonten.Add(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoNr"))
                End If
            End If
            KntoCon.update()

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True if ObjKanzleiKontenstamm holds any row for the year after AuswahlBuJahr,
    ''' whatever the account number. For example, AuswahlBuJahr = N queries KontoJJ = N + 1. The
    ''' result is declared without a type, so it is returned as Object.
    ''' </summary>
    Private Function IstFolgeJahrBereitsVorhanden()
        ' Each call opens a separate connection on Info.HvDbPfadMand, and the Using block disposes
        ' it, so every saved modification costs one extra query.
        Using KontoSonstDbSon As hvwDBConNET = New hvwDBConNET
            KontoSonstDbSon.pfad = Info.HvDbPfadMand
            Dim Tbl As DataTable = KontoSonstDbSon.abfrageAusführen("SELECT KontoJJ, KontoNr FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & CType(AuswahlBuJahr + 1, String))
            ' A Nothing result and an empty table both count as "no following year".
            If Tbl IsNot Nothing AndAlso Tbl.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Loads the fixed item lists. Items are appended without Clear, so a second call would
    ''' duplicate every list.
    ''' </summary>
    Private Sub ComboBefuellen()

        Try
            ' The item position is the stored value: TypusSetzen copies KontoTypus straight to and
            ' from SelectedIndex, so 0, 1 and 2 mean the three entries in this order. Reordering
            ' or inserting here changes how stored values are read.
            With cmbKontoTypus.Items
                .Add("Kanzleikonto")
                .Add("Objektkonto")
                .Add("Kanzleikonto unterteilt")
            End With

            With cmbKontoUstProz.Items

                .Add("keine Definition")
                .Add("0%")
                .Add("10%")
                .Add("20%")
                .Add("7%")
                .Add("19%")
                .Add("12%")
                .Add("13%")
                .Add("5%")
            End With

            With cmbKontoVoranmPos.Items
                .Add("keine Definition")

                .Add("Ertragskonto 10% (bis 2002)")
                .Add("Mwst-Konto 10% (bis 2002)")
                .Add("Ertragskonto 20% (bis 2002)")
                .Add("Mwst-Konto 20% (bis 2002)")
                .Add("Hinzurechnungskonto (bis 2002)")
                .Add("Vorsteuerkonto (bis 2002)")
                .Add("We-Aufwandkonto 10% (bis 2002)")
                .Add("We-Aufwandkonto 20%) (bis 2002)")
                .Add("Steuerfrei gem. §6 Abs.1 Z 9 (bis 2002)")
                .Add("Steuerfrei gem. §6 Abs.1 Z ___ (bis 2002)")
                .Add("USt Code 005")
                .Add("USt Code 001")
                .Add("USt Code 021")
                .Add("USt Code 011")
                .Add("USt Code 012")
                .Add("USt Code 015")
                .Add("USt Code 017")
                .Add("USt Code 018")
                .Add("USt Code 019")
                .Add("USt Code 016")
                .Add("USt Code 020")
                .Add("USt Code 022")
                .Add("USt Code 029")
                .Add("USt Code 025")
                .Add("USt Code 035")
                .Add("USt Code 037")
                .Add("USt Code 052")
                .Add("USt Code 038")
                .Add("USt Code 056")
                .Add("USt Code 057")
                .Add("USt Code 048")
                .Add("USt Code 044 neu ab 2006")
                .Add("USt Code 071")
                .Add("USt Code 072")
                .Add("USt Code 073")
                .Add("USt Code 075 bis 2008")
                .Add("USt Code 088 neu ab 2008")
                .Add("USt Code 076")
                .Add("USt Code 077")
                .Add("USt Code 060")
                .Add("USt Code 061")
                .Add("USt Code 083 neu ab 2006")
                .Add("USt Code 065")
                .Add("USt Code 066")
                .Add("USt Code 082")
                .Add("USt Code 087 neu ab 2006")
                .Add("USt Code 064")
                .Add("USt Code 062")
                .Add("USt Code 063")
                .Add("USt Code 067")
                .Add("USt Code 090")
                .Add("USt Code 027")
                .Add("USt Code 028")
                .Add("USt Code 032")
                .Add("USt Code 089")
                .Add("USt Code 006")
                .Add("USt Code 007")
                .Add("USt Code 008")
                .Add("USt Code 009")
                .Add("USt Code 010")
                .Add("096 VST nicht abzugsfähig")
                .Add("097 We-Aufwandk. 20%")
                .Add("098 We-Aufwandk. 10%")
                .Add("099 USt Sammelkonto")
            End With

            With cmbBkENAbrDef.Items
                .Add("keine Definition (kein Bk-Abrechnungskonto)")
                .Add("Konto für Mieter-BkAbrechnung")
                .Add("Konto für Wohnungseigentümer-Abrechnung")

            End With

            With cmbBkEinnAusgPos.Items
                .Add("keine Definition")
                .Add("Ausweis als Aufwands-Konto")
                .Add("Ausweis als Einnahmen-Konto")
                .Add("Ausweis als Bk-Verrechnungskonto")
                .Add("Ausweis als Bk-Saldovortrag")
            End With

            With cmbEstgPflichtig.Items
                .Add("keine Deifinition")
                .Add("EstG pflichtig")
            End With

            With cmbBkAbrVerdichtKz.Items
                .Add("keine Definition (Standardzeile pro Einzelbuchung)")
                .Add("eine Zeile mit dem Konto-Abrechnungssaldo")
                .Add("eine Zeile pro Konto-Monatssaldo, Datumsausweis")
                .Add("eine Zeile pro Konto-Monatssaldo, mit Buchungstext")
                .Add("Ausweis Buchungsdatum")
                .Add("eine Zeile mit Von-Bis-Periode und Kontosaldo")
            End With
            With cmbKostenArt.Items
                .Add("keine Definition")
                .Add("ÖN-A4000, Konto nur f.WEigentum")
            End With
            ' Only the "Keine Definition" entry is added here for the two block position lists.
            With cmbBkBlockPos.Items
                .Add("Keine Definition")
            End With

            With cmbBkBlockPos2.Items
                .Add("Keine Definition")
            End With
            With cmbBkAbrUstProz.Items
                .Add("keine Definition")
                .Add("0,10,20% ... je nach BE-Mwst (Normalfall Bk-Aufwand)")
                .Add("0% wenn BE-Mwst=0, sonst 20% (Heizung-Bk-Aufwand)")
                .Add("Bk-EinnKonto 0% (Aufteilung mit BN-Mwst 0%)")
                .Add("Bk-EinnKonto 10% (Aufteilung mit BN-Mwst 10%)")
                .Add("Bk-EinnKonto 20% (Aufteilung mit BN-Mwst 20%)")
                .Add("0%")
                .Add("10%")
                .Add("20%")
                .Add("0,7,19% ... je nach BE-Mwst (Normalfall Bk-Aufwand)")
                .Add("0% wenn BE-Mwst=0, sonst 19% (Heizung-Bk-Aufwand)")
                .Add("7%")
                .Add("19%")
            End With

            With cmbBkAbrUstProz2.Items
                .Add("keine Definition")
                .Add("0,10,20% ... je nach BE-Mwst (Normalfall Bk-Aufwand)")
                .Add("0% wenn BE-Mwst=0, sonst 20% (Heizung-Bk-Aufwand)")
                .Add("Bk-EinnKonto 0% (Aufteilung mit BN-Mwst 0%)")
                .Add("Bk-EinnKonto 10% (Aufteilung mit BN-Mwst 10%)")
                .Add("Bk-EinnKonto 20% (Aufteilung mit BN-Mwst 20%)")
                .Add("0%")
                .Add("10%")
                .Add("20%")
                .Add("0,7,19% ... je nach BE-Mwst (Normalfall Bk-Aufwand)")
                .Add("0% wenn BE-Mwst=0, sonst 19% (Heizung-Bk-Aufwand)")
                .Add("7%")
                .Add("19%")

            End With

            With cmbHeEinnAusgPos.Items
                .Add("keine Definition")
                .Add("Ausweis als HeAbrech-Einnahmen-Konto")
                .Add("Ausweis als HeAbrech-Aufwands-Konto")
            End With

            With cmbHeAbrVerdichtKz.Items
                .Add("keine Definition (Standardzeile pro Einzelbuchung)")
                .Add("eine Zeile mit dem Konto-Abrechnungssaldo")
                .Add("eine Zeile pro Konto-Monatssaldo, Datumsausweis")
                .Add("eine Zeile pro Konto-Monatssaldo, mit Buchungstext")
                .Add("Ausweis Buchungsdatum")
                .Add("eine Zeile mit Von-Bis-Periode und Kontosaldo")
            End With

            With cmbBeiblPos.Items
                .Add("keine Definition")
                .Add("Einnahmen verrechnungspflichtig (rücklagefähig)")
                .Add("Einnahmen verr.pflichtig 25/75% (25% rückl.fähig / 75% nicht rückl.fähig)")
                .Add("Einnahmen verrechnungsfrei (nicht rücklagefähig)")
                .Add("Ausgaben ohne AFA")
                .Add("Ausgaben ohne Afa nur S (nur Soll-Buchungen)")
                .Add("Ausgaben Großreparatur")
                .Add("Ausgaben Großreparatur nur S (nur Soll-Buchungen)")
                .Add("Ausgaben Instandhaltung")
                .Add("Ausgaben Herstellaufwand")
                .Add("Ausgaben Instandsetzung")

            End With

            With cmbBeiblVerdichtKz.Items
                .Add("keine Definition (Zeile pro Einzelbuchung)")
                .Add("eine Zeile mit dem Kontosaldo")
                .Add("eine Zeile pro Konto-Monatssaldo")
            End With
            With cmbKontoHmzResPos.Items
                .Add("keine Definition")
                .Add("HMZ-Einnahmen")
                .Add("HMZ-Ausgaben")
                .Add("HMZ-Ausgaben + 20%")
                .Add("HMZ-Ausgaben EHB")
                .Add("HMZ-Ausgaben EHB + 20%")
                .Add("EHB")
                .Add("HMZ-Einnahmen (Werbeeinnahmen -25%)")
            End With

            With cmbKontoHmzResVerdichtKz.Items
                .Add("keine Definition (Standardzeile pro Einzelbuchung)")
                .Add("Saldenzeile Auswahlperiode")
                .Add("Monats-Saldenzeile")
            End With

            With cmbKontoAbschlArt.Items
                .Add("keine Definition")
                .Add("Aufwand-/Erlöskonto")
                .Add("Bestandskonto")
                .Add("GuV-Sammelkonto")
                .Add("SBK-Sammelkonto")
                .Add("EBK-Sammelkonto")
            End With

            ' KontoPVAKzSetzen maps KontoPVAKz directly to this index. For example, 3 selects
            ' "Aktiva" and 6 selects "UST-Sammelkonto".
            With cmbKontoPVAKz.Items
                .Add("keine Definition")
                .Add("Aufwand")
                .Add("Erlös")
                .Add("Aktiva")
                .Add("Passiva")
                .Add("VST-Sammelkonto")
                .Add("UST-Sammelkonto")
            End With

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in ComboBefuellen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the current KntoData row in all combo boxes. By the pattern in KontoPVAKzSetzen and
    ''' TypusSetzen, False means reading the row into the control.
    ''' </summary>
    Private Sub BefuelleAlle()

        ' One Try covers all the steps, so an exception in any setter skips every setter after it
        ' for this record.
        Try
            Call BkBlockSelect()
            ' This fills the form-level abrPosComboIndex. A value outside cmbAbrPos2's items
            ' throws here and aborts the rest of the method.
            abrPosComboIndex = SetAbrPosition()
            cmbAbrPos2.SelectedIndex = abrPosComboIndex

            Call TypusSetzen(False)
            Call UstProzSetzen(False)
            Call UstCodeSetzen(False)
            Call LabelSetzen()
            Call BkAbrDefSetzen(False)
            Call BkEinnAusgSetzen(False)
            Call BkAbrVerdSetzen(False)
            Call OEnormKostenArtSetzen(False)

            Call BkBlockPosSetzen(False, Nothing)
            Call BkAbrUstSetzen(False, Nothing)
            Call HeEinnAusgPosSetzen(False)
            Call HeAbrVerdSetzen(False)
            Call BeiblPosSetzen(False)
            Call BeiblVerdSetzen(False)

            Call HmzResPosSetzen(False)
            Call HmzResVerdSetzen(False)
            Call KontoAbschlArtSetzen(False)
            Call EstgPflichtSetzen(False)
            Call BilPosSort()
            Call BilPosSortHV7()
            Call RechtsBereichSetzen(False)
            Call BmdBuchungsSymbolSetzen(False)
            ' The PVA code and the PVA extra checkbox are loaded only for SAP export.
            If Info.SAPExport = True Then

                Call KontoPVAKzSetzen(False)

                ' When KontoPVAZusatz is null, the checkbox is left alone and keeps the state from
                ' the previously shown account.
                If Not KntoData.Rows(BindingContext(KntoData).Position).IsNull("KontoPVAZusatz") Then
                    chckPVAZusatz.Checked = KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPVAZusatz")
                End If

            End If

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in BefuelleAlle"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Moves KontoPVAKz between the current row and cmbKontoPVAKz. False loads the combo from the
    ''' row, and True writes the selection back.
    ''' </summary>
    Private Sub KontoPVAKzSetzen(ByVal ByValReadOnly As Boolean)

        Try
            If ByValReadOnly = False Then

                ' Null and 0 both select "keine Definition". A stored value above 6 makes the
                ' SelectedIndex assignment throw, which is reported through err.
                If KntoData.Rows(BindingContext(KntoData).Position).IsNull("KontoPVAKz") OrElse KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPVAKz") = 0 Then
                    cmbKontoPVAKz.SelectedIndex = 0
                Else
                    cmbKontoPVAKz.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPVAKz"))
                End If
            Else
                ' With no selection (-1), the row is left unchanged.
                If cmbKontoPVAKz.SelectedIndex = -1 Then Exit Sub
                If cmbKontoPVAKz.SelectedIndex = 0 Then
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPVAKz") = 0
                Else
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPVAKz") = cmbKontoPVAKz.SelectedIndex
                End If

            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in KontoPVAKzSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves KontoTypus between the current row and cmbKontoTypus by index. False loads the combo,
    ''' and True writes back.
    ''' </summary>
    Private Sub TypusSetzen(ByVal ByValReadOnly As Boolean)

        Try
            If ByValReadOnly = False Then
                ' A null KontoTypus fails in CInt, and a value above 2 fails on SelectedIndex.
                ' Both are caught and reported, and the combo keeps its old selection.
                cmbKontoTypus.SelectedIndex = CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoTypus"))
            Else
                ' Unlike KontoPVAKzSetzen, this does not test for -1, so an empty selection is
                ' stored as -1.
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoTypus") = cmbKontoTypus.SelectedIndex
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in TypusSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
