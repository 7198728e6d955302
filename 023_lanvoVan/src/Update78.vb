' Adds a currency column SubBeWsLimitBetr to SubBeWertsDaten and then fills BeWertsDaten. For
' every object still valid at info.Monatsstatus, each position that passes the filter at the
' object's status date is paired with each unit of that object. A row is created for any
' object/unit/position triple that is not already present. All five connection/table field pairs
' point at the mandant database. BeWertsData is read once, grown in memory by
' NeueWertsicherungsZeile and checked by HatBereitsWsDaten, and is passed back through
' BeWertsCon.update() only after the whole loop. GetBnRwBlKz supplies one value per new row, taken
' from the unit's tenant at that date.
Imports JetOleDb

Imports hvwZwInfo
Imports hvwDBCon

Public Class Update78

    Inherits Update

    ''' <summary>
    ''' Each query has its own connection and result table; update() gives all five connections the
    ''' same mandant path before any query runs.
    ''' </summary>
    Dim ObjEntgPoData As DataTable
    Dim ObjEntgPoCon As New hvwDBConNET

    Dim ObjData As DataTable
    Dim ObjCon As New hvwDBConNET

    ''' <summary>
    ''' BeWertsData holds the loaded BeWertsDaten rows plus every row added in this run, so the
    ''' duplicate check sees both.
    ''' </summary>
    Dim BeWertsData As DataTable
    Dim BeWertsCon As New hvwDBConNET

    Dim BeData As DataTable
    Dim BeCon As New hvwDBConNET

    Dim BnData As DataTable
    Dim BnCon As New hvwDBConNET

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub

    Public Sub New()
        version = 78
    End Sub

    Public Overrides Sub update()
        version = 78

        DBMand.pfad = info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' Separate Try blocks let the back-fill below run even when this ALTER fails because
            ' the column already exists.
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsDaten ADD COLUMN SubBeWsLimitBetr CURRENCY")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("UPDATE SubBeWertsDaten SET SubBeWsLimitBetr = 0 WHERE SubBeWsLimitBetr IS NULL")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        ObjEntgPoCon.pfad = info.HvDbPfadMand
        ObjCon.pfad = info.HvDbPfadMand
        BeWertsCon.pfad = info.HvDbPfadMand
        BeCon.pfad = info.HvDbPfadMand
        BnCon.pfad = info.HvDbPfadMand
        Try

            'vorlöschen alter Datensätze nur Wenn der Nutzer entsprechende Berechtigung hat!!!
            If info.UserNr = 0 Then If MsgBox("Sollen Wersticherungsdaten vorgelöscht werden ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "alte DS vorlöschen?") = MsgBoxResult.Yes Then BeWertsCon.abfrageAusführen("DELETE * FROM BeWertsDaten;")

            ' The table is loaded after the optional delete, so when the user chose to clear it,
            ' it starts empty and HatBereitsWsDaten finds no earlier rows.
            BeWertsData = BeWertsCon.abfrageAusführen("SELECT * FROM BeWertsDaten;")

            ' Selects objects whose ObjGueltigBisDatum is on or after the month status or equals
            ' 0, in object-number order.
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten " & _
                                              " WHERE (ObjGueltigBisDatum >= DATEVALUE('" & _
                                                           info.Monatsstatus & "') " & _
                                                            " OR ObjGueltigBisDatum = 0)" & _
                                                           " ORDER BY ObjNummer;")

            frmProg = New frmProgress

            ' One progress step per object; PerformStep at the end of the object loop advances it.
            frmProg.progBar.Maximum = ObjData.Rows.Count
            frmProg.progBar.Value = 0
            frmProg.lblProgress.Text = ""
            Application.DoEvents()

            frmProg.Show()

            For Each Row As DataRow In ObjData.Rows

                ' Selects positions of this object valid at the object's own ObjHvStatusDatum
                ' rather than at info.Monatsstatus; the join to AllgPostenDaten supplies the
                ' PoIndexKennz and PoArtKennz filters.
                ObjEntgPoData = ObjEntgPoCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten" & _
                                                               " INNER JOIN AllgPostenDaten  " & _
                                                            " ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                                           " WHERE ObjEntgPoDaten.ObjPoObjNr = " & Row("ObjNummer") & _
                                                             " AND DATEVALUE('" & Row("ObjHvStatusDatum") & "') BETWEEN ObjEntgPoDaten.ObjPoAbDatum AND ObjEntgPoDaten.ObjPoBisDatum " & _
                                                             " AND AllgPostenDaten.PoIndexKennz <> 0  " & _
                                                             " AND (AllgPostenDaten.PoArtKennz = 1 " & _
                                                            " OR AllgPostenDaten.PoArtKennz = 2 " & _
                                                            " OR AllgPostenDaten.PoArtKennz = 46) " & _
                                                             " ORDER BY ObjPoObjNr,ObjPoNr,ObjPoPlazierungNr ASC;")


                For Each ObjEntgPoRow As DataRow In ObjEntgPoData.Rows

                    ' The result depends only on the object, so every position of the object is
                    ' paired with the same units; units with BeArt 99 are left out.
                    BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " & _
                                                                    " WHERE BeObjNr = " & Row("ObjNummer") & _
                                                                    " AND BeArt <> 99 " & _
                                                                    " ORDER BY BeObjNr, BeBeNr;")

                    For Each BeRow As DataRow In BeData.Rows

                        ' Example: an object with two positions and three units gives six checks,
                        ' and only triples not yet in BeWertsData get a new row.
                        If HatBereitsWsDaten(Row("ObjNummer"), BeRow("BeBeNr"), ObjEntgPoRow("ObjPoNr")) = False Then
                            ' Else: gehört noch zu einem alten Monatsstatus an!
                            Call NeueWertsicherungsZeile(BeRow, ObjEntgPoRow("ObjPoNr"), Row("ObjHvStatusDatum"))
                        End If
                        frmProg.lblProgress.Text = "Verarbeite WS-Posten bei Bestandseinheit: " & BeRow("BeObjNr") & " / " & BeRow("BeBeNr")
                        Application.DoEvents()
                    Next
                    Application.DoEvents()
                Next
                frmProg.progBar.PerformStep()
                Application.DoEvents()
            Next

            ' Reached only when the loop finishes without an exception; an exception jumps to the
            ' Catch, and the rows added so far are not passed to BeWertsCon.
            BeWertsCon.update()
        Catch ex As Exception
            Report = Report & vbNewLine & "Beim Vorlöschen der Adressstammdaten ist ein Fehler aufgetreten. " & vbNewLine & "Fehler: " & ex.Message
        End Try
        frmProg.Close()

        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 78:" & Report

        DBMand.schließen()
        ObjEntgPoCon.schließen()
        ObjCon.schließen()
        BeWertsCon.schließen()
        BeCon.schließen()
        BnCon.schließen()

    End Sub

    ''' <summary>
    ''' Builds one row from BeWertsData's schema for a unit and position and appends it to
    ''' BeWertsData, so later HatBereitsWsDaten calls in the same run find it. Each nullable unit
    ''' field becomes 0 when it is DBNull and is copied otherwise: BeIndexArt DBNull gives
    ''' BeWsIndexArt 0, and BeIndexArt 3 gives 3. objMonatsStatus receives the object's
    ''' ObjHvStatusDatum and is used only to pick the tenant.
    ''' </summary>
    Private Sub NeueWertsicherungsZeile(ByVal BeRow As DataRow, _
                                        ByVal PoNr As Integer, _
                                        ByVal objMonatsStatus As Date)

        Dim WsRow As DataRow = BeWertsData.NewRow

        With WsRow

            .Item("BeWsObjNr") = BeRow("BeObjNr")
            .Item("BeWsBeNr") = BeRow("BeBeNr")
            .Item("BeWsPoNr") = PoNr

            'Wofür stand 'BeMrgTypus' - bin mir gerade unschlüssig!
            If IsDBNull(BeRow("BeMrgTypus")) = True Then
                .Item("BeWsVariante") = 0
            Else
                .Item("BeWsVariante") = BeRow("BeMrgTypus")
            End If

            If IsDBNull(BeRow("BeIndexArt")) = True Then
                .Item("BeWsIndexArt") = 0
            Else
                .Item("BeWsIndexArt") = BeRow("BeIndexArt")
            End If

            If IsDBNull(BeRow("BeWsPrfMon")) = True Then
                .Item("BeWsPrfMon") = 0
            Else
                .Item("BeWsPrfMon") = BeRow("BeWsPrfMon")
            End If

            If IsDBNull(BeRow("BeLtztIndex")) = True Then
                .Item("BeWsLtztIndex") = 0
            Else
                .Item("BeWsLtztIndex") = BeRow("BeLtztIndex")
            End If

            If IsDBNull(BeRow("BeLtztIndexDatum")) = True Then
                ' A null date gets the same fixed date that GetBnRwBlKz accepts as a
                ' BnAuszugsDatum value.
                .Item("BeWsLtztIndexdatum") = DateValue("30.12.1899")
            Else
                .Item("BeWsLtztIndexDatum") = BeRow("BeLtztIndexDatum")
            End If

            'BeTlProz so mit gerechnet wie in der Bestandseinheit: Was ist es denn? Ein Jahresbetrag,
            'der danach aufsplittet wird auf die Zahlungstermine? Oder??
            If IsDBNull(BeRow("BeTlProz")) = True Then
                .Item("BeWsTlProz") = 0
            Else
                .Item("BeWsTlProz") = BeRow("BeTlProz")
            End If

            ' Each new row costs one BestandnehmerDaten query.
            .Item("BeWsBlKz") = GetBnRwBlKz(BeRow, objMonatsStatus)

        End With

        BeWertsData.Rows.Add(WsRow)

    End Sub

    ''' <summary>
    ''' Returns True when BeWertsData already holds a row for this object, unit and position; for
    ''' 12, 3, 5 the filter is BeWsObjNr = 12 AND BeWsBeNr = 3 AND BeWsPoNr = 5. An empty table
    ''' skips the Select and returns False. A Select error shows a message box and also returns
    ''' False, so the caller then adds a row.
    ''' </summary>
    Private Function HatBereitsWsDaten(ByVal ObjNr As Integer, _
                                       ByVal BeNr As Integer, _
                                       ByVal PoNr As Integer) As Boolean

        Try
            If BeWertsData.Rows.Count = 0 Then Exit Try

            Return BeWertsData.Select("BeWsObjNr = " & ObjNr & _
                                      " AND BeWsBeNr = " & BeNr & _
                                      " AND BeWsPoNr = " & PoNr).Count > 0

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns BnRwBlKz from the first tenant row in BnBnNr order whose BnBezugsDatum is on or
    ''' before the status date. That row's BnAuszugsDatum must be on or after the status date or
    ''' equal the fixed date. No matching row, a null value or any exception gives 0, and an
    ''' exception also shows a message box. BnData is overwritten on every call.
    ''' </summary>
    Private Function GetBnRwBlKz(ByVal beRow As DataRow, ByVal objMonatsStatus As Date) As Integer

        Try

            BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten " & _
                                            " WHERE BnObjNr = " & beRow("BeObjNr") & _
                                            " AND BnBeNr = " & beRow("BeBeNr") & _
                                            " AND BnBezugsDatum <= DATEVALUE('" & objMonatsStatus & "') " & _
                                            " AND (BnAuszugsDatum >= DATEVALUE('" & objMonatsStatus & "') OR BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')) " & _
                                            " ORDER BY BnObjNr, BnBeNr, BnBnNr;")

            If BnData.Rows.Count = 0 Then Exit Try

            If IsDBNull(BnData.Rows(0).Item("BnRwBlKz")) Then Exit Try

            Return CInt(BnData.Rows(0).Item("BnRwBlKz"))

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return 0

    End Function

End Class
