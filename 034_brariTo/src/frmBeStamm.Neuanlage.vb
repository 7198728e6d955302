Imports hvwNeuAnlagen

''' <summary>
''' Neuanlage eines Bestandnehmers (auch Leerstand) und Prüfung der Ein-/Auszugsdaten.
''' </summary>
Partial Public Class frmBeStamm

    ''' <summary>
    ''' True, wenn der letzte Bestandnehmer der Bestandseinheit kein Auszugsdatum hat.
    ''' </summary>
    Private Function HatLetzterBnKeinAuszugsDatum(ByVal datLetzterStatus As Date) As Boolean
        If BnData Is Nothing OrElse BnData.Rows.Count = 0 Then Return False
        Return CDate(BnData.Rows(BnData.Rows.Count - 1)("BnAuszugsDatum")) <= DateValue("01.01.1900")
    End Function

    ''' <summary>
    ''' Fragt das Auszugsdatum des letzten Bestandnehmers ab (vorgeschlagen: Monatsende des Objektstatus) und
    ''' speichert es; der neue Bestandnehmer zieht am Folgetag ein (bnEinzug). False bei Abbruch oder ungültigem Datum.
    ''' </summary>
    Private Function AnlageNeuerBnViaKalenderErfolgreich(ByVal datLetzterStatus As Date, ByVal bLeerstand As Boolean) As Boolean
        Dim letzter As DataRow = BnData.Rows(BnData.Rows.Count - 1)
        Dim eingabe As String = InputBox("Der Bestandnehmer " & Format(letzter("BnBnNr"), "00") & " hat kein Auszugsdatum. Bitte geben Sie es an, " &
                                         "der neue " & If(bLeerstand, "Leerstand", "Bestandnehmer") & " beginnt am Tag danach:",
                                         "Auszugsdatum", funktionen.dhLastDayinMonth(datLetzterStatus).ToShortDateString)
        If Not IsDate(eingabe) OrElse CDate(eingabe) < CDate(letzter("BnBezugsDatum")) Then Return False
        letzter("BnAuszugsDatum") = CDate(eingabe)
        BnCon.update()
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
            zeile("BnMahngebKz") = If(sapExport, 0, 1)
            zeile("BnVorschreibArtSymbol") = 1
            zeile("BnVersandAdressZS") = 1
            zeile("BnMwstAusweis") = 1
            zeile("VersAdrNr") = DBNull.Value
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
            Dim datLetzterStatus As Date = CDate(OoData.Rows(0)("ObjHvStatusDatum"))
            bnEinzug = datLetzterStatus
            bnNeuanlageMitTeilung = False
            If HatLetzterBnKeinAuszugsDatum(datLetzterStatus) Then
                If Not AnlageNeuerBnViaKalenderErfolgreich(datLetzterStatus, False) Then Exit Sub
            ElseIf BnData.Rows.Count > 0 Then
                bnEinzug = CDate(BnData.Rows(BnData.Rows.Count - 1)("BnAuszugsDatum")).AddDays(1)
            End If
            Dim objNr As Integer = CInt(SelObjNr.Text), beNr As Integer = CInt(SelBeNr.Text)
            Dim neueBnNr As Integer = If(BnData.Rows.Count = 0, 1, CInt(BnData.Rows(BnData.Rows.Count - 1)("BnBnNr")) + 1)
            Using frm As New frmBeNeu With {.adrArt = frmBeNeu.AdressArt.BN, .NeuObjNr = objNr, .NeuBeNr = beNr, .NeueBnNr = neueBnNr}
                frm.ShowDialog()
                If frm.NeuObjNr < 0 Then Exit Sub
                Dim adresse As DataRow = If(frm.bNeuerBn,
                    mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, frmBaseNeuAnlage.StammKz.Bn, True, False, -1),
                    mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, False))
                If adresse Is Nothing OrElse adresse("ADRNummer") <= 0 Then Exit Sub
                Dim mwst As Integer = If(BnData.Rows.Count = 0, 0, CInt(BnData.Rows(BnData.Rows.Count - 1)("BnMwstProzent")))
                Dim neu As DataRow = InitBn(BnData, adresse, objNr, beNr, bnEinzug, Info.SAPExport, frm.NeueBnNr, mwst, DateValue("30.12.1899"))
                If neu Is Nothing Then Exit Sub
                BnData.Rows.Add(neu)
                BeData.Rows(DataPositionBe)("BeAktuellBnNr") = frm.NeueBnNr
            End Using
            DatenSpeichern()
            NeuAnlageBn = True
            DatensatzÄndern(True, True)
            NeuAnlageBn = False
            Info.NotifyService.ShowBalloonTip(5000, "Bestandnehmer neueröffnet", "Bestandnehmer " & Format(objNr, "00000") & " " & Format(beNr, "0000") & " " & SelBnNr.Text & " ab " & bnEinzug.ToShortDateString & " eröffnet.", ToolTipIcon.Info)
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in mnuBnNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpBnDatum_Enter(sender As Object, e As EventArgs) Handles inpBnBezugsdatum.Enter, inpBnAuszugsdatum.Enter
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
        If auszug <= DateValue("01.01.1900") OrElse auszug >= bezug Then Exit Sub
        EinAuszugsEingabeFehler = True
        MsgBox("Das Auszugsdatum darf nicht vor dem Bezugsdatum (" & bezug.ToShortDateString & ") liegen.", MsgBoxStyle.Exclamation, "Datum ungültig")
        If sender Is inpBnBezugsdatum Then
            BnData.Rows(DataPositionBn)("BnBezugsDatum") = AltBezugsDatum
        Else
            BnData.Rows(DataPositionBn)("BnAuszugsDatum") = AltAuszugsDatum
        End If
        CType(sender, Control).DataBindings("Text").ReadValue()
    End Sub

End Class
