' Undoes a value-adjustment run for one object (objNr) and unit (beNr) whose last index date
' equals the month entered in inpNeuIndexDatum. Each matching row in beWsDaten, and its row in
' SubBeWertsDaten, gets back its previous index and index date. Its VO periods are then rebuilt
' from the old amounts kept in Iv2Data. The old values come from Iv1Data and Iv2Data, which are
' then emptied for that object and unit, both in memory and in SubBeWertsBriefe1/2, so they must
' still hold the run's rows when the reset is called. The private helper supplies the old index
' data when a position has no Iv1 row of its own; the three nested classes only hold fields.
Imports hvwDbAccessor

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Returns False on an unparsable month, when no rows match the new index date, or when an
    ''' exception occurs. It returns True once the loop and cleanup finish, even if no position was
    ''' actually reset (ruecksetzCounter stays 0).
    ''' </summary>
    Public Function WsRuecksetzenErfolgreichSubBn(ByVal wsLetzterLauf As Date, ByVal objNr As Integer, ByVal beNr As Integer _
                                                 , ByVal beWsDaten As DataTable) As Boolean

        ' ===========================================================================================
        ' Die Werte der WF-Daten werden wieder zurückgesetzt, wobei 
        '       - die Vertragsdaten nach Index (neu-Index) und
        '       - die Wertsicherungsdaten nach (letztem) Index und letzter Änderung (Anpassung je WF-Berechnung)
        ' abgerufen werden.
        ' 
        ' Es werden auch die Tabellen mit den Altdaten (SubBeWertsBriefe1, SubBeWertsBriefe2) bereinigt.
        '
        ' geändert am 05.02.2020: es wird nur geprüft, ob zu einem zurückgesetzten Posten gehörige/zugehörige Eh.-Beträge im Vertrag nur bis Ende letzte WS geführt werden, 
        '   in diesem Fall wird die VO wieder zur erweitert
        ' ===========================================================================================

        Try


            Dim wsVorhPoNr As Integer = 0
            ' Declared outside the loop so their values survive between iterations, but every path
            ' that reaches their use assigns them first.
            Dim hmzAlterIndexDatum As Date
            Dim hmzAlterIndex As Decimal
            Dim letzteWsDatum As Date

            Dim currIv1Row() As DataRow
            Dim currIv2Row() As DataRow


            Dim neuIndexDatum As Date
            ' The input holds only month and year, so "01." makes the first of that month; e.g.
            ' "03.2021" becomes 01.03.2021 when parsed under a day-first culture.
            If Date.TryParse("01." & inpNeuIndexDatum.Text, neuIndexDatum) = False Then
                Return False
            Else
                ' The formatted date is pasted into every DataTable filter below, so all selects
                ' compare against the same literal.
                Dim neuIndDatCrit As String = FormatDatumForQueryString(neuIndexDatum)
                Dim bewsKritSubBn As String = "BeObjNr = " & objNr _
                                      & " AND BeBeNr = " & beNr _
                                      & " AND SubBeWsLtztIndexDatum = " & neuIndDatCrit

                '  die bzgl. neu-Indexdatum zurückzusetzenden Position abrufen
                Dim zurückzusetzendeWsPositionenSubBn As DataRow() = beWsDaten.Select(bewsKritSubBn, "BeObjNr, BeBeNr, SubBeWsPoNr")

                ' This select only checks existence; the rows actually processed come from the
                ' narrower filter further down.
                If zurückzusetzendeWsPositionenSubBn.Length = 0 Then
                    Return False
                End If

                Dim ivKrit As String = "SubIvObjNr = " & objNr _
                                     & " AND SubIvBeNr = " & beNr _
                                     & " AND SubIvNeuIndexDatum = " & neuIndDatCrit
                ' die bzgl. neu-Indexdatum "zurückzusetzende" Vertragspositi abrufen
                currIv1Row = Iv1Data.Select(ivKrit, "")
                ' Without any Iv1 row for the new index date there are no old values to restore,
                ' so nothing is changed.
                If currIv1Row.Length = 0 Then
                    Return False
                End If


                Dim letzteWsDatumKrit As String = FormatDatumForQueryString(wsLetzterLauf)

                ' Adds the condition that the position's last WS date is on or after
                ' wsLetzterLauf, so positions adjusted by earlier runs are left alone.
                Dim bewsKrit As String = "BeObjNr = " & objNr _
                                      & " AND BeBeNr = " & beNr _
                                      & " AND SubBeWsLetzteWS >= " & letzteWsDatumKrit _
                                      & " AND SubBeWsLtztIndexDatum = " & neuIndDatCrit

                ' alle in Betracht kommenden Wertsicherungspositionen abrufen
                Dim zurückzusetzendeWsPositionen As DataRow() = beWsDaten.Select(bewsKrit, "BeObjNr, BeBeNr, SubBeWsPoNr")
                ' ruecksetzCounter lives on the form; it is incremented once per rebuilt VO
                ' period, not once per position, so a position with two Iv2 rows counts twice.
                ruecksetzCounter = 0
                Dim currIv2KritErgänzung As String
                For Each currWs As DataRow In zurückzusetzendeWsPositionen
                    ' Looks for this position's own Iv1 row; when it exists, it is the source of
                    ' the old index values.
                    currIv1Row = Iv1Data.Select("SubIvObjNr = " & objNr _
                                                & " AND SubIvBeNr = " & beNr _
                                                & " AND SubIvPoNr = " & currWs.Item("SubBeWsPoNr") _
                                                & " AND SubIvNeuIndexDatum = " & neuIndDatCrit, "")
                    If currIv1Row Is Nothing Then
                        Continue For
                    Else
                        currIv2KritErgänzung = "SubIv2ObjNr = " & objNr _
                                                & " AND SubIv2BeNr = " & beNr _
                                                & " AND SubIv2PoNr = " & currWs.Item("SubBeWsPoNr")

                        ' Sorted by start date so that element 0 is the earliest Iv2 row, the one
                        ' whose kind is tested below.
                        currIv2Row = Iv2Data.Select(currIv2KritErgänzung, "SubIv2PoAbDatum")

                        ' With no Iv1 row of its own, the position is handled only if its earliest
                        ' Iv2 row has kind 46; the index data then comes from the paired position
                        ' found by the helper.
                        If Not currIv1Row.Length > 0 Then
                            If currIv2Row Is Nothing OrElse currIv2Row.Length = 0 Then
                                Continue For
                            ElseIf currIv2Row(0).Item("SubIv2PoArtKennz") <> 46 Then
                                Continue For
                            Else
                                ' hmz-Pos. zu einem Eh.-Posten
                                wsVorhPoNr = CInt(currWs.Item("SubBeWsPoNr"))
                                ' Returns the Iv1 row of the kind-2 partner, or Nothing, which
                                ' skips the position unchanged.
                                Dim istHmzZuSubEh As DataRow = istEinZugehoerigerHmzZumEhbPostenSubBn(objNr, beNr, wsVorhPoNr)
                                If istHmzZuSubEh Is Nothing Then
                                    Continue For
                                Else
                                    hmzAlterIndexDatum = CDate(istHmzZuSubEh.Item("SubIvLtztIndexDatum"))
                                    hmzAlterIndex = CDec(istHmzZuSubEh.Item("SubIvLtztIndex"))
                                    letzteWsDatum = CDate(istHmzZuSubEh.Item("SubIvLetzteWsDatum"))
                                End If
                            End If
                        Else
                            ' Gesamtbetrag WS (Pos.-Art = 2)
                            hmzAlterIndexDatum = CDate(currIv1Row(0).Item("SubIvLtztIndexDatum"))
                            hmzAlterIndex = CDec(currIv1Row(0).Item("SubIvLtztIndex"))
                            letzteWsDatum = CDate(currIv1Row(0).Item("SubIvLetzteWsDatum"))
                        End If

                        ' A position without Iv2 rows is skipped before anything is written, so it
                        ' keeps its new index in memory and in the database.
                        If currIv2Row Is Nothing OrElse currIv2Row.Length = 0 Then
                            Continue For
                        End If

                        ' The in-memory row is updated alongside the database so that beWsDaten
                        ' matches SubBeWertsDaten after the reset.
                        currWs.Item("SubBeWsLtztIndex") = hmzAlterIndex
                        currWs.Item("SubBeWsLtztIndexDatum") = hmzAlterIndexDatum

                        ' The decimal index is formatted for the SQL text just as the date is,
                        ' instead of relying on the default string conversion.
                        Dim hmzAlterIndexForQueryString As String = FormatBetragForQueryString(hmzAlterIndex)
                        Dim hmzAlterIndexDatumForQueryString As String = FormatDatumForQueryString(hmzAlterIndexDatum)

                        ' letzten Index und Letztes Änderungs-Datum in die WS-Daten zurückschreiben 
                        ' (wg. E-Vorb-WS preisind. Teil / Hautmiete-ZW; Anteil NWG ist nur je Eh.-Posten gespeichert)
                        dbMandant.ChangeDaten("UPDATE SubBeWertsDaten SET SubBeWsLtztIndex = " & hmzAlterIndexForQueryString _
                                              & ", SubBeWsLtztIndexDatum = " & hmzAlterIndexDatumForQueryString _
                                              & " WHERE SubBeWsObjNr = " & objNr _
                                              & " AND SubBeWsBeNr = " & beNr _
                                              & " AND SubBeWsPoNr = " & currWs.Item("SubBeWsPoNr"), Nothing)
                        ' nur 1 IV - Pos. -> Eh.-Posten ohne HMZ
                        If currIv2Row.Length = 1 Then

                            ' SubIv2PoBetragAlt is the amount from before the run; it becomes the
                            ' amount of the restored VO period.
                            Dim alterVoBetrag As Decimal = CDec(currIv2Row(0).Item("SubIv2PoBetragAlt"))

                            Dim currKrit As String
                            Dim newVoRowArray As DataRow()

                            Dim updVoAbDatum As String
                            Dim updVoBisDatum As String

                            ' A fresh helper per position, so updatedVoRow can only describe this
                            ' position's new period.
                            Dim NeueVo As New hvwVoAktualisieren_NeueDBCON(Me.Info, dbMandant, False, False, False)

                            NeueVo.bSubBn = True

                            ' Opens a period from the last WS date up to 31.12.2099 at the old
                            ' amount; the remaining arguments are fixed values passed unchanged in
                            ' both branches.
                            NeueVo.NeueVoPeriode(letzteWsDatum, CDate("31.12.2099"), alterVoBetrag, objNr, beNr, CInt(currWs.Item("SubBeWsPoNr")), 66, -1, Date.MinValue, Date.MinValue, 0, 0, 0)

                            ' Only a period the helper reports, and that still belongs to a table,
                            ' is mirrored into VoData.
                            If NeueVo.updatedVoRow IsNot Nothing AndAlso NeueVo.updatedVoRow.RowState <> DataRowState.Detached Then
                                updVoAbDatum = FormatDatumForQueryString(CDate(NeueVo.updatedVoRow.Item("SubVoPoAbDatum")))
                                updVoBisDatum = FormatDatumForQueryString(CDate(NeueVo.updatedVoRow.Item("SubVoPoBisDatum")))

                                ' Start date uses >= while end date must match exactly, so a
                                ' VoData row that starts on or after the reported start is
                                ' accepted.
                                currKrit = "SubVoPoNr = " & currWs.Item("SubBeWsPoNr") _
                                            & " AND SubVoPoObjNr = " & objNr _
                                            & " AND SubVoPoBeNr = " & beNr _
                                            & " AND SubVoPoAbDatum >= " & updVoAbDatum _
                                            & " AND SubVoPoBisDatum = " & updVoBisDatum

                                newVoRowArray = VoData.Select(currKrit, "")

                                ' Exactly one match is required; with zero or several matches
                                ' VoData keeps its old amount, although the counter below still
                                ' rises.
                                If newVoRowArray IsNot Nothing AndAlso newVoRowArray.Length = 1 Then
                                    ' IndexOf followed by indexing reaches the same row that was
                                    ' selected; the amount is copied from the helper's row.
                                    Dim pos As Integer = VoData.Rows.IndexOf(newVoRowArray(0))
                                    VoData.Rows(pos).Item("SubVoPoBetrag") = NeueVo.updatedVoRow.Item("SubVoPoBetrag")
                                End If
                            End If
                            NeueVo = Nothing
                            ' Counted even when no VoData row was updated, because the period call
                            ' itself has already run.
                            ruecksetzCounter += 1

                        Else ' 2 IV-Posten, Eh.-Posten mit HMZ/ZW 
                            ' Each Iv2 row restores its own period using its own start and end
                            ' dates, rather than the open-ended range of the single-row case.
                            For Each IVrow2 As DataRow In currIv2Row
                                Dim alterVoBetrag As Decimal = CDec(IVrow2.Item("SubIv2PoBetragAlt"))

                                Dim currKrit As String
                                Dim newVoRowArray As DataRow()

                                Dim updVoAbDatum As String
                                Dim updVoBisDatum As String

                                Dim NeueVo As New hvwVoAktualisieren_NeueDBCON(Me.Info, dbMandant, False, False, False)

                                ' Rows lacking either date are skipped entirely and not counted.
                                If Not IVrow2.IsNull("SubIv2PoAbdatum") AndAlso IsDate(IVrow2.Item("SubIv2PoAbdatum")) AndAlso Not IVrow2.IsNull("SubIv2PoBisdatum") AndAlso IsDate(IVrow2.Item("SubIv2PoBisdatum")) Then
                                    ' Overwriting letzteWsDatum here does not leak into the next
                                    ' position, because it is reassigned before it is used there.
                                    letzteWsDatum = CDate(IVrow2.Item("SubIv2PoAbdatum"))
                                    Dim ivRowBisdatum As Date = CDate(IVrow2.Item("SubIv2PoBisdatum"))

                                    NeueVo.NeueVoPeriode(letzteWsDatum, ivRowBisdatum, alterVoBetrag, objNr, beNr, CInt(currWs.Item("SubBeWsPoNr")), 66, -1, Date.MinValue, Date.MinValue, 0, 0, 0)

                                    ' Same mirroring into VoData as in the single-row branch,
                                    ' repeated for each Iv2 row.
                                    If NeueVo.updatedVoRow IsNot Nothing AndAlso NeueVo.updatedVoRow.RowState <> DataRowState.Detached Then


                                        updVoAbDatum = FormatDatumForQueryString(CDate(NeueVo.updatedVoRow.Item("SubVoPoAbDatum")))
                                        updVoBisDatum = FormatDatumForQueryString(CDate(NeueVo.updatedVoRow.Item("SubVoPoBisDatum")))

                                        currKrit = "SubVoPoNr = " & currWs.Item("SubBeWsPoNr") _
                                                    & " AND SubVoPoObjNr = " & objNr _
                                                    & " AND SubVoPoBeNr = " & beNr _
                                                    & " AND SubVoPoAbDatum >= " & updVoAbDatum _
                                                    & " AND SUbVoPoBisDatum = " & updVoBisDatum

                                        newVoRowArray = VoData.Select(currKrit, "")

                                        If newVoRowArray IsNot Nothing AndAlso newVoRowArray.Length = 1 Then
                                            Dim pos As Integer = VoData.Rows.IndexOf(newVoRowArray(0))
                                            VoData.Rows(pos).Item("SubVoPoBetrag") = NeueVo.updatedVoRow.Item("SubVoPoBetrag")
                                        End If
                                    End If
                                    NeueVo = Nothing
                                    ruecksetzCounter += 1
                                End If
                            Next
                        End If  '  Anzahl Ivrows = 1
                    End If ' Is currIv1Row.lengh = 0 

                Next    ' zurückzusetzende Wertsicherungsposten


                ' Tabellen 'SubBeWertsBriefe1 bereinigen: Index-Zeilen die zurückgesetzt worden sind wieder löschen
                currIv1Row = Iv1Data.Select("SubIvObjNr = " & objNr _
                                             & " AND SubIvBeNr = " & beNr _
                                             , "SubIvObjNr, SubIvBeNr, SubIvPoNr")
                ' The cleanup takes every Iv1 row of the object and unit, not only those of the
                ' new index date or those actually reset.
                For Each iv1Row As DataRow In currIv1Row
                    ' The delete is keyed by position number, so two in-memory rows with the same
                    ' number both issue the same delete.
                    dbMandant.ChangeDaten("DELETE * FROM SubBeWertsBriefe1 " _
                                        & " WHERE SubIvObjNr = " & objNr _
                                        & " AND SubIvBeNr = " & beNr _
                                        & " AND SubIvPoNr = " & iv1Row.Item("SubIvPoNr"), Nothing)

                    ' Removing rows while looping is possible because Select returned a separate
                    ' array; AcceptChanges commits every pending change in Iv1Data, not only this
                    ' removal.
                    Iv1Data.Rows.Remove(iv1Row)
                    Iv1Data.AcceptChanges()
                Next

                ' Same cleanup for Iv2Data and SubBeWertsBriefe2, covering all positions of the
                ' object and unit.
                currIv2Row = Iv2Data.Select("SubIv2ObjNr = " & objNr _
                                            & " AND SubIv2BeNr = " & beNr _
                                            , "SubIv2ObjNr, SubIv2BeNr, SubIv2PoNr")
                For Each iv2Row As DataRow In currIv2Row
                    dbMandant.ChangeDaten("DELETE * FROM SubBeWertsBriefe2 " _
                                         & " WHERE SubIv2ObjNr = " & objNr _
                                         & " AND SubIv2BeNr = " & beNr _
                                         & " AND SubIv2PoNr = " & iv2Row.Item("SubIv2PoNr"), Nothing)

                    Iv2Data.Rows.Remove(iv2Row)
                    Iv2Data.AcceptChanges()
                Next

            End If     '  neuindexdatum kann erzeugt werden
            Return (True)

        Catch ex As Exception
            ' The catch block does not undo database updates or deletes already executed; it
            ' records a location label and returns False.
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzenErfolgreichSubBn"
            err.VbStandardFehler(ex)
            Return (False)
        End Try

    End Function


    ''' <summary>
    ''' Looks for the Iv1 row of the kind-2 partner in a kind-2/kind-46 pair of Iv2 rows and returns
    ''' that row, or Nothing if no single such pair or Iv1 row exists.
    ''' </summary>
    Private Function istEinZugehoerigerHmzZumEhbPostenSubBn(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer) As DataRow

        Try

            Dim iv2KritPo As String
            Dim zugehEhSubBn As DataRow()
            Dim ehPoNr As Integer = 0

            ' The filter spans the whole object and unit; poNr does not appear in it, so the pair
            ' is searched across all positions.
            iv2KritPo = "SubIv2ObjNr = " & objNr _
                             & " AND SubIv2BeNr = " & beNr _
                             & " AND (SubIv2PoArtKennz = '2' OR SubIv2PoArtKennz = '46') "

            zugehEhSubBn = Iv2Data.Select(iv2KritPo, "SubIv2ObjNr, SubIv2BeNr, SubIv2PoNr")

            ' Exactly two rows must match; one, three or more return Nothing.
            If zugehEhSubBn Is Nothing OrElse zugehEhSubBn.Length <> 2 Then
                Return Nothing
            Else
                ' Accepts the pair in either order, e.g. (PoNr 3, "2") and (PoNr 4, "46"); two
                ' rows of the same kind return Nothing.
                If Not (zugehEhSubBn(0).Item("SubIv2PoArtKennz") = "2" And zugehEhSubBn(1).Item("SubIv2PoArtKennz") = "46") _
                   And Not (zugehEhSubBn(0).Item("SubIv2PoArtKennz") = "46" And zugehEhSubBn(1).Item("SubIv2PoArtKennz") = "2") Then
                    Return Nothing
                Else

                    ' Eh-Posten ermitteln 
                    If zugehEhSubBn(0).Item("SubIv2PoArtKennz") = "2" Then ehPoNr = CInt(zugehEhSubBn(0).Item("SubIv2PoNr"))
                    ' Takes the position number of the kind-2 row; in the example above ehPoNr
                    ' becomes 3.
                    If zugehEhSubBn(1).Item("SubIv2PoArtKennz") = "2" Then ehPoNr = CInt(zugehEhSubBn(1).Item("SubIv2PoNr"))

                    Dim hmzRowArray As DataRow()

                    ' The Iv1 row of that kind-2 position holds the old index, index date and last
                    ' WS date read by the caller.
                    hmzRowArray = Iv1Data.Select("SubIvObjNr = " & objNr _
                                        & " AND SubIvBeNr = " & beNr _
                                        & " AND SubIvPoNr = " & ehPoNr, "")

                    If hmzRowArray Is Nothing OrElse hmzRowArray.Length = 0 Then
                        Return Nothing

                    Else
                        ' If several Iv1 rows match, only the first is used.
                        Return hmzRowArray(0)
                    End If

                End If

            End If

        Catch ex As Exception
            ' On error, Nothing is returned, which the caller treats the same as finding no pair.
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzenSubBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function


#Region "Subklasse Staffelmiete"

    ' eine Hilfsklasse für das Aufbauen des Wertsicherungsbriefs für das Gewerbe Wertsicherung.

    Friend Class Staffelmiete
        ''' <summary>
        ''' Text and amount fields default to empty text and zero; the two dates keep Date's default
        ''' value until assigned.
        ''' </summary>
        Friend Property ObjBe As String = ""
        Friend Property VoPoMwstProz As Integer = 0
        Friend Property VoPoAbDatum As Date
        Friend Property VoPoBisDatum As Date
        Friend Property NeuerBetrag As Decimal = 0D
        Friend Property AlterBetrag As Decimal = 0D
    End Class
#End Region


#Region "Subklasse Wertsicherungsbrief - Pos. NWG"

    ''' <summary>
    ''' Plain field holder; all fields start at zero, and the groups suffixed 00, 10 and 20 hold
    ''' parallel values for three buckets.
    ''' </summary>
    Private Class OpSummenObjekt
        Public NichtWertgEntg00 As Decimal
        Public NichtWertgEntg10 As Decimal
        Public NichtWertgEntg20 As Decimal
        Public NichtWertgEntgMwst10 As Decimal
        Public NichtWertgEntgMwst20 As Decimal

        Public NachvPo00Anz As Integer
        Public NachvPo10Anz As Integer
        Public NachvPo20Anz As Integer

        Public NachvPo00Nr As Integer
        Public NachvPo10Nr As Integer
        Public NachvPo20Nr As Integer

        Public EvbAnz As Long

        Public HptzinsSummeAlt_WG_00 As Decimal
        Public HptzinsSummeAlt_WG_10 As Decimal
        Public HptzinsSummeAlt_WG_20 As Decimal

        Public HptzinsSummeAlt_NWG As Decimal

        Public EHBoWS As Decimal

        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Every field, including numbers and dates, is stored as text, so any conversion is up to the
    ''' code that fills or reads it.
    ''' </summary>
    Private Class HauptBefüllungZeile
        Public ObjNr As String
        Public BeNr As String
        Public PoNr As String
        Public WertsichKz As String
        Public IndexArt As String
        Public letztIndex As String
        Public letztÄnderung As String
        Public TolProz As String
        Public neuIndex As String
        Public neuProz As String
        Public KatKz As String
        Public KatZins As String
        Public Nutzfl As String


        Public Sub New()

        End Sub

    End Class


#End Region


End Class
