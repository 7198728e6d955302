' Works on the Vorschreibungen rows of one object, unit and item in a client database over a
' period set in VerarbeitungsStart and VerarbeitungsEnde. It finds the tenants and rows that touch
' that period, splits monthly amounts by day for move-in and move-out, and maps tax codes from
' AllgPostenDaten to real rates. It also reserves per-month item numbers 990 to 999 in
' ObjEntgPoDaten. The period fields must be set before the queries run.
' GetAlleUberlappendenVoSaetze fills VoData, which SaveAndCloseDb later checks for overlaps before
' it logs the run and releases the date setter and the event logger.
Imports System.Runtime.InteropServices
Imports JetOleDb

Partial Public Class hvwVoAktualisieren_NeueDBCON

#Region "Deklarationen und Konstruktur:"
    ''' <summary>
    ''' Every query and delete goes through this accessor. The parameterless constructor leaves it
    ''' unset.
    ''' </summary>
    Dim dbMandant As hvwDbAccessor.DbAccessor
    ''' <summary>
    ''' Holds the result of GetAlleUberlappendenVoSaetze. TesteOverlappingDatumswerte reads it and
    ''' marks deleted rows in it.
    ''' </summary>
    Dim VoData As DataTable
    ''' <summary>
    ''' Cache of all AllgPostenDaten rows, loaded on the first IstBkPosten call through
    ''' AllgPostenSelect.
    ''' </summary>
    Dim PoData As DataTable
    ''' <summary>
    ''' Holds the tenants from the last AnzahlBNsImAenderungsZeitraum or
    ''' AnzahlBNsImAenderungsZeitraumObj query, sorted by move-in date.
    ''' </summary>
    Dim BnCheckData As DataTable

    Dim SubVoData As DataTable
    Dim SubBnCheckData As DataTable

    Dim err As New hvwAllgError.hvwAllgError
    Dim Info As hvwZwInfo.hvwZwInfo
    Dim funktionen As New quariRa.quariRa


    ''' <summary>
    ''' Start and end of the period. The tenant and row queries and both part-amount functions
    ''' compare against these, so they must be set first.
    ''' </summary>
    Dim VerarbeitungsStart As DateTime
    Dim VerarbeitungsEnde As DateTime
    Public bSubBn As Boolean = False
    Dim bVarKz As Boolean = False
    Public bVoTeilung As Boolean = False
    Public bLeerstandsTeilung As Boolean = False
    Public bBeGridEdit As Boolean = False
    Dim bObjKalk As Boolean = False
    Dim bKeepConAlive As Boolean = False
    Dim bWertsicherung As Boolean = False
    Dim bSubBnUpdated As Boolean = False
    Public bSchlNeuKalk As Boolean = False
    Public updatedVoRow As DataRow

    Private _eventLogger As selreDex.EventLog
    Public ErrorString As String = String.Empty
    ''' <summary>
    ''' Maps PoNr to PoMwstProz. AllgPostenSelect fills it and SetVoPoMwst reads it. While empty,
    ''' SetVoPoMwst falls back to the tenant's rate.
    ''' </summary>
    Private postenDictionary As New Dictionary(Of Integer, Integer)
    Public MwstAenderung As Boolean = False
    Private datumsSetter As quariRa.VoKalkDatum
    Private einVoSatz As VoSatz
    Private AenderungsDatum As DateTime
    Private subBetragZkft As Decimal
    Private subMwstZkft As Integer
    Private subBisDatumZkft As DateTime
    Private listOfInsertIntoCommands As List(Of String)

    ''' <summary>
    ''' Sets no accessor or info object, so any method that queries the database needs the other
    ''' constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal dbAccessor As hvwDbAccessor.DbAccessor, Optional ByVal _bObjKalk As Boolean = False, Optional ByVal _bKeepConAlive As Boolean = False, Optional ByVal _bWertsicherung As Boolean = False)
        dbMandant = dbAccessor
        Info = nf
        ' err gets the info object before Init sets its DLL name, and Info must be set before the
        ' event logger is built from its client path.
        err.init(Info)
        Call Init()
        bObjKalk = _bObjKalk
        bKeepConAlive = _bKeepConAlive
        bWertsicherung = _bWertsicherung
        _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand, Info.AllgError)
    End Sub

    Private Sub Init()
        err.DllName = "hvwVoAktualisieren"
    End Sub

    ''' <summary>
    ''' Returns False only when an exception reaches one of the two catch blocks. CloseDb runs in
    ''' every case, so the object cannot log after this call. Both blocks run only if
    ''' listOfInsertIntoCommands has been created and bSave is True.
    ''' </summary>
    Function SaveAndCloseDb(ByVal bSave As Boolean, ByVal voArtBezeichnung As String, ByVal voArt As Integer, Optional ByVal nullsetzungsString As String = "", Optional ByVal postenNr As List(Of Integer) = Nothing) As Boolean
        Dim bSaveSuccessful As Boolean = True

        ' This block covers the ordinary case where bSubBn is False.
        If Not IsNothing(listOfInsertIntoCommands) And bSave And Not bSubBn Then

            Try
                ' An empty nullsetzungsString means the overlap check runs for each given item. A
                ' non-empty string is executed as a statement instead, and no overlap check is
                ' done. Errors inside TesteOverlappingDatumswerte are caught there, so they leave
                ' the result True.
                If nullsetzungsString.Length = 0 Then
                    If postenNr IsNot Nothing Then
                        For Each p In postenNr
                            TesteOverlappingDatumswerte(p)
                        Next
                    End If
                Else
                    'Null-Setzungs-String wurde übergeben...
                    dbMandant.ChangeDaten(nullsetzungsString)
                End If
                LogVoEvent(voArtBezeichnung, voArt)
            Catch ex As Exception
                bSaveSuccessful = False
                ErrorString = ex.Message
                LogError(voArtBezeichnung)
                err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
                err.VbStandardFehler(ex)
            End Try
        End If

        ' Runs only after bSubBnUpdated has been set, and only with bSubBn or bObjKalk. With
        ' bObjKalk nothing is logged here.
        If Not IsNothing(listOfInsertIntoCommands) And bSave And bSubBnUpdated And (bSubBn Or bObjKalk) Then

            Try
                If Not bObjKalk Then
                    LogVoEvent(voArtBezeichnung, voArt)
                End If
            Catch ex As Exception
                bSaveSuccessful = False
                ErrorString = ex.Message
                LogError(voArtBezeichnung)
                err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
                err.VbStandardFehler(ex)
            End Try

        End If
        CloseDb()
        Return bSaveSuccessful
    End Function

    ''' <summary>
    ''' Walks the rows of one item in VoData in sorted order and compares each row with the next. If
    ''' the second row starts before the first ends and both end in December 2099, the second row is
    ''' deleted from the table and marked deleted in VoData. Example: 01.01.2020–31.12.2099 followed
    ''' by 01.06.2020–31.12.2099 removes the second row.
    ''' </summary>
    Private Sub TesteOverlappingDatumswerte(ByVal postenNr As Integer)
        Try
            ' With a single row there is no pair to compare.
            If VoData.Rows.Count = 1 Then
                Exit Sub
            End If
            Dim rows() As DataRow = VoData.Select("VoPoNr = " & postenNr, "VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum")
            Dim beNr As Integer = 0
            Dim objNr As Integer = 0
            For i As Integer = 0 To rows.Length - 1
                ' The last row has no successor, so the loop stops there.
                If i = rows.Length - 1 Then
                    'Letzter Datensatz wird nicht "abgefragt"
                    Exit For
                End If
                ' After these four checks, objNr and beNr always hold the current row's values.
                If objNr = 0 Then
                    objNr = rows(i)!VoPoObjNr
                End If
                If beNr = 0 Then
                    beNr = rows(i)!VoPoBeNr
                End If
                If objNr <> rows(i)!VoPoObjNr Then
                    objNr = rows(i)!VoPoObjNr
                End If
                If beNr <> rows(i)!VoPoBeNr Then
                    beNr = rows(i)!VoPoBeNr
                End If
                Dim row As DataRow = rows(i)
                Dim VoPoAbDatum1 As Date = row!VoPoAbDatum
                Dim VoPoBisDatum1 As Date = row!VoPoBisDatum

                Dim row2 As DataRow = rows(i + 1)
                Dim VoPoAbDatum2 As Date = row2!VoPoAbDatum
                Dim VoPoBisDatum2 As Date = row2!VoPoBisDatum

                ' Rows of a different object or unit are not compared with each other.
                If objNr <> row2!VoPoObjNr Or beNr <> row2!VoPoBeNr Then
                    Continue For
                End If

                ' A row that starts the day after the previous one ends is contiguous, for example
                ' Bis 31.05 and Ab 01.06.
                If VoPoBisDatum1 = VoPoAbDatum2.AddDays(-1) Then
                    Continue For
                End If

                ' A second row starting on or after the first row's end date is not treated as an
                ' overlap here.
                If VoPoAbDatum2 >= VoPoBisDatum1 Then
                    Continue For
                End If

                If VoPoBisDatum1.Month = 12 And VoPoBisDatum1.Year = 2099 Then
                    If VoPoBisDatum2.Month = 12 And VoPoBisDatum2.Year = 2099 Then
                        Dim changeString As String = "DELETE FROM Vorschreibungen " &
                            " WHERE VoPoObjNr = " & row2!VoPoObjNr &
                            " AND VoPoBeNr = " & row2!VoPoBeNr &
                            " AND VoPoNr = " & row2!VoPoNr &
                            " AND VoPoAbDatum = " & FormatDatumForQueryString(row2!VoPoAbDatum, False) &
                            " AND VoPoBisDatum = " & FormatDatumForQueryString(row2!VoPoBisDatum, False)
                        dbMandant.ChangeDaten(changeString)
                        row2.Delete()
                        ' Raising i skips the deleted row, so the loop's own step moves on to the
                        ' row after it.
                        If i + 1 = rows.Length - 1 Then
                            Exit For
                        Else
                            i = i + 1
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in TesteOverlappingDatumswerte"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the "System." prefixes and turns "Void" into "Sub", then prefixes the object's
    ''' ToString. Example: "Void Foo(System.Int32)" becomes "&lt;ToString&gt;, in Sub Foo(Int32)".
    ''' </summary>
    Private Function GetErrProgName(ByVal MethodenName) As String
        If InStr(MethodenName, "System.") > 0 Then
            MethodenName = Replace(MethodenName, "System.", "")
        End If
        If InStr(MethodenName, "Void") > 0 Then
            MethodenName = Replace(MethodenName, "Void", "Sub")
        End If
        GetErrProgName = ToString & ", in " & MethodenName
    End Function

    Sub CloseDb()
        ' Destroys the date setter if one was created and drops the event logger.
        If Not IsNothing(datumsSetter) Then datumsSetter.Destroy()
        _eventLogger = Nothing
    End Sub

    ''' <summary>
    ''' Queries on every call and keeps the one-column result in a local table, apart from PoData,
    ''' the field IstBkPosten uses as its cache. PoArtKennz 11 marks such an item.
    ''' </summary>
    Function IstBkPostenVonExtern(ByVal PoNr As Integer) As Boolean
        Dim extPoData As DataTable = dbMandant.GetDatenAsDataTable("SELECT PoArtKennz FROM AllgPostenDaten WHERE PoNr  = " & PoNr)
        If extPoData.Rows.Count > 0 Then
            ' A PoNr with no row in AllgPostenDaten also gives False.
            If extPoData.Rows(0)!PoArtKennz = 11 Then
                Return True
            End If
        End If
        Return False
    End Function

    Private Function IstBkPosten(ByVal PoNr As Integer) As Boolean
        ' Later calls reuse PoData without reloading it, so changes made to AllgPostenDaten in
        ' between are not seen.
        If IsNothing(PoData) Then Call AllgPostenSelect()
        Dim rows() As DataRow = PoData.Select("PoNr  = " & PoNr)
        ' An unknown PoNr is not treated as such an item.
        If rows.Length = 0 Then Return False
        If rows(0)!PoArtKennz = 11 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the item number for a rolled item of objNr in the month starting paramObjMonStatus.
    ''' If a row in 990–999 already points to originalPoNr, its number is reused and nothing is
    ''' inserted. Otherwise the numbers count down from 999. Example: if the lowest existing number
    ''' is 995, the new one is 994, with sequence number 94.
    ''' </summary>
    Function GetAndSetNextRollungsPoNr(ByVal objNr As Integer, ByVal originalPoNr As Integer, ByVal paramObjMonStatus As Date) As Integer
        Try
            Dim rollungsPoNrData As DataTable _
                = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjEntgPoDaten " &
                                                          "WHERE ObjPoObjNr = " & objNr &
                                                          " AND ObjPoNr > 989 AND ObjPoNr < 1000 " &
                                                          " AND ObjPoAbDatum = DATEVALUE('" & paramObjMonStatus & "')" &
                                                          " ORDER BY ObjPoNr ASC")
            Dim maxPoNr As Integer
            If rollungsPoNrData.Rows.Count = 0 Then
                maxPoNr = 999
            Else
                Dim previousRollungsRows() As DataRow = rollungsPoNrData.Select("ObjPoRollOrigPoNr = " & originalPoNr)
                If previousRollungsRows.Length > 0 Then
                    Return previousRollungsRows(0)!ObjPoNr
                Else
                    ' The rows are sorted ascending, so row 0 holds the lowest number taken.
                    ' Falling below 990 means all ten numbers are used, and the function returns 0
                    ' after the message.
                    maxPoNr = rollungsPoNrData.Rows(0)!ObjPoNr - 1
                    If maxPoNr < 990 Then
                        MsgBox("Zur Zeit sind nicht mehr als 10 Rollungsposten PRO Monat PRO Objekt möglich. Verarbeitung wird abgebrochen", MsgBoxStyle.Critical, "Abbruch")
                        Return 0
                    End If
                End If
            End If

            Dim rollungsRow As DataRow = rollungsPoNrData.NewRow

            rollungsRow(0) = objNr             'ObjPoObjNr
            ' The sequence number is the last two digits of the item number, so 999 gives 99.
            rollungsRow(1) = CInt(Right(maxPoNr.ToString, 2))            'ObjPoLfdNr
            rollungsRow(2) = maxPoNr             'ObjPoNr
            rollungsRow(3) = 0       'ObjPoWert
            rollungsRow(4) = paramObjMonStatus 'ObjPoAbDatum
            rollungsRow(5) = funktionen.dhLastDayinMonth(paramObjMonStatus) 'ObjPoBisDatum
            rollungsRow(6) = 0       'ObjPoMwSt
            rollungsRow(7) = 0         'ObjVariKz
            rollungsRow(8) = ""        'ObjPoText
            rollungsRow(9) = CDate("00:00:00")     'ObjPoBuchZeit
            rollungsRow(10) = CDate("00:00:00")     'ObjPoAbstZeit
            rollungsRow(11) = originalPoNr     'ObjPoRollOrigPoNr
            ' The row is added to the local table only to build the value string that
            ' InsertIntoTest receives.
            rollungsPoNrData.Rows.Add(rollungsRow)
            Dim ObjEntgPoValueString As String = ConvertObjEntgPoFieldsIntoString(rollungsRow)
            InsertIntoTest("ObjEntgPoDaten", ObjEntgPoValueString)
            Return maxPoNr

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAltenBetrag"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds up, over anzMonate months from rollungStart, the amount of the first row whose range
    ''' covers each whole month. Months without such a row add nothing. Example: rollungStart 01.03
    ''' and anzMonate 3 checks March, April and May. Zero months, or an exception, give 0.
    ''' </summary>
    Public Function GetAltenBetrag(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer,
                                   ByVal rollungStart As Date, ByVal anzMonate As Integer) As Decimal
        Try
            Dim altenValue As Decimal = 0
            Dim Data As DataTable
            For i As Integer = 0 To anzMonate - 1

                Dim newMonStatus As Date = DateAdd(DateInterval.Month, i, rollungStart)
                Dim lastDayInNewMonth As Date = funktionen.dhLastDayinMonth(newMonStatus)

                Data = dbMandant.GetDatenAsDataTable("SELECT VoPoBetrag FROM Vorschreibungen " &
                                                                          "WHERE VoPoObjNr = " & objNr &
                                                                          " AND VoPoBeNr = " & beNr &
                                                                          " AND VoPoNr = " & poNr &
                                                                          " AND VoPoAbDatum <= DATEVALUE('" & newMonStatus & "')" &
                                                                          " AND VoPoBisDatum >= DATEVALUE('" & lastDayInNewMonth & "')")
                If Data.Rows.Count = 0 Then
                    Continue For
                End If
                altenValue = altenValue + Data.Rows(0)!VoPoBetrag
            Next
            Return altenValue
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAltenBetrag"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts the tenants of the object and unit whose tenancy overlaps the period. That means a
    ''' move-in on or before the end plus a move-out on or after the start, or a move-in on or
    ''' before the end with move-out 30.12.1899. On zero hits ErrorString gets the abort message and
    ''' 0 is returned. An exception also returns 0 but leaves ErrorString unchanged.
    ''' </summary>
    Private Function AnzahlBNsImAenderungsZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer, Optional bReconnect As Boolean = False)
        Try
            ' Init only resets the DLL name on err and does not open a connection.
            If bReconnect Then Call Init()
            BnCheckData = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & _objNr & " AND BnBeNr = " & _beNr & " AND ((BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "')) " &
                                                         " OR (BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " &
                                                         " ORDER BY BnBezugsDatum")
            If BnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Bestandnehmer für den Zeitraum: " & vbCrLf &
                    VerarbeitungsStart.ToShortDateString & " - " & VerarbeitungsEnde.ToShortDateString & vbCrLf &
                                   " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If
            Return BnCheckData.Rows.Count
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlBNsImAenderungsZeitraum"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same period query as above across all units of the object. It returns nothing, and callers
    ''' read BnCheckData.
    ''' </summary>
    Private Sub AnzahlBNsImAenderungsZeitraumObj(ByVal _objNr As Integer, Optional bReconnect As Boolean = False)
        Try
            If bReconnect Then Call Init()
            BnCheckData = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & _objNr & " AND ((BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "')) " &
                                                         " OR (BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))) " &
                                                         " ORDER BY BnBezugsDatum")
            If BnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Bestandnehmer für den Zeitraum: " & vbCrLf &
                    VerarbeitungsStart.ToShortDateString & " - " & VerarbeitungsEnde.ToShortDateString & vbCrLf &
                                   " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlBNsImAenderungsZeitraumObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Because AND binds tighter than OR, this selects the rows of the item that either cover
    ''' VerarbeitungsStart or start within the period, ordered by start date. On an exception VoData
    ''' keeps its previous table.
    ''' </summary>
    Private Sub GetAlleUberlappendenVoSaetze(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal _poNr As Integer)
        Try
            VoData = dbMandant.GetDatenAsDataTable("SELECT *  FROM Vorschreibungen " &
                                                                      " WHERE(VoPoObjNr = " & _objNr & " AND VoPoBeNr = " & _beNr & " AND VoPoNr = " & _poNr & ") " &
                                                                      " AND (VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                                      " AND VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "') " &
                                                                      " OR (VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetze"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Share of a monthly amount from the move-in day to the month end, rounded to two places.
    ''' Example: 300 in a 30-day month with move-in on the 21st gives 10 per day times 10 days,
    ''' which is 100.00. A move-in date equal to VerarbeitungsEnde returns the full amount.
    ''' </summary>
    Private Function ErrechneTeilBetragEinzug(ByVal bnEinzugsDatum As Date, ByVal gesamtBetrag As Decimal) As Decimal
        Try
            If bnEinzugsDatum = VerarbeitungsEnde Then
                ErrechneTeilBetragEinzug = gesamtBetrag
                Exit Function
            End If
            If gesamtBetrag = 0 Then
                Return 0
            End If
            Dim tagEinzug As Integer = DatePart("d", bnEinzugsDatum)
            Dim tagMonatsende As Integer = DatePart("d", funktionen.dhLastDayinMonth(bnEinzugsDatum))
            Dim Tasgeld_Spitz As Decimal = gesamtBetrag / tagMonatsende
            Dim tagDaten As Integer = tagMonatsende - tagEinzug + 1
            Return Format(Tasgeld_Spitz * tagDaten, "0.00")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in ErrechneTeilBetragEinzug"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Share from day 1 through the move-out day, rounded to two places. Example: 300 in a 30-day
    ''' month with move-out on the 10th gives 10 per day times 10 days, which is 100.00. A date
    ''' equal to VerarbeitungsEnde returns the full amount.
    ''' </summary>
    Private Function ErrechneTeilBetragAuszug(ByVal bnAuszugsDatum As Date, ByVal gesamtBetrag As Decimal) As Decimal
        Try
            If bnAuszugsDatum = VerarbeitungsEnde Then
                ErrechneTeilBetragAuszug = gesamtBetrag
                Exit Function
            End If
            If gesamtBetrag = 0 Then
                Return 0
            End If
            Dim tagAuszug As Integer = DatePart("d", bnAuszugsDatum)
            Dim tagMonatsende As Integer = DatePart("d", funktionen.dhLastDayinMonth(bnAuszugsDatum))
            Dim Tasgeld_Spitz As Decimal = gesamtBetrag / tagMonatsende
            Return Format(Tasgeld_Spitz * tagAuszug, "0.00")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in ErrechneTeilBetragAuszug"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Loads every AllgPostenDaten row and rebuilds postenDictionary from it. A duplicate PoNr, or
    ''' a null in either column, makes the conversion throw. The catch then leaves the old
    ''' dictionary in place.
    ''' </summary>
    Private Sub AllgPostenSelect()
        Try
            PoData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgPostenDaten ORDER BY PoNr;")
            postenDictionary = (From row In PoData
                                Select PoNr = row.Field(Of Integer)("PoNr"),
                                    PoMwst = row.Field(Of Integer)("PoMwstProz")
                                ).ToDictionary(Function(x) x.PoNr, Function(x) x.PoMwst)

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AllgPostenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With poMwst -1 the rate comes from postenDictionary, and an item not found there returns the
    ''' tenant rate unchanged. The codes 98 and 88 give 0 for a tenant rate of 0, and 20 or 19
    ''' otherwise. The codes 99 and 89 take the tenant rate, and any other value is returned as it
    ''' is. Example: code 98 with a tenant rate of 10 gives 20.
    ''' </summary>
    Private Function SetVoPoMwst(ByVal bnMwstProz As Integer, ByVal voPoNr As Integer, Optional ByVal poMwst As Integer = -1) As Integer
        Dim mwst As Integer = 0
        Try
            Select Case poMwst
                Case -1
                    If Not postenDictionary.ContainsKey(voPoNr) Then
                        Return bnMwstProz
                    Else
                        mwst = postenDictionary(voPoNr)
                    End If
                Case Else
                    mwst = poMwst
            End Select
            Select Case mwst
                Case 98
                    mwst = IIf(bnMwstProz = 0, 0, 20)
                Case 99
                    mwst = bnMwstProz
                Case 88
                    mwst = IIf(bnMwstProz = 0, 0, 19)
                Case 89
                    mwst = bnMwstProz
            End Select
            Return mwst

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in SetVoPoMwst"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

End Class
