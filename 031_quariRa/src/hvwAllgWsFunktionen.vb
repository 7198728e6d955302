' Resets the Ws results of the positions of one object (objNr) and unit (beNr) by reading the
' saved letter rows in BeWertsBriefe1 and BeWertsBriefe2. For each position it writes the last
' index and index date back into BeWertsDaten and opens a new period with the old amount through
' hvwVoAktualisieren. It then deletes the letter rows. WsRuecksetzen queries BeWertsDaten on its
' own connections, while WsRuecksetzenWsVerarb filters a DataTable handed in by the caller and
' uses the caller's two connections. Both send kind-46 positions that have no BeWertsBriefe1 row
' to istEinZugehoerigerHmzZumEhbPosten, and both set the shared wsRueckgesetzt flag.
Imports hvwDBCon


Public Class hvwAllgWsFunktionen
    ''' <summary>
    ''' Info supplies the mandant database path used by every connection here, and the error handler
    ''' taken in the constructor.
    ''' </summary>
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim err As hvwAllgError.hvwAllgError
    ''' <summary>
    ''' Only ever set to True in this class, so on a reused instance it stays True across later
    ''' calls.
    ''' </summary>
    Public wsRueckgesetzt As Boolean = False '* wird in WsVerarb auf True gesetzt, wenn mind. 1 Berechnung zurückgesetzt wird
    ''' <summary>
    ''' err is read from Info at construction, so Info must already carry its AllgError.
    ''' </summary>
    Public Sub New(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        err = Info.AllgError
    End Sub
    ''' <summary>
    ''' True when at least one BeWertsBriefe1 row exists for the object and unit. After an exception
    ''' is reported, the function ends without a Return and so yields False.
    ''' </summary>
    Public Function GibtEsWertsBriefe(objNr As Integer, beNr As Integer) As Boolean
        Try

            Using Con As New hvwDBConNET()
                Con.pfad = Info.HvDbPfadMand
                Dim BeWsBrTb As DataTable = Con.abfrageAusführen("SELECT * FROM BeWertsBriefe1 " & _
                        " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr)
                If BeWsBrTb Is Nothing OrElse BeWsBrTb.Rows.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            End Using
        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in GibtEsWertsBriefe"
            err.VbStandardFehler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads the BeWertsDaten rows whose last Ws falls on or after the date part of wsLetzterLauf.
    ''' The date reaches the SQL as a culture-dependent short date string inside DATEVALUE.
    ''' </summary>
    Public Sub WsRuecksetzen(wsLetzterLauf As DateTime, objNr As Integer, beNr As Integer, Optional briefeLoeschen As Boolean = True)
        Dim Ep As Integer = 0
        Try
            Dim BeWertsDatenTb As DataTable
            Using Con As New hvwDBConNET()

                Con.pfad = Info.HvDbPfadMand
                BeWertsDatenTb = Con.abfrageAusführen("SELECT * FROM BeWertsDaten " & _
                           " WHERE BeWsObjNr = " & objNr & " AND BeWsBeNr = " & beNr & _
                           " AND BeWsLetzteWs >= DATEVALUE('" & wsLetzterLauf.ToShortDateString & "') " & _
                           " ORDER BY BeWsObjNr, BeWsBeNr, BeWsPoNr")
            End Using

            ' With no matching rows the method leaves here, before the deletion block, so the
            ' letters stay even when briefeLoeschen is True.
            If BeWertsDatenTb Is Nothing OrElse BeWertsDatenTb.Rows.Count = 0 Then Exit Sub

            ' One connection serves the letter lookups for all rows. Each update opens its own
            ' Con2.
            Using Con As New hvwDBConNET()
                Con.pfad = Info.HvDbPfadMand


                For Each beWsRow As DataRow In BeWertsDatenTb.Rows
                    Dim BeWsBrTb = Con.abfrageAusführen("SELECT * FROM BeWertsBriefe1 " &
                        " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvPoNr = " & beWsRow("BeWsPoNr"))
                    If BeWsBrTb Is Nothing Then
                        Continue For
                    End If

                    Dim Iv1LtztIndexDatum As Date
                    Dim Iv1LtztIndex As Decimal
                    Dim Iv2BeWsBrTb = Con.abfrageAusführen("SELECT * FROM BeWertsBriefe2 " & _
                        " WHERE Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr & " AND Iv2PoNr = " & beWsRow("BeWsPoNr"))

                    Dim Iv2PoBetragAlt As Decimal
                    ' A position's own BeWertsBriefe1 row is preferred. Without one, only a
                    ' kind-46 position can borrow the index from its paired kind-2 position.
                    If BeWsBrTb.Rows.Count > 0 Then
                        Iv1LtztIndexDatum = CDate(BeWsBrTb.Rows(0)("IvLtztIndexDatum"))
                        Iv1LtztIndex = CDec(BeWsBrTb.Rows(0)("IvLtztIndex"))
                    Else
                        If Iv2BeWsBrTb Is Nothing OrElse Iv2BeWsBrTb.Rows.Count = 0 Then Continue For
                        If Iv2BeWsBrTb.Rows(0)("Iv2PoArtKennz") <> 46 Then Continue For
                        Ep = CInt(beWsRow("BeWsPoNr"))
                        ' Both letter tables sit in the same mandant database, so the one
                        ' connection is passed for both parameters.
                        Dim hmzIstTeilEinesBerechnungsprozesses = istEinZugehoerigerHmzZumEhbPosten(objNr, beNr, Ep, Con, Con)
                        If hmzIstTeilEinesBerechnungsprozesses Is Nothing Then Continue For
                        Iv1LtztIndexDatum = CDate(hmzIstTeilEinesBerechnungsprozesses("IvLtztIndexDatum"))
                        Iv1LtztIndex = CDec(hmzIstTeilEinesBerechnungsprozesses("IvLtztIndex"))
                    End If

                    ' The old amount comes only from BeWertsBriefe2, so a position without such a
                    ' row is skipped even when an index was found.
                    If Iv2BeWsBrTb Is Nothing OrElse Iv2BeWsBrTb.Rows.Count = 0 Then Continue For
                    Iv2PoBetragAlt = Iv2BeWsBrTb.Rows(0)("Iv2PoBetragAlt")

                    ' BeWertsDatenTb is local here, so only the UPDATE below persists the restored
                    ' values.
                    beWsRow("BeWsLtztIndex") = Iv1LtztIndex
                    beWsRow("BeWsLtztIndexDatum") = Iv1LtztIndexDatum

                    Using Con2 As New hvwDBConNET()
                        Con2.pfad = Info.HvDbPfadMand
                        ' The decimal is sent with a dot, so 12,5 becomes 12.5. The date is sent
                        ' as a #month/day/year# literal.
                        Dim Iv1LtztIndexStr = FormatBetragForQueryString(Iv1LtztIndex)
                        Dim Iv1LtztIndexDatumStr = FormatDatumForQueryString(Iv1LtztIndexDatum)
                        Con2.abfrageAusführen("UPDATE BeWertsDaten" & _
                                " SET BeWsLtztIndex = " & Iv1LtztIndexStr & _
                                ", BeWsLtztIndexDatum = " & Iv1LtztIndexDatumStr & _
                                " WHERE BeWsObjNr = " & objNr & " AND BeWsBeNr = " & beNr & _
                                " AND BeWsPoNr = " & beWsRow("BeWsPoNr"))
                    End Using

                    ' Opens a period from wsLetzterLauf to a fixed far end date with the amount
                    ' saved before the last run, for this position. The remaining arguments are
                    ' constants.
                    Dim VoneuAktualisieren = New hvwVoAktualisieren(Info, False, False, False)
                    VoneuAktualisieren.NeueVoPeriode(wsLetzterLauf, CDate("31.12.2099"), Iv2PoBetragAlt,
                            objNr, beNr, CInt(beWsRow("BeWsPoNr")), 66, -1, Nothing, Nothing, 0, 0, 0, Nothing)
                    wsRueckgesetzt = True
                Next
            End Using

            ' Deletes all letters of the object and unit in both tables after the loop, so every
            ' fallback lookup has already read them.
            If briefeLoeschen = True Then
                Using Con As New hvwDBConNET()
                    Con.pfad = Info.HvDbPfadMand
                    Con.abfrageAusführen("DELETE * FROM BeWertsBriefe1 " & _
                        " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr)

                    Con.abfrageAusführen("DELETE * FROM BeWertsBriefe2 " & _
                        " WHERE Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr)
                End Using
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ' Setzt die Wertsicherungen einer Kostenposition zurück auf den Stand vor Start der letzten Wertsicherung.
    Public Sub WsRuecksetzenWsVerarb(wsLetzterLauf As DateTime, _
                                     objNr As Integer, _
                                     beNr As Integer, _
                                     beWsDaten As DataTable, _
                                     iv1Con As hvwDBConNET, _
                                     iv2Con As hvwDBConNET)
        ' The caller owns iv1Con and iv2Con and keeps them open; this method neither opens nor
        ' disposes them. Unlike WsRuecksetzen, it deletes the letters without condition, even when
        ' no row matches.
        Dim Ep As Integer = 0
        Try
            Dim wsLetzterLaufEncoded As String = FormatDatumForQueryString(wsLetzterLauf)
            ' Filters the caller's table in memory through its BeObjNr, BeBeNr and BeLetzteWS
            ' columns. The date goes in as a #month/day/year# literal, and the rows are ordered by
            ' position.
            Dim beWsRows As DataRow() = beWsDaten.Select("BeObjNr = " & objNr &
                                " AND BeBeNr = " & beNr &
                                " AND BeLetzteWS >= " & wsLetzterLaufEncoded, "BeObjNr, BeBeNr, BeWsPoNr")
            For Each beWsRow As DataRow In beWsRows
                Dim BeWsBrTb = iv1Con.abfrageAusführen("SELECT * FROM BeWertsBriefe1 " &
                        " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvPoNr = " & beWsRow("BeWsPoNr"))
                ' A Nothing result skips only this position. The loop carries on with the next
                ' row.
                If BeWsBrTb Is Nothing Then
                    Continue For
                End If

                Dim Iv1LtztIndexDatum As Date
                Dim Iv1LtztIndex As Decimal
                Dim Iv2BeWsBrTb = iv2Con.abfrageAusführen("SELECT * FROM BeWertsBriefe2 " &
                    " WHERE Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr & " AND Iv2PoNr = " & beWsRow("BeWsPoNr"))

                Dim Iv2PoBetragAlt As Decimal
                If BeWsBrTb.Rows.Count > 0 Then
                    Iv1LtztIndexDatum = CDate(BeWsBrTb.Rows(0)("IvLtztIndexDatum"))
                    Iv1LtztIndex = CDec(BeWsBrTb.Rows(0)("IvLtztIndex"))
                Else
                    If Iv2BeWsBrTb Is Nothing OrElse Iv2BeWsBrTb.Rows.Count = 0 Then Continue For
                    ' Only a kind-46 position may take the index of its paired position. Any other
                    ' position without a BeWertsBriefe1 row is left unchanged.
                    If Iv2BeWsBrTb.Rows(0)("Iv2PoArtKennz") <> 46 Then Continue For
                    Ep = CInt(beWsRow("BeWsPoNr"))
                    Dim hmzIstTeilEinesBerechnungsprozesses = istEinZugehoerigerHmzZumEhbPosten(objNr, beNr, Ep, iv1Con, iv2Con)
                    If hmzIstTeilEinesBerechnungsprozesses Is Nothing Then Continue For
                    Iv1LtztIndexDatum = CDate(hmzIstTeilEinesBerechnungsprozesses("IvLtztIndexDatum"))
                    Iv1LtztIndex = CDec(hmzIstTeilEinesBerechnungsprozesses("IvLtztIndex"))
                End If

                If Iv2BeWsBrTb Is Nothing OrElse Iv2BeWsBrTb.Rows.Count = 0 Then Continue For
                Iv2PoBetragAlt = Iv2BeWsBrTb.Rows(0)("Iv2PoBetragAlt")

                ' These rows belong to the caller's beWsDaten, so the caller sees the restored
                ' index and date without re-reading.
                beWsRow("BeWsLtztIndex") = Iv1LtztIndex
                beWsRow("BeWsLtztIndexDatum") = Iv1LtztIndexDatum

                Using Con2 As New hvwDBConNET()
                    Con2.pfad = Info.HvDbPfadMand
                    Dim Iv1LtztIndexStr = FormatBetragForQueryString(Iv1LtztIndex)
                    Dim Iv1LtztIndexDatumStr = FormatDatumForQueryString(Iv1LtztIndexDatum)
                    Con2.abfrageAusführen("UPDATE BeWertsDaten" &
                            " SET BeWsLtztIndex = " & Iv1LtztIndexStr &
                            ", BeWsLtztIndexDatum = " & Iv1LtztIndexDatumStr &
                            " WHERE BeWsObjNr = " & objNr & " AND BeWsBeNr = " & beNr &
                            " AND BeWsPoNr = " & beWsRow("BeWsPoNr"))
                End Using

                ' The period is opened exactly as in WsRuecksetzen, so both paths leave the same
                ' result for a position.
                Dim VoneuAktualisieren = New hvwVoAktualisieren(Info, False, False, False)
                VoneuAktualisieren.NeueVoPeriode(wsLetzterLauf, CDate("31.12.2099"), Iv2PoBetragAlt,
                        objNr, beNr, CInt(beWsRow("BeWsPoNr")), 66, -1, Nothing, Nothing, 0, 0, 0, Nothing)
                ' Set once per position that was actually reset, not once per call.
                wsRueckgesetzt = True
            Next
            ' Deleting through the caller's connections keeps these statements on the same
            ' connections as the lookups above.
            iv1Con.abfrageAusführen("DELETE * FROM BeWertsBriefe1 " &
                        " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr)

            iv2Con.abfrageAusführen("DELETE * FROM BeWertsBriefe2 " &
                " WHERE Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr)
        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ' Prüft, ob ein HMZ-Posten (POART 46) mit genau einem EHB-Posten (POART 2) verbunden ist,
    ' und liefert die zugehörige Zeile aus BeWertsBriefe1.
    Private Function istEinZugehoerigerHmzZumEhbPosten(objNr As Integer,
                                                       beNr As Integer,
                                                       poNr As Integer,
                                                       iv1Con As hvwDBConNET,
                                                       iv2Con As hvwDBConNET) As DataRow
        Try
            ' Reads every kind-2 and kind-46 letter of the object and unit, ordered by position
            ' number.
            Dim Iv1HmzBeBriefTb As DataTable = iv2Con.abfrageAusführen("SELECT * FROM BeWertsBriefe2 " &
                            " WHERE Iv2ObjNr = " & objNr &
                            " AND Iv2BeNr = " & beNr &
                            " AND (Iv2PoArtKennz = '2' OR Iv2PoArtKennz = '46') " &
                            " ORDER BY Iv2ObjNr, Iv2BeNr, Iv2PoNr")
            ' The pair rule is checked over the whole object and unit. Exactly two rows with one
            ' kind 2 and one kind 46 in either order are accepted, while 2 and 2, or three rows,
            ' give Nothing.
            If Iv1HmzBeBriefTb Is Nothing OrElse Iv1HmzBeBriefTb.Rows.Count <> 2 Then
                Return Nothing
            ElseIf Not (Iv1HmzBeBriefTb.Rows(0)("Iv2PoArtKennz") = "2" And Iv1HmzBeBriefTb.Rows(1)("Iv2PoArtKennz") = "46") And
                    Not (Iv1HmzBeBriefTb.Rows(0)("Iv2PoArtKennz") = "46" And Iv1HmzBeBriefTb.Rows(1)("Iv2PoArtKennz") = "2") Then
                Return Nothing
            End If

            ' After the check exactly one kind-2 row exists, so index 0 is always present.
            Dim existierendeBuchungszeile = Iv1HmzBeBriefTb.Select("Iv2PoArtKennz = 2", "")
            Dim IvPoNr = existierendeBuchungszeile(0)("Iv2PoNr")
            ' The kind-2 position's BeWertsBriefe1 row holds the last index and date that the
            ' caller copies onto the kind-46 position.
            Dim Iv1HmzBeBriefZuZuweisendenLtztIndexTb = iv1Con.abfrageAusführen("SELECT * FROM BeWertsBriefe1" &
                                " WHERE IvObjNr = " & objNr &
                                " AND IvBeNr = " & beNr &
                                " AND IvPoNr = " & IvPoNr)
            If Iv1HmzBeBriefZuZuweisendenLtztIndexTb Is Nothing OrElse
                    Iv1HmzBeBriefZuZuweisendenLtztIndexTb.Rows.Count = 0 Then Return Nothing

            Return Iv1HmzBeBriefZuZuweisendenLtztIndexTb.Rows(0)
        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzen"
            err.VbStandardFehler(ex)
            ' Callers treat Nothing as "skip this position", so an error here skips that position
            ' and does not stop the loop.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Built from its parts rather than a culture format, so the literal always reads
    ''' month/day/year inside hash marks.
    ''' </summary>
    Private Function FormatDatumForQueryString(dbDatum As Date) As String
        Try
            Dim Datum As String
            ' Day and month carry no leading zeros, for example month 2 and day 3 give 2/3.
            Datum = dbDatum.Month & "/" & dbDatum.Day & "/" & dbDatum.Year
            Datum = "#" & Datum & "#"
            Return Datum
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            ' An empty string on error would leave the SQL that uses it malformed, and the
            ' caller's Try then reports that failure.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Decimal.ToString follows the current culture and adds no group separators, so swapping a
    ''' comma for a dot gives the SQL decimal form.
    ''' </summary>
    Private Function FormatBetragForQueryString(dbBetrag As Decimal) As String
        Try
            Dim Betrag As String = dbBetrag.ToString
            Return Betrag.Replace(",", ".")
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
End Class
