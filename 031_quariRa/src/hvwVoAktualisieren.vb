Imports hvwDBCon

Public Class hvwVoAktualisieren


    'enthält die Vorschreibungsdaten
    Private VoData As DataTable

    'Connection Objekt zu "Vorschreibungen -Tabelle
    Private VoCon As New hvwDBConNET

    'enthält die Allg.Post.Daten
    Private PoData As DataTable

    'Connection Objekt zu "AllgPostenDaten -Tabelle
    Private PoCon As New hvwDBConNET

    'Tabelle an Rollungsdatensätze
    Private ReproduceData As DataTable
    Private CloneDataAbschluss As DataTable
    Private CloneDataOverlap As DataTable
    Private CloneData98 As DataTable

    Private ObjVoData As DataTable

    'die Fehlerklasse
    Private err As New hvwAllgError.hvwAllgError

    'die Infoklasse
    Private Info As hvwZwInfo.hvwZwInfo

    'Allg.Functionen.Klasse
    Private funktionen As New quariRa

    'Beim Schließen (UpdateDatenbank) an die Funktion übergeben
    Private NeuKalkObjNr As Integer

    Private NeuKalkBeNr As Integer
    Private NeuKalkPoNr As Integer

    Private VerarbeitungsStart As Date
    Private VerarbeitungsEnde As Date

    Private NeuKalkBetragNeu As Decimal
    Private NeuKalkBetragAlt As Decimal
    Private NeuKalkPoMwst As Integer

    Private ObjMonStatus As Date

    Private NeuKalkBnNr As Integer

    ''' <summary>
    ''' When True, NeuerVoDatenSatz hands new rows to NeuerSubVoDatenSatz and IstVoBereitsGeteilt
    ''' checks the Sub table instead of Vorschreibungen. NeueVoPeriode switches it on around
    ''' SubBnSchleife in bObjKalk mode and off again afterwards. It also resets it when an exception
    ''' is caught, so a failed run doesn't leave later calls of the same instance in Sub mode.
    ''' SaveAndCloseDb skips the main table while it is True.
    ''' </summary>
    Public bSubBn As Boolean = False

    Private bRollung As Boolean = False
    Private RollungsBeginn As Date
    Private RollungsEnde As Date

    Private BnNachFolger As DataRow
    Private BnNachFolgBezug As Date
    Private BnNachFolgAuszug As Date
    Private BnNachFolgMwst As Integer

    'mwSt der Sub-BN
    Private BnTeilungMwst As Integer

    Private BnBezug As Date
    Private BnAuszug As Date
    Private BnAktuelleMwst As Integer
    Private bBnGeteilt As Boolean = False
    Private bBnEinziehender As Boolean = False
    Private bBnNachfolger As Boolean = False
    Private bVarKz As Boolean = False
    Private bPostenVorhanden As Boolean = False
    Private bBnAusziehender As Boolean = False
    Private bKeineVoTeilung As Boolean = False
    Private CurrentMethode As String
    Private VerarbeitungsFehler As Boolean = False
    Private VerarbFehlerText As String
    Private AlterVoAbschluss As Date = "30.12.1899"
    Private allgEndeDatum As Date
    Private getVollerBetrag As Decimal
    Private getVollerBetragAlt As Decimal
    Private LetzerTagVorMonat As Date

    'Krückie für MassKalk Telefonat v. 04.12.15
    Private NeuKalkArt As KalkArt

    Private erhorhoehterBetrag As Decimal = 0
    ''' <summary>
    ''' Public switches the caller sets before NeueVoPeriode. bVoTeilung makes CheckEinzug and
    ''' BnAuszugGeteiltInnerhalbPeriode write a partial-month row even when no existing row already
    ''' starts or ends on the Bezug or Auszug date. bLeerstandsTeilung zeroes the amounts of new
    ''' rows and of the carried-forward tail. bBeGridEdit makes partial months take the full
    ''' einVoSatz amount instead of a pro-rata share.
    ''' </summary>
    Public bVoTeilung As Boolean = False
    Public bLeerstandsTeilung As Boolean = False
    Public bBeGridEdit As Boolean = False
    ''' <summary>
    ''' Object-wide mode, set only through the constructor. The instance is reused for many
    ''' NeueVoPeriode calls: BnCheckData, PoData, VoData and SubVoData are loaded for the whole
    ''' object once and then filtered per Be and posting, and AenderungsDatum is kept so all rows of
    ''' a run share one log stamp. No save happens inside NeueVoPeriode or SubBnSchleife, so the
    ''' caller must finish with SaveAndCloseDb.
    ''' </summary>
    Private bObjKalk As Boolean = False
    ''' <summary>
    ''' Shares the object-wide VoData loading and the skipped save with bObjKalk, but Bn rows are
    ''' still queried per Be through AnzahlBNsImAenderungsZeitraum. Set only through the
    ''' constructor.
    ''' </summary>
    Private bKeepConAlive As Boolean = False
    ''' <summary>
    ''' Together with bObjKalk or bKeepConAlive, VoData is loaded for the object number range
    ''' VoVonObjNr to VoBisObjNr instead of a single object.
    ''' </summary>
    Private bWertsicherung As Boolean = False
    ''' <summary>
    ''' Becomes True as soon as a Sub row is added or changed. SaveAndCloseDb writes SubVoCon only
    ''' while it is True, so a run that touched no Sub row skips that update.
    ''' </summary>
    Private bSubBnUpdated As Boolean = False
    ''' <summary>
    ''' When True, NeueVoPeriode stops quietly instead of showing ErrorString in a message box if no
    ''' Bn row covers the period.
    ''' </summary>
    Public bSchlNeuKalk As Boolean = False

    ''' <summary>
    ''' Holds the main-table row that the three-argument NeuerVoDatenSatz added last, so a caller
    ''' can read it after NeueVoPeriode. Rows added through the eight-argument overload or built
    ''' inline don't change it.
    ''' </summary>
    Public updatedVoRow As DataRow

    Private _eventLogger As selreDex.EventLog

    ''' <summary>
    ''' Points the shared connections at the client database path taken from Info. It reads Info, so
    ''' only the constructor that receives hvwZwInfo calls it; the parameterless constructor leaves
    ''' Info and the connection paths unset.
    ''' </summary>
    Private Sub Init()
        err.DllName = "hvwVoAktualisieren"
        PoCon.pfad = Info.HvDbPfadMand
        VoCon.pfad = Info.HvDbPfadMand
        BnCheckCon.pfad = Info.HvDbPfadMand
        PoCon.pfad = Info.HvDbPfadMand

        SubBnCheckcon.pfad = Info.HvDbPfadMand
        SubVoCon.pfad = Info.HvDbPfadMand
    End Sub
    Private BnCheckData As DataTable
    Private BnCheckCon As New hvwDBConNET

    Public ErrorString As String = String.Empty

    ''' <summary>
    ''' Maps posting number to the VAT code of AllgPostenDaten and is rebuilt by AllgPostenSelect.
    ''' SetVoPoMwst falls back to the Bn rate for postings that aren't in it. ToDictionary throws on
    ''' a duplicate PoNr, which AllgPostenSelect catches and reports.
    ''' </summary>
    Private postenDictionary As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' When True, NeueVoPeriode doesn't recalculate amounts. It rewrites the VAT of the Be's rows
    ''' through VoMwstAendernBnEinzeln or, in Sub mode, VoMwstAendernSubBnEinzeln, then saves and
    ''' returns at once.
    ''' </summary>
    Public MwstAenderung As Boolean = False

    ''' <summary>
    ''' Created by the first NeueVoPeriode call with that call's period. In bObjKalk mode it is
    ''' replaced whenever a later call brings a different start or end. Otherwise the first instance
    ''' is reused. CloseDb calls Destroy on it.
    ''' </summary>
    Private datumsSetter As VoKalkDatum


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Info has to be stored before err.init, Init and the logger run, because each of them reads
    ''' it. The three optional flags are private and set nowhere else, so the mode of an instance is
    ''' fixed at construction.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo, Optional ByVal _bObjKalk As Boolean = False, Optional ByVal _bKeepConAlive As Boolean = False, Optional ByVal _bWertsicherung As Boolean = False)
        Info = nf
        err.init(Info)
        Init()
        bObjKalk = _bObjKalk
        bKeepConAlive = _bKeepConAlive
        bWertsicherung = _bWertsicherung
        _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand, Info.AllgError)
    End Sub

    ''' <summary>
    ''' Speichert Objekt in DB, falls in etwaige Variable bSave auf TRUE eingestellt ist
    ''' </summary>
    ''' <param name="bSave">Boolscher wert, wird auf True gesetzt, wenn das Objekt gespeichert werden soll</param>
    ''' <remarks></remarks>
    Public Function SaveAndCloseDb(ByVal bSave As Boolean, ByVal voArtBezeichnung As String, ByVal voArt As Integer, Optional ByVal nullsetzungsString As String = "", Optional ByVal postenNr As List(Of Integer) = Nothing) As Boolean

        Dim RV As Boolean = True
        ' The main table is handled only outside Sub mode and only when bSave is True. A call with
        ' bSave False skips both writes and just reaches CloseDb, which is how NeueVoPeriode
        ' closes its connections in Finally.
        If Not IsNothing(VoCon) And bSave And Not bSubBn Then
            Try
                ' An empty nullsetzungsString means "write the edited VoData". A non-empty one is
                ' run as its own statement on a separate connection instead, and the edits in
                ' VoData are then not handed to VoCon.
                If nullsetzungsString.Length = 0 Then
                    If Not IsNothing(postenNr) Then
                        For Each voPoNr As Integer In postenNr
                            ' Overlaps for each listed posting are cleaned up before the update,
                            ' so duplicated open-ended rows are removed in the same write.
                            TesteOverlappingDatumswerte(voPoNr)
                        Next
                    End If
                    VoCon.update()
                Else
                    Using nullsetzenCon As New hvwDBConNET
                        nullsetzenCon.pfad = Info.HvDbPfadMand
                        nullsetzenCon.abfrageAusführen(nullsetzungsString)
                    End Using
                End If

                ' Logged only when the write above didn't throw; on failure the catch records the
                ' error through LogError instead, and RV becomes False.
                LogVoEvent(voArtBezeichnung, voArt)

            Catch ex As Exception
                RV = False
                ErrorString = ex.Message
                LogError(voArtBezeichnung)
                err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
                err.VbStandardFehler(ex)

            End Try
        End If

        ' Sub rows are written when something in SubVoData changed and the instance is in Sub mode
        ' or object mode. In object mode no extra event is logged here, since the main-table
        ' branch above already logs for the call.
        If Not IsNothing(SubVoCon) And bSave And bSubBnUpdated And (bSubBn Or bObjKalk) Then
            Try
                SubVoCon.update()
                If Not bObjKalk Then LogVoEvent(voArtBezeichnung, voArt)
            Catch ex As Exception
                RV = False
                ErrorString = ex.Message
                LogError(voArtBezeichnung)
                err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
                err.VbStandardFehler(ex)
            End Try
        End If

        ' Runs whatever bSave is, so every call of SaveAndCloseDb ends with all connections closed
        ' and the logger dropped.
        CloseDb()

        Return RV
    End Function

    Private Sub TesteOverlappingDatumswerte(ByVal postenNr As Integer)
        Try
            ' Comparing neighbours needs at least two rows in VoData; with a single row nothing
            ' can overlap.
            If VoData.Rows.Count = 1 Then
                Exit Sub
            End If

            ' Sorting by object, Be, posting and then dates puts the rows of each Be next to each
            ' other in start order, so each row only has to be compared with the one after it.
            Dim liste As DataRow() = VoData.Select("VoPoNr = " & postenNr, "VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum")
            Dim currentBeNr As Integer = 0
            Dim currentObjNr As Integer = 0

            For z As Integer = 0 To liste.Length - 1
                If z = liste.Length - 1 Then
                    Exit For
                End If
                If currentObjNr = 0 Then currentObjNr = liste(z)("VoPoObjNr")
                If currentBeNr = 0 Then currentBeNr = liste(z)("VoPoBeNr")

                If currentObjNr <> liste(z)("VoPoObjNr") Then
                    currentObjNr = liste(z)("VoPoObjNr")
                End If
                If currentBeNr <> liste(z)("VoPoBeNr") Then currentBeNr = liste(z)("VoPoBeNr")
                With liste(z)
                    Dim abDatum1 As Date = .Item("VoPoAbDatum")
                    Dim bisDatum1 As Date = .Item("VoPoBisDatum")

                    With liste(z + 1)
                        Dim abDatum2 As Date = .Item("VoPoAbDatum")
                        Dim bisDatum2 As Date = .Item("VoPoBisDatum")

                        ' A pair that spans two different objects or Be is not compared, since
                        ' their ranges belong to different units.
                        If currentObjNr <> .Item("VoPoObjNr") Or currentBeNr <> .Item("VoPoBeNr") Then Continue For

                        ' Adjacent ranges, where the second row starts the day after the first
                        ' ends, are correct and are left alone.
                        If bisDatum1 = abDatum2.AddDays(-1) Then

                        ElseIf abDatum2 < bisDatum1 Then
                            ' Two rows of the same Be both ending in December of the year 2099
                            ' with the second starting before the first ends count as duplicated
                            ' open ranges. Example: row A from month 1 and row B from month 3,
                            ' both to that end: B starts inside A, so B is deleted and A stays.
                            If (bisDatum1.Month = 12 And bisDatum1.Year = 2099) And (bisDatum2.Month = 12 And bisDatum2.Year = 2099) Then
                                .Delete()
                                If z + 1 = liste.Length - 1 Then Exit For
                                ' Skips the deleted row so it isn't read again as the left side of
                                ' the next comparison.
                                z += 1
                                Continue For
                            End If
                        End If

                    End With
                End With
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in TesteOverlappingDatumswerte"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a method signature text into an error location. Example: "Void Berechne(System.Int32)"
    ''' becomes "&lt;class&gt;, in Sub Berechne(Int32)", where the prefix is what ToString returns
    ''' for this instance.
    ''' </summary>
    Private Function GetErrProgName(ByVal MethodenName) As String

        If InStr(MethodenName, "System.") > 0 Then
            MethodenName = Replace(MethodenName, "System.", "")
        End If

        If InStr(MethodenName, "Void") > 0 Then
            MethodenName = Replace(MethodenName, "Void", "Sub")
        End If

        Return ToString() & ", in " & MethodenName

    End Function

    ''' <summary>
    ''' Connections schließen, Timer stoppen und auf Nothing setzen
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseDb()

        ' The logger is only set to Nothing; LogVoEvent and LogEventExtern create a new one when
        ' needed, so logging still works after CloseDb.
        If Not IsNothing(datumsSetter) Then datumsSetter.Destroy()
        If Not IsNothing(BnCheckCon) Then BnCheckCon.schließen()
        If Not IsNothing(PoCon) Then PoCon.schließen()
        If Not IsNothing(VoCon) Then VoCon.schließen()
        If Not IsNothing(SubBnCheckcon) Then SubBnCheckcon.schließen()
        If Not IsNothing(SubVoCon) Then SubVoCon.schließen()
        _eventLogger = Nothing

    End Sub

    Public Function IstBkPostenVonExtern(ByVal PoNr As Integer) As Boolean

        ' Unlike IstBkPosten, this queries one posting and stores the result in the shared PoData.
        ' Later IstBkPosten or IstVarEinmalPosten calls then see only this posting until
        ' AllgPostenSelect reloads; NeueVoPeriode reloads only when PoData is Nothing or empty.
        PoData = PoCon.abfrageAusführen("SELECT PoArtKennz FROM AllgPostenDaten WHERE PoNr  = " & PoNr)
        If PoData.Rows.Count > 0 Then
            If PoData.Rows(0)("PoArtKennz") = 11 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' prüft ob vom übergebenen Posten ein Bk-Posten ist
    ''' </summary>
    ''' <param name="PoNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IstBkPosten(ByVal PoNr As Integer) As Boolean

        ' Loads the full posting table on first use. A posting that isn't found counts as not
        ' being a Bk posting; otherwise the result is whether PoArtKennz equals 11.
        If IsNothing(PoData) Then
            AllgPostenSelect()
        End If
        Dim PoRows = PoData.Select("PoNr  = " & PoNr, "")

        If PoRows.Length = 0 Then
            Return False
        Else
            Return PoRows(0)("PoArtKennz") = 11
        End If
    End Function

    Public Function GetAndSetNextRollungsPoNr(ByVal objNr As Integer, ByVal originalPoNr As Integer, ByVal paramObjMonStatus As Date) As Integer
        Dim ObjEntgData As DataTable
        Dim ObjEntgCon As New hvwDBConNET
        Try
            ObjEntgCon.pfad = Info.HvDbPfadMand
            ' Looks at the object's posting numbers 990 to 999 that start on the given month,
            ' ascending, so row 0 holds the lowest number used so far.
            ObjEntgData = ObjEntgCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & objNr & " AND ObjPoNr > 989 AND ObjPoNr < 1000 " & " AND ObjPoAbDatum = " & "DATEVALUE('" & paramObjMonStatus & "') ORDER BY ObjPoNr ASC")

            Dim nextRollungsPoNr As Integer
            ' The first Rollung posting in a month gets 999; later ones count downward from there.
            If ObjEntgData.Rows.Count = 0 Then
                nextRollungsPoNr = 999
            Else
                ' If a Rollung posting for this original posting already exists in that month, its
                ' number is reused and no new row is written.
                Dim originalPoNrRow = ObjEntgData.Select("ObjPoRollOrigPoNr = " & originalPoNr, "")
                If originalPoNrRow.Length > 0 Then
                    Return originalPoNrRow(0)("ObjPoNr")
                End If
                ' Example: 999 and 998 exist, so the next number is 997.
                nextRollungsPoNr = CInt(ObjEntgData.Rows(0)("ObjPoNr")) - 1

                'PMC für die Rollung
                If nextRollungsPoNr < 990 Then
                    ' Below 990 the range of ten numbers is used up; the caller gets 0 and nothing
                    ' is inserted.
                    MsgBox("Zur Zeit sind nicht mehr als 10 Rollungsposten PRO Monat PRO Objekt möglich. Verarbeitung wird abgebrochen", MsgBoxStyle.Critical, "Abbruch")
                    Return 0
                End If
            End If

            ' Columns are filled by position, so this depends on the column order of
            ' ObjEntgPoDaten. Column 4 is the month's start, column 5 its last day, and column 11
            ' stores the original posting that the lookup above searches for.
            Dim newRow As DataRow = ObjEntgData.NewRow()

            newRow(0) = objNr
            ' Column 1 gets the last two digits of the new number; for 997 that is 97.
            newRow(1) = CInt(Right(nextRollungsPoNr.ToString(), 2))
            newRow(2) = nextRollungsPoNr
            newRow(3) = 0
            newRow(4) = paramObjMonStatus
            newRow(5) = funktionen.dhLastDayinMonth(paramObjMonStatus)
            newRow(6) = 0
            newRow(7) = 0
            newRow(8) = ""
            newRow(9) = CDate("00:00:00")
            newRow(10) = CDate("00:00:00")
            newRow(11) = originalPoNr

            ObjEntgData.Rows.Add(newRow)
            ObjEntgCon.update()
            Return nextRollungsPoNr
        Catch ex As Exception
            ' After the error is reported the function ends without a Return, so the caller
            ' receives 0, the same value as in the limit case.
            err.ProgrammName = "hvwVoAktualisieren, in GetAltenBetrag"
            err.VbStandardFehler(ex)
        Finally
            If Not ObjEntgCon Is Nothing Then
                ObjEntgCon.schließen()
                ObjEntgCon.Dispose()
                ObjEntgCon = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Liefert den 1. vorherhigen Betrag eines nicht mehr gültigen Posten
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="rollungStart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAltenBetrag(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer, ByVal rollungStart As Date, ByVal anzMonate As Integer) As Decimal
        Dim ObjEntgCon As New hvwDBConNET
        Try
            ObjEntgCon.pfad = Info.HvDbPfadMand

            Dim grandTotal As Decimal = 0
            ' Adds one amount per month. For month i the row must start on or before the month's
            ' date and end on or after that month's last day, so a row that ends mid-month isn't
            ' counted. Example: three months with covering amounts 100, 100 and none give 200. An
            ' anzMonate of 0 or less gives 0.
            For i As Integer = 0 To anzMonate - 1
                Dim abWhatever As Date = DateAdd(DateInterval.Month, i, rollungStart)
                Dim biWhatever As Date = funktionen.dhLastDayinMonth(abWhatever)
                Dim data As DataTable = ObjEntgCon.abfrageAusführen("SELECT VoPoBetrag FROM Vorschreibungen WHERE VoPoObjNr = " & objNr & " AND VoPoBeNr = " & beNr & " AND VoPoNr = " & poNr & " AND VoPoAbDatum <= DATEVALUE('" & abWhatever & "') AND VoPoBisDatum >= DATEVALUE('" & biWhatever & "')")
                If data.Rows.Count = 0 Then
                    Continue For
                End If
                ' Only the first matching row of a month is added; a second covering row in the
                ' same month is ignored.
                grandTotal += data.Rows(0)("VoPoBetrag")
            Next

            Return grandTotal

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAltenBetrag"
            err.VbStandardFehler(ex)
            Return 0.0
        Finally
            If Not ObjEntgCon Is Nothing Then
                ObjEntgCon.schließen()
                ObjEntgCon.Dispose()
                ObjEntgCon = Nothing
            End If
        End Try

    End Function

    Private Function AnzahlBNsImAenderungsZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer, Optional ByVal bReconnect As Boolean = False)
        Try

            ' A new connection is opened when the caller asks for it, so the reread after
            ' AutomLeerstehung doesn't go through the connection used for the earlier result.
            If bReconnect Then
                BnCheckCon.schließen()
                BnCheckCon = Nothing
                BnCheckCon = New hvwDBConNET
                BnCheckCon.pfad = Info.HvDbPfadMand
            End If

            ' A Bn row counts when its Bezug is on or before the period end and its Auszug is on
            ' or after the period start, or when it has no Auszug (the null date) and has started
            ' by the end. Ordered by Bezug, so row 0 is the earliest Bn.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE " & _
                            "BnObjNr = " & _objNr & " AND BnBeNr = " & _beNr & " AND " & _
                            "((BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "'))  OR " & _
                            "(BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " & _
                            "ORDER BY BnBezugsDatum")

            ' The message stays in ErrorString and is shown later by NeueVoPeriode when it gives
            ' up; the count of 0 is what callers test.
            If BnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Bestandnehmer für den Zeitraum: " & vbCrLf & VerarbeitungsStart.ToShortDateString & " - " & _
                            VerarbeitungsEnde.ToShortDateString & vbCrLf & " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If

            Return BnCheckData.Rows.Count

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlBNsImAenderungsZeitraum"
            err.VbStandardFehler(ex)
            Return 0
        End Try

    End Function

    Private Sub AnzahlBNsImAenderungsZeitraumObj(ByVal _objNr As Integer, Optional ByVal bReconnect As Boolean = False)
        Try

            If bReconnect Then
                BnCheckCon.schließen()
                BnCheckCon = Nothing
                BnCheckCon = New hvwDBConNET
                BnCheckCon.pfad = Info.HvDbPfadMand
            End If

            ' Same overlap rule as AnzahlBNsImAenderungsZeitraum but for every Be of the object;
            ' NeueVoPeriode later picks its Be out of this table with Select.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE " & _
                            "BnObjNr = " & _objNr & " AND " & _
                            "((BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "'))  OR " & _
                            "(BnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " & _
                            "ORDER BY BnBezugsDatum")

            If BnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Bestandnehmer für den Zeitraum: " & vbCrLf & VerarbeitungsStart.ToShortDateString & " - " & _
                            VerarbeitungsEnde.ToShortDateString & vbCrLf & " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlBNsImAenderungsZeitraumObj"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub GetAlleUberlappendenVoSaetze(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal _poNr As Integer)
        Try
            ' Because AND binds tighter than OR, a row is taken when it contains the start date or
            ' when it starts between start and end. Rows that ended before the start or begin
            ' after the end are left out.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                    " WHERE" & _
                    "(VoPoObjNr = " & _objNr & " AND " & _
                    "VoPoBeNr = " & _beNr & " AND VoPoNr = " & _poNr & ")  AND " & _
                    "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetze"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function ErrechneTeilBetragEinzug(ByVal bnEinzugsDatum As Date, ByVal gesamtBetrag As Decimal) As Decimal
        Try
            ' A Bezug that falls on the period end keeps the full amount, and a zero amount needs
            ' no arithmetic.
            If bnEinzugsDatum = VerarbeitungsEnde Then
                Return gesamtBetrag
            End If
            If gesamtBetrag = 0 Then
                Return 0
            End If

            Dim anzTage As Integer
            Dim tag As Integer = DatePart("d", bnEinzugsDatum)
            Dim tagMonatsLetzter As Integer = DatePart("d", funktionen.dhLastDayinMonth(bnEinzugsDatum))
            ' Charges the days from Bezug through month end. Example: 300 with Bezug on day 21 of
            ' a 30-day month gives 30 − 21 + 1 = 10 days, so 300 / 30 × 10 = 100.00. Format rounds
            ' to two decimals before the text is converted back to Decimal.
            anzTage = (tagMonatsLetzter - tag) + 1
            Dim errechneterBetrag As Decimal = Format(((gesamtBetrag / tagMonatsLetzter) * anzTage), "0.00")
            Return errechneterBetrag
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in ErrechneTeilBetragEinzug"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function
    Private Function ErrechneTeilBetragAuszug(ByVal bnAuszugsDatum As Date, ByVal gesamtBetrag As Decimal) As Decimal
        Try
            If bnAuszugsDatum = VerarbeitungsEnde Then
                Return gesamtBetrag
            End If
            If gesamtBetrag = 0 Then
                Return 0
            End If

            Dim tag As Integer = DatePart("d", bnAuszugsDatum)
            Dim tagMonatsLetzter As Integer = DatePart("d", funktionen.dhLastDayinMonth(bnAuszugsDatum))
            ' Charges day 1 through the Auszug day. Example: 310 with Auszug on day 10 of a 31-day
            ' month gives 310 / 31 × 10 = 100.00.
            Dim errechneterBetrag As Decimal = Format(((gesamtBetrag / tagMonatsLetzter) * (tag)), "0.00")
            Return errechneterBetrag
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in ErrechneTeilBetragAuszug"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    Private Sub AllgPostenSelect()
        Try

            ' Replaces PoData and rebuilds postenDictionary from it. If the dictionary build
            ' throws, for example on a duplicate PoNr or an empty field, PoData is already
            ' replaced while the dictionary keeps its previous content.
            PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten ORDER BY PoNr;")

            postenDictionary = PoData.AsEnumerable().Select(Function(t) New With {
                    .PoNr = t.Field(Of Integer)("PoNr"),
                    .PoMwst = t.Field(Of Integer)("PoMwstProz")}).AsEnumerable().ToDictionary(Function(key) key.PoNr, Function(value) value.PoMwst)

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AllgPostenSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function SetVoPoMwst(ByVal bnMwstProz As Integer, ByVal voPoNr As Integer, Optional ByVal poMwst As Integer = -1) As Integer
        Try
            Dim thePoMwst As Integer = 0
            ' −1 means "no VAT code given": the code comes from AllgPostenDaten, and a posting
            ' missing there simply gets the Bn rate.
            If poMwst = -1 Then
                If Not postenDictionary.ContainsKey(voPoNr) Then
                    Return bnMwstProz
                Else
                    thePoMwst = postenDictionary(voPoNr)
                End If
            Else
                thePoMwst = poMwst
            End If


            ' Codes 98 and 88 turn into 20 and 19 unless the Bn rate is 0, in which case they give
            ' 0. Codes 99 and 89 take the Bn rate. Any other value is used as a percentage
            ' unchanged. Example: code 98 with Bn rate 10 gives 20, with Bn rate 0 gives 0.
            Select Case thePoMwst
                Case 98
                    thePoMwst = IIf(bnMwstProz = 0, 0, 20)
                Case 99
                    thePoMwst = bnMwstProz
                Case 88
                    thePoMwst = IIf(bnMwstProz = 0, 0, 19)
                Case 89
                    thePoMwst = bnMwstProz
            End Select

            Return thePoMwst

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in SetVoPoMwst"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    'VoaKz Nachuntersuchen!!!!
    Private Function IstVarEinmalPosten(ByVal _poNr As Integer) As Boolean
        Try
            ' Reads PoData without loading it, so PoData must be filled first; MwstPostenAenderung
            ' and NeueVoPeriode do this before calling. An unknown posting counts as not variable.
            Dim poRows As DataRow() = PoData.Select("PoNr = " & _poNr, "")

            If poRows.Length = 0 Then
                Return False
            End If

            Return poRows(0)("PoVarKz") = 1

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstVarEinmalPosten"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    Private Sub VoMwstAendernBnEinzeln(ByVal _bnMwst As Integer)
        Try
            ' The VAT change works on exactly one Bn; zero or several Bn rows in BnCheckData stop
            ' it with a message and nothing changes.
            If BnCheckData.Rows.Count = 0 Or BnCheckData.Rows.Count > 1 Then
                MsgBox("Es darf nur 1 BN gefunden werden!!!")
                Exit Sub
            End If

            ' A start that isn't on the first of a month is kept only when a row of this Be
            ' already starts on it; otherwise the change begins on the next month's first. With a
            ' first-of-month start, an end that isn't a month end is kept only when a row already
            ' ends on it; otherwise the end becomes the last day of the start's month.
            If VerarbeitungsStart.Day <> 1 Then
                If Not IstVoBereitsGeteilt(VerarbeitungsStart, "VoPoAbDatum") Then
                    VerarbeitungsStart = GetFolgeMonatErsten(VerarbeitungsStart)
                End If
            Else
                If VerarbeitungsEnde <> funktionen.dhLastDayinMonth(VerarbeitungsEnde) Then
                    If Not IstVoBereitsGeteilt(VerarbeitungsEnde, "VoPoBisDatum") Then
                        VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                    End If
                End If
            End If

            ' Unlike the posting-specific queries, this takes every posting of the Be, because the
            ' new VAT applies to all of them.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                    " WHERE" & _
                    "(VoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "VoPoBeNr = " & einVoSatz.VoBeNr & ")  AND " & _
                    "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY VoPoAbDatum, VoPoNr;")

            Dim usedMwst As Integer = _bnMwst
            ' A negative _bnMwst means "use the Bn's stored rate"; any other value overrides it.
            If usedMwst < 0 Then usedMwst = BnCheckData.Rows(0)("BnMwstProzent")
            ' The For bound is read once before the loop starts, so rows added inside the loop are
            ' not visited again.
            For z As Integer = 0 To VoData.Rows.Count - 1
                ' A row that runs across the start is split: the old part ends on the last day of
                ' the month before the start and keeps its VAT, and the new part runs from the
                ' start to the old end with the new VAT and change code 36.
                If VoData.Rows(z)("VoPoAbDatum") < VerarbeitungsStart And
                    VoData.Rows(z)("VoPoBisDatum") > VerarbeitungsStart Then
                    Dim bisDatum As Date = VoData.Rows(z)("VoPoBisDatum")
                    Dim Betrag As Decimal = VoData.Rows(z)("VoPoBetrag")
                    VoData.Rows(z)("VoPoBisDatum") = GetVormonatsLetzten(VerarbeitungsStart)
                    Dim vo As DataRow = VoData.NewRow
                    vo("VoPoObjNr") = VoData.Rows(z)("VoPoObjNr")
                    vo("VoPoBeNr") = VoData.Rows(z)("VoPoBeNr")
                    vo("VoPoNr") = VoData.Rows(z)("VoPoNr")
                    vo("VoPoAbDatum") = VerarbeitungsStart
                    vo("VoPoBisDatum") = bisDatum
                    vo("VoPoBetrag") = Betrag
                    vo("VoPoMwstProzent") = SetVoPoMwst(usedMwst, VoData.Rows(z)("VoPoNr"))
                    vo("VoPoÄndArt") = 36
                    vo("VoPoBnNr") = 0
                    vo("VoPoRestore") = 0
                    vo("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    VoData.Rows.Add(vo)
                Else
                    ' Rows that begin on or after the start, or that end by it, get the new VAT in
                    ' place.
                    VoData.Rows(z)("VoPoMwstProzent") = SetVoPoMwst(usedMwst, VoData.Rows(z)("VoPoNr"))
                    VoData.Rows(z)("VoPoÄndArt") = 36
                    VoData.Rows(z)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in VoMwstAendernBnEinzeln"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Public Sub MwstPostenAenderung(ByVal _poNr As Integer, ByVal _poMwst As Integer)
        ' The stamp is set before any row is touched, so every row changed in this run gets the
        ' same VoPoLogDatum.
        AenderungsDatum = Now
        Dim ObjData As DataTable
        Dim cn As New hvwDBConNET
        cn.pfad = Info.HvDbPfadMand
        AllgPostenSelect()

        Try
            ' The change runs open-ended. The start is set per object below from that object's
            ' ObjHvStatusDatum.
            VerarbeitungsEnde = "31.12.2099"
            bVarKz = IstVarEinmalPosten(_poNr)

            ObjData = cn.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum FROM ObjDaten ORDER BY ObjNummer;")

            For z As Integer = 0 To ObjData.Rows.Count - 1
                ' Objects without a status date are skipped, because there is no start to apply
                ' the change from.
                If IsDBNull(ObjData.Rows(z)("ObjHvStatusDatum")) Then Continue For
                VerarbeitungsStart = ObjData.Rows(z)("ObjHvStatusDatum")

                ' Loads the object's rows of this posting across all Be; the main table is written
                ' right away, one object at a time.
                GetVoProObjPosten(ObjData.Rows(z)("ObjNummer"), _poNr)
                If VoData.Rows.Count > 0 Then
                    MwstAendernPostenInObjekt(_poMwst)
                    VoCon.update()
                End If

                ' The same change is applied to the Sub table of the object. An object with no Sub
                ' rows ends its iteration here.
                GetVoProObjPostenSubBn(ObjData.Rows(z)("ObjNummer"), _poNr)
                If SubVoData.Rows.Count = 0 Then Continue For
                MwstAendernPostenInObjektSubBn(_poMwst)
                SubVoCon.update()
            Next

            ' One event is logged for the whole run, after all objects, with the posting as label.
            LogVoEvent(GetVoArtBezeichnung(50, 0, 0, _poNr, 0), 50)
        Catch ex As Exception
            ErrorString = ex.Message
            LogError(GetVoArtBezeichnung(50, 0, 0, _poNr, 0))
            err.ProgrammName = "hvwVoAktualisieren, in MwstPostenAenderung"
            err.VbStandardFehler(ex)
        Finally
            ' Connections are closed whatever happened. The local connection used for the object
            ' list is closed here too.
            VoCon.schließen()
            BnCheckCon.schließen()
            PoCon.schließen()
            cn.schließen()
        End Try

    End Sub

    Private Sub GetVoProObjPosten(ByVal _objNr As Integer, ByVal _poNr As Integer)
        Try
            ' Unlike GetAlleUberlappendenVoSaetze, this takes every Be of the object for the
            ' posting, sorted by Be and date, with the same overlap condition.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                    " WHERE" & _
                    "(VoPoObjNr = " & _objNr & " AND " & _
                    "VoPoNr = " & _poNr & ")  AND " & _
                    "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetVoProObjPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub MwstAendernPostenInObjekt(ByVal _poMwst As Integer)
        Try
            For j As Integer = 0 To VoData.Rows.Count - 1
                Dim objNr As Integer = VoData.Rows(j)("VoPoObjNr")
                Dim beNr As Integer = VoData.Rows(j)("VoPoBeNr")
                Dim poNr As Integer = VoData.Rows(j)("VoPoNr")
                Dim gValue As Decimal = 0.0
                ' The Bn rows are looked up for each Vorschreibungen row's own range, so rows of a
                ' vacant range, where no Bn covers it, are skipped unchanged.
                BnsImVoZeitraum(objNr, beNr, VoData.Rows(j)("VoPoAbDatum"), VoData.Rows(j)("VoPoBisDatum"))
                If BnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                ' The earliest Bn of the range decides the rate, because BnsImVoZeitraum orders by
                ' Bezug.
                Dim bnMwst As Integer = BnCheckData.Rows(0)("BnMwstProzent")
                Dim poMwst As Integer = SetVoPoMwst(bnMwst, VoData.Rows(j)("VoPoNr"), _poMwst)
                ' Rows starting on or after the start get the new VAT in place. For a variable
                ' one-off posting every loaded row is updated in place, including those that began
                ' before the start.
                If VoData.Rows(j)("VoPoAbDatum") >= VerarbeitungsStart Or bVarKz Then
                    VoData.Rows(j)("VoPoMwstProzent") = poMwst
                    VoData.Rows(j)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    VoData.Rows(j)("VoPoÄndArt") = 50
                Else
                    If VoData.Rows(j)("VoPoBisDatum") > VerarbeitungsStart Then
                        ' A row that runs across the start is split only when it covers whole
                        ' months (starts on a 1st and ends on a month end). Example: a row from
                        ' month 1 to the open end with the start on month 4's first ends on month
                        ' 3's last day, and a new row from month 4 to the old end carries the new
                        ' VAT and code 50. A row that isn't whole months is left as it is.
                        If VoData.Rows(j)("VoPoBisDatum") = funktionen.dhLastDayinMonth(VoData.Rows(j)("VoPoBisDatum")) _
                            And CDate(VoData.Rows(j)("VoPoAbDatum")).Day = 1 Then
                            gValue = VoData.Rows(j)("VoPoBetrag")
                            Dim gEndeVoalt As Date = VoData.Rows(j)("VoPoBisDatum")
                            VoData.Rows(j)("VoPoBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))
                            NeuerVoDatenSatz(objNr, beNr, poNr, VerarbeitungsStart, gEndeVoalt, gValue, poMwst, 50)
                        Else
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in MwstAendernPostenInObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Sub AktualiserungAufVariablenEinmalPosten(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        Try
            AenderungsDatum = Now
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende
            ' Loads every object's rows of the posting that contain the start or begin after it,
            ' up to the open end.
            VoData = VoCon.abfrageAusführen(
                "SELECT *  FROM Vorschreibungen " & " " &
                " WHERE VoPoNr = " & poNr & " AND " &
                 "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                "ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")

            Dim beNr As Integer = 0
            Dim letzteObjNr As Integer = 0

            ' Walks backwards, so rows appended inside the loop sit beyond the current index and
            ' are never processed. Bn rows are reread only when Be or object changes, which works
            ' because the rows are sorted by object and Be.
            For z As Integer = VoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = VoData.Rows(z)("VoPoObjNr")
                'BnCheckData wird neugefüllt, wenn sich VoBeNr geändert hat.
                If beNr <> VoData.Rows(z)("VoPoBeNr") Or objNr <> letzteObjNr Then
                    beNr = VoData.Rows(z)("VoPoBeNr")
                    letzteObjNr = objNr
                    BnsImVoZeitraum(objNr, beNr, start, ende)
                End If
                If BnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                ' When several Bn rows overlap and a row of the Be already ends on the first Bn's
                ' Auszug, the Be was split before; then only rows ending after the period are
                ' removed.
                If BnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, BnCheckData.Rows(0)("BnAuszugsDatum")) Then
                    If VoData.Rows(z)("VoPoBisDatum") > VerarbeitungsEnde Then
                        VoData.Rows(z).Delete()
                    End If

                Else

                    ' A row that started before the start is cut on the last day of the previous
                    ' month, and a new row from start to end continues it with the same amount and
                    ' VAT, code 51.
                    If VoData.Rows(z)("VoPoAbDatum") < VerarbeitungsStart Then
                        Dim aktuellerBetrag As Decimal = VoData.Rows(z)("VoPoBetrag")
                        VoData.Rows(z)("VoPoBisDatum") = GetVormonatsLetzten(VerarbeitungsStart)
                        Dim vo As DataRow = VoData.NewRow
                        vo("VoPoObjNr") = VoData.Rows(z)("VoPoObjNr")
                        vo("VoPoBeNr") = VoData.Rows(z)("VoPoBeNr")
                        vo("VoPoNr") = poNr
                        vo("VoPoAbDatum") = VerarbeitungsStart
                        vo("VoPoBisDatum") = VerarbeitungsEnde
                        vo("VoPoBetrag") = aktuellerBetrag
                        vo("VoPoMwstProzent") = VoData.Rows(z)("VoPoMwstProzent")
                        vo("VoPoÄndArt") = 51
                        vo("VoPoBnNr") = 0
                        vo("VoPoRestore") = 0
                        vo("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        VoData.Rows.Add(vo)
                    Else
                        ' A row that already covers exactly start to end needs no change.
                        If VoData.Rows(z)("VoPoAbDatum") = VerarbeitungsStart And VoData.Rows(z)("VoPoBisDatum") = VerarbeitungsEnde Then
                            Continue For
                        Else
                            ' A row that starts on the start but runs past the end is shortened to
                            ' the end, code 52.
                            If VoData.Rows(z)("VoPoAbDatum") = VerarbeitungsStart And VoData.Rows(z)("VoPoBisDatum") > VerarbeitungsEnde Then
                                VoData.Rows(z)("VoPoBisDatum") = VerarbeitungsEnde
                                VoData.Rows(z)("VoPoÄndArt") = 52
                                VoData.Rows(z)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            Else
                                ' Anything else inside the range is removed, so the posting ends
                                ' up limited to start through end.
                                VoData.Rows(z).Delete()
                            End If
                        End If
                    End If
                End If
            Next

            ' Saves and closes on this instance; the posting number goes into the log label.
            SaveAndCloseDb(True, GetVoArtBezeichnung(52, 0, 0, poNr, 0), 52)

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AktualiserungAufVariablenEinmalPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Sub AktualisierungAufImmerGueltigenPosten(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        Try
            AenderungsDatum = Now
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende

            ' Same selection as the variable case, but here the posting is to stay valid from the
            ' start through the given end.
            VoData = VoCon.abfrageAusführen(
                "SELECT *  FROM Vorschreibungen " & " " &
                " WHERE VoPoNr = " & poNr & " AND " &
                 "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                "ORDER BY VoPoObjNr, VoPoBeNr, VoPoAbDatum;")
            Dim aktuellerBetrag As Decimal
            Dim beNr As Integer = 0

            Dim overlapping As Boolean = False
            Dim letzteObjNr As Integer = 0

            For z As Integer = VoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = VoData.Rows(z)("VoPoObjNr")
                ' The Bn rows are read for the range of the first row seen in each Be. Since the
                ' loop walks backwards, that is the latest row, from its month's first to its end.
                If beNr <> VoData.Rows(z)("VoPoBeNr") Or objNr <> letzteObjNr Then
                    beNr = VoData.Rows(z)("VoPoBeNr")
                    letzteObjNr = objNr
                    BnsImVoZeitraum(objNr, beNr,
                                    GetMonatsErsten(VoData.Rows(z)("VoPoAbDatum")),
                                    VoData.Rows(z)("VoPoBisDatum"))
                End If
                If BnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                If BnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, BnCheckData.Rows(0)("BnAuszugsDatum")) Then
                    ' Walking backwards, a later row starting in the start's month is met first
                    ' and remembered (see the ElseIf). When the row starting exactly on the start
                    ' follows, both amounts are added into one row from the next month's first to
                    ' the end. Example: rows day 1 to 14 with 50 and day 15 to month end with 60
                    ' give one row of 110 from the following month.
                    If VoData.Rows(z)("VoPoAbDatum") = VerarbeitungsStart And overlapping Then
                        aktuellerBetrag += VoData.Rows(z)("VoPoBetrag")
                        Dim vo As DataRow = VoData.NewRow
                        vo("VoPoObjNr") = VoData.Rows(z)("VoPoObjNr")
                        vo("VoPoBeNr") = VoData.Rows(z)("VoPoBeNr")
                        vo("VoPoNr") = poNr
                        vo("VoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsStart)
                        vo("VoPoBisDatum") = VerarbeitungsEnde
                        vo("VoPoBetrag") = aktuellerBetrag
                        vo("VoPoMwstProzent") = VoData.Rows(z)("VoPoMwstProzent")
                        vo("VoPoÄndArt") = 51
                        vo("VoPoBnNr") = 0
                        vo("VoPoRestore") = 0
                        vo("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        VoData.Rows.Add(vo)
                        overlapping = False
                        aktuellerBetrag = 0
                        Continue For
                    ElseIf CDate(VoData.Rows(z)("VoPoAbDatum")).Month = VerarbeitungsStart.Month AndAlso CDate(VoData.Rows(z)("VoPoAbDatum")).Year = VerarbeitungsStart.Year Then
                        overlapping = True
                        aktuellerBetrag = VoData.Rows(z)("VoPoBetrag")
                        Continue For
                    Else
                        ' Other rows of a split Be are removed.
                        VoData.Rows(z).Delete()
                        Continue For
                    End If
                Else
                    ' Without a split, the row starting at or before the start is extended to ende
                    ' and later ones are deleted.
                    If VoData.Rows(z)("VoPoAbDatum") <= VerarbeitungsStart Then
                        VoData.Rows(z)("VoPoBisDatum") = VerarbeitungsEnde
                        VoData.Rows(z)("VoPoÄndArt") = 51
                        VoData.Rows(z)("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    Else
                        VoData.Rows(z).Delete()
                    End If
                End If
            Next

            ' Saves and closes with change code 51 in the log label.
            SaveAndCloseDb(True, GetVoArtBezeichnung(51, 0, 0, poNr, 0), 51)

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AktualisierungAufImmerGueltigenPosten"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub BnsImVoZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal abDatum As Date, ByVal bisDatum As Date)
        Try
            ' Same overlap rule as AnzahlBNsImAenderungsZeitraum, but for a caller-given range and
            ' without setting ErrorString or returning a count; callers read BnCheckData directly.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE " & _
                                "BnObjNr = " & _objNr & " AND BnBeNr = " & _beNr & " AND " & _
                                "((BnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND BnAuszugsDatum  >= DATEVALUE('" & abDatum & "'))  OR " & _
                                "(BnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND BnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " & _
                                "ORDER BY BnBezugsDatum")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnsImVoZeitraum"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function IstVoBereitsGeteilt(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal _auszugsDatum As Date) As Boolean
        Dim TeiletCon As New hvwDBConNET
        TeiletCon.pfad = Info.HvDbPfadMand
        Dim data As DataTable
        Try
            ' True when any row of the Be, of any posting, ends exactly on the given date, which
            ' the callers read as "already split at this Auszug". A query error yields False.
            data = TeiletCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                " WHERE VoPoObjNr = " & _objNr & " AND " & _
                "VoPoBeNr = " & _beNr & " AND " & _
                "VoPoBisDatum = DATEVALUE('" & _auszugsDatum & "') " & _
                "ORDER BY VoPoObjNr;")

            Return data.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstVoBereitsGeteilt"
            err.VbStandardFehler(ex)
            Return False
        Finally
            data = Nothing
            If Not IsNothing(TeiletCon) Then TeiletCon.schließen()
            TeiletCon = Nothing
        End Try
    End Function


    Private Function GetFolgeMonatErsten(ByVal ausgangsDatum As Date) As Date
        ' Builds the first of the next month from day, month and year text. Like the other string
        ' dates here, it relies on the current culture reading the day first. Example: any day in
        ' month 5 gives month 6's first.
        Dim folgeMonatDatum As Date = DateAdd(DateInterval.Month, 1, ausgangsDatum)
        Return CDate("01." & folgeMonatDatum.Month & "." & folgeMonatDatum.Year)
    End Function

    Private Function GetVormonatsLetzten(ByVal ausgangsDatum As Date) As Date
        ' Example: any date in month 5 gives the last day of month 4, with month length taken care
        ' of by dhLastDayinMonth.
        Dim vormonatsDatum As Date = DateAdd(DateInterval.Month, -1, ausgangsDatum)
        Return funktionen.dhLastDayinMonth(vormonatsDatum)
    End Function

    Private Function GetMonatsErsten(ByVal ausgangsDatum As Date) As Date
        Return CDate("01." & ausgangsDatum.Month & "." & ausgangsDatum.Year)
    End Function

    Private Sub initVoSatz(neuerBetrag As Decimal, VoObjNr As Integer, VoBeNr As Integer, VoPoNr As Integer, Optional VoArt As Integer = 0, Optional voRollStart As Date = Nothing, Optional voRollEnde As Date = Nothing, Optional voAenderDatum As Date = Nothing)

        ' VoMwst isn't set here; NeueVoPeriode and SubBnSchleife set it per Bn row before rows are
        ' written.
        einVoSatz = New VoSatz
        einVoSatz.VoPoNr = VoPoNr
        einVoSatz.VoObjNr = VoObjNr
        einVoSatz.VoBeNr = VoBeNr
        einVoSatz.VoBetrag = neuerBetrag
        einVoSatz.VoArt = VoArt
        einVoSatz.VoRollAbDatum = voRollStart
        einVoSatz.VoRollBisDatum = voRollEnde
        einVoSatz.VoAenderDatum = voAenderDatum
    End Sub
    Private Function NeuerVoDatenSatz(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal PoNr As Integer, ByVal AbDatum As Date, ByVal BisDatum As Date, ByVal Betrag As Decimal, ByVal MwstProz As Integer, Optional ByVal ÄndArt As Integer = 0) As Boolean
        Try
            ' Writes the given values straight into VoData. Unlike the three-argument overload it
            ' neither rejects reversed dates nor checks for duplicates, and it reports a failure
            ' only through its False result.
            Dim VoRow As DataRow = VoData.NewRow
            With VoRow
                .Item("VoPoObjNr") = ObjNr
                .Item("VoPoBeNr") = BeNr
                If Not bSubBn Then
                    .Item("VoPoBnNr") = 0
                End If
                .Item("VoPoNr") = PoNr
                .Item("VoPoBetrag") = Betrag
                .Item("VoPoÄndArt") = ÄndArt
                .Item("VoPoAbDatum") = AbDatum
                .Item("VoPoBisDatum") = BisDatum
                .Item("VoPoMwstProzent") = MwstProz
                .Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
            End With
            VoData.Rows.Add(VoRow)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Context of the current object, Be and posting. Queries, duplicate checks, split checks and
    ''' new rows all read it, so it must be filled before any of those helpers run.
    ''' </summary>
    Private einVoSatz As VoSatz

    'Fehler BN mit Leerstand wird nicht aktualisiert -> alte Lösung getestet und verbessert
    'statt execute, siehe alte Kopie der Funktion NeueVoPeriode ohne das Stornieren alter BNs über execute
    Public Sub NeueVoPeriode(ByVal neuesAbdatum As Date, ByVal neuesBisDatum As Date, ByVal neuerBetrag As Decimal,
                             ByVal VoObjNr As Integer, ByVal VoBeNr As Integer, ByVal VoPoNr As Integer,
                             Optional VoArt As Integer = 0, Optional ByVal fixeMwst As Integer = -1,
                             Optional ByVal voRollStart As Date = Nothing, Optional ByVal voRollEnde As Date = Nothing,
                             Optional ByVal originalPoNr As Integer = 0, Optional ByVal VoVonObjNr As Integer = 0,
                             Optional VoBisObjNr As Integer = 0, Optional ByVal voAenderDatum As Date = Nothing)

        ' Betrag, poMwst and biDat keep the part of an old row that runs beyond VerarbeitungsEnde.
        ' biDat stays at the Date default when no such part exists, so the tail check after the Bn
        ' loop then doesn't fire.
        Dim Betrag As Decimal = 0
        Dim biDat As Date
        Dim poMwst As Integer = 0
        Dim ersteZeileLoeschen As Boolean = False
        Dim durchlaufen As Boolean = False

        ' Replaced on each call. It must be filled before setBisDatum runs, because setBisDatum
        ' queries with its Be and posting numbers.
        einVoSatz = New VoSatz
        ' In object mode the first call's stamp is kept for the whole run; otherwise each call
        ' gets a new one.
        If bObjKalk Then
            If AenderungsDatum = Nothing Then AenderungsDatum = Now
        Else
            AenderungsDatum = Now
        End If

        Try

            VerarbeitungsStart = neuesAbdatum

            ' An open end (the null date) is replaced with the end of the row that starts in the
            ' start's month, or the 2099 end when none does; setBisDatum replaces VoData while
            ' doing so.
            If neuesBisDatum = CDate("30.12.1899") Then 'DateTime Nullstellung
                If einVoSatz Is Nothing OrElse einVoSatz.VoObjNr = Nothing Then
                    initVoSatz(neuerBetrag, VoObjNr, VoBeNr, VoPoNr, VoArt, voRollStart, voRollEnde, voAenderDatum)
                End If
                neuesBisDatum = setBisDatum()
            End If

            VerarbeitungsEnde = neuesBisDatum

            If IsNothing(datumsSetter) Then
                datumsSetter = New VoKalkDatum(Info, VerarbeitungsStart, VerarbeitungsEnde)
            Else

                ' Only object mode replaces the date checker when the period differs; otherwise
                ' the checker of the first call keeps its dates.
                If bObjKalk And (datumsSetter.StartDatum <> VerarbeitungsStart Or datumsSetter.EndeDatum <> VerarbeitungsEnde) Then
                    datumsSetter = New VoKalkDatum(Info, VerarbeitungsStart, VerarbeitungsEnde)
                End If
            End If


            ' For change codes other than 36 and 46, the checker can cancel the whole call, and
            ' its StartDatum and EndeDatum replace the period. The last argument tells it whether
            ' this is a Rollung, that is whether voRollStart lies after the null date.
            If VoArt <> 36 AndAlso VoArt <> 46 Then

                If Not datumsSetter.KalkulationIstValid(VoObjNr, VoBeNr, VoPoNr, voRollStart > "30.12.1899") Then
                    Exit Sub
                End If

                VerarbeitungsStart = datumsSetter.StartDatum
                VerarbeitungsEnde = datumsSetter.EndeDatum

            End If

            Dim subBnRows As DataRow()
            ' In Sub mode the call needs at least one Sub Bn overlapping the period; otherwise the
            ' message from AnzahlSubBnsImAenderungsZeitraum is shown and nothing changes.
            If bSubBn Then
                subBnRows = GetSubBnRows(VoObjNr, VoBeNr, voRollStart)

                If subBnRows.Length = 0 And bSubBn = True Then
                    MsgBox(ErrorString, MsgBoxStyle.Exclamation, "Sub-BN nicht (mehr) vorhanden")
                    Exit Sub
                End If
            End If

            '2. Master-Loop
            Dim bnRows() As DataRow
            Dim length As Integer
            Dim subVoRows As DataRow()

            ' The object's Bn rows are loaded once, when BnCheckData is still Nothing, and then
            ' reused for later calls of the instance, even when their period differs.
            If bObjKalk Then
                If IsNothing(BnCheckData) Then
                    AnzahlBNsImAenderungsZeitraumObj(VoObjNr)  'neu auf Obj-Ebene
                End If
                If IsNothing(PoData) Then
                    AllgPostenSelect()
                Else
                    If PoData.Rows.Count = 0 Then
                        AllgPostenSelect()
                    End If

                End If
                ' For a Bk posting the object's Sub Bn rows of this Be are collected so
                ' SubBnSchleife can run after the main rows. An empty result clears ErrorString so
                ' no stale Sub message is left behind.
                If IstBkPosten(VoPoNr) Then
                    If IsNothing(SubBnCheckData) Then
                        AnzahlSubBnsImAenderungsZeitraumObj(VoObjNr)
                    End If
                    subBnRows = SubBnCheckData.Select("SubBnBeNr = " & VoBeNr, "")
                    If subBnRows.Length = 0 Then

                        ErrorString = String.Empty
                    End If

                End If
                bnRows = BnCheckData.Select("BnBeNr = " & VoBeNr, "")
                ' For a Rollung with several Bn rows, the list is cut down to the first Bn that
                ' overlaps the period. Example: three rows where the second matches become
                ' [second, Nothing, Nothing], and the Where below removes the empty slots.
                If bnRows.Length > 1 And voRollStart > "30.12.1899" Then
                    'bnRows auf BN vorm Rollstart eingrenzen
                    For Each row In bnRows
                        If (row("BnBezugsDatum") <= VerarbeitungsEnde And row("BnAuszugsDatum") >= VerarbeitungsStart) Or
                        (row("BnBezugsDatum") <= VerarbeitungsEnde And row("BnAuszugsDatum") = CDate("30.12.1899")) Then
                            Array.Clear(bnRows, 0, bnRows.Length)
                            bnRows(0) = row
                            Exit For
                        End If
                    Next
                End If
                bnRows = bnRows.Where(Function(x) x IsNot Nothing).ToArray()
                length = bnRows.Length
                ' With no Bn left, AutomLeerstehung may insert a vacancy Bn; the object's Bn rows
                ' are then reread on a new connection. Errors here are swallowed, so length simply
                ' stays 0.
                If length = 0 And bSubBn = False Then
                    Try
                        AutomLeerstehung(VoObjNr, VoBeNr)
                        AnzahlBNsImAenderungsZeitraumObj(VoObjNr, True)  'neu auf Obj-Ebene
                        bnRows = BnCheckData.Select("BnBeNr = " & VoBeNr, "")
                        bnRows = bnRows.Where(Function(x) x IsNot Nothing).ToArray()
                        length = bnRows.Length
                    Catch ex As Exception

                    End Try
                End If
            Else
                If Not bSubBn Then

                    ' Code 99 skips the Bn lookup and leaves bnRows Nothing; further down, that
                    ' case writes one zero-amount row for the whole period.
                    If VoArt = 99 Then
                        length = 1
                    Else
                        length = AnzahlBNsImAenderungsZeitraum(VoObjNr, VoBeNr)
                        bnRows = BnCheckData.Select()
                        If length = 0 Then

                            Try
                                AutomLeerstehung(VoObjNr, VoBeNr)
                                length = AnzahlBNsImAenderungsZeitraum(VoObjNr, VoBeNr, True)
                                bnRows = BnCheckData.Select()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If

            End If

            'Fehler wird angezeigt, warum Exception über Funktion abfangen?
            If (length = 0) And (bSubBn = False) Then
                ' Without Bn rows outside Sub mode there is nothing to charge. The message shows
                ' ErrorString, which the Bn lookup filled.
                If Not bSchlNeuKalk Then
                    MsgBox(ErrorString, MsgBoxStyle.Exclamation, "BN nicht (mehr) vorhanden")
                End If

                Exit Sub
            End If

            ' The context is filled again from the parameters, after the period and Bn checks.
            initVoSatz(neuerBetrag, VoObjNr, VoBeNr, VoPoNr, VoArt, voRollStart, voRollEnde, voAenderDatum)

            If IsNothing(PoData) Then
                AllgPostenSelect()
            Else
                If PoData.Rows.Count = 0 Then
                    AllgPostenSelect()
                End If

            End If

            ' A variable one-off posting never spans months: its end is pulled back to the last
            ' day of the start's month.
            If IstVarEinmalPosten(einVoSatz.VoPoNr) Then
                If VerarbeitungsStart.Month <> VerarbeitungsEnde.Month Or VerarbeitungsStart.Year <> VerarbeitungsEnde.Year Then
                    VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                End If
            End If

            ' The VAT-only path returns here and does not reach the amount logic below.
            If MwstAenderung Then
                If Not bSubBn Then
                    VoMwstAendernBnEinzeln(fixeMwst)
                Else
                    VoMwstAendernSubBnEinzeln(fixeMwst)
                End If
                SaveAndCloseDb(True, GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, 0, 0), VoArt, "", New List(Of Integer) From {VoPoNr})
                Exit Sub
            End If

            ' In Sub mode the existing Sub rows are trimmed by GetAndSetSubBnVoRows before
            ' SubBnSchleife writes the new ones.
            If bSubBn Then

                'Abfrage ob Sub-BN vorhanden ist?
                If IsNothing(subBnRows) Then Exit Sub
                If subBnRows.Length = 0 Then
                    Exit Sub
                End If

                subVoRows = GetAndSetSubBnVoRows()
                If IsNothing(subVoRows) And bSubBn = True Then Exit Sub

                'Master-Loop für Sub-BN
                SubBnSchleife(subBnRows, fixeMwst, originalPoNr)

                'Normale BN und Obj-Ebene
            Else

                Dim voSubRows As DataRow()
                ' Object modes load VoData once for the object or the object range and filter it
                ' for this Be and posting. Otherwise VoData is queried for exactly this Be and
                ' posting.
                If bObjKalk Or bKeepConAlive Then    'wird auch dann festgelegt, wenn in Obj eine neue BN mit BN-kalk erstellt wird

                    If IsNothing(VoData) And bWertsicherung Then
                        GetAlleUberlappendenVoSaetzeVonObjBisObj(VoVonObjNr, VoBisObjNr)
                    End If


                    If IsNothing(VoData) And bWertsicherung = False Then
                        GetAlleUberlappendenVoSaetzeObj()
                    End If

                    If Not IsNothing(subBnRows) AndAlso subBnRows.Length > 0 Then
                        If IsNothing(SubVoData) Then
                            GetAlleUberlappendenSubBnVoSaetzeObj()
                        End If
                        subVoRows = GetAndSetSubBnVoRows()
                    End If

                    ' The filter relies on rows being in start order, as the load queries sort
                    ' them, so index 0 is the earliest overlapping row.
                    voSubRows = VoData.Select("VoPoObjNr = " & VoObjNr & " AND " &
                                              "VoPoBeNr = " & VoBeNr & " AND " _
                                              & "VoPoNr = " & VoPoNr, "")
                Else
                    GetAlleUberlappendenVoSaetze()
                    voSubRows = VoData.Select()
                End If
                If IsNothing(voSubRows) Then Exit Sub

                If voSubRows.Length > 0 Then

                    Dim zeroDeleted As Boolean = False
                    Dim zeroImmer As Boolean = False

                    ' The earliest row starting before the period is cut; if it ran past the end,
                    ' its amount, VAT and end are kept first as the tail to restore after the new
                    ' period.
                    If voSubRows(0)("VoPoAbDatum") < VerarbeitungsStart Then

                        If voSubRows(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                            'Betrag zwischenspeichern, dieser wird bei Immer-Gültig später notwendig
                            Betrag = voSubRows(0)("VoPoBetrag")
                            poMwst = voSubRows(0)("VoPoMwstProzent")
                            biDat = voSubRows(0)("VoPoBisDatum")
                        End If

                        ' With a vacancy split that starts mid-month, the old row keeps the
                        ' start's month. Otherwise it ends on the previous month's last day.
                        ' Example: start on month 5's first gives an end on month 4's last day.
                        If bLeerstandsTeilung And Not bVoTeilung And VerarbeitungsStart.Day <> 1 Then
                            voSubRows(0)("VoPoBisDatum") = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                        Else
                            voSubRows(0)("VoPoBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))

                            zeroImmer = True

                        End If

                        ' This flag counts further below only together with zeroImmer being False,
                        ' which happens only in the vacancy-split branch above.
                        If biDat < VerarbeitungsEnde And VoData.Rows.Count > 1 Then
                            zeroDeleted = True
                        End If

                    Else
                        'alle Fälle voSubRows(0)("VoPoAbDatum") >= VerarbeitungsStart

                        If voSubRows(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                            ' For a variable one-off posting, a first row running past the end is
                            ' removed, and its tail is looked up again below.
                            If IstVarEinmalPosten(einVoSatz.VoPoNr) Then
                                zeroDeleted = True
                                ersteZeileLoeschen = True
                            Else
                                ' Otherwise the row itself becomes the tail: its start moves to
                                ' the first of the month after the end. Example: end on month 7's
                                ' last day gives month 8's first.
                                voSubRows(0)("VoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsEnde)
                            End If
                        Else
                            ' A row that starts and ends inside the period is fully replaced, so
                            ' it is deleted.
                            zeroDeleted = True
                            ersteZeileLoeschen = True
                        End If

                    End If

                    'Zero-Rows löschen
                    If zeroDeleted And Not zeroImmer Then

                        Dim voRows As DataRow()
                        ' The latest-ending row of this Be and posting is taken as the tail source
                        ' when it runs past the end. Select leaves deleted rows out.
                        voRows = VoData.Select("VoPoObjNr = " & VoObjNr & " AND VoPoBeNr = " & VoBeNr & " AND VoPoNr = " & VoPoNr, "VoPoBisDatum DESC")
                        If voRows.Length > 0 Then
                            ' A variable one-off posting whose last row runs to the 2099 end gets
                            ' no tail.
                            If IstVarEinmalPosten(einVoSatz.VoPoNr) And voRows(0)("VoPoBisDatum") = CDate("31.12.2099") Then
                            Else
                                If voRows(0)("VoPoBisDatum") > VerarbeitungsEnde Then
                                    Betrag = voRows(0)("VoPoBetrag")
                                    poMwst = voRows(0)("VoPoMwstProzent")
                                    biDat = voRows(0)("VoPoBisDatum")
                                End If
                            End If

                            durchlaufen = True
                        End If
                    End If

                    'Löschen aller VoRows außer erste und letze
                    For i As Integer = 1 To voSubRows.Length - 2
                        ' With five rows, indices 1 to 3 go here. Index 4 goes only when
                        ' durchlaufen is set and index 0 only when ersteZeileLoeschen is set. A
                        ' single-row array skips this loop.
                        voSubRows(i).Delete()
                    Next

                    'letzten Vorderen löschen
                    If durchlaufen Then
                        voSubRows(voSubRows.Length - 1).Delete()
                    End If

                    'ersten löschen
                    If ersteZeileLoeschen And voSubRows.Length > 0 Then
                        voSubRows(0).Delete()
                    End If

                    ' A vacancy split restores the tail with amount 0.
                    If bLeerstandsTeilung Then
                        Betrag = 0.0
                    End If

                End If 'wenn keine Zeile gefunden -> Enlichten der Ausnahmen!
                ' bnRows is Nothing only on the code 99 path, which writes one zero-amount row
                ' from start to end and returns.
                If IsNothing(bnRows) Then
                    If VoArt = 99 Then
                        NeuerVoDatenSatz(VerarbeitungsStart, VerarbeitungsEnde, 0.0)
                    End If
                    Exit Sub
                End If
                If bnRows.Length = 0 Then
                    Exit Sub
                End If

                'Master-Loop für Normale BNs und Obj-Ebene
                For i As Integer = 0 To bnRows.Length - 1

                    Dim abDatum As Date = bnRows(i)("BnBezugsDatum")       'aus 5.y.x Übernahme des bisDatums der vorigen VO-Row
                    Dim bisDatum As Date = bnRows(i)("BnAuszugsDatum")

                    ' A fixeMwst of 0 or more overrides the rate for every row. A Rollung with an
                    ' original posting takes that posting's VAT code. Otherwise the code of the
                    ' current posting is applied to the Bn rate.
                    If fixeMwst < 0 Then
                        If einVoSatz.VoRollAbDatum > "30.12.1899" And originalPoNr > 0 Then
                            einVoSatz.VoMwst = SetVoPoMwst(bnRows(i)("BnMwstProzent"), originalPoNr)
                        Else
                            einVoSatz.VoMwst = SetVoPoMwst(bnRows(i)("BnMwstProzent"), VoPoNr)
                        End If
                    Else
                        einVoSatz.VoMwst = fixeMwst
                    End If

                    ' A Bn that moved in before the period is charged from the period start, a
                    ' later one from its Bezug.
                    If abDatum <= VerarbeitungsStart Then

                        CheckAuszug(VerarbeitungsStart, bisDatum)

                    Else

                        CheckAuszug(abDatum, bisDatum)

                    End If

                Next
                If biDat > VerarbeitungsEnde Then 'offene Zeit muß teilweise aufgefüllt werden(leereinheit) 'neuen Vorschreibungssatz bis Ende schreiben
                    If fixeMwst < 0 Then
                        einVoSatz.VoMwst = SetVoPoMwst(bnRows(bnRows.Length - 1)("BnMwstProzent"), VoPoNr)
                    Else
                        einVoSatz.VoMwst = fixeMwst
                    End If

                    ' Example: an old row from month 1 to the open end with a period of months 5
                    ' to 7 is restored from month 8's first to the open end with its old amount;
                    ' the VAT comes from the last Bn row.
                    NeuerVoDatenSatz(GetFolgeMonatErsten(VerarbeitungsEnde), biDat, Betrag)

                End If

                ' In object mode the Sub rows of the same Be are written right after the main
                ' rows, with bSubBn switched on only for that loop.
                If bObjKalk Then
                    If Not IsNothing(subVoRows) Then
                        If Not IsNothing(subBnRows) Then

                            bSubBn = True

                            SubBnSchleife(subBnRows, fixeMwst, originalPoNr)

                            bSubBn = False
                        End If
                    End If
                End If

                ' Outside object modes the call saves itself; the posting goes into the overlap
                ' check before the update.
                If bObjKalk = False And bKeepConAlive = False Then
                    SaveAndCloseDb(True, GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, VoPoNr, 0), VoArt, "", New List(Of Integer) From {VoPoNr})
                End If
            End If

        Catch ex As Exception
            ErrorString = ex.Message
            LogError(GetVoArtBezeichnung(VoArt, VoObjNr, VoBeNr, VoPoNr, 0))
            err.ProgrammName = "hvwVoAktualisieren, in NeueVoPeriode"
            err.VbStandardFehler(ex)
            ' Reset so that an exception inside SubBnSchleife doesn't leave the instance in Sub
            ' mode.
            bSubBn = False
        Finally
            'Increment 11500 Nachzahlung/Rückzahlung Dialog über Code in Positionsrechung bei Abmahnung, muss Connection schließen
            If bObjKalk = False And bKeepConAlive = False Then
                ' Runs after a successful save as well; a second CloseDb with bSave False just
                ' closes the connections again.
                SaveAndCloseDb(False, "", VoArt, "", New List(Of Integer) From {VoPoNr})
            End If

        End Try
    End Sub

    Private Sub CheckAuszug(ByVal bnEinzug As Date, ByVal bnAuszug As Date)
        Try
            Dim aktAbdatum As Date
            ' Case one: the Bn is still there at the period end (or has no Auszug). A mid-month
            ' Bezug may get a partial row through CheckEinzug, the full months begin on the next
            ' first, and one row runs to the period end.
            If bnAuszug >= VerarbeitungsEnde Or bnAuszug = nullerDatum Then
                aktAbdatum = bnEinzug
                If bnEinzug.Day <> 1 Then
                    CheckEinzug(bnEinzug)
                    aktAbdatum = GetFolgeMonatErsten(bnEinzug)
                End If
                LetzterBNInnerhalbPeriode(aktAbdatum)
            Else
                ' Case two: the Auszug lies inside the period. The full months start on the Bezug
                ' month's first, unless the Bezug is mid-month and not the period start, in which
                ' case CheckEinzug handles the partial month and the full months start on the next
                ' first.
                aktAbdatum = GetMonatsErsten(bnEinzug)
                If bnEinzug <> VerarbeitungsStart And bnEinzug.Day <> 1 Then
                    CheckEinzug(bnEinzug)
                    aktAbdatum = GetFolgeMonatErsten(bnEinzug)
                End If
                Dim bnAuszugNeu As Date = bnAuszug
                ' A mid-month Auszug asks BnAuszugGeteiltInnerhalbPeriode for the end of the full
                ' months; it may write the partial last month. An Auszug on a month end is used
                ' unchanged.
                If bnAuszug.Day <> funktionen.dhLastDayinMonth(bnAuszug).Day Then
                    bnAuszugNeu = (BnAuszugGeteiltInnerhalbPeriode(bnAuszug))
                End If
                ' year × 12 + month turns dates into comparable month counts. The full-month row
                ' is written when the Auszug lies in a later month than the start, or falls on a
                ' month end. If the Auszug is in the start's own month, it is written only when no
                ' row already ends on it, the period ends in that month and bVoTeilung is off.
                If (bnAuszug.Year * 12 + bnAuszug.Month) > (VerarbeitungsStart.Year * 12 + VerarbeitungsStart.Month) Or bnAuszug.Day = funktionen.dhLastDayinMonth(bnAuszug).Day Then
                    BnAuszugInnerhalbPeriodeKeineTeilung(aktAbdatum, bnAuszugNeu)
                ElseIf Not IstVoBereitsGeteilt(bnAuszug, "VoPoBisDatum") And VerarbeitungsEnde.Month = bnAuszug.Month And Not bVoTeilung Then
                    BnAuszugInnerhalbPeriodeKeineTeilung(aktAbdatum, bnAuszugNeu)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in CheckAuszug"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Informiert aktuellen VO-Satz über neues BN-Ziehdatum
    ''' Kümmert sich ggf. um Leerstandsteilung
    ''' </summary>
    ''' <param name="bnEinzug"></param>
    ''' <remarks></remarks>
    Private Sub CheckEinzug(ByVal bnEinzug As Date)
        Try

            ' A partial first month is written only when a row already starts on the Bezug or
            ' bVoTeilung is set; otherwise the month of the Bezug gets no row here. Example: Bezug
            ' on day 21 of a 30-day month with 300 gives 100.00 from day 21 to month end.
            If IstVoBereitsGeteilt(bnEinzug, "VoPoAbDatum") Or bVoTeilung Then
                Dim teilBetrag As Decimal = 0.0
                If Not bLeerstandsTeilung Then
                    If bBeGridEdit Then
                        teilBetrag = einVoSatz.VoBetrag
                    Else
                        teilBetrag = ErrechneTeilBetragEinzug(bnEinzug, einVoSatz.VoBetrag)
                    End If
                End If
                NeuerVoDatenSatz(bnEinzug, funktionen.dhLastDayinMonth(bnEinzug), teilBetrag)
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in CheckEinzug"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ist der Auszug des letzten BN innerhalb des Kalkulationszeitraumes
    ''' </summary>
    ''' <param name="letztesAbDatum"></param>
    ''' <remarks></remarks>
    Private Sub LetzterBNInnerhalbPeriode(ByVal letztesAbDatum As Date)

        If letztesAbDatum > VerarbeitungsEnde Then
            'useless, weil CheckAuszug auf Basis von VerarbeitungsEnde entscheidet, ob diese Funktion aufgerufen werden soll.
            Exit Sub
        End If

        ' Setting the shared einVoSatz.VoBetrag to 0 also zeroes the rows written after this one
        ' in the same call.
        If bLeerstandsTeilung Then
            einVoSatz.VoBetrag = 0.0
        End If

        NeuerVoDatenSatz(letztesAbDatum, VerarbeitungsEnde, einVoSatz.VoBetrag)

    End Sub

    ''' <summary>
    ''' Auszug ist teilbetrag (Precondition: Auszug liegt innerhalb Zielzeitraum)
    ''' </summary>
    ''' <param name="bnAuszug"></param>
    ''' <remarks></remarks>
    Private Function BnAuszugGeteiltInnerhalbPeriode(ByVal bnAuszug As Date) As Date
        Try
            ' With an existing split or bVoTeilung, the Auszug month gets a partial row from its
            ' first to the Auszug, and the full months end on the previous month's last day.
            ' Example: Auszug on day 10 of a 31-day month with 310 gives 100.00 for days 1 to 10.
            If IstVoBereitsGeteilt(bnAuszug, "VoPoBisDatum") Or bVoTeilung Then
                Dim teilBetrag As Decimal = 0.0
                If bBeGridEdit Then
                    teilBetrag = einVoSatz.VoBetrag
                Else
                    teilBetrag = ErrechneTeilBetragAuszug(bnAuszug, einVoSatz.VoBetrag)
                End If

                NeuerVoDatenSatz(GetMonatsErsten(bnAuszug), bnAuszug, teilBetrag)
                Return GetVormonatsLetzten(bnAuszug)
            Else
                ' Without a split the whole Auszug month is charged in full, so the full months
                ' end on that month's last day.
                Return funktionen.dhLastDayinMonth(bnAuszug)
            End If
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnAuszugGeteiltInnerhalbPeriode"
            err.VbStandardFehler(ex)
            Return "31.12.2099"
        End Try
    End Function
    ''' <summary>
    ''' Auszug ist am Monatsende/wird nicht geteilt
    ''' </summary>
    ''' <param name="abDatum"></param>
    ''' <param name="bnauszug"></param>
    ''' <remarks></remarks>
    Private Sub BnAuszugInnerhalbPeriodeKeineTeilung(ByVal abDatum As Object, ByVal bnauszug As Object)
        ' Both dates arrive as Object and are converted to Date when passed on.
        NeuerVoDatenSatz(abDatum, bnauszug, einVoSatz.VoBetrag)
    End Sub

    Private Sub NeuerVoDatenSatz(ByVal abDatum As Date, ByVal bisDatum As Date, ByVal voBetrag As Decimal)

        Try
            ' In Sub mode the row goes to SubVoData; the checks below apply to the main table
            ' only.
            If bSubBn Then
                NeuerSubVoDatenSatz(abDatum, bisDatum, voBetrag)
                Exit Sub
            End If

            ' A reversed range means no full month is left. Example: a split Auszug in the start's
            ' month returns the previous month's end, which lies before the start month's first.
            If bisDatum < abDatum Then
                Exit Sub
            End If

            ' The same Be, posting and exact dates are written once; a repeat is dropped, with a
            ' message only under a debugger.
            If VoSatzAlreadyExists(abDatum, bisDatum) Then
                If System.Diagnostics.Debugger.IsAttached Then
                    MsgBox("BN-VO-Datensatz wurde versucht 2mal zu schreiben:" & vbCrLf & vbCrLf &
                        "OBJ/BE-Nr: " & einVoSatz.VoObjNr & " / " & einVoSatz.VoBeNr & vbCrLf &
                        "Postennummer: " & einVoSatz.VoPoNr & vbCrLf &
                        "Ab-Datum: " & abDatum.ToShortDateString & vbCrLf &
                        "Bis-Datum: " & bisDatum.ToShortDateString)
                End If

                Exit Sub
            End If

            Dim VoRow As DataRow = VoData.NewRow()
            With VoRow
                .Item("VoPoObjNr") = einVoSatz.VoObjNr
                .Item("VoPoBeNr") = einVoSatz.VoBeNr
                If Not bSubBn Then .Item("VoPoBnNr") = 0
                .Item("VoPoNr") = einVoSatz.VoPoNr
                .Item("VoPoBetrag") = voBetrag
                .Item("VoPoÄndArt") = einVoSatz.VoArt
                .Item("VoPoAbDatum") = abDatum
                .Item("VoPoBisDatum") = bisDatum
                .Item("VoPoMwstProzent") = einVoSatz.VoMwst
                .Item("VoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                ' Rollung dates and the change date are written only when set, that is later than
                ' the null date.
                If einVoSatz.VoRollAbDatum > "30.12.1899" Then
                    .Item("VoPoRollungAb") = einVoSatz.VoRollAbDatum
                    .Item("VoPoRollungBis") = einVoSatz.VoRollBisDatum
                End If
                If einVoSatz.VoAenderDatum > "30.12.1899" Then
                    .Item("VoAenderungsDatum") = einVoSatz.VoAenderDatum
                End If
            End With
            updatedVoRow = VoRow
            VoData.Rows.Add(VoRow)
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in NeuerVoDatenSatz"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function VoSatzAlreadyExists(ByVal abDatum As Date, ByVal bisDatum As Date) As Boolean
        Try
            ' DataTable expressions read #month/day/year# literals regardless of culture, so the
            ' dates are spelled in that order here.
            Dim abDatumString As String = "#" & abDatum.Month & "/" & abDatum.Day & "/" & abDatum.Year & "#"
            Dim bisDatumString As String = "#" & bisDatum.Month & "/" & bisDatum.Day & "/" & bisDatum.Year & "#"
            Dim data() As DataRow = VoData.Select("VoPoObjNr = " & einVoSatz.VoObjNr & " AND VoPoBeNr = " & einVoSatz.VoBeNr & " AND " & "VoPoNr = " & einVoSatz.VoPoNr & " AND VoPoAbDatum = " & abDatumString & " AND VoPoBisDatum = " & bisDatumString, "")
            ' If the check fails with an error, the row counts as existing, so nothing is added
            ' rather than a possible duplicate.
            If data Is Nothing Then Return True
            Return data.Length > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in voSatzAlreadyExists"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    Private Function SubBnVoSatzAlreadyExists(ByVal abDatum As Date, ByVal bisDatum As Date) As Boolean
        Try
            Dim abDatumString As String = "#" & abDatum.Month & "/" & abDatum.Day & "/" & abDatum.Year & "#"
            Dim bisDatumString As String = "#" & bisDatum.Month & "/" & bisDatum.Day & "/" & bisDatum.Year & "#"
            Dim data() As DataRow = SubVoData.Select("SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND " & "SubVoPoNr = " & einVoSatz.VoPoNr & " AND SubVoPoAbDatum = " & abDatumString & " AND SubVoPoBisDatum = " & bisDatumString, "")
            If data Is Nothing Then Return True
            Return data.Length > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in voSatzAlreadyExists"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    Private Function IstVoBereitsGeteilt(ByVal teilungsDatum As Date, ByVal colDatumName As String) As Boolean

        ' In Sub mode the column name gets the "Sub" prefix, so callers pass the main-table name
        ' in both modes.
        If bSubBn Then
            Return IstSubVoBereitsGeteilt(teilungsDatum, "Sub" & colDatumName)

        Else

            Dim TeiletCon As New hvwDBConNET
            TeiletCon.pfad = Info.HvDbPfadMand
            Dim data As DataTable
            Try
                data = TeiletCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " &
                    " WHERE VoPoObjNr = " & einVoSatz.VoObjNr & " AND " &
                    "VoPoBeNr = " & einVoSatz.VoBeNr & " AND " &
                    colDatumName & " = DATEVALUE('" & teilungsDatum & "') " &
                    "ORDER BY VoPoObjNr;")

                Return data.Rows.Count > 0

            Catch ex As Exception
                err.ProgrammName = "hvwVoAktualisieren, in IstVoBereitsGeteilt"
                err.VbStandardFehler(ex)
                Return False
            Finally
                data = Nothing
                If Not IsNothing(TeiletCon) Then TeiletCon.schließen()
                TeiletCon = Nothing
            End Try

        End If

    End Function

    Private Sub GetAlleUberlappendenVoSaetze()
        Try
            ' Example: with a period of months 3 to 6, a row from month 1 to the open end is taken
            ' because it contains the start; a row from month 5 is taken because it starts inside;
            ' rows that end in month 2 or start in month 7 are left out.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                    " WHERE" & _
                    "(VoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "VoPoBeNr = " & einVoSatz.VoBeNr & " AND VoPoNr = " & einVoSatz.VoPoNr & ")  AND " & _
                    "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetze"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GetAlleUberlappendenVoSaetzeObj()
        Try
            ' Takes every Be and posting of the object with the same overlap condition, so
            ' NeueVoPeriode can filter per Be later.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " & _
                    " WHERE VoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GetAlleUberlappendenVoSaetzeVonObjBisObj(vonObjNr As Integer, bisObjNr As Integer)
        Try
            ' A missing upper object number is rejected before the query; the error is reported
            ' and VoData stays as it was.
            If bisObjNr <= 0 Then Throw New ArgumentOutOfRangeException("Bis-OBJNR. darf nicht kleiner/gleich 0 sein !")

            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " & " " &
                                            " WHERE" &
                                            " VoPoObjNr BETWEEN " & vonObjNr & " AND " & bisObjNr & " AND " &
                                            "(VoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                                            "VoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                                            "(VoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " &
                                            "ORDER BY VoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeVonObjBisObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Function setBisDatum() As Date
        Try
            Dim defaultEndeDatum As Date = "31.12.2099"

            ' Looks for a row of this Be and posting that starts in the start's month and returns
            ' its end; without one, the 2099 end is used. VoData is replaced by this small result.
            VoData = VoCon.abfrageAusführen("SELECT *  FROM Vorschreibungen " &
                                            "WHERE VoPoObjNr = " & einVoSatz.VoObjNr & " AND " &
                                            "VoPoBeNr = " & einVoSatz.VoBeNr & " AND VoPoNr = " & einVoSatz.VoPoNr & " AND " &
                                            "VoPoAbDatum BETWEEN " & "DATEVALUE('" & VerarbeitungsStart & "') " &
                                            " AND DATEVALUE('" & funktionen.dhLastDayinMonth(VerarbeitungsStart) & "')")
            If VoData.Rows.Count = 0 Then
                Return defaultEndeDatum
            Else
                Return VoData.Rows(0)("VoPoBisDatum")
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in setBisDatum"
            err.VbStandardFehler(ex)
            Return "31.12.2099"
        End Try
    End Function

    Public Function GetVoData() As DataTable
        ' Gives callers the working table, for example to inspect rows added in object mode before
        ' saving.
        Return VoData
    End Function
#Region "VO-Vorgänge protokollieren"

    Private SubVoData As DataTable 'Sub enthält die SubBns, nicht SubVos!
    Private SubVoCon As New hvwDBConNET

    Private SubBnCheckData As DataTable
    Private SubBnCheckcon As New hvwDBConNET

    Private Sub CheckVorschreibungsDatumswerte(Optional PoNr As Integer = -1, Optional ObjNr As Integer = -1, Optional BeNr As Integer = -1)
        ' Without a posting or an object there is no filter, so nothing is loaded.
        If PoNr <= 0 And ObjNr <= 0 Then
            Return
        End If
        Dim criterias As String = " WHERE "
        If PoNr > 0 And ObjNr > 0 Then
            ' Example: PoNr 5 and ObjNr 12 give " WHERE  VoPoNr = 5 AND VoPoObjNr = 12"; BeNr is
            ' added only together with an object.
            criterias += " VoPoNr = " + PoNr.ToString + " AND VoPoObjNr = " + ObjNr.ToString
        ElseIf PoNr < 0 And ObjNr > 0 Then
            criterias += " VoPoObjNr = " + ObjNr.ToString
        ElseIf PoNr > 0 And ObjNr < 0 Then
            criterias += " VoPoNr = " + PoNr.ToString
        End If
        If ObjNr > 0 And BeNr > 0 Then
            criterias += " AND VoPoBeNr = " + BeNr.ToString
        End If

        VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " & criterias & " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr, VoPoAbDatum, VoPoBisDatum;")

        ' At each change of object, Be or posting a new context starts from that row; otherwise
        ' einVoSatz.VoBisDatum follows the end of the row just read.
        For Each row As DataRow In VoData.Rows
            If PoObjBnChanged(row) Then
                RenewVoSatz(row) 'neue Bedingung
                If einVoSatz.VoAbDatum > einVoSatz.VoBisDatum Then
                End If
                Continue For
            End If

            Dim vorschreibungsAbdatum As String = row.Item("VoPoAbDatum")
            Dim vorschreibungsBisdatum As String = row.Item("VoPoBisDatum")
            If CDate(vorschreibungsAbdatum) < einVoSatz.VoBisDatum Then
            End If

            If vorschreibungsAbdatum > vorschreibungsBisdatum Then
            End If


            If CDate(vorschreibungsAbdatum) > DateAdd(DateInterval.Day, 1, einVoSatz.VoBisDatum) Then
            End If
            einVoSatz.VoBisDatum = row.Item("VoPoBisDatum")
        Next
    End Sub

    Private Function DatumFormatierterString(ByVal aDate As Date) As String
        ' Month first, matching the order used for DataTable date literals.
        Return aDate.Month & "/" & aDate.Day & "/" & aDate.Year
    End Function

    Private Function PoObjBnChanged(ByVal voRow As DataRow) As Boolean
        If IsNothing(einVoSatz) Then
            Return True
        Else
            ' True when no context exists yet or when any of object, Be and posting differs from
            ' the row.
            Return Not (einVoSatz.VoObjNr = voRow.Item("VoPoObjNr") And
                einVoSatz.VoBeNr = voRow.Item("VoPoBeNr") And
                einVoSatz.VoPoNr = voRow.Item("VoPoNr"))
        End If
    End Function

    Private Sub RenewVoSatz(ByVal voRow As DataRow)
        ' Starts a new context from the row's keys and dates; amount, VAT and change code stay at
        ' their defaults.
        einVoSatz = New VoSatz()
        einVoSatz.VoPoNr = voRow.Item("VoPoNr")
        einVoSatz.VoObjNr = voRow.Item("VoPoObjNr")
        einVoSatz.VoBeNr = voRow.Item("VoPoBeNr")
        einVoSatz.VoAbDatum = voRow.Item("VoPoAbDatum")
        einVoSatz.VoBisDatum = voRow.Item("VoPoBisDatum")
    End Sub





#End Region

#Region "VoArt 'label'"

    Private VoArtData As DataTable

    Public Function GetVoArtBezeichnung(ByVal voArt As Integer, ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer, ByVal bnNr As Integer) As String
        Try
            Dim voArtString As String = String.Empty

            ' Codes outside these groups produce an empty label. Example: code 51 with posting 7
            ' gives "bei Posten: 7".
            Select Case voArt
                Case 2, 10, 15, 30, 31, 40, 41
                    voArtString &= "Obj/Be/Po: " & objNr.ToString() & "/" & beNr.ToString() & "/" & poNr.ToString()

                Case 20, 21, 22
                    voArtString &= "Obj/Po: " & objNr.ToString() & "/" & poNr.ToString()

                Case 32, 33, 34, 36, 42, 43, 46
                    voArtString &= "Obj/Be/Bn: " & objNr.ToString() & "/" & beNr.ToString() & "/" & bnNr.ToString()

                Case 50, 51, 52
                    voArtString &= "bei Posten: " & poNr

            End Select

            Return voArtString

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetVoArtBezeichnung"
            err.VbStandardFehler(ex)
            Return String.Empty
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Shared stamp written to VoPoLogDatum and SubVoPoLogDatum of the rows touched in one run and
    ''' passed with logged errors.
    ''' </summary>
    Private AenderungsDatum As Date
    Private Const dateFormat As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' Erst aufzurufen, wenn Objekt schon gespeichert wurde!
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LogEventExtern(ByVal voArt As Integer, ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer, ByVal bnNr As Integer, ByVal _aenderungsDatum As Date)
        ' The round trip through dateFormat drops the fractional seconds from the stamp.
        AenderungsDatum = CDate(_aenderungsDatum.ToString(dateFormat))
        Dim voArtText As String = GetVoArtBezeichnung(voArt, objNr, beNr, poNr, bnNr)
        If _eventLogger Is Nothing Then _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand, Info.AllgError)
        LogVoEvent(voArtText, voArt)
    End Sub

    Private Sub LogVoEvent(ByVal voArtBezeichnung As String, ByVal voArt As Integer)
        If _eventLogger Is Nothing Then _eventLogger = New selreDex.EventLog(Info.HvDbPfadMand, Info.AllgError)
        ' The entry carries user number, machine and Windows user, the label, the client number
        ' and the change code.
        _eventLogger.addVoEvent(Info.UserNr, System.Environment.MachineName.ToString() & "/" & System.Environment.UserName.ToString(), voArtBezeichnung, Info.MandantNummer, voArt)
    End Sub

    Private Sub LogError(ByVal voArtBezeichnung As String)
        ' ErrorString is appended to the label, so callers set it before calling.
        err.VoErrorToDataBase("in VoAktualisieren bei " & voArtBezeichnung & ErrorString, AenderungsDatum.ToString(dateFormat))
    End Sub

#Region "SubBestandnehmer berücksichtigen"

    Private Sub AnzahlSubBnsImAenderungsZeitraumObj(ByVal _objNr As Integer)
        Try
            ' Same overlap rule as the main Bn query, for every Sub Bn of the object; GetSubBnRows
            ' and NeueVoPeriode filter per Be afterwards.
            SubBnCheckData = SubBnCheckcon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE " &
                                                            "SubBnObjNr = " & _objNr & " AND " &
                                                            "((SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND SubBnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "'))  OR " &
                                                            "(SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " &
                                                            "ORDER BY SubBnBezugsDatum")

            If SubBnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Sub-Bestandnehmer für den Zeitraum: " & vbCrLf & VerarbeitungsStart.ToShortDateString & " - " &
                            VerarbeitungsEnde.ToShortDateString & vbCrLf & " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlSubBnsImAenderungsZeitraumObj"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Function AnzahlSubBnsImAenderungsZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer) As Integer
        Try
            ' Same query for one Be; a count of 0 also leaves the message in ErrorString for
            ' NeueVoPeriode to show.
            SubBnCheckData = SubBnCheckcon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE " &
                                                            "SubBnObjNr = " & _objNr & " AND SubBnBeNr = " & _beNr & " AND " &
                                                            "((SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND SubBnAuszugsDatum  >= DATEVALUE('" & VerarbeitungsStart & "'))  OR " &
                                                            "(SubBnBezugsDatum  <= DATEVALUE('" & VerarbeitungsEnde & "') AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " &
                                                            "ORDER BY SubBnBezugsDatum")

            If SubBnCheckData.Rows.Count = 0 Then
                ErrorString = "Es konnte kein Sub-Bestandnehmer für den Zeitraum: " & vbCrLf & VerarbeitungsStart.ToShortDateString & " - " &
                            VerarbeitungsEnde.ToShortDateString & vbCrLf & " gefunden werden! " & vbCrLf & "Aktualisierung wird abgebrochen..."
            End If

            Return SubBnCheckData.Rows.Count

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AnzahlSubBnsImAenderungsZeitraum"
            err.VbStandardFehler(ex)
            Return 0
        End Try


    End Function

    Private Function GetSubBnRows(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal voRollStart As Date) As DataRow()
        Dim count As Integer, subBnRows As DataRow()
        ' Mirrors the Bn selection in NeueVoPeriode: object mode loads once and filters per Be,
        ' and a Rollung with several Sub Bn rows is cut down to the first one overlapping the
        ' period.
        If bObjKalk Then
            If IsNothing(SubBnCheckData) Then
                AnzahlSubBnsImAenderungsZeitraumObj(_objNr)  'neu auf Obj-Ebene
            End If
            subBnRows = SubBnCheckData.Select("SubBnBeNr = " & _beNr, "") 'neu auf Obj-Ebene
            If subBnRows.Length > 1 And voRollStart > "30.12.1899" Then
                For Each row In subBnRows
                    If (row("SubBnBezugsDatum") <= VerarbeitungsEnde And row("SubBnAuszugsDatum") >= VerarbeitungsStart) Or
                        (row("SubBnBezugsDatum") <= VerarbeitungsEnde And row("SubBnAuszugsDatum") = CDate("30.12.1899")) Then
                        Array.Clear(subBnRows, 0, subBnRows.Length)
                        subBnRows(0) = row
                        Exit For
                    End If
                Next
            End If
            subBnRows = subBnRows.Where(Function(x) x IsNot Nothing).ToArray()
            count = subBnRows.Length
        Else
            count = AnzahlSubBnsImAenderungsZeitraum(_objNr, _beNr)
            subBnRows = SubBnCheckData.Select()
        End If

        Return subBnRows

    End Function


#Region "SubVo-Daten"


    ''' <summary>
    ''' Holt alle SubVo-Vorgänge
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetAlleUberlappendenSubBnVoSaetzeObj()
        Try
            ' Takes every Sub row of the object with the overlap condition used for the main
            ' table.
            SubVoData = SubVoCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen " & " " & _
                    " WHERE SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY SubVoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenSubBnVoSaetzeObj"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GetAlleUberlappendenVoSaetzeSubBn()
        Try
            SubVoData = SubVoCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen " & " " & _
                    " WHERE" & _
                    "(SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND SubVoPoNr = " & einVoSatz.VoPoNr & ")  AND " & _
                    "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY SubVoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetAlleUberlappendenVoSaetzeSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sammelt die SubVos fein
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetAndSetSubBnVoRows() As DataRow()
        Dim subVoRows As DataRow()

        ' Object modes filter the object-wide table by Be and posting; otherwise the rows are
        ' queried for the context. PrepareSubBnVoRows then trims them the same way NeueVoPeriode
        ' trims main rows.
        If bObjKalk Or bKeepConAlive Then
            If IsNothing(SubVoData) Then
                GetAlleUberlappendenSubBnVoSaetzeObj()
            End If
            subVoRows = SubVoData.Select("SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND " & "SubVoPoNr = " & einVoSatz.VoPoNr, "")
        Else
            GetAlleUberlappendenVoSaetzeSubBn()
            subVoRows = SubVoData.Select()
        End If


        subVoRows = PrepareSubBnVoRows(subVoRows)

        Return subVoRows

    End Function

    ''' <summary>
    ''' Tail of an old Sub row that runs beyond the period; fields so SubBnSchleife can read what
    ''' PrepareSubBnVoRows stored.
    ''' </summary>
    Private subBetragZkft As Decimal, subMwstZkft As Integer, subBisDatumZkft As Date

    Private Function PrepareSubBnVoRows(ByVal subVoRows As DataRow()) As DataRow()
        Dim ersteZeileLoeschen As Boolean, durchlaufen As Boolean
        If subVoRows.Length > 0 Then
            Dim zeroDeleted As Boolean = False
            Dim zeroImmer As Boolean = False

            ' Same trimming as in NeueVoPeriode: the earliest row is cut before the start and its
            ' part beyond the end is kept as the tail.
            If subVoRows(0)("SubVoPoAbDatum") < VerarbeitungsStart Then
                If subVoRows(0)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                    'Betrag zwischenspeichern, dieser wird bei Immer-Gültig später notwendig
                    subBetragZkft = subVoRows(0)("SubVoPoBetrag")
                    subMwstZkft = subVoRows(0)("SubVoPoMwstProzent")
                    subBisDatumZkft = subVoRows(0)("SubVoPoBisDatum")
                End If
                If bLeerstandsTeilung And Not bVoTeilung And VerarbeitungsStart.Day <> 1 Then
                    subVoRows(0)("SubVoPoBisDatum") = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                Else
                    subVoRows(0)("SubVoPoBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))
                    zeroImmer = True

                End If
                If subBisDatumZkft < VerarbeitungsEnde And SubVoData.Rows.Count > 1 Then
                    zeroDeleted = True
                End If
            Else
                'alle Fälle subVoRows(0)("SubVoPoAbDatum") >= VerarbeitungsStart

                If subVoRows(0)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                    ' Unlike the main path there is no special case for variable one-off postings:
                    ' a first row running past the end just starts on the month after the end.
                    subVoRows(0)("SubVoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsEnde)
                Else
                    zeroDeleted = True
                    ersteZeileLoeschen = True
                End If
            End If

            'Zero-Rows löschen
            If zeroDeleted And Not zeroImmer Then
                Dim voRows As DataRow() = SubVoData.Select("SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND SubVoPoNr = " & einVoSatz.VoPoNr, "SubVoPoBisDatum DESC")
                If voRows.Length > 0 Then
                    If voRows(0)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                        subBetragZkft = voRows(0)("SubVoPoBetrag")
                        'VoPoMwst mit der ersten mwst 
                        subMwstZkft = voRows(0)("SubVoPoMwstProzent")
                        subBisDatumZkft = voRows(0)("SubVoPoBisDatum")
                    End If
                    durchlaufen = True
                End If
            End If

            'Löschen aller VoRows außer erste und letze
            For i As Integer = 1 To subVoRows.Length - 2
                subVoRows(i).Delete()
            Next
            If durchlaufen Then
                subVoRows(subVoRows.Length - 1).Delete()
            End If

            If ersteZeileLoeschen And subVoRows.Length > 0 Then
                subVoRows(0).Delete()
            End If

            If bLeerstandsTeilung Then
                subBetragZkft = 0.0
            End If

        End If
        Return subVoRows
    End Function

    Private Sub SubBnSchleife(ByVal subBnRows As DataRow(), ByVal fixeMwst As Integer, ByVal originalPoNr As Integer)
        ' Same Bn loop as in NeueVoPeriode; since bSubBn is set on this path, CheckAuszug writes
        ' through NeuerSubVoDatenSatz.
        For i As Integer = 0 To subBnRows.Length - 1
            Dim bezugsDatum As Date = subBnRows(i)("SubBnBezugsDatum")
            Dim auszugsDatum As Date = subBnRows(i)("SubBnAuszugsDatum")
            If fixeMwst < 0 Then
                If einVoSatz.VoRollAbDatum > "30.12.1899" And originalPoNr > 0 Then
                    einVoSatz.VoMwst = SetVoPoMwst(subBnRows(i)("SubBnMwstProzent"), originalPoNr)
                Else
                    einVoSatz.VoMwst = SetVoPoMwst(subBnRows(i)("SubBnMwstProzent"), einVoSatz.VoPoNr)
                End If
            Else
                einVoSatz.VoMwst = fixeMwst
            End If

            If bezugsDatum <= VerarbeitungsStart Then
                CheckAuszug(VerarbeitungsStart, auszugsDatum)
            Else
                CheckAuszug(bezugsDatum, auszugsDatum)
            End If
        Next

        ' Restores the stored tail from the first of the month after the end, with the VAT of the
        ' last Sub Bn row unless fixeMwst overrides it.
        If subBisDatumZkft > VerarbeitungsEnde Then
            If fixeMwst < 0 Then
                einVoSatz.VoMwst = SetVoPoMwst(subBnRows(subBnRows.Length - 1)("SubBnMwstProzent"), einVoSatz.VoPoNr)
            Else
                einVoSatz.VoMwst = fixeMwst
            End If
            NeuerSubVoDatenSatz(GetFolgeMonatErsten(VerarbeitungsEnde), subBisDatumZkft, subBetragZkft)
        End If

        ' Outside object modes the Sub rows are saved and the connections closed here.
        If bObjKalk = False And bKeepConAlive = False Then
            SaveAndCloseDb(True, GetVoArtBezeichnung(einVoSatz.VoArt, einVoSatz.VoObjNr, einVoSatz.VoBeNr, einVoSatz.VoPoNr, 0), einVoSatz.VoArt)
        End If
    End Sub
    Private Function IstSubVoBereitsGeteilt(ByVal teilungsDatum As Date, ByVal colDatumName As String) As Boolean
        Dim TeiletCon As New hvwDBConNET
        TeiletCon.pfad = Info.HvDbPfadMand
        Dim data As DataTable
        Try
            ' True when any Sub row of the Be ends or starts (depending on the column passed)
            ' exactly on the given date; an error yields False.
            data = TeiletCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen " & " " & _
                    " WHERE SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "SubVoPoBeNr = " & einVoSatz.VoBeNr & " AND " & _
                    colDatumName & " = DATEVALUE('" & teilungsDatum & "') " & _
                    "ORDER BY SubVoPoObjNr;")

            Return data.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in IstSubVoBereitsGeteilt"
            err.VbStandardFehler(ex)
            Return False
        Finally
            data = Nothing
            If Not IsNothing(TeiletCon) Then TeiletCon.schließen()
            TeiletCon = Nothing
        End Try
    End Function

    Private Sub NeuerSubVoDatenSatz(ByVal abDatum As Date, ByVal bisDatum As Date, ByVal voBetrag As Decimal)
        Try
            ' The duplicate test runs before the date-order test here, the reverse of
            ' NeuerVoDatenSatz; both lead to no row.
            If SubBnVoSatzAlreadyExists(abDatum, bisDatum) Then
                If System.Diagnostics.Debugger.IsAttached Then
                    MsgBox("SubBn-VO-Datensatz wurde versucht 2mal zu schreiben:" & vbCrLf & vbCrLf &
                        "OBJ/BE-Nr: " & einVoSatz.VoObjNr & " / " & einVoSatz.VoBeNr & vbCrLf &
                        "Postennummer: " & einVoSatz.VoPoNr & vbCrLf &
                        "Ab-Datum: " & abDatum.ToShortDateString & vbCrLf &
                        "Bis-Datum: " & bisDatum.ToShortDateString)
                End If

                Exit Sub
            End If

            If bisDatum < abDatum Then
                Exit Sub
            End If

            Dim SubVoRow As DataRow = SubVoData.NewRow
            With SubVoRow
                .Item("SubVoPoObjNr") = einVoSatz.VoObjNr
                .Item("SubVoPoBeNr") = einVoSatz.VoBeNr
                .Item("SubVoPoNr") = einVoSatz.VoPoNr
                .Item("SubVoPoBetrag") = voBetrag
                .Item("SubVoPoÄndArt") = einVoSatz.VoArt

                .Item("SubVoPoAbDatum") = abDatum
                .Item("SubVoPoBisDatum") = bisDatum
                .Item("SubVoPoMwstProzent") = einVoSatz.VoMwst
                .Item("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                If einVoSatz.VoRollAbDatum > "30.12.1899" Then
                    .Item("SubVoPoRollungAb") = einVoSatz.VoRollAbDatum
                    .Item("SubVoPoRollungBis") = einVoSatz.VoRollBisDatum
                End If
            End With
            SubVoData.Rows.Add(SubVoRow)
            ' Marks the Sub table as changed so SaveAndCloseDb writes it.
            bSubBnUpdated = True
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in NeuerSubVoDatenSatz"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    Private Sub VoMwstAendernSubBnEinzeln(ByVal _bnMwst As Integer)
        Try
            ' Exactly one Sub Bn is required, as in VoMwstAendernBnEinzeln.
            If SubBnCheckData.Rows.Count = 0 Or SubBnCheckData.Rows.Count > 1 Then
                MsgBox("Es darf nur 1 BN gefunden werden!!!")
                Exit Sub
            End If
            If VerarbeitungsStart.Day <> 1 Then
                ' Runs in Sub mode, so IstVoBereitsGeteilt checks the Sub column with the "Sub"
                ' prefix added.
                If Not IstVoBereitsGeteilt(VerarbeitungsStart, "VoPoAbDatum") Then
                    VerarbeitungsStart = GetFolgeMonatErsten(VerarbeitungsStart)
                End If
            Else
                If VerarbeitungsEnde <> funktionen.dhLastDayinMonth(VerarbeitungsEnde) Then
                    If Not IstVoBereitsGeteilt(VerarbeitungsEnde, "VoPoBisDatum") Then
                        VerarbeitungsEnde = funktionen.dhLastDayinMonth(VerarbeitungsStart)
                    End If
                End If
            End If
            SubVoData = SubVoCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen " & " " & _
                    " WHERE" & _
                    "(SubVoPoObjNr = " & einVoSatz.VoObjNr & " AND " & _
                    "SubVoPoBeNr = " & einVoSatz.VoBeNr & ")  AND " & _
                    "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " & _
                    "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " & _
                    "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " & _
                    "ORDER BY SubVoPoAbDatum, SubVoPoNr;")

            Dim usedMwst As Integer = _bnMwst
            If usedMwst < 0 Then usedMwst = SubBnCheckData.Rows(0)("SubBnMwstProzent")
            For z As Integer = 0 To SubVoData.Rows.Count - 1
                If SubVoData.Rows(z)("SubVoPoAbDatum") < VerarbeitungsStart And
                    SubVoData.Rows(z)("SubVoPoBisDatum") > VerarbeitungsStart Then
                    Dim bisDatum As Date = SubVoData.Rows(z)("SubVoPoBisDatum")
                    Dim Betrag As Decimal = SubVoData.Rows(z)("SubVoPoBetrag")
                    SubVoData.Rows(z)("SubVoPoBisDatum") = GetVormonatsLetzten(VerarbeitungsStart)
                    Dim vo As DataRow = SubVoData.NewRow
                    vo("SubVoPoObjNr") = SubVoData.Rows(z)("SubVoPoObjNr")
                    vo("SubVoPoBeNr") = SubVoData.Rows(z)("SubVoPoBeNr")
                    vo("SubVoPoNr") = SubVoData.Rows(z)("SubVoPoNr")
                    vo("SubVoPoAbDatum") = VerarbeitungsStart
                    vo("SubVoPoBisDatum") = bisDatum
                    vo("SubVoPoBetrag") = Betrag
                    vo("SubVoPoMwstProzent") = SetVoPoMwst(usedMwst, SubVoData.Rows(z)("SubVoPoNr"))
                    vo("SubVoPoÄndArt") = 46
                    vo("SubVoPoRestore") = 0
                    vo("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    SubVoData.Rows.Add(vo)
                    bSubBnUpdated = True
                Else
                    SubVoData.Rows(z)("SubVoPoMwstProzent") = SetVoPoMwst(usedMwst, SubVoData.Rows(z)("SubVoPoNr"))
                    SubVoData.Rows(z)("SubVoPoÄndArt") = 46
                    SubVoData.Rows(z)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    bSubBnUpdated = True
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in VoMwstAendernSubBnEinzeln"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region
    'Den Status lesen, ob SubBn vorhanden oder nicht

    'wird gebraucht in Rollung, Teilung, Mahnung, Mahnstufe
    Public Function HatSubBn(objNr As Integer, beNr As Integer, abDatum As Date, bisDatum As Date) As Boolean
        Try
            VerarbeitungsStart = abDatum
            VerarbeitungsEnde = bisDatum
            ' An open end becomes the 2099 end. The shared period fields stay changed after the
            ' call.
            If VerarbeitungsEnde = CDate("30.12.1899") Then 'DateTime Nullstellung
                VerarbeitungsEnde = "31.12.2099"
            End If

            Return AnzahlSubBnsImAenderungsZeitraum(objNr, beNr) > 0
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in HatSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Liefert die Summe der Sub-BN-Beträge eines Postens über die angegebenen Monate
    ''' </summary>
    ''' <param name="objNr"></param>
    ''' <param name="beNr"></param>
    ''' <param name="poNr"></param>
    ''' <param name="rollungStart"></param>
    ''' <param name="anzMonate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSubBnAltenBetrag(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer, ByVal rollungStart As Date, ByVal anzMonate As Integer) As Decimal
        Dim ObjEntgCon As New hvwDBConNET
        Try
            ObjEntgCon.pfad = Info.HvDbPfadMand

            Dim grandTotal As Decimal = 0
            ' Same monthly sum as GetAltenBetrag, taken from SubVorschreibungen.
            For i As Integer = 0 To anzMonate - 1
                Dim abWhatever As Date = DateAdd(DateInterval.Month, i, rollungStart)
                Dim biWhatever As Date = funktionen.dhLastDayinMonth(abWhatever)
                Dim data As DataTable = ObjEntgCon.abfrageAusführen("SELECT SubVoPoBetrag FROM SubVorschreibungen WHERE SubVoPoObjNr = " & objNr & " AND SubVoPoBeNr = " & beNr & " AND SubVoPoNr = " & poNr & " AND SubVoPoAbDatum <= DATEVALUE('" & abWhatever & "') AND SubVoPoBisDatum >= DATEVALUE('" & biWhatever & "')")
                If data.Rows.Count = 0 Then
                    Continue For
                End If
                grandTotal += data.Rows(0)("SubVoPoBetrag")
            Next

            Return grandTotal

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetSubBnAltenBetrag"
            err.VbStandardFehler(ex)
            Return 0.0
        Finally
            If Not ObjEntgCon Is Nothing Then
                ObjEntgCon.schließen()
                ObjEntgCon.Dispose()
                ObjEntgCon = Nothing
            End If
        End Try

    End Function

    Private Sub SubBnsImVoZeitraum(ByVal _objNr As Integer, ByVal _beNr As Integer, ByVal abDatum As Date, ByVal bisDatum As Date)
        Try
            ' Same overlap rule as BnsImVoZeitraum, for Sub Bn rows.
            SubBnCheckData = SubBnCheckcon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE " &
                                                            "SubBnObjNr = " & _objNr & " AND SubBnBeNr = " & _beNr & " AND " &
                                                            "((SubBnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND SubBnAuszugsDatum  >= DATEVALUE('" & abDatum & "'))  OR " &
                                                            "(SubBnBezugsDatum  <= DATEVALUE('" & bisDatum & "') AND SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "')))  " &
                                                            "ORDER BY SubBnBezugsDatum")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in BnsImVoZeitraum"
            err.VbStandardFehler(ex)
        End Try
    End Sub


#Region " MWSt-Aenderung VOs SubBns "

    Private Sub GetVoProObjPostenSubBn(ByVal _objNr As Integer, ByVal _poNr As Integer)
        Try
            ' Every Be of the object for this posting, in the Sub table.
            SubVoData = SubVoCon.abfrageAusführen("SELECT *  FROM SubVorschreibungen " & " " &
                    " WHERE" &
                    "(SubVoPoObjNr = " & _objNr & " AND " &
                    "SubVoPoNr = " & _poNr & ")  AND " &
                    "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                    "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                    "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & VerarbeitungsEnde & "'))) " &
                    "ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;")
        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in GetVoProObjPostenSub"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub MwstAendernPostenInObjektSubBn(ByVal _poMwst As Integer)
        Try
            For j As Integer = 0 To SubVoData.Rows.Count - 1
                Dim objNr As Integer = SubVoData.Rows(j)("SubVoPoObjNr")
                Dim beNr As Integer = SubVoData.Rows(j)("SubVoPoBeNr")
                Dim poNr As Integer = SubVoData.Rows(j)("SubVoPoNr")
                Dim gValue As Decimal = 0.0
                SubBnsImVoZeitraum(objNr, beNr, SubVoData.Rows(j)("SubVoPoAbDatum"), SubVoData.Rows(j)("SubVoPoBisDatum"))
                If SubBnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                Dim bnMwst As Integer = SubBnCheckData.Rows(0)("SubBnMwstProzent")
                Dim poMwst As Integer = SetVoPoMwst(bnMwst, SubVoData.Rows(j)("SubVoPoNr"), _poMwst)
                If SubVoData.Rows(j)("SubVoPoAbDatum") >= VerarbeitungsStart Or bVarKz Then
                    SubVoData.Rows(j)("SubVoPoMwstProzent") = poMwst
                    SubVoData.Rows(j)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    SubVoData.Rows(j)("SubVoPoÄndArt") = 50
                Else
                    If SubVoData.Rows(j)("SubVoPoBisDatum") > VerarbeitungsStart Then
                        ' Same split rule as for main rows: only whole-month rows running across
                        ' the start are cut, and the new row is built inline with code 50.
                        If SubVoData.Rows(j)("SubVoPoBisDatum") = funktionen.dhLastDayinMonth(SubVoData.Rows(j)("SubVoPoBisDatum")) _
                            And CDate(SubVoData.Rows(j)("SubVoPoAbDatum")).Day = 1 Then
                            gValue = SubVoData.Rows(j)("SubVoPoBetrag")
                            Dim gEndeVoalt As Date = SubVoData.Rows(j)("SubVoPoBisDatum")
                            SubVoData.Rows(j)("SubVoPoBisDatum") = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, VerarbeitungsStart))
                            Dim vo As DataRow = SubVoData.NewRow
                            vo("SubVoPoObjNr") = objNr
                            vo("SubVoPoBeNr") = beNr
                            vo("SubVoPoNr") = poNr
                            vo("SubVoPoAbDatum") = VerarbeitungsStart
                            vo("SubVoPoBisDatum") = gEndeVoalt
                            vo("SubVoPoBetrag") = gValue
                            vo("SubVoPoMwstProzent") = poMwst
                            vo("SubVoPoÄndArt") = 50
                            vo("SubVoPoRestore") = 0
                            vo("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            SubVoData.Rows.Add(vo)
                        Else
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in MwstAendernPostenInObjektSub"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Public Sub AktualiserungAufVariablenEinmalPostenSubBns(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        'Aktualisierung auf Variablen(Migrations) Posten als Einzelposten
        Try
            AenderungsDatum = Now
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende
            ' Sub counterpart of AktualiserungAufVariablenEinmalPosten with the same backward walk
            ' and the same rules; it writes directly through SubVoCon without logging or closing.
            SubVoData = SubVoCon.abfrageAusführen(
                "SELECT *  FROM SubVorschreibungen " & " " &
                " WHERE SubVoPoNr = " & poNr & " AND " &
                 "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                "ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;")

            Dim beNr As Integer = 0
            Dim letzteObjNr As Integer = 0

            For z As Integer = SubVoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = SubVoData.Rows(z)("SubVoPoObjNr")
                'BnCheckData wird neugefüllt, wenn sich VoBeNr geändert hat.
                If beNr <> SubVoData.Rows(z)("SubVoPoBeNr") Or objNr <> letzteObjNr Then
                    beNr = SubVoData.Rows(z)("SubVoPoBeNr")
                    letzteObjNr = objNr
                    SubBnsImVoZeitraum(objNr, beNr, start, ende)
                End If
                If SubBnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                ' The split test looks in Vorschreibungen for a row of the Be ending on the first
                ' Sub Bn's Auszug.
                If SubBnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, SubBnCheckData.Rows(0)("SubBnAuszugsDatum")) Then
                    If SubVoData.Rows(z)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                        SubVoData.Rows(z).Delete()
                    End If
                Else

                    If SubVoData.Rows(z)("SubVoPoAbDatum") < VerarbeitungsStart Then
                        Dim aktuellerBetrag As Decimal = SubVoData.Rows(z)("SubVoPoBetrag")
                        SubVoData.Rows(z)("SubVoPoBisDatum") = GetVormonatsLetzten(VerarbeitungsStart)
                        Dim vo As DataRow = SubVoData.NewRow
                        vo("SubVoPoObjNr") = SubVoData.Rows(z)("SubVoPoObjNr")
                        vo("SubVoPoBeNr") = SubVoData.Rows(z)("SubVoPoBeNr")
                        vo("SubVoPoNr") = poNr
                        vo("SubVoPoAbDatum") = VerarbeitungsStart
                        vo("SubVoPoBisDatum") = VerarbeitungsEnde
                        vo("SubVoPoBetrag") = aktuellerBetrag
                        vo("SubVoPoMwstProzent") = SubVoData.Rows(z)("SubVoPoMwstProzent")
                        vo("SubVoPoÄndArt") = 51
                        vo("SubVoPoBnNr") = 0
                        vo("SubVoPoRestore") = 0
                        vo("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        SubVoData.Rows.Add(vo)
                    Else
                        If SubVoData.Rows(z)("SubVoPoAbDatum") = VerarbeitungsStart And SubVoData.Rows(z)("SubVoPoBisDatum") = VerarbeitungsEnde Then
                            Continue For
                        Else
                            If SubVoData.Rows(z)("SubVoPoAbDatum") = VerarbeitungsStart And SubVoData.Rows(z)("SubVoPoBisDatum") > VerarbeitungsEnde Then
                                SubVoData.Rows(z)("SubVoPoBisDatum") = VerarbeitungsEnde
                                SubVoData.Rows(z)("SubVoPoÄndArt") = 52
                                SubVoData.Rows(z)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                            Else
                                SubVoData.Rows(z).Delete()
                            End If
                        End If
                    End If
                End If
            Next

            ' Written at once; SaveAndCloseDb and its event log aren't used on this path.
            SubVoCon.update()

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AktualiserungAufVariablenEinmalPostenSubBns"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Public Sub AktualisierungAufImmerGueltigenPostenSubBns(ByVal start As Date, ByVal ende As Date, ByVal poNr As Integer)
        'Aktualisierung auf Immer gültigen(transformierten) Posten als Einzelposten
        Try
            AenderungsDatum = Now
            VerarbeitungsStart = start
            VerarbeitungsEnde = ende

            ' Sub counterpart of AktualisierungAufImmerGueltigenPosten, with the same combination
            ' of the start month's rows.
            SubVoData = SubVoCon.abfrageAusführen(
                "SELECT *  FROM SubVorschreibungen " & " " &
                " WHERE SubVoPoNr = " & poNr & " AND " &
                 "(SubVoPoBisDatum >= DATEVALUE('" & VerarbeitungsStart & "')  AND " &
                "SubVoPoAbDatum <= DATEVALUE('" & VerarbeitungsStart & "')  OR " &
                "(SubVoPoAbDatum BETWEEN DATEVALUE('" & VerarbeitungsStart & "') AND DATEVALUE('" & CDate("31.12.2099") & "'))) " &
                "ORDER BY SubVoPoObjNr, SubVoPoBeNr, SubVoPoAbDatum;")
            Dim aktuellerBetrag As Decimal
            Dim beNr As Integer = 0

            Dim overlapping As Boolean = False
            Dim letzteObjNr As Integer = 0

            For z As Integer = SubVoData.Rows.Count - 1 To 0 Step -1
                Dim objNr As Integer = SubVoData.Rows(z)("SubVoPoObjNr")
                If beNr <> SubVoData.Rows(z)("SubVoPoBeNr") Or objNr <> letzteObjNr Then
                    beNr = SubVoData.Rows(z)("SubVoPoBeNr")
                    letzteObjNr = objNr
                    SubBnsImVoZeitraum(objNr, beNr,
                                    GetMonatsErsten(SubVoData.Rows(z)("SubVoPoAbDatum")),
                                    SubVoData.Rows(z)("SubVoPoBisDatum"))
                End If
                If SubBnCheckData.Rows.Count = 0 Then
                    Continue For
                End If

                ' As in the variable case, the split test checks main-table rows ending on the
                ' first Sub Bn's Auszug.
                If SubBnCheckData.Rows.Count > 1 And IstVoBereitsGeteilt(objNr, beNr, SubBnCheckData.Rows(0)("SubBnAuszugsDatum")) Then
                    'Kapitel 3.3.1
                    If SubVoData.Rows(z)("SubVoPoAbDatum") = VerarbeitungsStart And overlapping Then
                        aktuellerBetrag += SubVoData.Rows(z)("SubVoPoBetrag")
                        Dim vo As DataRow = SubVoData.NewRow
                        vo("SubVoPoObjNr") = SubVoData.Rows(z)("SubVoPoObjNr")
                        vo("SubVoPoBeNr") = SubVoData.Rows(z)("SubVoPoBeNr")
                        vo("SubVoPoNr") = poNr
                        vo("SubVoPoAbDatum") = GetFolgeMonatErsten(VerarbeitungsStart)
                        vo("SubVoPoBisDatum") = VerarbeitungsEnde
                        vo("SubVoPoBetrag") = aktuellerBetrag
                        vo("SubVoPoMwstProzent") = SubVoData.Rows(z)("SubVoPoMwstProzent")
                        vo("SubVoPoÄndArt") = 51
                        vo("SubVoPoBnNr") = 0
                        vo("SubVoPoRestore") = 0
                        vo("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                        SubVoData.Rows.Add(vo)
                        overlapping = False
                        aktuellerBetrag = 0
                        Continue For
                    ElseIf CDate(SubVoData.Rows(z)("SubVoPoAbDatum")).Month = VerarbeitungsStart.Month AndAlso CDate(SubVoData.Rows(z)("SubVoPoAbDatum")).Year = VerarbeitungsStart.Year Then
                        overlapping = True
                        aktuellerBetrag = SubVoData.Rows(z)("SubVoPoBetrag")
                        Continue For
                    Else
                        SubVoData.Rows(z).Delete()
                        Continue For
                    End If
                Else
                    If SubVoData.Rows(z)("SubVoPoAbDatum") <= VerarbeitungsStart Then
                        SubVoData.Rows(z)("SubVoPoBisDatum") = VerarbeitungsEnde
                        SubVoData.Rows(z)("SubVoPoÄndArt") = 51
                        SubVoData.Rows(z)("SubVoPoLogDatum") = AenderungsDatum.ToString(dateFormat)
                    Else
                        SubVoData.Rows(z).Delete()
                    End If
                End If
            Next

            ' Written directly through SubVoCon, without event log or CloseDb.
            SubVoCon.update()

        Catch ex As Exception
            err.ProgrammName = "hvwVoAktualisieren, in AktualisierungAufImmerGueltigenPostenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function HoechsteBnNrAusgezogen(ByVal objNr As Integer, ByVal beNr As Integer) As Integer
        Dim BeCon As New hvwDBConNET
        Dim backData As DataTable
        Try
            BeCon.pfad = Info.HvDbPfadMand
            ' Joins the Be with its current Bn. A row is found only when that Bn has a real Auszug
            ' before the period start, and Be of type 99 are left out.
            backData = BeCon.abfrageAusführen("SELECT BeObjNr, BeBeNr, BnBnNr, BnAuszugsDatum, BeAktuellBnNr " & " " & _
                            " FROM BestandseinheitsDaten INNER JOIN BestandnehmerDaten ON " & _
                            " (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) " & _
                            "  AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " & _
                            " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)  " & _
                            " WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " AND BeArt <> 99 " & _
                            " AND (BnAuszugsDatum < DATEVALUE('" & VerarbeitungsStart & "') And BnAuszugsDatum<>#12/30/1899#);")

            ' Anything but exactly one match gives 0, which AutomLeerstehung takes as "nothing to
            ' do".
            If backData.Rows.Count <> 1 Then
                Return 0 'hatte Leerstand oder noch kein Auszug aufgezeichnet
            End If

            Return backData.Rows(0)("BeAktuellBnNr")

        Catch ex As Exception
            MsgBox(ex.Message)
            Return 0
        Finally
            BeCon.schließen()
        End Try
    End Function

    Private Sub AutomLeerstehung(ByVal objNr As Integer, ByVal beNr As Integer, Optional ByVal createDummy As Boolean = False)
        ' AutomLeerstehungsBNaufnahme
        Dim lastBnNr As Integer = HoechsteBnNrAusgezogen(objNr, beNr)
        ' Without a current Bn that has moved out, no vacancy Bn is created.
        If lastBnNr = 0 Then
            Exit Sub 'hatte Leerstand oder noch kein Auszug aufgezeichnet
        End If
        Dim BnCon As New hvwDBConNET
        Dim backData As DataTable
        BnCon.pfad = Info.HvDbPfadMand
        Dim BeData As DataTable
        Dim BeCon As New hvwDBConNET
        BeCon.pfad = Info.HvDbPfadMand
        Try
            backData = BnCon.abfrageAusführen("SELECT * " & " " & _
                " FROM BestandnehmerDaten " & _
                " WHERE BnObjNr = " & objNr & " AND BnBeNr = " & beNr & " AND BnBnNr = " & lastBnNr & " " & _
                " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
            If backData.Rows.Count <> 1 Then
                Exit Sub 'sind dort > 1
            End If
            Dim newBnNr As Integer = lastBnNr + 1
            Dim liBis As Date
            liBis = backData.Rows(0)("BnAuszugsDatum")
            Dim liAb As Date = DateAdd(DateInterval.Day, 1, liBis)
            ' For an owner-occupied Bn (address 0) the Auszug is reset to the null date and saved,
            ' so that Bn stays current and no vacancy row is added.
            If backData.Rows(0)("AdrNr") = 0 Then
                'mandant ist Eigentümer 
                backData.Rows(0)("BnAuszugsDatum") = DateValue("30.12.1899")
                BnCon.update()
                Exit Sub
            Else
                ' A vacancy Bn is built from address 0 with the next Bn number and the VAT of the
                ' Bn that left; the remaining fields get fixed start values.
                Dim drAdress As DataRow = funktionen.getAdressRow(0, Info) 'Leerstand
                Dim newRow As DataRow = backData.NewRow
                With newRow
                    .Item("BnObjNr") = objNr
                    .Item("BnBeNr") = beNr
                    .Item("BnBnNr") = newBnNr
                    .Item("BnName") = drAdress("ADRName")
                    .Item("BnName2") = drAdress("ADRName2")
                    .Item("BnAnredeSymbol") = CInt(drAdress("AdrAnredeSymbol"))
                    .Item("BnEmail") = drAdress("AdrEmail")
                    .Item("BnGeschlKz") = 0
                    .Item("BnBefristungsdatum") = DateValue("30.12.1899")
                    .Item("BnSaldo") = 0
                    .Item("BnMahnKz") = 1
                    .Item("BnMahngebKz") = IIf(Info.SAPExport, 0, 1)
                    .Item("BnMahnstufe") = 0
                    .Item("BnMahnanzahl") = 0
                    .Item("BnLetztesMahndatum") = DateValue("30.12.1899")
                    .Item("BnAnzMahnDru") = 0
                    .Item("BnMahnStatus") = 0
                    .Item("BnLetzterMahnSaldo") = 0
                    .Item("BnStundBetr") = 0
                    .Item("BnStunddatum") = DateValue("30.12.1899")
                    .Item("BnVorschreibArtSymbol") = 1
                    .Item("BnVersandAdressZS") = 1
                    .Item("BnKautionBetrag") = 0
                    .Item("BnKautionErlagKz") = 0
                    .Item("BnKautiondatum") = DateValue("30.12.1899")
                    .Item("BnMwstProzent") = backData.Rows(0)("BnMwstProzent")
                    .Item("BnMwstAusweis") = 1
                    ' Example: an Auszug on day 15 gives a Bezug on day 16; the new Bn has no
                    ' Auszug yet.
                    .Item("BnBezugsDatum") = liAb
                    .Item("BnAuszugsdatum") = DateValue("30.12.1899")
                    .Item("AdrNr") = drAdress("ADRNummer")
                    .Item("aktpas") = 0
                    .Item("BnEmailVersandJN") = 0
                    .Item("BnVersteuerungsKz") = 0
                End With
                backData.Rows.Add(newRow)
                ' With createDummy the row is only added to the table and nothing is saved.
                If createDummy Then Exit Sub
                BnCon.update()
                BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " & " " & _
                            " WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " " & _
                            " ORDER BY BeObjNr, BeBeNr;")
                If BeData.Rows.Count <> 1 Then
                    Exit Sub
                End If
                ' The Be now points at the new Bn, so HoechsteBnNrAusgezogen finds it in later
                ' calls.
                BeData.Rows(0)("BeAktuellBnNr") = newBnNr
                BeCon.update()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            BnCon.schließen()
            BeCon.schließen()
        End Try
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' CheckAuszug compares against this to treat an Auszug without a date as still present.
    ''' </summary>
    Private Const nullerDatum As Date = #12/30/1899#

    ''' <summary>
    ''' Holds the context of one object, Be and posting that the helpers read while writing rows:
    ''' amount, VAT, change code, Rollung dates and the change date.
    ''' </summary>
    Private Class VoSatz
        Public VoPoNr As Integer
        Public VoObjNr As Integer
        Public VoBeNr As Integer
        Public VoBetrag As Decimal
        Public VoMwst As Integer
        Public VoArt As Integer
        Public VoAbDatum As Date
        Public VoBisDatum As Date
        Public VoRollAbDatum As Date
        Public VoRollBisDatum As Date
        Public VoAenderDatum As Date
    End Class

    Public Enum KalkArt As Integer
        BetragObjGrid = 0
        BetragBeGrid = 1
        MwstBn = 2
        BetragBnZukunft = 3
    End Enum

    ' Werte wie in VoAenderungsArten (Update76).
    Public Enum VoVeraenderungsart As Integer
        VoRueckgaengigBeendigung = 33
    End Enum

End Class
