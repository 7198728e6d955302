' Copies per-BeNr amounts from one key position of an object onto the positions that follow it
' with calculation kind 3 or 4, and adjusts payment periods that depend on those positions.
' GetÜKSchlüssel finds the following positions and returns a map from position to kind, which is
' the shape SchlüsselÜK takes as input. For each position, SchlüsselÜK loads the BeSchlDaten rows
' of both positions for the chosen month and writes the source amounts into the target rows,
' either in place or as new dated rows. It then spreads matching Vorschreibungen amounts over the
' target rows through hvwVoAktualisieren, and stores the source sum in ObjSchlDaten. The DataTable
' fields and their connections are shared between methods, so ObjSchlData is replaced by several
' of them, and KorrespSchlBeSchlData must be loaded before SchlDatumsSetter runs. Errors go to
' hvwAllgError and are not rethrown.
Option Explicit On

Imports hvwZwInfo.hvwZwInfo
Imports hvwDBCon

Public Class hvwAllgSchlFunktionen
    Private Info As New hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError

    ''' <summary>
    ''' Target-position BeSchlDaten rows for the current loop pass. SchlDatumsSetter edits this
    ''' table, and SchlüsselÜK saves it through the paired connection.
    ''' </summary>
    Dim KorrespSchlBeSchlData As DataTable
    Dim KorrespSchlBeSchlDataCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Source-position BeSchlDaten rows valid on the chosen date. Their amounts are the values
    ''' being copied.
    ''' </summary>
    Dim VonSchluesselBeSchlData As DataTable
    Dim VonSchluesselBeSchlCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' ObjSchlDaten rows. GetÜKSchlüssel, ObjSchlDatenSelect and UpdateObjSchlAltBetrag each
    ''' overwrite this table with a different query result.
    ''' </summary>
    Dim ObjSchlData As DataTable
    Dim ObjSchlCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' Replaces the default instances created by the field initialisers, so the caller's path
    ''' settings and error handler are used.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, _err As hvwAllgError.hvwAllgError)
        Info = nf
        err = _err
    End Sub
    ''' <summary>
    ''' Returns position to kind for every ObjSchlDaten row of the object that is valid on the date,
    ''' refers to origSchlNr as its source, and has kind 3 or 4. The rows are read in ObjSchlPos
    ''' order.
    ''' </summary>
    Public Function GetÜKSchlüssel(origSchlNr As Integer, objNr As Integer, auswahlMonatsstatus As Date) As Dictionary(Of Integer, Integer)
        Try
            Dim SchlNr2KalkArt As New Dictionary(Of Integer, Integer)
            ' Without Info there is no database path, so the result is an empty map rather than
            ' Nothing.
            If IsNothing(Info) Then
                Return SchlNr2KalkArt
            End If
            ObjSchlCon.pfad = Info.HvDbPfadMand
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten" &
                                                " WHERE ObjSchlObjNr = " & objNr & " and DateValue('" & auswahlMonatsstatus & "') between ObjSchlAbdatum and ObjSchlBisdatum " &
                                                " AND ObjSchlAltVonSchlüssel = " & origSchlNr & " AND (ObjSchlAltKalkArt = 3 or ObjSchlAltKalkArt = 4) " &
                                                " ORDER BY ObjSchlPos")
            For Each r As DataRow In ObjSchlData.Rows
                If IsDBNull(r("ObjSchlAltKalkArt")) Then Continue For
                ' If two rows share an ObjSchlPos, Add throws, the Catch reports it, and the
                ' caller receives Nothing instead of a map.
                SchlNr2KalkArt.Add(r("ObjSchlPos"), CInt(r("ObjSchlAltKalkArt")))
            Next
            Return SchlNr2KalkArt
        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in ObjSchlDatenSelect"
            err.VbStandardFehler(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True after all positions are processed. It returns False when vonSchluessel is 0,
    ''' when Info is missing, or when an exception occurs. With bSchluesselGeloescht set, only the
    ''' key rows and the stored old sum are written, and the payment step is skipped.
    ''' </summary>
    Public Function SchlüsselÜK(schlNr As Dictionary(Of Integer, Integer), vonSchluessel As Integer, objNr As Integer,
                                AuswahlMonatsStatus As Date, ObjMonatsstatus As Date, Optional bSchluesselGeloescht As Boolean = False) As Boolean
        Dim bVoGeaendert As Boolean = False
        Dim cnObj As New hvwDBCon.hvwDBConNET
        If Not IsNothing(Info) Then cnObj.pfad = Info.HvDbPfadMand

        Try
            'vonSchluessel ist in der BeSchlDaten bei reden Abrechnungsmonat letzten Po-Betrag zugeordnet
            'Wird jetzt bei AbrMt ein MK,PK, WK, EK, Gk oder EV mit Pos aufgemacht dann wird der letzte Betrag kopiert
            'Ist er 0, so hat die Pos auch betrag = 0

            'korrespSchlNr ist die Schlüsselnummer, die der vonSchluessel spiegeln soll
            If vonSchluessel = 0 Then Return False
            If IsNothing(Info) Then
                Return False
            End If

            ' The field connections are pointed at the same database path on every call, because
            ' the Finally block below closes them.
            KorrespSchlBeSchlDataCon.pfad = Info.HvDbPfadMand
            VonSchluesselBeSchlCon.pfad = Info.HvDbPfadMand
            ObjSchlCon.pfad = Info.HvDbPfadMand
            Dim vo As New hvwVoAktualisieren(Info, False, True, False)
            vo.bSchlNeuKalk = True

            ' Entries whose kind is not 3 or 4 are skipped, so a map from any source is filtered
            ' again here.
            For Each origSchlNr As Integer In schlNr.Keys
                ' hier sollen leere Pos gefunden werden, die dann mit dem aktuellen 
                ' vo Posbetrag gefüllt werden  SchlKalkArt = 1
                Dim kalkArt As Integer = schlNr(origSchlNr)


                'Es interessieren nur ÜK
                If kalkArt <> 3 And kalkArt <> 4 Then Continue For
                ' These are the target rows valid on the date. A BeNr that has no row here gets a
                ' new row below.
                KorrespSchlBeSchlData = KorrespSchlBeSchlDataCon.abfrageAusführen("SELECT * FROM BeSchlDaten" &
                                                     " WHERE  BeSchlObjNr = " & objNr &
                                                     " AND BeSchlSchlPos = " & origSchlNr &
                                                     " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

                VonSchluesselBeSchlData = VonSchluesselBeSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten" &
                                                         " WHERE  BeSchlObjNr = " & objNr &
                                                         " AND BeSchlSchlPos = " & vonSchluessel &
                                                         " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

                Dim objSchlSumme As Decimal = 0, alterObjSchlSumme As Decimal
                ' Rebuilds ObjSchlData with a computed sum for every position. The sum is needed
                ' on every pass, because UpdateObjSchlAltBetrag at the end of the previous pass
                ' replaced the table.
                ObjSchlDatenSelect(objNr, AuswahlMonatsStatus)
                Dim dv As New DataView(ObjSchlData)
                dv.Sort = "ObjschlPos"
                Dim index As Integer
                ' The view is sorted on the same column the query ordered by, so the view index
                ' also indexes ObjSchlData.Rows. If vonSchluessel has no row, Find returns -1 and
                ' the indexing throws, which ends the whole call through the Catch with False.
                index = dv.Find(vonSchluessel)
                ' SchlSummeBerechnet was added without a type, so it is a string column, and the
                ' Double sum is converted back to Decimal here.
                objSchlSumme = ObjSchlData.Rows(index)("SchlSummeBerechnet")
                ' A copy is kept because the payment step overwrites objSchlSumme for kind 4,
                ' while UpdateObjSchlAltBetrag needs the source sum.
                alterObjSchlSumme = objSchlSumme

                Dim anteil As Decimal = 0
                Dim summeKorrSchlBeSchlData As Decimal = 0
                Dim beNr As Integer
                If VonSchluesselBeSchlData.Rows.Count = 0 Then
                    ' wenn es keine Beträge im Vo-Schlüssel mit aktuellem Datum gibt, dann wird schlusslos abgerechnet,
                    ' alle OrigSchl werden normal mit 0 aufgemacht
                    ' bei Objekt auch Vo ändern
                Else
                    ' With no source rows, nothing is distributed, but the save, the payment step
                    ' and the old-sum update still run.
                    For intJ As Integer = 0 To VonSchluesselBeSchlData.Rows.Count - 1
                        'alle BeNr verteilen
                        objNr = VonSchluesselBeSchlData.Rows(intJ)("BeSchlObjNr")
                        beNr = VonSchluesselBeSchlData.Rows(intJ)("BeSchlBeNr")
                        summeKorrSchlBeSchlData = VonSchluesselBeSchlData.Rows(intJ)("BeSchlBetrag")
                        ' gehört zum alten Schlüssel eine Nebenkostage und ist der Stp > 0 dann ermittle den Anteil für den neuen Schlüssel
                        If kalkArt = 4 Then '3 oder 4  =  ÜK,N-Ko,Str
                            If objSchlSumme <> 0 Then
                                anteil = (summeKorrSchlBeSchlData * 100) / objSchlSumme
                            Else
                                anteil = 0
                            End If
                        Else
                            anteil = summeKorrSchlBeSchlData
                        End If

                        Dim newBeSchl = False
                        ' Only the first matching row is used when a BeNr has several rows valid
                        ' on the date.
                        Dim selSchlRows() As DataRow = KorrespSchlBeSchlData.Select("BeSchlBeNr = " & beNr)
                        If selSchlRows.Length = 0 Then
                            newBeSchl = True
                            ' The new row starts at the chosen date. GetBeSchluesselZeile sets its
                            ' end date.
                            Dim neuerSchl As New BeSchluessel With {.SchlObjNr = objNr, .SchlBeNr = beNr, .SchlPos = origSchlNr,
                                .SchlBetrag = anteil, .SchlKalkArt = kalkArt, .SchlAbDatum = AuswahlMonatsStatus}
                            Dim neueZeile As DataRow = GetBeSchluesselZeile(neuerSchl, KorrespSchlBeSchlData)
                            If neueZeile IsNot Nothing Then KorrespSchlBeSchlData.Rows.Add(neueZeile)
                        Else
                            newBeSchl = (selSchlRows(0)("BeSchlBetrag") = 0)
                            ' A row that already starts at the chosen date is overwritten in
                            ' place. An older row is ended by SchlDatumsSetter, and a new row is
                            ' appended.
                            If selSchlRows(0)("BeSchlAbDatum") = AuswahlMonatsStatus Then
                                ' der Korr-Schlüssel würde sofort mit dem neuen Betrag aufgemacht werden ...
                                selSchlRows(0)("BeSchlBetrag") = anteil
                                selSchlRows(0)("BeSchlAutoNeuKalk") = kalkArt
                            Else
                                SchlDatumsSetter(origSchlNr, anteil, AuswahlMonatsStatus, objNr, beNr, kalkArt)
                            End If
                        End If
                    Next intJ
                End If
                KorrespSchlBeSchlDataCon.update()   ' speichern der Korresp BeSchlDs

                ' Positions with kind 1, a nonzero old amount and this position number, on
                ' Vorschreibungen that overlap the month, are spread over the target rows.
                If Not bSchluesselGeloescht Then
                    'mit Schlüssel ÜK gehört auch Po Abrechnung
                    Dim voPoDs As DataTable = cnObj.abfrageAusführen(" SELECT VoPoNr, ObjPoSchlPos, ObjPoAltBetrag " &
                        " FROM Vorschreibungen INNER JOIN ObjEntgPoDaten ON (Vorschreibungen.VoPoNr = ObjEntgPoDaten.ObjPoNr) " &
                        " AND (Vorschreibungen.VoPoObjNr = ObjEntgPoDaten.ObjPoObjNr) " &
                        " WHERE ObjPoBisDatum >= DATEVALUE('" & AuswahlMonatsStatus & "') AND VoPoAbDatum <= DATEVALUE('" & (New quariRa).dhLastDayinMonth(AuswahlMonatsStatus) & "') " &
                        " AND VoPoBisDatum >= DATEVALUE('" & AuswahlMonatsStatus & "') " &
                        "GROUP BY VoPoObjNr, VoPoNr, ObjEntgPoDaten.ObjPoSchlPos, ObjPoAltKalkArt, ObjPoAltBetrag " &
                        " HAVING (((VoPoObjNr) = " & objNr & ") AND ((ObjPoSchlPos) = " & origSchlNr & ")) " &
                        " AND ObjPoAltKalkArt = 1 AND ObjPoAltBetrag <> 0 " &
                        " ORDER BY VoPoObjNr, VoPoNr;")
                    If voPoDs.Rows.Count > 0 Then
                        ' es gehört zum OrigSchlNr auch eine Vo-Auszahlung
                        ' alle BeNr verteilen

                        KorrespSchlBeSchlData = KorrespSchlBeSchlDataCon.abfrageAusführen("SELECT * FROM BeSchlDaten" &
                                                                          " WHERE  BeSchlObjNr = " & objNr &
                                                                          " AND BeSchlSchlPos = " & origSchlNr &
                                                                          " AND DateValue('" & AuswahlMonatsStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

                        For Each vzahld As DataRow In voPoDs.Rows
                            Dim faktor As Decimal
                            ' Kind 4 divides by the target position's own sum. Kind 3 keeps the
                            ' source sum from above. A position missing from the view is skipped.
                            If kalkArt = 4 Then
                                Dim index2 As Integer = dv.Find(origSchlNr)
                                If index2 < 0 Then
                                    Continue For
                                Else
                                    objSchlSumme = ObjSchlData.Rows(index2)("SchlSummeBerechnet")
                                End If
                            End If
                            If objSchlSumme = 0 Then Continue For
                            ' Example: old amount 500 and sum 1000 give a factor of 0.5.
                            faktor = CDec(vzahld("ObjPoAltBetrag") / objSchlSumme)

                            For intI As Integer = 0 To KorrespSchlBeSchlData.Rows.Count - 1
                                Dim KorrBetrag As Decimal = KorrespSchlBeSchlData.Rows(intI)("BeSchlBetrag")
                                Dim vzahlung As Decimal = 0
                                ' A row amount of 25 with factor 0.5 yields 12.5. Math.Round uses
                                ' banker's rounding at two places. Rows whose amount is zero or
                                ' negative still get a period, with amount 0.
                                If KorrBetrag > 0 Then
                                    Try
                                        vzahlung = Math.Round(faktor * KorrBetrag, 2)
                                    Catch ex As Exception
                                        vzahlung = 0
                                    End Try
                                End If
                                ' One payment period is opened per target row and payment line. It
                                ' runs from the chosen date to the row's end date.
                                vo.NeueVoPeriode(AuswahlMonatsStatus, KorrespSchlBeSchlData.Rows(intI)("BeSchlBisdatum"),
                                                 vzahlung,
                                                 objNr, KorrespSchlBeSchlData.Rows(intI)("BeSchlBeNr"), vzahld("VoPoNr"), 0, -1,
                                                 Date.MinValue, Date.MinValue, 0, 0, 0, Date.MinValue)
                                ' und ändere die VoPoPeriode, die am aktuellen Datum aufsetzt
                                bVoGeaendert = True
                            Next
                        Next
                    End If
                End If

                ' jetzt schreibe in die alten Objekt BeSchl Ds
                UpdateObjSchlAltBetrag(origSchlNr, alterObjSchlSumme, objNr, AuswahlMonatsStatus)

            Next

            ' The hvwVoAktualisieren changes are saved once after all positions, and only if at
            ' least one period was written.
            If bVoGeaendert Then
                vo.SaveAndCloseDb(True, "VO Änderung wegen ÜK Schlüssel", 0, "", Nothing)
            End If
            Return True

        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in SchlüsselÜK"
            err.VbStandardFehler(ex)
            Return False
        Finally
            ' The field connections are closed on every exit, including the early False returns.
            ' Later calls rely on the path being set again before the next query.
            If Not IsNothing(KorrespSchlBeSchlDataCon) Then KorrespSchlBeSchlDataCon.schließen()
            If Not IsNothing(VonSchluesselBeSchlCon) Then VonSchluesselBeSchlCon.schließen()
            If Not IsNothing(ObjSchlCon) Then ObjSchlCon.schließen()
            If Not IsNothing(cnObj) Then cnObj.schließen()
        End Try

    End Function
    ''' <summary>
    ''' Adds SchlPosBezeichnung and SchlSummeBerechnet to the fresh query result and fills the sum
    ''' for every row. SchlPosBezeichnung stays empty here.
    ''' </summary>
    Private Sub ObjSchlDatenSelect(objNr As Integer, auswahlMonatsstatus As Date)
        Try
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten" &
                                                " WHERE ObjSchlObjNr = " & objNr & " and DateValue('" & auswahlMonatsstatus & "') between ObjSchlAbdatum and ObjSchlBisdatum " &
                                                "ORDER BY ObjSchlPos")
            ObjSchlData.Columns.Add("SchlPosBezeichnung")
            ObjSchlData.Columns.Add("SchlSummeBerechnet")
            For intI As Integer = 0 To ObjSchlData.Rows.Count - 1
                ' One extra query runs per position row, and each query opens and closes its own
                ' connection.
                ObjSchlData.Rows(intI)("SchlSummeBerechnet") = ObjBeSchlüsselSummeBilden(ObjSchlData.Rows(intI)("ObjSchlPos"), objNr, auswahlMonatsstatus)
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in ObjSchlDatenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sums BeSchlBetrag over all BeNr of one position valid on the date.
    ''' </summary>
    Private Function ObjBeSchlüsselSummeBilden(ByVal SuchPoSchlPos As Integer, ByVal objNr As Integer, auswahlMonatsstatus As Date) As Double
        Dim cnObj As New hvwDBCon.hvwDBConNET

        Try
            cnObj.pfad = Info.HvDbPfadMand
            Dim SchlSumDs As DataTable = cnObj.abfrageAusführen("SELECT SUM(BeSchlBetrag) as SumBeSchlSumme FROM BeSchlDaten" &
                                                " WHERE  BeSchlObjNr = " & objNr &
                                                " AND BeSchlSchlPos = " & SuchPoSchlPos &
                                                " AND DateValue('" & auswahlMonatsstatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")
            Dim r As DataRow = SchlSumDs.Rows(0)
            Dim schlNetto As Double
            ' SUM over no rows yields DBNull, which is reported as 0.
            If IsDBNull(r("SumBeSchlSumme")) Then
                schlNetto = 0
            Else
                schlNetto = CDbl(r("SumBeSchlSumme"))
            End If
            r = Nothing
            Return schlNetto
        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in ObjBeSchlüsselSummeBilden"
            err.VbStandardFehler(ex)
            Return 0
        Finally
            If Not IsNothing(cnObj) Then cnObj.schließen()
        End Try
    End Function
    ''' <summary>
    ''' Writes the given sum into ObjSchlAltBetrag of the single position row valid on the date.
    ''' </summary>
    Private Sub UpdateObjSchlAltBetrag(schlPos As Integer, schlNeueSumme As Decimal, objNr As Integer, auswahlMonatsstatus As Date)
        Try
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten" &
                                                " WHERE ObjSchlObjNr = " & objNr & " and DateValue('" & auswahlMonatsstatus & "') between ObjSchlAbdatum and ObjSchlBisdatum " &
                                                " AND ObjSchlPos = " & schlPos &
                                                " ORDER BY ObjSchlPos")
            ' When there are no matching rows, or several, nothing is written.
            If ObjSchlData.Rows.Count <> 1 Then Return
            ObjSchlData.Rows(0)("ObjSchlAltBetrag") = schlNeueSumme
            ObjSchlCon.update()
        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in ObjBeSchlüsselSummeBilden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Works on the first KorrespSchlBeSchlData row for the BeNr, so the table must already hold
    ''' the target rows. Nothing is saved here, because the caller saves after its loop.
    ''' </summary>
    Private Sub SchlDatumsSetter(schlPos As Integer, neuBetrag As Decimal, auswahlMonatsstatus As Date, objNr As Integer, beNr As Integer, kalkArt As Integer)
        Try
            Dim selSchlDsArray() As DataRow = KorrespSchlBeSchlData.Select("BeSchlBeNr = " & beNr)
            If selSchlDsArray Is Nothing OrElse selSchlDsArray.Length = 0 Then Return


            ' A row starting before the chosen date ends the day before it, so the old and new
            ' rows do not overlap.
            If CDate(selSchlDsArray(0)("BeSchlAbDatum")) < auswahlMonatsstatus Then
                selSchlDsArray(0)("BeSchlBisDatum") = auswahlMonatsstatus.AddDays(-1)                                                     ' die alte Ds schließen
            End If

            'neue BeSchl-Ds schreiben
            Dim newSchluess As New BeSchluessel
            With newSchluess
                .SchlObjNr = objNr
                .SchlBeNr = beNr
                .SchlPos = schlPos
                .SchlBetrag = neuBetrag
                .SchlKalkArt = kalkArt
                .SchlAbDatum = auswahlMonatsstatus
                ' GetBeSchluesselZeile sets the end date again after checking for later rows.
                .SchlBisDatum = DateValue("31.12.2099")
            End With
            ' erzeuge eine neue Ds
            Dim newBeSchlRow As DataRow = GetBeSchluesselZeile(newSchluess, KorrespSchlBeSchlData)
            If newBeSchlRow IsNot Nothing Then KorrespSchlBeSchlData.Rows.Add(newBeSchlRow)
            ' nach der sub wird updated

        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in SchlDatumsSetter"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an unattached row with beSchlData's schema. The caller must add it to the table, and
    ''' a Nothing result after an error means the caller adds no row.
    ''' </summary>
    Public Function GetBeSchluesselZeile(schluessel As BeSchluessel, beSchlData As DataTable) As DataRow
        Try

            ' The default end is a fixed far-future date. If a later row for the same object, BeNr
            ' and position exists, the end becomes the day before that row starts.
            schluessel.SchlBisDatum = DateValue("31.12.2099")
            Dim neuesBisDatum As Date = GibtEsEinenZukunftSchlDs(schluessel)
            ' The sentinel returned when no later row exists is earlier than this threshold, so it
            ' leaves the default in place.
            If neuesBisDatum > "01.01.1900" Then schluessel.SchlBisDatum = neuesBisDatum

            ' The row's column values are copied from the BeSchluessel fields, with SchlKalkArt
            ' stored as BeSchlAutoNeuKalk.
            Dim neueBeSchlZeile As DataRow = beSchlData.NewRow

            With neueBeSchlZeile
                .Item("BeSchlObjNr") = schluessel.SchlObjNr
                .Item("BeSchlBeNr") = schluessel.SchlBeNr

                .Item("BeSchlSchlPos") = schluessel.SchlPos

                .Item("BeSchlBetrag") = schluessel.SchlBetrag
                .Item("BeSchlAbDatum") = schluessel.SchlAbDatum
                .Item("BeSchlBisDatum") = schluessel.SchlBisDatum
                .Item("BeSchlAutoNeuKalk") = schluessel.SchlKalkArt

            End With

            Return neueBeSchlZeile
        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in GetBeSchluesselZeile"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function
    Private Function GibtEsEinenZukunftSchlDs(schluessel As BeSchluessel) As Date
        'liefert das Abdatum der nächsten zukünftigen Schl-Ds minus 1 Tag

        Dim beSchlData As DataTable
        ' gibt es einen Periodensatz in der Zukunft
        Dim nichts As Date = "31.12.1899"
        Try
            Using beSchlCon As New hvwDBCon.hvwDBConNET
                beSchlCon.pfad = Info.HvDbPfadMand

                ' Rows for the same object, BeNr and position that start strictly after the new
                ' start date. Ascending order puts the earliest first.
                beSchlData = beSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                " WHERE  BeSchlObjNr = " & schluessel.SchlObjNr &
                " AND BeSchlBeNr = " & schluessel.SchlBeNr &
                " AND BeSchlSchlPos = " & schluessel.SchlPos &
                        " AND BeSchlAbdatum > DATEVALUE('" & schluessel.SchlAbDatum & "') " &
                " ORDER BY BeSchlAbdatum, BeSchlBisDatum; ")

                If beSchlData Is Nothing OrElse beSchlData.Rows.Count = 0 Then Return nichts
                ' Example: a later row starting on day D makes the new row end on D minus one day.
                Return CDate(beSchlData.Rows(0)("BeSchlAbdatum")).AddDays(-1)
            End Using
        Catch ex As Exception
            err.ProgrammName = "hvwAllgSchlFunktionen, in GibtEsEinenZukunftSchlDs"
            err.VbStandardFehler(ex)
            ' Errors return the same sentinel as finding no row, so the caller keeps the
            ' far-future end date.
            Return nichts
        End Try

    End Function
    Public Sub ObjSchluesselSpeichern(ByVal objNr As Integer, schluessel As BeSchluessel)
    End Sub


End Class


''' <summary>
''' Values for one key row. GetBeSchluesselZeile reads SchlObjNr, SchlBeNr, SchlPos, SchlBetrag,
''' SchlAbDatum, SchlBisDatum and SchlKalkArt.
''' </summary>
Public Class BeSchluessel


    Public Property SchlNr As Integer           'OrigSchlNr oder Schlpos . für denselben Betrag
    Public Property SchlPos As Integer
    Public Property SchlKurzBezeich As String
    Public Property SchlLangBezeich As String
    Public Property SchlAnzDezimalen As Integer
    Public Property SchlAbDatum As Date
    Public Property SchlBisDatum As Date
    Public Property SchlBetrag As Decimal
    Public Property SchlObjNr As Integer
    Public Property SchlBeNr As Integer
    Public Property SchlKalkArt As Integer

End Class
