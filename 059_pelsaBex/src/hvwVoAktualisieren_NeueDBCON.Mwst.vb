' Changes the VAT percentage stored on rows of the Vorschreibungen table. It works either for one
' posten across every object, or for the rows of the current object and unit tied to a single
' BnCheckData entry. Each pass loads matching rows into VoData and walks them. Rows that do not
' cross the effective date get VoPoMwstProzent updated in place. Rows running across it are cut
' there: the earlier piece keeps the old rate, and a new row carrying the new rate is inserted for
' the rest. VerarbeitungsStart, VerarbeitungsEnde, AenderungsDatum, VoData and BnCheckData are
' class-level state the methods read and write in turn, so they must be set before the worker
' methods run.
Option Strict Off
Option Explicit On

Imports hvwAllgError
Imports quariRa
Imports hvwDbAccessor

Partial Public Class hvwVoAktualisieren_NeueDBCON

    ''' <summary>
    ''' Format used when writing AenderungsDatum into VoPoLogDatum, both in the in-memory rows and
    ''' in the UPDATE text passed to FormatDatumForQueryString.
    ''' </summary>
    Private Const dateFormat As String = "yyyy-MM-dd HH:mm:ss"


    ''' <summary>
    ''' Looks up the posten in PoData and returns True only when the first matching row has PoVarKz
    ''' equal to 1. An unknown posten number or any exception gives False, so callers then treat the
    ''' posten normally.
    ''' </summary>
    Private Function IstVarEinmalPosten(_poNr As Integer) As Boolean
        Try
            Dim Treffer As DataRow() = PoData.Select("PoNr = " & _poNr, "")
            If Treffer.Length = 0 Then
                Return False
            End If
            If Treffer(0)("PoVarKz") = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstVarEinmalPosten"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies one VAT rate to the current einVoSatz object and unit from VerarbeitungsStart
    ''' onward. A negative _bnMwst means the rate is taken from the single BnCheckData row;
    ''' otherwise the given value goes to SetVoPoMwst.
    ''' </summary>
    Private Sub VoMwstAendernBnEinzeln(_bnMwst As Integer)

        Try
            ' Exactly one row is required, since the fallback rate below is read from row 0; zero
            ' or several rows abort with a message and change nothing.
            If BnCheckData.Rows.Count = 0 Or BnCheckData.Rows.Count > 1 Then
                MsgBox("Es darf nur 1 BN gefunden werden!!!")
                Exit Sub
            End If

            ' Snaps the period to whole months unless IstVoBereitsGeteilt reports an existing
            ' split at that date. Example: a start of 15.03 with no split becomes 01.04. A start
            ' of 01.03 with an end of 20.05 instead stretches the end to 31.05. At most one of the
            ' two dates is adjusted per call.
            If Not VerarbeitungsStart.Day = 1 Then
                If Not IstVoBereitsGeteilt(VerarbeitungsStart, "VoPoAbDatum") Then
                    VerarbeitungsStart = GetFolgeMonatErsten(VerarbeitungsStart)
                End If
            Else
                If VerarbeitungsEnde <> funktionen.dhLastDayinMonth(VerarbeitungsEnde) Then
                    If Not IstVoBereitsGeteilt(VerarbeitungsEnde, "VoPoBisDatum") Then
                        VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsEnde)
                    End If
                End If
            End If

            ' Loads rows of this object and unit that are running on VerarbeitungsStart or begin
            ' between the start and the end. Inside the parentheses the AND pair binds before the
            ' OR, so both alternatives share the object and unit filter.
            VoData =
                dbMandant.GetDatenAsDataTable(
                    "SELECT *  FROM Vorschreibungen  WHERE(VoPoObjNr = " & einVoSatz.VoObjNr & " AND VoPoBeNr = " &
                    einVoSatz.VoBeNr & ")  AND (VoPoBisDatum >= DATEVALUE('" &
                    VerarbeitungsStart & "')  AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart &
                    "')  OR (VoPoAbDatum BETWEEN DATEVALUE('" &
                    VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde &
                    "'))) ORDER BY VoPoAbDatum, VoPoNr;")

            Dim Mwst As Integer = _bnMwst
            If Mwst < 0 Then
                Mwst = BnCheckData.Rows(0)("BnMwstProzent")
            End If
            Dim Updatestring As String = ""

            For i = 0 To VoData.Rows.Count - 1
                ' A row that began before the start and ends after it is split. Rows starting on
                ' or after the start, and rows ending exactly on it, take the else branch and are
                ' updated in place.
                If VoData.Rows(i)("VoPoAbDatum") < VerarbeitungsStart And VoData.Rows(i)("VoPoBisDatum") > VerarbeitungsStart Then
                    Dim bestehendesAltesVoBisDatum As Date = VoData.Rows(i)("VoPoBisDatum")
                    Dim bestehendesAltesVoBetrag As Decimal = VoData.Rows(i)("VoPoBetrag")

                    Dim neuerVoBisDatum As Date = GetVormonatsLetzten(VerarbeitungsStart)
                    ' The WHERE clause matches the row by its full key, including both stored
                    ' dates, because one posten can have several periods. The string is built
                    ' before the in-memory end date is overwritten, so it still matches the stored
                    ' row.
                    Updatestring = "UPDATE Vorschreibungen  SET VoPoBisDatum = " & FormatDatumForQueryString(neuerVoBisDatum, False) &
                                   " WHERE VoPoObjNr = " & VoData.Rows(i)("VoPoObjNr") &
                                   " AND VoPoBeNr = " & VoData.Rows(i)("VoPoBeNr") &
                                   " AND VoPoNr = " & VoData.Rows(i)("VoPoNr") &
                                   " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoAbDatum"), False) &
                                    " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoBisDatum"), False)

                    dbMandant.ChangeDaten(Updatestring)
                    VoData.Rows(i)("VoPoBisDatum") = neuerVoBisDatum

                    ' Example: with a start of 01.04 and a row 01.01–31.12, the old row now ends
                    ' on the date GetVormonatsLetzten returned. This copy covers 01.04–31.12 with
                    ' the unchanged amount and the new rate.
                    Dim NeueDatenzeile As DataRow = VoData.NewRow
                    NeueDatenzeile("VoPoObjNr") = VoData.Rows(i)("VoPoObjNr")
                    NeueDatenzeile("VoPoBeNr") = VoData.Rows(i)("VoPoBeNr")
                    NeueDatenzeile("VoPoNr") = VoData.Rows(i)("VoPoNr")
                    NeueDatenzeile("VoPoAbDatum") = VerarbeitungsStart
                    NeueDatenzeile("VoPoBisDatum") = bestehendesAltesVoBisDatum
                    NeueDatenzeile("VoPoBetrag") = bestehendesAltesVoBetrag

                    NeueDatenzeile("VoPoMwstProzent") = SetVoPoMwst(Mwst, VoData.Rows(i)("VoPoNr"), -1)

                    NeueDatenzeile("VoPoÄndArt") = 36
                    NeueDatenzeile("VoPoBnNr") = 0
                    NeueDatenzeile("VoPoRestore") = 0
                    NeueDatenzeile("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                    ' Appending to VoData inside the loop does not extend it, because the For
                    ' bound was fixed when the loop began, so the new row is not visited again.
                    VoData.Rows.Add(NeueDatenzeile)
                    Dim Insertstring As String = ConvertVoFieldsIntoString(NeueDatenzeile)
                    ' An empty string from ConvertVoFieldsIntoString skips the insert, leaving
                    ' only the shortened row in the database.
                    If Insertstring.Length > 0 Then
                        InsertIntoTest("Vorschreibungen", Insertstring)
                    End If
                Else
                    ' The in-memory row is set first because the UPDATE string reads the new rate
                    ' back from it.
                    VoData.Rows(i)("VoPoMwstProzent") = SetVoPoMwst(Mwst, VoData.Rows(i)("VoPoNr"), -1)
                    VoData.Rows(i)("VoPoÄndArt") = 36
                    VoData.Rows(i)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)

                    Updatestring = "UPDATE Vorschreibungen  SET VoPoMwstProzent = " & VoData.Rows(i)("VoPoMwstProzent") & ", VoPoÄndArt = 36, VoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) &
                                    " WHERE VoPoObjNr = " & VoData.Rows(i)("VoPoObjNr") &
                                   " AND VoPoBeNr = " & VoData.Rows(i)("VoPoBeNr") &
                                   " AND VoPoNr = " & VoData.Rows(i)("VoPoNr") &
                                   " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoAbDatum"), False) &
                                    " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoBisDatum"), False)
                    dbMandant.ChangeDaten(Updatestring)

                End If
            Next


        Catch ex As Exception

            err.ProgrammName = "hvwVoAktualisieren, in VoMwstAendernBnEinzeln"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Sets a new VAT percentage for one posten in every object. Each object uses its own
    ''' ObjHvStatusDatum as the effective date, with the fixed far-future end. AenderungsDatum is
    ''' taken once, so every changed row carries the same log time, and the event is logged once
    ''' after all objects. Any exception stops the loop and logs an error, and CloseDb runs in every
    ''' case.
    ''' </summary>
    Public Sub MwstPostenAenderung(_poNr As Integer, _poMwst As Integer)
        Dim ObjData As DataTable
        Dim objNr As Integer

        AenderungsDatum = Now
        AllgPostenSelect()
        Try
            Dim GeneralEndDat As Date = "31.12.2099"
            VerarbeitungsEnde = GeneralEndDat
            ' Evaluated once for the posten; when True, MwstAendernPostenInObjekt changes whole
            ' rows instead of splitting them.
            bVarKz = IstVarEinmalPosten(_poNr)
            ObjData = dbMandant.GetDatenAsDataTable("SELECT ObjNummer, ObjHvStatusDatum FROM ObjDaten ORDER BY ObjNummer;")

            For iObj = 0 To ObjData.Rows.Count - 1
                ' Each property uses its own status date as the effective date. A property without
                ' a status date is skipped.
                If IsDBNull(ObjData.Rows(iObj)("ObjHvStatusDatum")) Then Continue For
                VerarbeitungsStart = ObjData.Rows(iObj)("ObjHvStatusDatum")
                objNr = ObjData.Rows(iObj)("ObjNummer")
                ' Main rows and SubBn rows are handled separately; each worker reads the VoData or
                ' SubVoData table filled by the call just before it.
                GetVoProObjPosten(objNr, _poNr)
                If VoData.Rows.Count > 0 Then
                    MwstAendernPostenInObjekt(_poMwst)
                End If
                GetVoProObjPostenSubBn(objNr, _poNr)
                If SubVoData.Rows.Count > 0 Then
                    MwstAendernPostenInObjektSubBn(_poMwst)
                End If
            Next
            LogVoEvent(GetVoArtBezeichnung(50, 0, 0, _poNr, 0), 50)
        Catch ex As Exception
            ErrorString = ex.Message
            LogError(GetVoArtBezeichnung(50, 0, 0, _poNr, 0))
            err.ProgrammName = "hvwVoAktualisieren, in MwstPostenAenderung"
            err.VbStandardFehler(ex)
        Finally
            CloseDb()
        End Try


    End Sub

    ''' <summary>
    ''' Fills VoData with rows of every unit for the object and posten that run on
    ''' VerarbeitungsStart or begin up to VerarbeitungsEnde.
    ''' </summary>
    Private Sub GetVoProObjPosten(_objNr As Integer, _poNr As Integer)
        Try

            VoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM Vorschreibungen  WHERE(VoPoObjNr = " & _objNr & _
                                               " AND VoPoNr = " & _poNr & ") " & _
                                               " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " & _
                                               " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " & _
                                               " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "')))" &
                                                " ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")
        Catch ex As Exception
            ' An empty table replaces VoData on failure, so the caller's row count check skips
            ' this object instead of reusing the previous object's rows.
            VoData = New DataTable

            err.ProgrammName = "hvwVoAktualisieren, in GetVoProObjPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' BnsImVoZeitraum is called with each row's object, unit and period, and the first BnCheckData
    ''' row supplies the base rate. SetVoPoMwst combines that rate with the requested _poMwst. Rows
    ''' with no BnCheckData entry are left alone.
    ''' </summary>
    Private Sub MwstAendernPostenInObjekt(_poMwst As Integer)
        Try
            Dim Updatestring As String = ""

            For i = 0 To VoData.Rows.Count - 1
                Dim lObjNr As Integer = VoData.Rows(i)("VoPoObjNr")
                Dim lBeNr As Integer = VoData.Rows(i)("VoPoBeNr")
                Dim lPoNr As Integer = VoData.Rows(i)("VoPoNr")
                Dim lBetrag As Decimal = 0
                BnsImVoZeitraum(lObjNr, lBeNr, VoData.Rows(i)("VoPoAbDatum"), VoData.Rows(i)("VoPoBisDatum"))

                If BnCheckData.Rows.Count = 0 Then Continue For

                Dim bnMwst As Integer = BnCheckData.Rows(0)("BnMwstProzent")
                Dim neueVoMwst As Integer = SetVoPoMwst(bnMwst, VoData.Rows(i)("VoPoNr"), _poMwst)

                ' Rows starting on or after the effective date get the new rate on the whole row
                ' with change type 50. When bVarKz is set, this happens for every row regardless
                ' of its start.
                If VoData.Rows(i)("VoPoAbDatum") >= VerarbeitungsStart Or bVarKz Then
                    VoData.Rows(i)("VoPoMwstProzent") = neueVoMwst
                    VoData.Rows(i)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    VoData.Rows(i)("VoPoÄndArt") = 50

                    Updatestring = "UPDATE Vorschreibungen  SET VoPoMwstProzent = " & VoData.Rows(i)("VoPoMwstProzent") & ", VoPoÄndArt = 50, VoPoLogDatum = " & FormatDatumForQueryString(AenderungsDatum.ToString(dateFormat), True) &
                                    " WHERE VoPoObjNr = " & VoData.Rows(i)("VoPoObjNr") &
                                   " AND VoPoBeNr = " & VoData.Rows(i)("VoPoBeNr") &
                                   " AND VoPoNr = " & VoData.Rows(i)("VoPoNr") &
                                   " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoAbDatum"), False) &
                                    " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoBisDatum"), False)
                    dbMandant.ChangeDaten(Updatestring)
                Else

                    ' Earlier rows are touched only if they still run past the effective date;
                    ' rows ending on or before it keep their old rate.
                    If VoData.Rows(i)("VoPoBisDatum") > VerarbeitungsStart Then

                        ' Only rows spanning whole months are split. Example: effective date 01.07
                        ' and row 01.01–31.12 gives a stored row 01.01–30.06 and a new row
                        ' 01.07–31.12, with the same amount and the new rate.
                        If VoData.Rows(i)("VoPoBisDatum") = funktionen.dhLastDayinMonth(VoData.Rows(i)("VoPoBisDatum")) And CDate(VoData.Rows(i)("VoPoAbDatum")).Day = 1 Then
                            'Kompletter (unabhängig von Geldkonto- und Aufteilungen) Monat beginnend am 01.xx
                            lBetrag = VoData.Rows(i)("VoPoBetrag")
                            ' The old end is saved before the row is shortened so the new row can
                            ' continue up to it.
                            Dim oldBisDatum As Date = VoData.Rows(i)("VoPoBisDatum")
                            ' One day before the effective date, so the two pieces meet without a
                            ' gap or an overlap.
                            Dim neuerBisDatum As Date = DateAdd(DateInterval.Day, -1, VerarbeitungsStart)

                            Updatestring = "UPDATE Vorschreibungen  SET VoPoBisDatum = " & FormatDatumForQueryString(neuerBisDatum, False) &
                                   " WHERE VoPoObjNr = " & VoData.Rows(i)("VoPoObjNr") &
                                   " AND VoPoBeNr = " & VoData.Rows(i)("VoPoBeNr") &
                                   " AND VoPoNr = " & VoData.Rows(i)("VoPoNr") &
                                   " AND VoPoAbDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoAbDatum"), False) &
                                    " AND VoPoBisDatum = " & FormatDatumForQueryString(VoData.Rows(i)("VoPoBisDatum"), False)
                            dbMandant.ChangeDaten(Updatestring)
                            VoData.Rows(i)("VoPoBisDatum") = neuerBisDatum
                            NeuerVoDatenSatz(lObjNr, lBeNr, lPoNr, VerarbeitungsStart, oldBisDatum, lBetrag, neueVoMwst, 50)
                        Else
                            'nur ein Ausschnitt des Posten muss geändert werden (Aufteilung bzw. Geldkontoänderung)
                        End If
                    End If

                End If
            Next

        Catch ex As Exception

            err.ProgrammName = "hvwVoAktualisieren, in MwstAendernPostenInObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
