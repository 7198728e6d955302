' Collects the data for this form's index-adjustment print run and starts that run. Lookup methods
' load category rates, guideline values, index rows and object data from the general and client
' databases into form-level tables. Two builders turn graduated-rent entries that start after a
' cut-off date into rows of ÜbergabeTabelle and matching Staffelmiete records. Drucken resets the
' per-run state, calls DruckVerarbeitung, checks the handover tables and then opens either the
' print preview or the report designer. The inDruckVerarbeitung flag keeps a second run from
' starting while one is in progress.
Imports JetOleDb
Imports quariRa.funktionen
Imports hvwError
Imports hvwDbAccessor

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents lblAnzahlVerarbeitete As System.Windows.Forms.Label

    ''' <summary>
    ''' KatSelect fills KatData newest date first, so KatsatzEntnahme always reads the most recent
    ''' rate set from row 0.
    ''' </summary>
    Dim KatData As DataTable
    ''' <summary>
    ''' Drucken checks this table and ÜbergabeTabelleRichtw for Nothing and for emptiness before
    ''' building the report; both Staffelmiete builders append rows to it.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    Dim ÜbergabeTabelleRichtw As DataTable

    ''' <summary>
    ''' These three fields are reset at the start of every Drucken run.
    ''' </summary>
    Dim vorloeschObjNr As Integer
    Dim vorloeschBeNr As Integer
    Dim briefeNeuVerbunden As Boolean

    ''' <summary>
    ''' Drucken creates a fresh list for each run. Both Staffelmiete builders append to it, so they
    ''' depend on Drucken having created it first.
    ''' </summary>
    Dim staffelMieten As List(Of Staffelmiete)

    ''' <summary>
    ''' Set to zero only by the print button; the designer path leaves its value unchanged.
    ''' </summary>
    Private ruecksetzCounter As Integer

    ''' <summary>
    ''' Looks up the Vorschreibungen rows of this unit's position BeWsPoNr that have a nonzero
    ''' amount and start after GetVoAbDatum, sorted by unit and period. Each row becomes one
    ''' handover row and one Staffelmiete, both raised by prozentSatz. HauptBefüllung must already
    ''' describe the current unit, because its header values are copied into every row.
    ''' </summary>
    Private Sub ErstelleStaffelmieteTabelle(ByVal beRow As DataRow, ByVal prozentSatz As Decimal)
        Try
            Dim voAbDatum = GetVoAbDatum()
            Dim dtVosStaffel = dbMandant.GetDatenAsDataTable(
                    "SELECT * FROM Vorschreibungen " &
                    " WHERE VoPoNr = " & beRow.Item("BeWsPoNr") & " AND VoPoObjNr = " & beRow.Item("BeObjNr") & " AND VoPoBeNr = " & beRow.Item("BeBeNr") &
                    " AND VoPoBetrag <> 0 " &
                    " AND VoPoAbDatum > DATEVALUE('" & voAbDatum & "') ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum, VoPoBisDatum")
            ' An empty or failed query ends the method without adding anything, so units without
            ' later graduated rents add no rows.
            If dtVosStaffel Is Nothing OrElse dtVosStaffel.Rows.Count = 0 Then Exit Sub

            For Each vosStaffelRow As DataRow In dtVosStaffel.Rows
                Dim neuerStaffelmietBetrag As Decimal = 0
                Try
                    ' Example: an amount of 500 with prozentSatz 3.2 gives 500 * 103.2 / 100 =
                    ' 516.00. If the product fails, the amount stays 0 and the row is still added.
                    ' The message box appears only when a debugger is attached.
                    neuerStaffelmietBetrag = Math.Round(vosStaffelRow.Item("VoPoBetrag") * (100 + prozentSatz) / 100, 2)
                Catch ex As Exception
                    If Debugger.IsAttached Then
                        MsgBox(ex.Message)
                    End If
                End Try


                ' Only the text is built from this date: two-digit day and month and a four-digit
                ' year, joined by hyphens.
                Dim staffelMieteAbDatum As Date = vosStaffelRow.Item("VoPoAbDatum")

                ' The header columns repeat the current HauptBefüllung values, so each
                ' graduated-rent row carries the same unit data as the unit's other rows. The
                ' position columns come from the Vorschreibungen row.
                Dim übgbRow = ÜbergabeTabelle.NewRow
                übgbRow.Item("ObjNr") = HauptBefüllung.ObjNr
                übgbRow.Item("BeNr") = HauptBefüllung.BeNr
                übgbRow.Item("WertsichKz") = HauptBefüllung.WertsichKz
                übgbRow.Item("IndexArt") = HauptBefüllung.IndexArt
                übgbRow.Item("letztIndex") = HauptBefüllung.letztIndex
                übgbRow.Item("letztÄnderung") = HauptBefüllung.letztÄnderung
                übgbRow.Item("TolProz") = HauptBefüllung.TolProz
                übgbRow.Item("neuIndex") = HauptBefüllung.neuIndex
                übgbRow.Item("neuProz") = HauptBefüllung.neuProz
                übgbRow.Item("KatKz") = HauptBefüllung.KatKz
                übgbRow.Item("KatZins") = HauptBefüllung.KatZins
                übgbRow.Item("Nutzfl") = HauptBefüllung.Nutzfl

                übgbRow.Item("PoNr") = Format(vosStaffelRow.Item("VoPoNr"), "#00")
                übgbRow.Item("PoText") = "Staffelmiete per " & staffelMieteAbDatum.Day.ToString("D2") & "-" & staffelMieteAbDatum.Month.ToString("D2") & "-" & staffelMieteAbDatum.Year.ToString("D4")
                übgbRow.Item("WertsichJN") = ""
                übgbRow.Item("PoArt") = "9999"
                übgbRow.Item("BetragAlt") = Format(vosStaffelRow.Item("VoPoBetrag"), "#,##0.00")
                übgbRow.Item("EchtProz") = prozentSatz
                übgbRow.Item("BetragNeu") = Format(neuerStaffelmietBetrag, "#,##0.00")
                übgbRow.Item("KZ") = ""
                übgbRow.Item("klInd") = ""
                übgbRow.Item("ObjBe") = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & vosStaffelRow.Item("VoPoNr")
                übgbRow.Item("AdressName") = ""
                übgbRow.Item("IstEhbPosten") = False
                übgbRow.Item("PoArtKennz") = 0

                ÜbergabeTabelle.Rows.Add(übgbRow)

                ' The handover row holds formatted text for display, while this record keeps the
                ' raw decimal amounts, the period and the VAT percent. Its ObjBe key is built with
                ' the same expression as the row's, so the two stay matched.
                Dim neueStaffelmiete = New Staffelmiete()
                neueStaffelmiete.ObjBe = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & vosStaffelRow.Item("VoPoNr")
                neueStaffelmiete.VoPoAbDatum = CDate(vosStaffelRow.Item("VoPoAbDatum"))
                neueStaffelmiete.VoPoBisDatum = CDate(vosStaffelRow.Item("VoPoBisDatum"))
                neueStaffelmiete.NeuerBetrag = neuerStaffelmietBetrag
                neueStaffelmiete.AlterBetrag = CDec(vosStaffelRow.Item("VoPoBetrag"))
                ' CInt rounds a fractional VAT percent to a whole number.
                neueStaffelmiete.VoPoMwstProz = CInt(vosStaffelRow.Item("VoPoMwstProzent"))

                staffelMieten.Add(neueStaffelmiete)
            Next

        Catch ex As Exception
            ' Rows added before the error stay in ÜbergabeTabelle and staffelMieten.
            err.ProgrammName = "frmWertsicherung, in ErstelleStaffelmieteTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes the cut-off date: the status date of the first ObjData row plus one month. A valid
    ''' date in inpGueltigAbDatum replaces it when the checkbox is ticked. DateAdd clamps to the
    ''' month's end, so the 31st followed by a 30-day month gives the 30th. ObjData must hold at
    ''' least one row, and there is no Try here, so errors go to the caller.
    ''' </summary>
    Private Function GetVoAbDatum() As Date
        Dim voAbDatum = CDate(ObjData.Rows(0).Item("ObjHvStatusDatum"))
        voAbDatum = DateAdd(DateInterval.Month, 1, voAbDatum)
        If chkMitGueltigAbDatum.Checked AndAlso IsDate(inpGueltigAbDatum.Text) Then
            voAbDatum = CDate(inpGueltigAbDatum.Text)
        End If
        Return voAbDatum
    End Function

    ''' <summary>
    ''' Does the same as ErstelleStaffelmieteTabelle for SubVorschreibungen, keyed on SubBeWsPoNr.
    ''' There is no outer Try, so a query or conversion error reaches the caller.
    ''' </summary>
    Private Sub ErstelleStaffelmieteTabelleSubBn(ByVal beRow As DataRow, ByVal prozentSatz As Double)
        Dim voAbDatum = GetVoAbDatum()

        Dim dtVosStaffel = dbMandant.GetDatenAsDataTable(
                "SELECT * FROM SubVorschreibungen " &
                " WHERE SubVoPoNr = " & beRow.Item("SubBeWsPoNr") & " AND SubVoPoObjNr = " & beRow.Item("BeObjNr") & " AND SubVoPoBeNr = " & beRow.Item("BeBeNr") &
                " AND SubVoPoBetrag <> 0 " &
                " AND SubVoPoAbDatum > DATEVALUE('" & voAbDatum & "') ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum, SubVoPoBisDatum")
        If dtVosStaffel Is Nothing OrElse dtVosStaffel.Rows.Count = 0 Then Exit Sub

        For Each vosStaffelRow As DataRow In dtVosStaffel.Rows
            Dim neuerStaffelmietBetrag As Decimal = 0
            Try
                ' prozentSatz is a Double here, and the rounded result is stored in a Decimal.
                neuerStaffelmietBetrag = Math.Round(vosStaffelRow.Item("SubVoPoBetrag") * (100 + prozentSatz) / 100, 2)
            Catch ex As Exception
                If Debugger.IsAttached Then
                    MsgBox(ex.Message)
                End If
            End Try
            Dim staffelMieteAbDatum As Date = vosStaffelRow.Item("SubVoPoAbDatum")

            Dim übgbRow = ÜbergabeTabelle.NewRow
            übgbRow.Item("ObjNr") = HauptBefüllung.ObjNr
            übgbRow.Item("BeNr") = HauptBefüllung.BeNr
            übgbRow.Item("WertsichKz") = HauptBefüllung.WertsichKz
            übgbRow.Item("IndexArt") = HauptBefüllung.IndexArt
            übgbRow.Item("letztIndex") = HauptBefüllung.letztIndex
            übgbRow.Item("letztÄnderung") = HauptBefüllung.letztÄnderung
            übgbRow.Item("TolProz") = HauptBefüllung.TolProz
            übgbRow.Item("neuIndex") = HauptBefüllung.neuIndex
            übgbRow.Item("neuProz") = HauptBefüllung.neuProz
            übgbRow.Item("KatKz") = HauptBefüllung.KatKz
            übgbRow.Item("KatZins") = HauptBefüllung.KatZins
            übgbRow.Item("Nutzfl") = HauptBefüllung.Nutzfl

            übgbRow.Item("PoNr") = Format(vosStaffelRow.Item("SubVoPoNr"), "#00")
            übgbRow.Item("PoText") = "Staffelmiete per " & staffelMieteAbDatum.Day.ToString("D2") & "-" & staffelMieteAbDatum.Month.ToString("D2") & "-" & staffelMieteAbDatum.Year.ToString("D4")
            übgbRow.Item("WertsichJN") = ""
            übgbRow.Item("PoArt") = "9999"
            übgbRow.Item("BetragAlt") = Format(vosStaffelRow.Item("SubVoPoBetrag"), "#,##0.00")
            übgbRow.Item("EchtProz") = prozentSatz
            übgbRow.Item("BetragNeu") = Format(neuerStaffelmietBetrag, "#,##0.00")
            übgbRow.Item("KZ") = ""
            übgbRow.Item("klInd") = ""
            übgbRow.Item("ObjBe") = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & vosStaffelRow.Item("SubVoPoNr")
            übgbRow.Item("AdressName") = ""
            übgbRow.Item("IstEhbPosten") = False
            übgbRow.Item("PoArtKennz") = 0

            ÜbergabeTabelle.Rows.Add(übgbRow)

            Dim neueStaffelmiete = New Staffelmiete()
            neueStaffelmiete.ObjBe = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & vosStaffelRow.Item("SubVoPoNr")
            neueStaffelmiete.VoPoAbDatum = CDate(vosStaffelRow.Item("SubVoPoAbDatum"))
            neueStaffelmiete.VoPoBisDatum = CDate(vosStaffelRow.Item("SubVoPoBisDatum"))
            neueStaffelmiete.NeuerBetrag = neuerStaffelmietBetrag
            neueStaffelmiete.AlterBetrag = CDec(vosStaffelRow.Item("SubVoPoBetrag"))
            neueStaffelmiete.VoPoMwstProz = CInt(vosStaffelRow.Item("SubVoPoMwstProzent"))

            staffelMieten.Add(neueStaffelmiete)
        Next
    End Sub

    ''' <summary>
    ''' Returns the category rate for the unit's BeKategorie letter A, B, C, D or N from the newest
    ''' KatData row. WsVariante 4 selects the _2_3 column instead of the plain one. A null category
    ''' or any other letter gives 0. After an exception the handler runs and the function returns
    ''' the Decimal default 0. KatSelect must have run first.
    ''' </summary>
    Private Function KatsatzEntnahme(ByVal BeRow As DataRow) As Decimal
        Try
            If BeRow.IsNull("BeKategorie") Then Return 0

            Dim KatSatzTemp As Decimal = 0
            With BeRow
                Select Case .Item("BeKategorie")
                    Case "A"
                        If WsVariante = 4 Then
                            KatSatzTemp = KatData.Rows(0).Item("KatASatz_2_3")
                        Else
                            KatSatzTemp = KatData.Rows(0).Item("KatASatz")
                        End If
                    Case "B"
                        If WsVariante = 4 Then
                            KatSatzTemp = KatData.Rows(0).Item("KatBSatz_2_3")
                        Else
                            KatSatzTemp = KatData.Rows(0).Item("KatBSatz")
                        End If
                    Case "C"
                        If WsVariante = 4 Then
                            KatSatzTemp = KatData.Rows(0).Item("KatCSatz_2_3")
                        Else
                            KatSatzTemp = KatData.Rows(0).Item("KatCSatz")
                        End If
                    Case "D"
                        If WsVariante = 4 Then
                            KatSatzTemp = KatData.Rows(0).Item("KatDSatz_2_3")
                        Else
                            KatSatzTemp = KatData.Rows(0).Item("KatDSatz")
                        End If
                    Case "N"
                        If WsVariante = 4 Then
                            KatSatzTemp = KatData.Rows(0).Item("KatNSatz_2_3")
                        Else
                            KatSatzTemp = KatData.Rows(0).Item("KatNSatz")
                        End If
                    Case Else
                        KatSatzTemp = 0
                End Select
            End With
            Return KatSatzTemp

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in KatsatzEntnahme"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks that the new-index month is a date and that the index table has a row for it. It
    ''' returns False after a balloon message for each failure, and also returns the Boolean default
    ''' False after an exception.
    ''' </summary>
    Private Function NeuIndexPrüfen() As Boolean
        Try
            If Not IsDate(inpNeuIndexDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                "Das Datum ""letzer Index aus MM.JJ:"" ist kein gültiger Datumswert." & vbCrLf &
                                "Bitte ein richtiges Datum im Format MM.JJ oder MM.JJJJ eingeben.", ToolTipIcon.Error)
                Return False
            End If

            ' Putting "1." in front turns the MM.JJ or MM.JJJJ entry into a date on the first of
            ' that month, which is the exact key IxSelect looks up.
            Dim IxSelDatum As DateTime = DateValue("1." & inpNeuIndexDatum.Text)
            IxSelect(IxSelDatum)
            ' IxSelect replaces IxData, so this count refers only to the requested month.
            If IxData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                "Im Indexdatenstamm fehlt fehlen die Indexwerte für ""letzter Index aus MM.JJ:""", ToolTipIcon.Error)
                Return False
            End If

            Return True

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in NeuIndexPrüfen"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Replaces IxData with just the dates of all index rows, oldest first. IxSelect writes to the
    ''' same field, so whichever of the two ran last decides what IxData holds.
    ''' </summary>
    Private Sub IxSelectAlle()
        Try
            IxData = dbAllg.GetDatenAsDataTable("SELECT AllgIndDatum FROM AllgIndexTabelle ORDER BY AllgIndDatum ASC")

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxSelectAlle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads all guideline values, newest date first.
    ''' </summary>
    Private Sub RichtwSelect()
        Try
            RichtwData = dbAllg.GetDatenAsDataTable("SELECT * FROM Richtwerte ORDER BY RichtwDatum DESC")

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in RichtwSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub KatSelect()
        Try
            KatData = dbAllg.GetDatenAsDataTable("SELECT * FROM KatSaetze ORDER BY KatDatum DESC")

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in KatSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the index row for exactly IxSelDatum. The date is written into the SQL text and read
    ''' back with datevalue, so the stored dates must match to the day.
    ''' </summary>
    Private Sub IxSelect(ByVal IxSelDatum As DateTime)
        Try
            IxData = dbAllg.GetDatenAsDataTable("SELECT * FROM AllgIndexTabelle" &
                               " WHERE AllgIndDatum = datevalue('" & IxSelDatum & "')")


        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads object ObjNr only if ObjMonÜbKz is 0, its status date is no earlier than six months
    ''' before Info.Monatsstatus, and its validity end is not before Info.Monatsstatus. Example: a
    ''' Monatsstatus in month 9 accepts status dates from month 3 of the same year on. If no row
    ''' qualifies, ObjData is empty, and GetVoAbDatum then cannot read row 0.
    ''' </summary>
    Private Sub ObjSelect(ByVal ObjNr As Int32)
        Try
            Dim sechsMonateZurück = DateAdd(DateInterval.Month, -6, Info.Monatsstatus)
            ObjData = dbMandant.GetDatenAsDataTable("SELECT ObjDaten.ObjNummer, ObjAllgAufteilSchlNr, ObjNutzflSchlNr, ObjAnteileSchlNr, ObjTypus, ObjHvStatusDatum, ObjGueltigBisDatum, ObjUID, ObjReName, ObjReort, Objrestr, ObjRepost, ObjAuslSperr FROM ObjDaten WHERE (ObjDaten.ObjNummer = " & ObjNr & ") " &
                                " AND ObjMonÜbKz = 0 AND ObjHVStatusDatum >= datevalue('" & sechsMonateZurück & "') AND (NOT ObjGueltigBisDatum < datevalue('" & Info.Monatsstatus & "'))")

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares and starts a print run. It clears OpSummen, stops if the client version check
    ''' reports an outdated client, fills missing PoArtKennz values, refreshes the zero index values
    ''' and resets ruecksetzCounter. The designer button skips all of these steps.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click

        OpSummen = Nothing

        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion,
                                           Info.HvDbPfadTemplate & "\Templates\Wertsicherung.lst", False) Then
            Exit Sub
        End If

        ' Stored rows then carry 0 instead of NULL, the same value the builders write into
        ' PoArtKennz.
        dbMandant.ChangeDaten("UPDATE AllgPostenDaten SET PoArtKennz = 0 WHERE PoArtKennz IS NULL;")
        Aktualisiere0erIndexwerte()
        ruecksetzCounter = 0

        Drucken(False)
    End Sub

    ''' <summary>
    ''' Runs one processing pass and then shows the preview, or the designer when inDesignMode is
    ''' True. A call made while a run is active returns at once.
    ''' </summary>
    Private Sub Drucken(inDesignMode As Boolean)
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try
            vorloeschObjNr = 0
            vorloeschBeNr = 0
            briefeNeuVerbunden = False
            VoÜbernahmeInVergangenheitIstBestätigt = False
            FehlerEingetreten = False
            inDruckVerarbeitung = True

            ' DateValue("30.12.1899") is day zero of the OLE Automation date scale and is the
            ' start value for each run.
            NachverrBeginnDatum = DateValue("30.12.1899")
            ' Created before DruckVerarbeitung, because the Staffelmiete builders append to this
            ' list.
            staffelMieten = New List(Of Staffelmiete)

            DruckVerarbeitung()

            ' If either handover table is Nothing, nothing is reported and no report is opened.
            If Not ÜbergabeTabelle Is Nothing And
               Not ÜbergabeTabelleRichtw Is Nothing Then

                Dim fehlerText As String = ""
                If ÜbergabeTabelle.Rows.Count = 0 And
                   ÜbergabeTabelleRichtw.Rows.Count = 0 Then
                    fehlerText = "Es wurden keine Daten zur Verarbeitung gefunden."
                End If

                ' A processing error replaces the no-data message, so only one balloon is shown.
                If FehlerEingetreten Then
                    fehlerText = "Während der Verarbeitung ist ein Fehler aufgetreten."
                End If

                If fehlerText.Length > 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler",
                                              fehlerText, ToolTipIcon.Error)

                    ' The progress display is completed and set to zero processed items, so the
                    ' form looks finished even though no report opens.
                    progBar.Value = progBar.Maximum
                    lblAnzahlVerarbeitete.Text = "Anzahl Posten mit Indexverarbeitung:  0"
                    lblProgress.Text = "Verarbeitung beendet."
                    Application.DoEvents()

                    Exit Sub
                End If

                ' The report object must be built before the preview or the designer can use it.
                ErzeugeListLabelObject()

                progBar.Value = progBar.Maximum
                Application.DoEvents()

                If Not inDesignMode Then
                    StarteDruckVorschau()
                Else
                    StarteListLabelDesigner()
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in Designer"
            err.VbStandardFehler(ex)

        Finally
            ' Clears the flag on every exit path, including the early Exit Sub after an error
            ' message, so the buttons work again.
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Starts the same run in designer mode without the preparations of DruckStarten_Click, and
    ''' does nothing while a run is active.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Designer.Click

        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Drucken(True)
    End Sub
End Class
