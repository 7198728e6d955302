Imports hvwDBCon
Imports hvwZwInfo

''' <summary>
''' Narrows a requested date range to the span in which the object, optionally one of its units,
''' and the fee position are all valid. The range is held in StartDatum and EndeDatum, and
''' KalkulationIstValid rewrites both.
''' </summary>
Public Class VoKalkDatum
    Private Info As New hvwZwInfo.hvwZwInfo

    Private objData As DataTable
    Private objCon As New hvwDBConNET

    Private beData As DataTable
    Private beCon As New hvwDBConNET

    Private objEntgPoData As DataTable
    Private objEntgPoCon As New hvwDBConNET

    Private _abbrechen As Boolean = False
    Private erwuenschterStart As Date
    Private erwuenschtesEnde As Date

    ''' <summary>
    ''' Ermittlung der erwünschten Kalkulation
    ''' </summary>
    ''' <remarks>Legt Start</remarks>
    Public Property StartDatum() As Date
        Get
            Return Me.erwuenschterStart
        End Get
        Set(value As Date)
            Me.erwuenschterStart = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the ende datum.
    ''' </summary>
    ''' <value>
    ''' The ende datum.
    ''' </value>
    ''' <remarks>
    ''' Ermittlung der erwünschten Kalkulation Legt Ende</remarks>
    Public Property EndeDatum() As Date
        Get
            Return Me.erwuenschtesEnde
        End Get
        Set(ByVal value As Date)
            Me.erwuenschtesEnde = value
        End Set
    End Property

    Public Sub New(_info As hvwZwInfo.hvwZwInfo)
        ' When _info is Nothing only a message is shown. Info stays a fresh default instance
        ' and Connect is not run, so no database path is set.
        If IsNothing(_info) Then
            MsgBox("Das Info Feld wurde mit NOTHING übergeben. Es wird definitiv zu Fehlern kommen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Info Feld NOTHING")
        Else
            Me.Info = _info
            Me.Connect()
        End If
    End Sub

    ''' <summary>
    ''' The requested range is stored only when _info is set; otherwise both dates keep their
    ''' default value.
    ''' </summary>
    Public Sub New(_info As hvwZwInfo.hvwZwInfo, vonDatum As Date, bisDatum As Date)
        If IsNothing(_info) Then
            MsgBox("Das Info Feld wurde mit NOTHING übergeben. Es wird definitiv zu Fehlern kommen!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Info Feld NOTHING")
        Else
            Me.Info = _info
            Me.Connect()
            Me.erwuenschterStart = vonDatum
            Me.erwuenschtesEnde = bisDatum
        End If
    End Sub

    Private Sub Connect()
        Me.objCon.pfad = Me.Info.HvDbPfadMand
        Me.beCon.pfad = Me.Info.HvDbPfadMand
        Me.objEntgPoCon.pfad = Me.Info.HvDbPfadMand
    End Sub

    ''' <summary>
    ''' Löst die Ermittlung der Kalkulation aus, bei False wird der gegebene Wertebereich
    ''' von dem Objekt nicht, vollständig, von der Rollung abgedeckt und darf demzufolge nicht bebucht werden
    ''' </summary>
    ''' <param name="objNr">Objektnummer</param>
    ''' <param name="beNr">Bestandseinheitsnummer (für Flächenbepreisung) null möglich (für sonstige Positionen</param>
    ''' <param name="poNr">Positionsnummer zur Festlegung der Entgeltpolitik</param>
    ''' <param name="bRollungJN">Sind wir in der Rollung (dann wegen der Berechnung der Startdaten im Bezug auf Carezeitstellung)</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Start- und Endedatum muss gefüllt sein (Eigenschaften der Klasse)</remarks>
    Public Function KalkulationIstValid(objNr As Integer, beNr As Integer, poNr As Integer, bRollungJN As Boolean) As Boolean
        ' Kopfdaten von der Bestandseinheit holen und prüfen

        ' setzen des neuen VonDatums für die Kalkulation
        Me._abbrechen = False

        ' The start is only ever raised, never lowered. Example: requested start 1 March,
        ' object valid from 15 March, so the start becomes 15 March.
        Dim vonDatum As Date = Me.SetVonDatumObj(objNr, beNr, poNr, Me.erwuenschterStart)
        ' An aborted run (inactive unit or failed lookup) always returns False here.
        If Me._abbrechen Then
            Return Not Me._abbrechen
        ElseIf vonDatum > Me.erwuenschtesEnde Then
            Return False
        End If
        ' This writes back into StartDatum, so a second call on the same instance begins from
        ' the narrowed range, not the one originally requested.
        If vonDatum > Me.erwuenschterStart Then
            Me.erwuenschterStart = vonDatum
        End If

        ' setzen des neuen BisDatums für die Kalkulation
        Dim bisDatum As Date = Me.SetBisDatumObj(objNr, beNr, poNr, Me.erwuenschtesEnde, bRollungJN)
        ' The end is only ever lowered, mirroring the start, and EndeDatum is overwritten in
        ' the same way.
        If Me._abbrechen Then
            Return Not Me._abbrechen
        ElseIf bisDatum < Me.erwuenschterStart Then
            Return False
        End If
        If bisDatum < Me.erwuenschtesEnde Then
            Me.erwuenschtesEnde = bisDatum
        End If

        ' Both bounds may have moved, so the window is checked again after narrowing.
        If Me.erwuenschterStart > Me.erwuenschtesEnde Then
            Return False
        End If

        KalkulationIstValid = True
    End Function

    ''' <summary>
    ''' Wertet den Inaktiv-Status der Bestandseinheit aus.
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <remarks>In der Form wurde ensprechend auch für die Höhe der Leerstandsreserve gefiltert.
    ''' Sonderfall: für "Neuvermietung" wurde die Inaktivstellung für 1 Monat (bei Wechsel von vor Neuvermietung nach nachNeuvermietung ignoriert.
    ''' Hier muss es also auch eine entsprechende Ausnahme geben.
    ''' </remarks>
    Private Function IstBeInaktiv(objNr As Integer, beNr As Integer) As Boolean
        ' A missing unit row or any exception counts as inactive, and a null BeArt counts as
        ' active. Only BeArt 99 marks an existing unit inactive.
        Try
            ' The unit row is cached in beData, so SetVonDatumBe reuses it without a second
            ' query.
            getBeData(objNr, beNr)

            If beData.Rows.Count = 0 Then
                Return True
            ElseIf IsDBNull(beData.Rows(0).Item("BeArt")) Then
                Return False
            ElseIf beData.Rows(0).Item("BeArt") = 99 Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Ermittlung des VonDatums (Kleinstes Datum im gegebenen Wertebereich, welches von dem Objekt,
    ''' vollständig abgedeckt wird)
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="vonDatum"></param>
    Public Function SetVonDatumObj(objNr As Integer, beNr As Integer, poNr As Integer, vonDatum As Date) As Date
        ' 30.12.1899 is the "no date" result on the start side. Callers compare it against the
        ' range rather than testing for it.
        Dim datVon As Date = CDate("30.12.1899")

        Try
            ' Überprüfung ob die Einheit aktiv ist
            If beNr > 0 Then
                ' An inactive unit stops the whole calculation before the object row is read.
                ' Units are checked only when beNr > 0.
                If Me.IstBeInaktiv(objNr, beNr) Then
                    Me._abbrechen = True
                    Return datVon
                End If
            End If ' Überprüfung ob die Einheit aktiv ist

            getObjData(objNr)

            ' Without an object row the sentinel comes back, which leaves the requested start
            ' unchanged in KalkulationIstValid.
            If objData.Rows.Count = 0 Then
                Return datVon
            ElseIf IsDBNull(objData.Rows(0).Item("ObjGueltigAbDatum")) Then
                Return vonDatum
            ElseIf objData.Rows(0).Item("ObjGueltigAbDatum") <= vonDatum Then
                datVon = vonDatum
            Else
                datVon = CDate(objData.Rows(0).Item("ObjGueltigAbDatum"))
            End If

            Dim tempDat As Date
            ' When beNr <= 0, tempDat keeps its default Date value (1 January 0001), so the
            ' comparison below leaves datVon alone.
            If beNr > 0 Then
                tempDat = SetVonDatumBe(objNr, beNr, datVon)
            End If

            ' Only a later unit date can move the start. The 30.12.1899 fallback from
            ' SetVonDatumBe loses against any later datVon.
            If tempDat > datVon Then
                datVon = tempDat
            End If

            ' Beginn der Überprüfung der Entgeltpolitik
            tempDat = SetVonDatumObjPoEntg(objNr, poNr, datVon)
            ' The same rule applies to the fee policy: its date is taken only if it is later
            ' than the current start.
            If tempDat > datVon Then
                datVon = tempDat
            End If

            SetVonDatumObj = datVon
        Catch ex As Exception
            ' Any exception aborts the run and returns the sentinel.
            Me._abbrechen = True
            Return CDate("30.12.1899")
        End Try
    End Function

    ''' <summary>
    ''' Ermittlung des VonDatums für die Bestandseinheit
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="vonDatum"></param>
    ''' <history>
    ''' VonDatum von Rollung oder Monatsauswertung
    ''' </history>
    Private Function SetVonDatumBe(objNr As Integer, beNr As Integer, vonDatum As Date) As Date
        ' A missing unit row, a null valid-from date or an error all give 30.12.1899. A
        ' valid-from on or before vonDatum passes vonDatum through.
        Try
            getBeData(objNr, beNr)

            If beData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            ElseIf IsDBNull(beData.Rows(0).Item("BeGueltigAbDatum")) Then
                Return CDate("30.12.1899")
            ElseIf beData.Rows(0).Item("BeGueltigAbDatum") <= vonDatum Then
                Return vonDatum
            End If

            Return CDate(beData.Rows(0).Item("BeGueltigAbDatum"))
        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try
    End Function

    ''' <summary>
    ''' Setzt den Von-Datum Wert in Bezug auf die Bereiche für die Entgeltpolitik
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="vonDatum"></param>
    ''' <remarks>Es wird vorausgesetzt, dass die Daten chronologisch nach abhängig von Objekt- und Positionsnummer</remarks>
    Private Function SetVonDatumObjPoEntg(objNr As Integer, poNr As Integer, vonDatum As Date) As Date
        Try
            Me.getObjEntgPoData(objNr)
            If Me.objData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            End If

            Dim dtrTemp() As DataRow
            ' Only rows of this position count, newest ObjPoAbDatum first, and older ranges of
            ' the same position are ignored. The function returns the later of that date and
            ' vonDatum.
            dtrTemp = Me.objEntgPoData.Select("ObjPoNr = " & CStr(poNr), "ObjPoAbDatum DESC")
            If dtrTemp.Length = 0 Then
                Return CDate("30.12.1899")
            End If

            If IsDBNull(dtrTemp(0).Item("ObjPoAbDatum")) Then
                Return CDate("30.12.1899")
            ElseIf dtrTemp(0).Item("ObjPoAbDatum") <= vonDatum Then
                Return vonDatum
            Else
                Return CDate(dtrTemp(0).Item("ObjPoAbDatum"))
            End If
        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try
    End Function

    ''' <summary>
    ''' Ermittlung der letztmöglichen Kalkulation, eine Kalkulation darf nur für den bis-Wert durchgeführt werden
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="bisDatum"></param>
    ''' <param name="bRollungJN">leer bei Monatsauswertung, kann nicht direkt festgestellt werden, sonst (bei Rollung) lieg der BisDatum Wert in der Vergangenheit und nicht in der Zukunft</param>
    Public Function SetBisDatumObj(objNr As Integer, beNr As Integer, poNr As Integer, bisDatum As Date, bRollungJN As Boolean) As Date
        ' 31.12.2099 is the open end, used when nothing limits the range.
        Dim datBis As Date = CDate("31.12.2099")

        Try
            ' Überprüfung ob die Einheit aktiv ist
            If beNr > 0 Then
                If Me.IstBeInaktiv(objNr, beNr) Then
                    Me._abbrechen = True
                    Return datBis
                End If
            End If ' Überprüfung ob die Einheit aktiv ist

            getObjData(objNr)
            ' Without an object row the open end is returned; a null valid-until date keeps
            ' the requested end.
            If objData.Rows.Count = 0 Then
                Return datBis
            ElseIf IsDBNull(objData.Rows(0).Item("ObjGueltigBisDatum")) Then
                Return bisDatum
            End If

            ' In rolling mode the object must stay valid one month past the requested end for
            ' that end to be kept. Example: an end of 31 January needs valid-until on or after
            ' 28 February (29 in a leap year), because DateAdd clamps to the last day of the
            ' month.
            If bRollungJN Then
                If objData.Rows(0).Item("ObjGueltigBisDatum") >= DateAdd(DateInterval.Month, 1, bisDatum) Then
                    Return bisDatum
                End If
            Else
                If objData.Rows(0).Item("ObjGueltigBisDatum") >= bisDatum Then
                    ' An earlier policy end lowers the end; a missing policy row (30.12.1899)
                    ' keeps the requested end, as before.
                    Dim polBis As Date = SetBisDatumObjPoEntg(objNr, poNr, bisDatum)
                    If polBis < bisDatum And polBis > CDate("30.12.1899") Then
                        Return polBis
                    End If
                    Return bisDatum
                End If
            End If

            ' Otherwise the end is derived from the object's valid-until date. In rolling mode
            ' DateAdd then steps it back one month, for example 30 June becomes 30 May.
            datBis = New quariRa().dhLastDayinMonth(CDate(objData.Rows(0).Item("ObjGueltigBisDatum")))
            If bRollungJN Then
                datBis = DateAdd(DateInterval.Month, -1, datBis)
            End If

            ' The policy end is computed from the requested end, not from datBis, and the
            ' smaller of the two dates wins.
            Dim tempDat As Date = SetBisDatumObjPoEntg(objNr, poNr, bisDatum)
            ' A policy lookup with no matching row, or one that fails, yields 30.12.1899. That
            ' value wins here and makes KalkulationIstValid return False.
            If tempDat < datBis Then
                datBis = tempDat
            End If

            Return datBis
        Catch ex As Exception
            Me._abbrechen = True
            Return CDate("30.12.1899")
        End Try
    End Function

    ''' <summary>
    ''' Setzt den Bis-Datum-Wert in Bezug auf die Bereiche für die Entgeltpolitik
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="bisDatum"></param>
    ''' <remarks>Es wird vorausgesetzt, dass die Daten chronologisch nach abhängig von Objekt- und Positionsnummer</remarks>
    Private Function SetBisDatumObjPoEntg(objNr As Integer, poNr As Integer, bisDatum As Date) As Date
        Try
            Me.getObjEntgPoData(objNr)
            If Me.objData.Rows.Count = 0 Then
                Return CDate("30.12.1899")
            End If

            Dim dtrTemp() As DataRow
            ' Rows are chosen as on the start side, newest ObjPoAbDatum of this position
            ' first. A null ObjPoBisDatum means open-ended.
            dtrTemp = Me.objEntgPoData.Select("ObjPoNr = " & CStr(poNr), "ObjPoAbDatum DESC")
            If dtrTemp.Length = 0 Then
                Return CDate("30.12.1899")
            End If

            If IsDBNull(dtrTemp(0).Item("ObjPoBisDatum")) Then
                Return CDate("31.12.2099")
            ElseIf dtrTemp(0).Item("ObjPoBisDatum") >= bisDatum Then
                Return bisDatum
            Else
                Return CDate(dtrTemp(0).Item("ObjPoBisDatum"))
            End If
        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try
    End Function

    ''' <summary>
    ''' Each select opens its own connection to Info.HvDbPfadMand. On error a message is
    ''' shown; the object and policy tables are cleared, the unit table stays in place.
    ''' </summary>
    Private Sub ObjSelect(objNr As Integer)
        Try
            Using ADB1 As New hvwDBConNET
                ADB1.pfad = Me.Info.HvDbPfadMand
                Me.objData = ADB1.abfrageAusführen("SELECT ObjNummer, ObjGueltigAbDatum, ObjGueltigBisDatum " &
                                                      " FROM ObjDaten " &
                                                      "WHERE ObjNummer = " & CStr(objNr))
            End Using
        Catch ex As Exception
            Me.objData = Nothing
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BeSelect(objNr As Integer, beNr As Integer)
        Try
            Using ADB1 As New hvwDBConNET
                ADB1.pfad = Me.Info.HvDbPfadMand
                Me.beData = ADB1.abfrageAusführen("SELECT BeObjNr, BeBeNr, BeArt, BeGueltigAbDatum" &
                                                      " FROM BestandseinheitsDaten " &
                                                     " WHERE BeObjNr = " & CStr(objNr) & " AND BeBeNr = " & CStr(beNr))
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Get DataTable with Enstgeltpolitiken for Objekt
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks>Theoretisch kann eine Position mehrfach angelegt werden.
    ''' Die Sortierung der Positionsnummern ist essentiell.
    ''' </remarks>
    Private Sub ObjEntgPoSelect(objNr As Integer)
        Try
            Using ADB1 As New hvwDBConNET
                ADB1.pfad = Me.Info.HvDbPfadMand
                ' The query sorts only by ObjPoNr; ordering within a position comes from the
                ' DESC sort in the Select calls.
                Me.objEntgPoData = ADB1.abfrageAusführen("SELECT ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum" &
                                                      " FROM ObjEntgPoDaten " &
                                                     " WHERE ObjPoObjNr = " & CStr(objNr) &
                                                    " ORDER BY ObjPoNr;")
            End Using
        Catch ex As Exception
            Me.objEntgPoData = Nothing
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads only when the cached table is missing, empty or belongs to another object, so
    ''' the start and end passes for one object share a single query.
    ''' </summary>
    Private Sub getObjData(objNr As Integer)
        If IsNothing(Me.objData) Then
            Me.ObjSelect(objNr)
        ElseIf Me.objData.Rows.Count = 0 Then
            Me.ObjSelect(objNr)
        ElseIf Me.objData.Rows(0).Item("ObjNummer") <> objNr Then
            Me.ObjSelect(objNr)
        End If
    End Sub

    Private Sub getBeData(objNr As Integer, beNr As Integer)
        If IsNothing(Me.beData) Then
            Me.BeSelect(objNr, beNr)
        ElseIf Me.beData.Rows.Count = 0 Then
            Me.BeSelect(objNr, beNr)
        ElseIf Me.beData.Rows(0).Item("BeObjNr") <> objNr Or Me.beData.Rows(0).Item("BeBeNr") <> beNr Then
            Me.BeSelect(objNr, beNr)
        End If
    End Sub

    ''' <summary>
    ''' Get Datarow of ObjEntgPoData for ObjNr
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <remarks>Filtermöglichkeit wegen Sortierung nach Objektnummer und Positionsnummer.
    ''' </remarks>
    Private Sub getObjEntgPoData(objNr As Integer)
        If IsNothing(Me.objEntgPoData) Then
            Me.ObjEntgPoSelect(objNr)
        ElseIf Me.objEntgPoData.Rows.Count = 0 Then
            Me.ObjEntgPoSelect(objNr)
        ElseIf Me.objEntgPoData.Rows(0).Item("ObjPoObjNr") <> objNr Then
            Me.ObjEntgPoSelect(objNr)
        End If
    End Sub

    ''' <summary>
    ''' Closes the three member connections. The selects use their own Using blocks and are not
    ''' affected.
    ''' </summary>
    Public Sub Destroy()
        If Not IsNothing(Me.objCon) Then
            Me.objCon.schließen()
        End If

        If Not IsNothing(Me.beCon) Then
            Me.beCon.schließen()
        End If

        If Not IsNothing(Me.objEntgPoCon) Then
            Me.objEntgPoCon.schließen()
        End If
    End Sub

End Class
