' Decides how a monthly amount is handled when several BestandnehmerDaten rows (or
' SubBestandnehmerDaten rows) cover one BeNr in one month, and reads and writes the related
' AllgPostenDaten and Vorschreibungen rows. IstBnGeteilt and IstBnGeteiltDataTable first store
' bSubBn and call SetDatabaseFields, which picks the table and column names. They then fetch the
' month's rows through SetBnData and, for several rows, look for a matching existing row with
' IstVoSchonGeteilt. The two Kalkulier functions convert between a full-month amount and a
' part-month share. The query methods share the PoData, BnData and VoData fields, so each call
' replaces the table the previous call left there.
Imports System.Reflection
Imports System.Math
Imports combit.ListLabel24
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo

Public Class hvwAllgVoFunktionen
    ''' <summary>
    ''' Result tables are overwritten by every query method; a DataTable returned from SetBnData is
    ''' this same object and is replaced on the next call.
    ''' </summary>
    Dim PoData As DataTable
    Dim PoCon As New hvwDBConNET
    Dim BnData As DataTable
    Dim BnCon As New hvwDBConNET
    Dim VoData As DataTable
    Dim VoCon As New hvwDBConNET
    ''' <summary>
    ''' The dbBn and dbVo fields hold table and column names and stay Nothing until
    ''' SetDatabaseFields runs; IstVoSchonGeteilt and SetBnData build their SQL from them.
    ''' </summary>
    Dim dbBnObjNr As String
    Dim dbBnBeNr As String
    Dim dbBnBnNr As String
    Dim dbBnMwstProz As String
    Dim dbBnBezug As String
    Dim dbBnAuszug As String
    Dim dbBnTabelle As String

    Dim dbVoObjNr As String
    Dim dbVoBeNr As String
    Dim dbVoPoNr As String
    Dim dbVoBetrag As String
    Dim dbVoAbDatum As String
    Dim dbVoBisDatum As String
    Dim dbVoMwstProz As String
    Dim dbVoÄndArt As String
    Dim dbVoÄndDat As String
    ' Ab hier ist es egal ob SubBn oder BnTab
    Dim dbVoÜberlBetrag As String
    Dim dbVoBereitsVerb As String
    Dim dbVoRollNr As String
    Dim dbVoRestore As String
    Dim dbVoFremdBetrag As String
    Dim dbVoFremdKz As String
    Dim dbVoFremdÄndDat As String
    Dim dbVoTabelle As String

    Dim Info As New hvwZwInfo.hvwZwInfo()
    ''' <summary>
    ''' Supplies dhLastDayinMonth, which gives the upper bound of every month window queried below.
    ''' </summary>
    Dim hvwFunktionen As New quariRa
    Dim Err As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' Chooses between the main and the Sub tables in SetDatabaseFields; only IstBnGeteilt and
    ''' IstBnGeteiltDataTable set it.
    ''' </summary>
    Dim bSubBn As Boolean = False
    '(K) 06.04.2011
    Dim CurrentMethode As String

    Sub New()
    End Sub

    ''' <summary>
    ''' Points all three connections at Info.HvDbPfadMand; the parameterless constructor leaves them
    ''' without a path and Err.DllName unset.
    ''' </summary>
    Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        Err.DllName = "hvwAllgVoFunktionen"

        ' Datenbanken initialisieren
        PoCon.pfad = Info.HvDbPfadMand
        BnCon.pfad = Info.HvDbPfadMand
        VoCon.pfad = Info.HvDbPfadMand

    End Sub
    Public Sub CloseVoFunc()
        Finalize()
    End Sub

    ''' <summary>
    ''' Must run after bSubBn changes and before SetBnData or IstVoSchonGeteilt, because those only
    ''' concatenate the names stored here into SQL.
    ''' </summary>
    Sub SetDatabaseFields()
        If bSubBn = False Then
            dbBnObjNr = "BnObjNr"
            dbBnBeNr = "BnBeNr"
            dbBnBnNr = "BnBnNr"
            dbBnMwstProz = "BnMwstProzent"
            dbBnBezug = "BnBezugsDatum"
            dbBnAuszug = "BnAuszugsDatum"
            dbBnTabelle = "BestandnehmerDaten"

            dbVoObjNr = "VoPoObjNr"
            dbVoBeNr = "VoPoBeNr"
            dbVoPoNr = "VoPoNr"
            dbVoBetrag = "VoPoBetrag"
            dbVoAbDatum = "VoPoAbDatum"
            dbVoBisDatum = "VoPoBisDatum"
            dbVoMwstProz = "VoPoMwstProzent"
            dbVoÄndArt = "VoPoÄndArt"
            dbVoÄndDat = "VoAenderungsDatum"
            ' Ab hier ist es egal ob SubBn oder BnTab
            dbVoÜberlBetrag = "VoPoUeberleitungsBetrag"
            dbVoBereitsVerb = "VoBereitsVerbucht"
            dbVoRollNr = "VoRollNr"
            dbVoRestore = "VoPoRestore"
            dbVoFremdBetrag = "VoPoFremdWBetrag"
            dbVoFremdKz = "VoPoFremdWKz"
            dbVoFremdÄndDat = "VoPoFremdWAenderDatum"

            dbVoTabelle = "Vorschreibungen"

        Else
            dbBnObjNr = "SubBnObjNr"
            dbBnBeNr = "SubBnBeNr"
            dbBnBnNr = "SubBnSubBnNr"
            dbBnMwstProz = "SubBnMwstProzent"
            dbBnBezug = "SubBnBezugsDatum"
            dbBnAuszug = "SubBnAuszugsDatum"
            dbBnTabelle = "SubBestandnehmerDaten"

            dbVoObjNr = "SubVoPoObjNr"
            dbVoBeNr = "SubVoPoBeNr"
            dbVoPoNr = "SubVoPoNr"
            dbVoBetrag = "SubVoPoBetrag"
            dbVoAbDatum = "SubVoPoAbDatum"
            dbVoBisDatum = "SubVoPoBisDatum"
            dbVoMwstProz = "SubVoPoMwstProzent"
            dbVoÄndArt = "SubVoPoÄndArt"
            dbVoÄndDat = "SubVoAenderungsDatum"
            ' Ab hier ist es egal ob SubBn oder BnTab
            dbVoÜberlBetrag = "SubVoPoUeberleitungsBetrag"
            dbVoBereitsVerb = "SubVoBereitsVerbucht"
            dbVoRollNr = "SubVoRollNr"
            dbVoRestore = "SubVoPoRestore"
            dbVoFremdBetrag = "SubVoPoFremdWBetrag"
            dbVoFremdKz = "SubVoPoFremdWKz"
            dbVoFremdÄndDat = "SubVoPoFremdWAenderDatum"

            dbVoTabelle = "SubVorschreibungen"
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 when the PoNr is not found. Code 98 gives 0 or 20 depending on BnMwst, and 99
    ''' passes BnMwst through. 88 and 89 leave the Select without a Return and reach Return 0. Any
    ''' other value is returned as stored, e.g. PoMwstProz 10 gives 10, and PoMwstProz 99 with
    ''' BnMwst 20 gives 20.
    ''' </summary>
    Function SetzePoMwst(ByVal BnMwst As Integer, ByVal PoNr As Integer) As Integer
        PoData = PoCon.abfrageAusführen("SELECT PoMwstProz FROM AllgPostenDaten WHERE PoNr = " & PoNr)
        If PoData.Rows.Count > 0 Then
            Dim PoMwst As Integer = Convert.ToInt32(PoData.Rows(0)("PoMwstProz"))
            Select Case PoMwst
                Case 88
                Case 89
                Case 98 'Wohnraummiete (10, 20 oder steuerfrei)
                    If BnMwst = 0 Then
                        Return 0
                    Else
                        Return 20
                    End If

                Case 99
                    Return BnMwst
                Case Else
                    Return PoMwst
            End Select

        End If
        Return 0
    End Function

    Function IstVarEinmalPosten(ByVal PoNr As Integer) As Boolean

        PoData = PoCon.abfrageAusführen("SELECT PoNr, PoVarKz FROM AllgPostenDaten WHERE PoNr = " & PoNr)

        If PoData.Rows.Count = 0 Then Return False
        ' The comparison is late-bound on the column value; any value other than 1 yields False.
        If PoData.Rows(0)("PoVarKz") <> 1 Then Return False  '(9.1.12)
        Return True

    End Function

    Function GetPostenArt(ByVal PoNr As Integer) As Integer

        PoData = PoCon.abfrageAusführen("SELECT PoArtKennz FROM AllgPostenDaten WHERE PoNr = " & PoNr)

        ' -1 marks an unknown PoNr, so callers can tell it apart from a stored PoArtKennz.
        If PoData.Rows.Count > 0 Then Return PoData.Rows(0)("PoArtKennz")
        Return -1 '(9.1.12)

    End Function

    Enum BnZustand
        NichtGeteilt
        BeVoGeteilt
        KeineVoTeilung
        ''' <summary>
        ''' Only BnNichtGefunden has an explicit value (99); the other three are 0, 1 and 2 in
        ''' declaration order.
        ''' </summary>
        BnNichtGefunden = 99
    End Enum

    ''' <summary>
    ''' One row means NichtGeteilt and zero rows mean BnNichtGefunden. With more than one row, the
    ''' result is BeVoGeteilt if a Vorschreibungen row already runs from the first row's Bezug date
    ''' to the month's last day, and KeineVoTeilung otherwise. An exception returns NichtGeteilt,
    ''' not BnNichtGefunden.
    ''' </summary>
    Function IstBnGeteilt(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal TeilMonat As Date, Optional ByVal SubBn As Boolean = False) As BnZustand
        Try
            bSubBn = SubBn
            SetDatabaseFields()
            BnData = SetBnData(ObjNr, BeNr, TeilMonat, SubBn)

            If IsNothing(BnData) Then Return BnZustand.BnNichtGefunden

            If BnData.Rows.Count = 1 Then Return BnZustand.NichtGeteilt

            If BnData.Rows.Count > 1 Then
                ' Row 0 carries the highest BnNr because SetBnData sorts descending, so its Bezug
                ' date is the start of the later occupancy; the check needs Ab and Bis dates to
                ' match exactly.
                If IstVoSchonGeteilt(ObjNr, BeNr, BnData.Rows(0)(dbBnBezug), hvwFunktionen.dhLastDayinMonth(TeilMonat)) = True Then Return BnZustand.BeVoGeteilt

                Return BnZustand.KeineVoTeilung
            End If

            Return BnZustand.BnNichtGefunden
        Catch ex As Exception
            GetErrProgName(MethodBase.GetCurrentMethod.ToString, Err.DllName, ex)
            Return BnZustand.NichtGeteilt
        End Try

    End Function

    ''' <summary>
    ''' Runs up to three progressively looser queries and returns the first non-empty result, or the
    ''' empty table from the last query. The table and columns come from the fields set by
    ''' SetDatabaseFields, so that must run first. SuchMonat itself is the lower bound of the window
    ''' and dhLastDayinMonth(SuchMonat) the upper, so a mid-month date narrows the window to that
    ''' day onward.
    ''' </summary>
    Function SetBnData(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SuchMonat As Date, Optional ByVal SubBn As Boolean = False) As DataTable

        'Bn Nach der neuen Struktur abfragen
        BnData = BnCon.abfrageAusführen("SELECT * FROM " & dbBnTabelle & " WHERE " & dbBnObjNr & " = " & ObjNr & " AND " & dbBnBeNr & " = " & BeNr & " AND " & dbBnBezug & " <= DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "') AND (" & dbBnAuszug & " >= DATEVALUE('" & SuchMonat & "') OR " & dbBnAuszug & " = DATEVALUE('30.12.1899')) ORDER By " & dbBnBnNr & " DESC")

        'Wenn wo Überschneidung mit dem SuechMonat, dann Suechdatum wird gätaußcht 
        If BnData.Rows.Count = 0 Then
            BnData = BnCon.abfrageAusführen(" SELECT * FROM " & dbBnTabelle & " WHERE " & dbBnObjNr & " = " & ObjNr & " AND " & dbBnBeNr & " = " & BeNr & " AND " & dbBnBezug & " < DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "') AND (" & dbBnAuszug & " BETWEEN DATEVALUE('" & SuchMonat & "')  AND DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "') OR " & dbBnAuszug & " > DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "')) ORDER By " & dbBnBnNr & " DESC")
        End If

        'Prüfen ob es zu einem Zeitpunkt wo BnAbluft dann gleichzeitig BnZuluft, dann sind zwei Bestandnehmer
        '31.5 - 1.6 Firma X und vom 1.6 bis 31.12 Firma Y 
        If BnData.Rows.Count = 0 Then
            ' Last fallback: rows whose Bezug or Auszug date falls inside the month window, as in
            ' the comment's example of one row ending and another starting at the month boundary.
            BnData = BnCon.abfrageAusführen(" SELECT * FROM " & dbBnTabelle & " WHERE " & dbBnObjNr & " = " & ObjNr & " AND " & dbBnBeNr & " = " & BeNr & " AND (" & dbBnBezug & " BETWEEN DATEVALUE('" & SuchMonat & "') AND DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "') OR " & dbBnAuszug & " BETWEEN DATEVALUE('" & SuchMonat & "') AND DATEVALUE('" & hvwFunktionen.dhLastDayinMonth(SuchMonat) & "')) ORDER By " & dbBnBnNr & " DESC")
        End If

        Return BnData

    End Function

    ''' <summary>
    ''' Compares both dates for equality, so a row with the same start but another end date does not
    ''' count; an exception reports the error and returns False.
    ''' </summary>
    Private Function IstVoSchonGeteilt(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal VoPoAbDatum As Date, ByVal VoPoBisDatum As Date) As Boolean
        Try
            VoData = VoCon.abfrageAusführen("SELECT * FROM " & dbVoTabelle & " WHERE " & dbVoObjNr & " = " & ObjNr & " AND " & dbVoBeNr & " = " & BeNr & " AND " & dbVoAbDatum & " = DATEVALUE('" & VoPoAbDatum & "') AND " & dbVoBisDatum & " = DATEVALUE('" & VoPoBisDatum & "')")

            If VoData.Rows.Count > 0 Then Return True
            Return False
        Catch ex As Exception
            GetErrProgName(MethodBase.GetCurrentMethod.ToString, Err.DllName, ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Prorates a full-month amount to whole days of TeilDatum's month and rounds to 2 decimals.
    ''' EinZiehBn True counts from TeilDatum to month end inclusive, False counts days 1 through
    ''' TeilDatum. Example: 10 June (30 days) and 300 give 21 days and 210.00 when True, 10 days and
    ''' 100.00 when False.
    ''' </summary>
    Function KalkulierGeteilteMonat(ByVal TeilDatum As Date, ByVal GesamtBetrag As Decimal, ByVal EinZiehBn As Boolean) As Decimal
        If GesamtBetrag = 0 Then Return 0
        Dim NewBetrag As Decimal = 0
        Dim Anzahl As Integer = 0
        Dim LasterDate As Integer = DateTime.DaysInMonth(TeilDatum.Year, TeilDatum.Month)

        If EinZiehBn = True Then
            Anzahl = (LasterDate - TeilDatum.Day) + 1
        Else
            Anzahl = TeilDatum.Day
        End If

        NewBetrag = (GesamtBetrag / LasterDate) * Anzahl

        Return Decimal.Round(NewBetrag, 2)
    End Function

    ''' <summary>
    ''' Reverses the move-in case of KalkulierGeteilteMonat: the part-month amount is spread over
    ''' the remaining days, then scaled to the full month. The day comes from TeilDatum and the
    ''' month length from ObjMonStatus. Example: day 10 and June with 210 give 21 days, 10 per day,
    ''' and 300.00.
    ''' </summary>
    Function KalkulierGeteilteGesamt(ByVal TeilDatum As Date, ByVal MonatsBetrag As Decimal, ByVal ObjMonStatus As Date) As Decimal

        If MonatsBetrag = 0 Then Return 0
        Dim NewBetrag As Decimal = 0
        ' Tage im Bezugsteilmonat
        Dim Tage As Integer = DateTime.DaysInMonth(ObjMonStatus.Year, ObjMonStatus.Month) - TeilDatum.Day + 1
        ' Betrag pro Tag
        Dim dTagesBetrag As Decimal = MonatsBetrag / (Tage)
        ' geteilter Gesamtbetrag
        NewBetrag = (dTagesBetrag * DateTime.DaysInMonth(ObjMonStatus.Year, ObjMonStatus.Month))

        Return Decimal.Round(NewBetrag, 2)

    End Function

    ''' <summary>
    ''' Returns the rows only when more than one overlaps the month; one row, no rows or an
    ''' exception all give Nothing.
    ''' </summary>
    Function IstBnGeteiltDataTable(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal TeilMonat As Date, Optional ByVal SubBn As Boolean = False) As DataTable
        Try
            bSubBn = SubBn
            SetDatabaseFields()
            BnData = SetBnData(ObjNr, BeNr, TeilMonat, SubBn)

            If IsNothing(BnData) Then Return Nothing

            If BnData.Rows.Count > 1 Then Return BnData

            Return Nothing
        Catch ex As Exception
            GetErrProgName(MethodBase.GetCurrentMethod.ToString, Err.DllName, ex)
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Always reads SubBestandnehmerDaten and ignores bSubBn. It checks a row active on the
    ''' ObjMonStatus date itself, not over a whole month; an Auszug date of 30.12.1899 counts as
    ''' still active.
    ''' </summary>
    Function HatSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal ObjMonStatus As Date) As Boolean
        ' Subbestandnehmer-Datensatz
        BnData = BnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & ObjNr & _
                                                " AND SubBnBeNr = " & BeNr & " AND SubBnBezugsDatum <= DATEVALUE(" & "'" & ObjMonStatus & "') AND (SubBnAuszugsDatum >= DATEVALUE(" & "'" & ObjMonStatus & "') OR SubBnAuszugsDatum = DATEVALUE(" & "'" & CDate("30.12.1899") & "'))")
        If BnData.Rows.Count = 0 Then Return False
        '  SubBn vorhanen
        Return True
    End Function

    ''' <summary>
    ''' Always writes to Vorschreibungen with fixed column names, regardless of bSubBn. The query
    ''' only supplies a table with the right columns to add a row to, and VoCon.update is called to
    ''' store it. Change and foreign-amount fields start at 0, an empty code or 30.12.1899, and any
    ''' exception reports the error and returns False.
    ''' </summary>
    Function NeuerVoDatensatz(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal PoNr As Integer, ByVal VoPoMwst As Integer, ByVal VoPoBetrag As Decimal, ByVal VoAbDatum As Date, ByVal VoBisDatum As Date) As Boolean
        Try
            ' VoData is queried on every call, so a table left by an earlier call is not reused. The
            ' column names below are those of Vorschreibungen, so VoData must hold that table's
            ' columns.
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " AND VoPoNr = " & PoNr)

            ' Erzeugen und füllen des Datensatzes
            Dim newrow As DataRow
            ' neue Einträge vornehmen
            newrow = VoData.NewRow

            ' Schlüssel eintragen
            newrow.Item("VoPoObjNr") = ObjNr
            newrow.Item("VoPoBeNr") = BeNr
            newrow.Item("VoPoNr") = PoNr

            ' Sonstige relevante Felder belegen
            newrow.Item("VoPoBetrag") = VoPoBetrag
            newrow.Item("VoPoMwstProzent") = VoPoMwst
            newrow.Item("VoPoÄndArt") = 0
            newrow.Item("VoPoAbDatum") = VoAbDatum
            newrow.Item("VoPoBisDatum") = VoBisDatum
            newrow.Item("VoPoBnNr") = 0
            newrow.Item("VoPoFremdWKz") = ""
            newrow.Item("VoPoFremdWBetrag") = 0
            newrow.Item("VoPoFremdWAenderDatum") = CDate("30.12.1899")
            newrow.Item("VoAenderungsDatum") = CDate("30.12.1899")
            newrow.Item("VoPoUeberleitungsBetrag") = 0
            newrow.Item("VoBereitsVerbucht") = 0

            VoData.Rows.Add(newrow)
            VoCon.update()

            Return True 'Done
        Catch ex As Exception
            GetErrProgName(MethodBase.GetCurrentMethod.ToString, Err.DllName, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Tidies MethodBase text before reporting it. Example: "Boolean IstVoSchonGeteilt(Int32,
    ''' Int32, System.DateTime, System.DateTime)" becomes "Boolean IstVoSchonGeteilt(Int32, Int32,
    ''' DateTime, DateTime)", and a leading "Void" becomes "Sub". The result is prefixed with the
    ''' DLL name before VbStandardFehler handles the exception.
    ''' </summary>
    Sub GetErrProgName(ByVal MethodenName As String, ByVal ErrDllName As String, ByVal ex As Exception)
        '(K) 07.02.2011

        ' Text von Visual Basic bereinigen
        If InStr(MethodenName, "System.", CompareMethod.Binary) > 0 Then
            MethodenName = Replace(MethodenName, "System.", "", 1, -1, CompareMethod.Binary)
        End If

        If InStr(MethodenName, "Void", CompareMethod.Binary) > 0 Then
            MethodenName = Replace(MethodenName, "Void", "Sub", 1, -1, CompareMethod.Binary)
        End If

        Err.ProgrammName = ErrDllName & ", in " & MethodenName
        Err.VbStandardFehler(ex)
    End Sub

End Class
