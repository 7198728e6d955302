Imports hvwNeuAnlagen

''' <summary>
''' Neuanlage einer Bestandseinheit, eines Bestandnehmers (auch Leerstand) und Prüfung der Ein-/Auszugsdaten.
''' </summary>
Partial Public Class frmBeStamm

    ''' <summary>
    ''' True, wenn der letzte Bestandnehmer der Bestandseinheit kein Auszugsdatum hat.
    ''' </summary>
    Private Function HatLetzterBnKeinAuszugsDatum(ByVal datLetzterStatus As Date) As Boolean
        If BnData Is Nothing OrElse BnData.Rows.Count = 0 Then Return False
        ' A move-out date on or before 01.01.1900 counts as missing. This includes 30.12.1899,
        ' which this form writes as its empty date. The row last in table order is taken as the
        ' latest tenant.
        Return CDate(BnData.Rows(BnData.Rows.Count - 1)("BnAuszugsDatum")) <= DateValue("01.01.1900")
    End Function

    ''' <summary>
    ''' Fragt das Auszugsdatum des letzten Bestandnehmers ab (vorgeschlagen: Monatsende des Objektstatus) und trägt es
    ''' ein (gespeichert mit dem neuen Bestandnehmer); der zieht am Folgetag ein (bnEinzug). False bei Abbruch oder ungültigem Datum.
    ''' </summary>
    Private Function AnlageNeuerBnViaKalenderErfolgreich(ByVal datLetzterStatus As Date, ByVal bLeerstand As Boolean) As Boolean
        ' The move-out date is written into this row but not saved here. mnuBnNeu saves it with
        ' the new tenant through DatenSpeichern, or discards it with BnData.RejectChanges when the
        ' user cancels.
        Dim letzter As DataRow = BnData.Rows(BnData.Rows.Count - 1)
        Dim eingabe As String = InputBox("Der Bestandnehmer " & Format(letzter("BnBnNr"), "00") & " hat kein Auszugsdatum. Bitte geben Sie es an, " &
                                         "der neue " & If(bLeerstand, "Leerstand", "Bestandnehmer") & " beginnt am Tag danach:",
                                         "Auszugsdatum", funktionen.dhLastDayinMonth(datLetzterStatus).ToShortDateString)
        ' Text that is not a date is refused, and so is a move-out date before the move-in date. A
        ' move-out on the move-in day itself is accepted.
        If Not IsDate(eingabe) OrElse CDate(eingabe) < CDate(letzter("BnBezugsDatum")) Then Return False
        letzter("BnAuszugsDatum") = CDate(eingabe)
        ' The new tenant starts the day after move-out. For example, a move-out on 31.03 gives
        ' 01.04, so Day is 1 and the flag stays False. A move-out on 14.03 gives 15.03, so the
        ' flag becomes True.
        bnEinzug = CDate(eingabe).AddDays(1)
        bnNeuanlageMitTeilung = bnEinzug.Day <> 1
        Return True
    End Function

    ''' <summary>
    ''' Neue Zeile für BestandnehmerDaten mit der Adresse (Nothing: Leerstand ohne Adresse) und den Vorgaben eines
    ''' neuen Bestandnehmers; Nothing, wenn sie nicht gebildet werden kann.
    ''' </summary>
    Private Function InitBn(ByVal tabelle As DataTable, ByVal adresse As DataRow, ByVal objNr As Integer, ByVal beNr As Integer, ByVal einzug As Date,
                            ByVal sapExport As Boolean, ByVal bnNr As Integer, ByVal mwstProzent As Integer, ByVal auszug As Date) As DataRow
        Try
            ' Every column first gets a default for its type: 30.12.1899 for dates, "" for strings
            ' and 0 for the rest. Byte array columns are left untouched. This keeps the binding
            ' code from meeting DBNull in the defaulted columns.
            Dim zeile As DataRow = tabelle.NewRow
            For Each spalte As DataColumn In tabelle.Columns
                If spalte.DataType Is GetType(Date) Then
                    zeile(spalte) = DateValue("30.12.1899")
                ElseIf spalte.DataType Is GetType(String) Then
                    zeile(spalte) = ""
                ElseIf spalte.DataType IsNot GetType(Byte()) Then
                    zeile(spalte) = 0
                End If
            Next
            zeile("BnObjNr") = objNr
            zeile("BnBeNr") = beNr
            zeile("BnBnNr") = bnNr
            zeile("BnBezugsDatum") = einzug
            zeile("BnAuszugsDatum") = auszug
            zeile("BnMwstProzent") = mwstProzent
            zeile("BnMahnKz") = 1
            ' The dunning fee flag is 0 when SAP export is on and 1 otherwise.
            zeile("BnMahngebKz") = If(sapExport, 0, 1)
            zeile("BnVorschreibArtSymbol") = 1
            zeile("BnVersandAdressZS") = 1
            zeile("BnMwstAusweis") = 1
            ' A missing mailing address stays DBNull here. DatensatzSuchenBn turns it into -1.
            zeile("VersAdrNr") = DBNull.Value
            ' A Nothing address is a vacancy. It keeps AdrNr 0 and empty names.
            If adresse IsNot Nothing Then
                zeile("AdrNr") = adresse("ADRNummer")
                zeile("BnName") = adresse("ADRName")
                zeile("BnName2") = adresse("ADRName2")
            End If
            Return zeile
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in InitBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    Private Sub mnuBnNeu_Click(sender As Object, e As EventArgs) Handles mnuBnNeu.Click
        Try
            If BeData.Rows(DataPositionBe)("BeArt") = 99 Then
                MsgBox("Für eine inaktive Bestandseinheit kann kein Bestandnehmer eröffnet werden.", MsgBoxStyle.Critical, "Inaktive BE")
                Exit Sub
            End If
            ' The move-in date is chosen in one of three ways. By default it is the object status
            ' date. If the last tenant has no move-out date, the user is asked for one. Otherwise
            ' it is the day after the last move-out, so a move-out on 30.06 gives 01.07.
            Dim datLetzterStatus As Date = CDate(OoData.Rows(0)("ObjHvStatusDatum"))
            bnEinzug = datLetzterStatus
            bnNeuanlageMitTeilung = False
            If HatLetzterBnKeinAuszugsDatum(datLetzterStatus) Then
                If Not AnlageNeuerBnViaKalenderErfolgreich(datLetzterStatus, False) Then Exit Sub
            ElseIf BnData.Rows.Count > 0 Then
                bnEinzug = CDate(BnData.Rows(BnData.Rows.Count - 1)("BnAuszugsDatum")).AddDays(1)
            End If
            Dim objNr As Integer = CInt(SelObjNr.Text), beNr As Integer = CInt(SelBeNr.Text)
            ' The proposed number is the last row's number plus 1, so a last tenant 3 gives 4. An
            ' empty table gives 1. The dialog may change it, so frm.NeueBnNr is used afterwards.
            Dim neueBnNr As Integer = If(BnData.Rows.Count = 0, 1, CInt(BnData.Rows(BnData.Rows.Count - 1)("BnBnNr")) + 1)
            Using frm As New frmBeNeu With {.adrArt = frmBeNeu.AdressArt.BN, .NeuObjNr = objNr, .NeuBeNr = beNr, .NeueBnNr = neueBnNr}
                frm.ShowDialog()
                ' A negative object number means the dialog was cancelled. RejectChanges also
                ' undoes the move-out date entered by AnlageNeuerBnViaKalenderErfolgreich.
                If frm.NeuObjNr < 0 Then BnData.RejectChanges() : Exit Sub
                Dim adresse As DataRow = If(frm.bNeuerBn,
                    mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, frmBaseNeuAnlage.StammKz.Bn, True, False, -1),
                    mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, False))
                If adresse Is Nothing OrElse adresse("ADRNummer") <= 0 Then BnData.RejectChanges() : Exit Sub
                ' The VAT percentage is copied from the previous tenant. The first tenant of a
                ' unit gets 0.
                Dim mwst As Integer = If(BnData.Rows.Count = 0, 0, CInt(BnData.Rows(BnData.Rows.Count - 1)("BnMwstProzent")))
                Dim neu As DataRow = InitBn(BnData, adresse, objNr, beNr, bnEinzug, Info.SAPExport, frm.NeueBnNr, mwst, DateValue("30.12.1899"))
                If neu Is Nothing Then BnData.RejectChanges() : Exit Sub
                BnData.Rows.Add(neu)
                ' The unit's current tenant number points to the new tenant before DatenSpeichern
                ' runs.
                BeData.Rows(DataPositionBe)("BeAktuellBnNr") = frm.NeueBnNr
            End Using
            DatenSpeichern()
            ' NeuAnlageBn is True only while DatensatzÄndern loads the new tenant.
            NeuAnlageBn = True
            DatensatzÄndern(True, True)
            NeuAnlageBn = False
            Info.NotifyService.ShowBalloonTip(5000, "Bestandnehmer neueröffnet", "Bestandnehmer " & Format(objNr, "00000") & " " & Format(beNr, "0000") & " " & SelBnNr.Text & " ab " & bnEinzug.ToShortDateString & " eröffnet.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in mnuBnNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Neue Bestandseinheit (vorgeschlagen: nächste Nummer des gewählten Objekts) mit ihrem ersten Bestandnehmer, der
    ''' ab dem Objektstatus einzieht; das Objekt muss bestehen, die Bestandseinheit darf es noch nicht.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            ' Val gives 0 for non-numeric text. The proposal is the highest unit number of that
            ' object plus 1. For example, units 1, 2 and 5 give 6, and an object with no units
            ' gives 1.
            Dim objNr As Integer = Val(SelObjNr.Text)
            Dim letzteBeNr As Object = BeData.Compute("MAX(BeBeNr)", "BeObjNr = " & objNr)
            Using frm As New frmBeNeu With {.adrArt = frmBeNeu.AdressArt.BE, .NeuObjNr = objNr, .NeuBeNr = If(IsDBNull(letzteBeNr), 0, CInt(letzteBeNr)) + 1}
                frm.ShowDialog()
                If frm.NeuObjNr < 0 Then Exit Sub
                ' The whole ObjDaten table is queried and then filtered in memory for the number
                ' from the dialog.
                Dim objekt() As DataRow = OoCon.abfrageAusführen("SELECT * FROM ObjDaten").Select("ObjNummer = " & frm.NeuObjNr)
                If objekt.Length = 0 Then
                    MsgBox("Objektnummer " & frm.NeuObjNr & " ist nicht vorhanden.", MsgBoxStyle.Exclamation, "falsche Objektnummer")
                    Exit Sub
                End If
                ' The dialog's numbers are checked, not the proposal, because the user may have
                ' edited them.
                If frm.NeuBeNr <= 0 OrElse BeExistsAlready(BeData, frm.NeuObjNr, frm.NeuBeNr) Then
                    MsgBox("Die Bestandseinheit " & Format(frm.NeuObjNr, "00000") & " " & Format(frm.NeuBeNr, "0000") & " ist bereits vorhanden oder ungültig.", MsgBoxStyle.Exclamation, "falsche Bestandseinheit")
                    Exit Sub
                End If
                Dim adresse As DataRow = If(frm.bNeuerBn,
                    mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, frmBaseNeuAnlage.StammKz.Be, True, False, -1),
                    mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, False))
                If adresse Is Nothing OrElse adresse("ADRNummer") <= 0 Then Exit Sub
                Dim neueBe As DataRow = BeData.NewRow
                For Each spalte As DataColumn In BeData.Columns
                    neueBe(spalte) = If(spalte.DataType Is GetType(Date), CObj(DateValue("30.12.1899")), If(spalte.DataType Is GetType(String), CObj(""), 0))
                Next
                neueBe("BeObjNr") = frm.NeuObjNr
                neueBe("BeBeNr") = frm.NeuBeNr
                neueBe("BeAktuellBnNr") = 1
                ' The unit is valid from the object status date. Its first tenant, created below,
                ' moves in on the same date.
                neueBe("BeGueltigAbDatum") = objekt(0)("ObjHvStatusDatum")
                BeData.Rows.Add(neueBe)
                ' The unit is saved first. DataPositionBe then points at the new row before
                ' BnSelect is called. The first tenant is saved separately through BnCon.
                BeCon.update()
                DataPositionBe = BeData.Rows.IndexOf(neueBe)
                BnSelect()
                Dim neuerBn As DataRow = InitBn(BnData, adresse, frm.NeuObjNr, frm.NeuBeNr, CDate(objekt(0)("ObjHvStatusDatum")), Info.SAPExport, 1, 0, DateValue("30.12.1899"))
                ' If InitBn fails at this point, the unit is already saved, but no tenant is
                ' added.
                If neuerBn Is Nothing Then Exit Sub
                BnData.Rows.Add(neuerBn)
                BnCon.update()
                SetEnabled(Me, True)
                ' The selector fields are filled so that DatensatzSuchenBe finds the new unit
                ' through BeSuche by object and unit number.
                SelObjNr.Text = frm.NeuObjNr
                SelBeNr.Text = frm.NeuBeNr
                DatensatzSuchenBe()
                Info.NotifyService.ShowBalloonTip(5000, "Bestandseinheit neueröffnet", "Bestandseinheit " & Format(frm.NeuObjNr, "00000") & " " & Format(frm.NeuBeNr, "0000") & " mit Bestandnehmer 01 eröffnet.", ToolTipIcon.Info)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in tscmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBnDatum_Enter(sender As Object, e As EventArgs) Handles inpBnBezugsdatum.Enter, inpBnAuszugsdatum.Enter
        ' The value the field had on entry is kept so that DatumCheck can restore it. Text that is
        ' not a date is stored as 30.12.1899.
        Dim datum As Date = If(IsDate(CType(sender, Control).Text), CDate(CType(sender, Control).Text), DateValue("30.12.1899"))
        If sender Is inpBnBezugsdatum Then AltBezugsDatum = datum Else AltAuszugsDatum = datum
    End Sub

    ''' <summary>
    ''' Ein Auszugsdatum vor dem Bezugsdatum wird abgewiesen (EinAuszugsEingabeFehler); das Feld erhält wieder den
    ''' Wert beim Betreten.
    ''' </summary>
    Private Sub DatumCheck(sender As Object, e As EventArgs) Handles inpBnBezugsdatum.Leave, inpBnAuszugsdatum.Leave
        EinAuszugsEingabeFehler = False
        Dim bezug As Date = If(IsDate(inpBnBezugsdatum.Text), CDate(inpBnBezugsdatum.Text), DateValue("30.12.1899"))
        Dim auszug As Date = If(IsDate(inpBnAuszugsdatum.Text), CDate(inpBnAuszugsdatum.Text), DateValue("30.12.1899"))
        ' No error is raised when the move-out date is empty (on or before 01.01.1900) or is on or
        ' after the move-in date. For example, a move-in on 01.05 with a move-out on 30.04 is
        ' rejected.
        If auszug <= DateValue("01.01.1900") OrElse auszug >= bezug Then Exit Sub
        EinAuszugsEingabeFehler = True
        MsgBox("Das Auszugsdatum darf nicht vor dem Bezugsdatum (" & bezug.ToShortDateString & ") liegen.", MsgBoxStyle.Exclamation, "Datum ungültig")
        If sender Is inpBnBezugsdatum Then
            ' The entry value goes back into the row, not into the text box. ReadValue then copies
            ' the row value back to the control that was left.
            BnData.Rows(DataPositionBn)("BnBezugsDatum") = AltBezugsDatum
        Else
            BnData.Rows(DataPositionBn)("BnAuszugsDatum") = AltAuszugsDatum
        End If
        CType(sender, Control).DataBindings("Text").ReadValue()
    End Sub

End Class
