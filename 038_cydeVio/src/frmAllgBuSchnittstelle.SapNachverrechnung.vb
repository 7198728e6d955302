' Writes post-calculation rows into the temporary SAPforHRGes table for the Vorschreibungen
' entries whose change date equals the date typed into inpVonDatum. For each entry it reads the
' matching object and tenancy and the Lohncode of the posting. It then finds the same person's
' other active tenancies and derives an extra amount, NLBetrag, from them. Before new rows are
' inserted, existing SAPforHRGes rows with the same keys are deleted, and a nonzero BnAuszugKz
' from those rows is carried over. Each amount is spread over a month count that depends on
' JahresNV (set when the entry starts in December) and on the move-in date.
Imports quariRa.funktionen
Imports hvwDBCon
Imports GlobaleProperties.Info
Imports prileVex
Imports hvwZwInfo
Imports hvwAllgError.err
Imports cydeVio.globVar

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "    Neu 2019"

#Region "Nachverrechnung Variante 25.10.2019"

    ''' <summary>
    ''' Everything runs inside one Try block. An exception stops all remaining entries and is passed
    ''' to err.VbStandardFehler under this method's name, and the four local connections are still
    ''' closed in Finally. Rows are saved one at a time through update calls, so rows written before
    ''' a failure stay in SAPforHRGes.
    ''' </summary>
    Private Sub SAPNachVerCheck()

        ' rs2 and rs3 read tenancies and Vorschreibungen from the mandant database path. rs4 and
        ' rsSAPCon both point at PfadTemp: rs4 inserts new SAPforHRGes rows, and rsSAPCon finds
        ' and deletes existing ones.
        Dim rs2 As hvwDBCon.hvwDBConNET
        Dim rs3 As hvwDBCon.hvwDBConNET
        Dim rs4 As hvwDBCon.hvwDBConNET
        Dim rsSAPCon As hvwDBCon.hvwDBConNET
        Dim rsPers As DataTable
        Dim rsVor As DataTable
        Dim rsSAP As DataTable

        ' fehler is set to False before each loop over BuData and set to True after that loop's
        ' first row, so existing SAP rows are deleted at most once per loop.
        Dim fehler As Boolean
        Dim lohncode As String
        Dim abDatum As Date
        ' Byte, so every month count stored here must lie between 0 and 255; it is always the
        ' divisor that spreads an amount over months.
        Dim monate As Byte
        Dim SAPbetrag As Decimal
        ' Holds the BnAuszugKz of the last non-null SAPforHRGes row deleted for the current
        ' posting, or 0. A nonzero value replaces the flag computed for the new row.
        Dim Bnauszugkz As Long
        ' Holds the extra amount from the person's other tenancies. It is either a monthly share
        ' of their VoPoNr 10 entry or the sum of their matching entries, and it is cleared after
        ' each BuData row.
        Dim NLBetrag As Decimal
        Dim VonDat As Date
        ' Both strings are SQL WHERE fragments built by concatenation. vorAnVoNrListe is cleared
        ' at the end of each outer row; lohncodeListe is rebuilt whenever a Lohncode is processed.
        Dim vorAnVoNrListe, lohncodeListe As String
        Dim rsSAPhelp As DataTable
        Dim VoObjNr, VoBeNr As Long
        ' True when no other tenancy of the person qualified, in which case NLBetrag is never
        ' added to a written amount.
        Dim nurEigenesObjekt As Boolean
        ' True when NLBetrag came from another tenancy's VoPoNr 10 entry, which keeps it from
        ' being replaced by the sum calculated later.
        Dim eigentV As Boolean
        Dim vonAenderDat, bisAenderDat As Date
        Try

            fehler = False

            rs2 = New hvwDBCon.hvwDBConNET
            rs3 = New hvwDBCon.hvwDBConNET
            rs2.pfad = Info.HvDbPfadMand
            rs3.pfad = Info.HvDbPfadMand
            rs4 = New hvwDBCon.hvwDBConNET
            rs4.pfad = PfadTemp
            rsSAPCon = New hvwDBCon.hvwDBConNET
            rsSAPCon.pfad = PfadTemp

            '************************

            rsSAPhelp = rs4.abfrageAusführen("SELECT * FROM SAPforHRGes")
            ' Arithmetic binds tighter than &, so the year is reduced before it is joined into the
            ' text. For Buchungsjahr 2020, bisAenderDat becomes 01.01.2019 and abDatum becomes
            ' 31.12.2019, the bounds of the year before the booking year.
            vonAenderDat = CDate(inpVonDatum.Text)
            bisAenderDat = DateValue("01.01." & Info.Buchungsjahr - 1)
            abDatum = DateValue("31.12." & Info.Buchungsjahr - 1)

            ' Each entry whose VoAenderungsDatum equals the entered date drives one pass of the
            ' loop below; the date is placed into the SQL as text.
            BuDataHlp = PostingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoAenderungsDatum = datevalue('" & vonAenderDat & "') ")

            With BuDataHlp
                If .Rows.Count > 0 Then
                    For Each rsSel As DataRow In BuDataHlp.Rows
                        With rsSel

                            If ((!VoPoObjNr = 434) And (!VoPoBeNr = 4)) Then
                            End If

                            ' VonDat is the entry's start date. It is used below as the reference
                            ' month for every period query and for excluding tenancies that ended
                            ' earlier.
                            VonDat = CDate(!VoPoAbDatum)

                            ' A December start marks the entry as annual. For example, a
                            ' VoPoAbDatum of 01.12.2019 sets JahresNV to True, which later selects
                            ' the previous-year period and the spreading over up to twelve months.
                            If Month(VonDat) = 12 Then
                                JahresNV = True
                            Else
                                JahresNV = False
                            End If

                            If ((!VoPoObjNr = 431) And (!VoPoBeNr = 19)) Then
                            End If
                            ' Reads the object and tenancy rows for this entry. A row qualifies
                            ' when aktpas is nonzero, a PersNr is present, the cost centre is
                            ' nonzero and the status date is not before the change date. The
                            ' tenancy must also cover the first or last day of the entry's start
                            ' month, or carry 30.12.1899 as its move-out date. The ORDER BY makes
                            ' Rows(0) the tenancy with the lowest BnBnNr, and that row alone is
                            ' used from here on.
                            OoData = ObjectConnection.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum, ObjKostenstelle, BnKostenStelle, aktpas, PersNr, BnBezugsDatum, " _
                                                             & " BnAuszugsDatum, BnObjNr, BnBeNr, BnBnNr, BnMwstProzent, BnLetzteSAPUeb  FROM " _
                                                             & " (ObjDaten INNER JOIN BestandnehmerDaten  ON ObjDaten.ObjNummer = BestandnehmerDaten.BnObjNr) WHERE ObjNummer = " & !VoPoObjNr _
                                                             & " AND BnBeNr = " & !VoPoBeNr _
                                                             & " AND datevalue(ObjGueltigBisDatum) >= datevalue(ObjHvStatusDatum) " _
                                                             & " AND  DateValue('" & vonAenderDat & "') <= ObjHvStatusDatum " _
                                                             & " AND aktpas <> 0 AND (PersNr IS NOT NULL AND PersNr <> " & "'" & "'" & ") AND ObjKostenStelle <> 0 " _
                                                             & " AND  ((DateValue('" & !VoPoAbDatum & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum)" _
                                                             & " OR (DateValue('" & funktionen.dhLastDayinMonth(CDate(!VoPoAbDatum)) & "') BETWEEN BnBezugsDatum AND BnAuszugsDatum) OR BnAuszugsDatum = DateValue('" & "30.12.1899" & "')) " _
                                                             & " ORDER BY ObjNummer, BnBeNr, BnBnNr")

                            If OoData.Rows.Count > 0 Then
                                ' Only tenancies still present at the end of the entered month
                                ' pass. For example, with 15.06.2020 entered, a move-out of
                                ' 30.06.2020 passes and 31.05.2020 does not; 30.12.1899 is treated
                                ' throughout as no move-out date.
                                If OoData.Rows(0).Item("BnAuszugsDatum") >= funktionen.dhLastDayinMonth(vonAenderDat) Or OoData.Rows(0).Item("BnAuszugsDatum") = DateValue("30.12.1899") Then
                                    ' Entries for which BeInaktivCheck returns True are skipped
                                    ' completely.
                                    If BeInaktivCheck(!VoPoObjNr, !VoPoBeNr) = False Then

                                        ' The posting master row for the entry's VoPoNr supplies
                                        ' the Lohncode; only its first row is read.
                                        CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & !VoPoNr)

                                        If CostPostRows.Rows.Count > 0 Then

                                            ' Turns a null Lohncode into an empty string, so the
                                            ' comparisons on the next line can be evaluated and
                                            ' the posting is treated as having no Lohncode.
                                            If IsDBNull(CostPostRows.Rows(0).Item("Lohncode")) Then CostPostRows.Rows(0).Item("Lohncode") = ""

                                            ' Processing continues only for a nonempty Lohncode
                                            ' together with a nonzero PoUeberleitung.
                                            If Not IsDBNull(CostPostRows.Rows(0).Item("Lohncode")) And CostPostRows.Rows(0).Item("Lohncode") <> "" And CostPostRows.Rows(0).Item("PoUeberleitung") <> 0 Then

                                                lohncode = CostPostRows.Rows(0).Item("Lohncode")

                                                ' Rereads every posting that shares this Lohncode.
                                                ' Single quotes in the Lohncode are doubled so the
                                                ' text literal stays valid.
                                                CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE LohnCode LIKE '" & Replace(lohncode, "'", "''") & "'")
                                                If CostPostRows.Rows.Count > 0 Then
                                                    For Each rs As DataRow In CostPostRows.Rows
                                                        ' First pass: it collects postings whose PoVarKz is
                                                        ' not 1. They are used further down to find amounts
                                                        ' on the person's other tenancies.
                                                        If rs.Item("PoVarKz") = 1 Then
                                                        Else
                                                            vorAnVoNrListe = vorAnVoNrListe & " VoPoNr = " & rs.Item("PoNr") & " OR "
                                                        End If
                                                    Next
                                                    ' "1 = 0" keeps the later query syntactically valid
                                                    ' while matching no rows.
                                                    If vorAnVoNrListe = "" Then
                                                        vorAnVoNrListe = "1 = 0"
                                                    Else
                                                        ' Removes the trailing " OR " (four characters). For
                                                        ' example, " VoPoNr = 5 OR  VoPoNr = 7 OR " becomes
                                                        ' " VoPoNr = 5 OR  VoPoNr = 7".
                                                        vorAnVoNrListe = Mid(vorAnVoNrListe, 1, Len(vorAnVoNrListe) - 4)
                                                    End If
                                                    lohncodeListe = ""
                                                    ' Reads all tenancies of the same PersNr that have
                                                    ' aktpas = -1.
                                                    CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM BestandnehmerDaten  WHERE PersNr LIKE '" & Replace(OoData.Rows(0).Item("PersNr"), "'", "''") & "'" & " AND aktpas = -1 ")

                                                    If OoData.Rows(0).Item("PersNr") = "00000001" Then
                                                    End If
                                                    If CostPostRows.Rows.Count > 0 Then
                                                        For Each rs As DataRow In CostPostRows.Rows
                                                            ' The tenancy being processed is not added to the
                                                            ' list of other tenancies.
                                                            If rs.Item("BnObjNr") = !VoPoObjNr And rs.Item("BnBeNr") = !VoPoBeNr Then
                                                            Else
                                                                ' Other tenancies that moved out before VonDat are
                                                                ' left out; tenancies with the 30.12.1899 move-out
                                                                ' date stay in.
                                                                If rs.Item("BnAuszugsDatum") < VonDat And rs.Item("BnAuszugsDatum") <> DateValue("30.12.1899") Then
                                                                Else
                                                                    VoObjNr = rs.Item("BnObjNr")
                                                                    VoBeNr = rs.Item("BnBeNr")
                                                                    ' Each qualifying tenancy adds one " OR VoPoObjNr =
                                                                    ' x AND VoPoBeNr = y" term. The list therefore
                                                                    ' starts with " OR ", which is removed below.
                                                                    lohncodeListe = lohncodeListe & " OR VoPoObjNr = " & VoObjNr & " AND VoPoBeNr = " & VoBeNr
                                                                End If
                                                            End If
                                                        Next

                                                    Else

                                                    End If
                                                    ' Appends ")" to close the "(" that the queries
                                                    ' further down open. For one tenancy 12/3, the list
                                                    ' " OR VoPoObjNr = 12 AND VoPoBeNr = 3)" becomes "
                                                    ' VoPoObjNr = 12 AND VoPoBeNr = 3)" once Mid drops
                                                    ' the first three characters. With no tenancies the
                                                    ' list stays ")" and is not trimmed.
                                                    lohncodeListe = lohncodeListe & ")"
                                                    If Len(lohncodeListe) > 5 Then
                                                        lohncodeListe = Mid(lohncodeListe, 4)
                                                    End If

                                                    If OoData.Rows(0).Item("PersNr") = "00000002" Or OoData.Rows(0).Item("PersNr") = "00000003" Then
                                                    End If

                                                    If !VoPoObjNr = 442 And (!VoPoBeNr = 3 Or !VoPoBeNr = 19) Then
                                                    End If

                                                    '************************************************************************************************************
                                                    eigentV = False
                                                    ' Reads every tenancy of the person regardless of
                                                    ' aktpas. The following block runs only when there
                                                    ' is more than one.
                                                    rsPers = rs2.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE PersNr LIKE '" & Replace(OoData.Rows(0).Item("PersNr"), "'", "''") & "'")
                                                    If rsPers.Rows.Count > 0 Then
                                                        If rsPers.Rows.Count > 1 Then
                                                            For Each rs As DataRow In rsPers.Rows
                                                                If rs.Item("BnObjNr") <> !VoPoObjNr Or rs.Item("BnBeNr") <> !VoPoBeNr Then
                                                                    ' For each other tenancy, it looks for a
                                                                    ' Vorschreibungen entry with VoPoNr 10 that changed
                                                                    ' on the same date.
                                                                    rsVor = rs3.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & rs.Item("BnObjNr") & " AND VoPoBeNr = " & rs.Item("BnBeNr") & " AND VoPoNr = 10" _
                                                                 & " AND VoAenderungsDatum = DATEVALUE('" & vonAenderDat & "')")

                                                                    If rsVor.Rows.Count > 0 Then
                                                                        If JahresNV Then
                                                                            ' This applies only to annual entries, and only when
                                                                            ' the move-out date is after 31.12.2011 or on or
                                                                            ' before 01.01.1900, a range that includes
                                                                            ' 30.12.1899.
                                                                            If rs.Item("BnAuszugsDatum") > DateValue("31.12.2011") Or rs.Item("BnAuszugsDatum") <= DateValue("01.01.1900") Then
                                                                                ' A null move-in date is replaced by 30.12.1899 in
                                                                                ' the loaded row, so the comparison below can be
                                                                                ' evaluated and the date counts as missing.
                                                                                If IsDBNull(rs.Item("BnBezugsDatum")) Then
                                                                                    rs.Item("BnBezugsDatum") = DateValue("30.12.1899")
                                                                                End If
                                                                                If Not IsDBNull(rs.Item("BnBezugsDatum")) And rs.Item("BnBezugsDatum") <> DateValue("30.12.1899") Then
                                                                                    If rs.Item("BnBezugsDatum") > bisAenderDat Then
                                                                                        ' A move-in date during the previous year shortens
                                                                                        ' the count. For example, a move-in on 15.04.2019
                                                                                        ' with abDatum 31.12.2019 gives a DateDiff of 8, so
                                                                                        ' monate is 9.
                                                                                        monate = DateDiff("M", rs.Item("BnBezugsDatum"), abDatum) + 1
                                                                                    Else
                                                                                        monate = 12
                                                                                    End If
                                                                                    ' The entry's amount is split into a monthly share,
                                                                                    ' for example 900 / 9 = 100. Each matching tenancy
                                                                                    ' overwrites NLBetrag, so the last one in the loop
                                                                                    ' decides the value.
                                                                                    NLBetrag = rsVor.Rows(0).Item("VoPoBetrag") / monate
                                                                                    eigentV = True
                                                                                Else
                                                                                    ' With no move-in date, the amount is always split
                                                                                    ' over 12 months.
                                                                                    monate = 12
                                                                                    NLBetrag = rsVor.Rows(0).Item("VoPoBetrag") / monate
                                                                                    eigentV = True
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            Next
                                                        End If
                                                    End If

                                                    '*************************************************************************************************************
                                                    If lohncodeListe <> ")" Then
                                                        ' When other tenancies qualified, this reads their
                                                        ' entries that are valid on the last day of VonDat's
                                                        ' month and carry one of the first-pass posting
                                                        ' numbers. The fragment closes the opening "(" with
                                                        ' the ")" appended earlier.
                                                        BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE (" & lohncodeListe _
                                                                                        & " AND DateValue('" & funktionen.dhLastDayinMonth(VonDat) & "') BETWEEN VoPoAbDatum AND VoPoBisDatum AND ( " _
                                                                                        & vorAnVoNrListe & ") AND VoPoBetrag <> 0 ")
                                                        nurEigenesObjekt = False
                                                    Else
                                                        ' With no other tenancies, the same query runs
                                                        ' against this entry's own object and unit, and
                                                        ' nurEigenesObjekt blocks adding NLBetrag later.
                                                        BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE (VoPoObjNr = " & !VoPoObjNr & " AND VoPoBeNr = " & !VoPoBeNr & ")" _
                                                                                        & " AND DateValue('" & funktionen.dhLastDayinMonth(VonDat) & "')" & " BETWEEN VoPoAbDatum AND VoPoBisDatum AND ( " _
                                                                                        & vorAnVoNrListe & ") AND VoPoBetrag <> 0 ")
                                                        nurEigenesObjekt = True
                                                    End If
                                                    ' Unless NLBetrag came from a VoPoNr 10 entry, it is
                                                    ' rebuilt from scratch as a sum.
                                                    If eigentV = False Then NLBetrag = 0


                                                    If BuData.Rows.Count > 0 Then
                                                        fehler = False
                                                        For Each rs As DataRow In BuData.Rows
                                                            ' Adds up the amounts found. For example, entries of
                                                            ' 50 and 30 give NLBetrag = 80.
                                                            If eigentV = False Then NLBetrag = NLBetrag + rs.Item("VoPoBetrag")
                                                        Next
                                                    End If
                                                End If


                                                '************************************************************************************************************
                                                CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE LohnCode LIKE '" & Replace(lohncode, "'", "''") & "'")
                                                ' Second pass over the same Lohncode postings, this
                                                ' time collecting only those with PoVarKz = 1. These
                                                ' are the entries that become SAP rows.
                                                If CostPostRows.Rows.Count > 0 Then

                                                    vorAnVoNrListe = ""
                                                    For Each rs As DataRow In CostPostRows.Rows
                                                        If rs.Item("PoVarKz") = 1 Then
                                                            vorAnVoNrListe = vorAnVoNrListe & " VoPoNr = " & rs.Item("PoNr") & " OR "
                                                        End If
                                                    Next

                                                    If vorAnVoNrListe = "" Then
                                                        vorAnVoNrListe = "1 = 0"
                                                    Else
                                                        vorAnVoNrListe = Mid(vorAnVoNrListe, 1, Len(vorAnVoNrListe) - 4)
                                                    End If

                                                    ' Reads this tenancy's own entries for those
                                                    ' postings, restricted to entries valid on the last
                                                    ' day of VonDat's month and with a nonzero amount.
                                                    BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & !VoPoObjNr _
                                                                                    & " AND VoPoBeNr = " & !VoPoBeNr _
                                                                                    & " AND DateValue('" & funktionen.dhLastDayinMonth(VonDat) & "')" & " BETWEEN VoPoAbDatum AND VoPoBisDatum AND ( " _
                                                                                    & vorAnVoNrListe & ") AND VoPoBetrag <> 0 ")

                                                    If BuData.Rows.Count > 0 Then
                                                        ' Allows the delete step below to run once for this
                                                        ' set of rows.
                                                        fehler = False
                                                        For Each rs As DataRow In BuData.Rows

                                                            ' Converts the tenancy list to SAPforHRGes column
                                                            ' names and adds a leading " OR ". The " OR " prefix
                                                            ' makes this happen only once. For example, "
                                                            ' VoPoObjNr = 12 AND VoPoBeNr = 3)" becomes " OR
                                                            ' ObjNummer = 12 AND BnBeNr = 3)", which closes the
                                                            ' "(" opened in the query below. When the list is
                                                            ' just ")", it closes the parenthesis directly.
                                                            If lohncodeListe <> ")" AndAlso Strings.Left(lohncodeListe, 4) <> " OR " Then
                                                                lohncodeListe = Replace(lohncodeListe, "VoPoObjNr", "ObjNummer")
                                                                lohncodeListe = Replace(lohncodeListe, "VoPoBeNr", "BnBeNr")
                                                                lohncodeListe = " OR " & lohncodeListe

                                                            End If

                                                            ' Finds SAPforHRGes rows for this object and unit,
                                                            ' or for any of the other tenancies, that have the
                                                            ' same Lohncode and BnBnNr.
                                                            rsSAP = rsSAPCon.abfrageAusführen("SELECT * FROM SAPforHRGes WHERE (ObjNummer = " & !VoPoObjNr & " AND BnBeNr = " & rs.Item("VoPoBeNr") _
                                                                                         & lohncodeListe & " AND Lohncode = " & "'" & Replace(lohncode, "'", "''") & "'" & " AND BnBnNr = " & OoData.Rows(0).Item("BnBnNr"))

                                                            ' On the first row of the set, matching SAP rows are
                                                            ' deleted one by one, and each deletion is saved
                                                            ' through update. The BnAuszugKz of the last
                                                            ' non-null deleted row is kept.
                                                            If rsSAP.Rows.Count > 0 And fehler = False Then
                                                                Bnauszugkz = 0
                                                                ' The loop ends only when Rows is empty. It
                                                                ' therefore depends on each deleted row leaving the
                                                                ' Rows collection after the update call.
                                                                While rsSAP.Rows.Count <> 0
                                                                    If IsDBNull(rsSAP.Rows(0)!BnAuszugKz) = False Then
                                                                        Bnauszugkz = rsSAP.Rows(0)!BnAuszugKz
                                                                    End If
                                                                    rsSAP.Rows(0).Delete()
                                                                    rsSAPCon.update()
                                                                End While
                                                                ' The query is repeated after the deletions, and its
                                                                ' empty result lets the insert below go ahead.
                                                                rsSAP = rsSAPCon.abfrageAusführen("SELECT * FROM SAPforHRGes WHERE (ObjNummer = " & !VoPoObjNr & " AND BnBeNr = " & rs.Item("VoPoBeNr") _
                                                                                             & lohncodeListe & " AND Lohncode = " & "'" & Replace(lohncode, "'", "''") & "'" & " AND BnBnNr = " & OoData.Rows(0).Item("BnBnNr"))
                                                                ' rsSAPhelp is reloaded so that new rows are added
                                                                ' to a table that reflects the deletions.
                                                                rsSAPhelp = rs4.abfrageAusführen("SELECT * FROM SAPforHRGes")
                                                                fehler = True
                                                            Else
                                                                ' For later rows, existing matches are kept and no
                                                                ' carried flag applies. Because rsSAP is not empty
                                                                ' in that case, no new row is written for them.
                                                                Bnauszugkz = 0
                                                                fehler = True

                                                            End If

                                                            ' A new SAP row is built only when no matching row
                                                            ' remains.
                                                            If rsSAP.Rows.Count = 0 Then
                                                                Dim rs5 As DataRow = rsSAPhelp.NewRow

                                                                rs5.Item("ObjNummer") = !VoPoObjNr
                                                                rs5.Item("ObjPoNr") = rs.Item("VoPoNr")
                                                                CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = " & rs.Item("VoPoNr"))


                                                                ' Only postings whose PoVarKz is 1 get a spread
                                                                ' monthly amount; otherwise SAPbetrag stays 0 and
                                                                ' the full amount is used. Rows(0) assumes the
                                                                ' posting exists in AllgPostenDaten.
                                                                If CostPostRows.Rows(0).Item("PoVarKz") = 1 Then

                                                                    '**********************
                                                                    If JahresNV Then
                                                                        ' Annual case: this uses the same month rule as the
                                                                        ' other-tenancy share above, counting up to 31.12 of
                                                                        ' the previous year.
                                                                        If IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) Then
                                                                            OoData.Rows(0).Item("BnBezugsDatum") = DateValue("30.12.1899")
                                                                        End If
                                                                        If Not IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) And OoData.Rows(0).Item("BnBezugsDatum") <> DateValue("30.12.1899") Then
                                                                            If OoData.Rows(0).Item("BnBezugsDatum") > bisAenderDat Then
                                                                                ' For example, a move-in on 01.07.2019 with abDatum
                                                                                ' 31.12.2019 gives 5 + 1 = 6 months, so 600 is
                                                                                ' spread as 100 per month.
                                                                                monate = DateDiff("M", OoData.Rows(0).Item("BnBezugsDatum"), abDatum) + 1
                                                                            Else
                                                                                monate = 12
                                                                            End If
                                                                            SAPbetrag = rs.Item("VoPoBetrag") / monate

                                                                        Else
                                                                            monate = 12
                                                                            SAPbetrag = rs.Item("VoPoBetrag") / monate
                                                                        End If
                                                                    Else
                                                                        ' Non-annual case: months are counted from the start
                                                                        ' of the booking year, or from a later move-in date,
                                                                        ' up to the entered date.
                                                                        If IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) Then
                                                                            OoData.Rows(0).Item("BnBezugsDatum") = DateValue("30.12.1899")
                                                                        End If
                                                                        If Not IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) And OoData.Rows(0).Item("BnBezugsDatum") <> DateValue("30.12.1899") Then
                                                                            If OoData.Rows(0).Item("BnBezugsDatum") > DateValue("01.01." & Info.Buchungsjahr) Then
                                                                                ' For example, a move-in on 10.03.2020 with an
                                                                                ' entered date of 15.06.2020 gives 3 + 1 = 4.
                                                                                ' Math.Max keeps the count at least 1 when the
                                                                                ' move-in date lies after the entered date.
                                                                                monate = Math.Max(DateDiff("M", OoData.Rows(0).Item("BnBezugsDatum"), vonAenderDat) + 1, 1)
                                                                            Else
                                                                                ' For a move-in date before the booking year, the
                                                                                ' count runs from 01.01. For example, 01.01.2020 to
                                                                                ' 15.06.2020 gives 5 + 1 = 6.
                                                                                monate = DateDiff("M", DateValue("01.01." & Info.Buchungsjahr), vonAenderDat) + 1
                                                                            End If
                                                                            SAPbetrag = rs.Item("VoPoBetrag") / monate

                                                                        Else
                                                                            ' With no move-in date, the count also runs from
                                                                            ' 01.01 of the booking year.
                                                                            monate = DateDiff("M", DateValue("01.01." & Info.Buchungsjahr), vonAenderDat) + 1
                                                                            SAPbetrag = rs.Item("VoPoBetrag") / monate

                                                                        End If


                                                                    End If


                                                                Else
                                                                    ' A posting whose PoVarKz is not 1 passes its whole
                                                                    ' amount through below.
                                                                    SAPbetrag = 0
                                                                End If

                                                                ' NLBetrag is added only when it is positive and
                                                                ' other tenancies were involved. Because NLBetrag is
                                                                ' cleared after each BuData row, only the first row
                                                                ' of the set can receive it.
                                                                If SAPbetrag = 0 Then
                                                                    If NLBetrag > 0 And Not nurEigenesObjekt Then
                                                                        SAPbetrag = rs.Item("VoPoBetrag") + NLBetrag
                                                                    Else
                                                                        SAPbetrag = rs.Item("VoPoBetrag")
                                                                    End If
                                                                    rs5.Item("VoPoBetrag") = SAPbetrag
                                                                Else
                                                                    If NLBetrag > 0 And Not nurEigenesObjekt Then SAPbetrag = SAPbetrag + NLBetrag
                                                                    ' Spread amounts are stored as text with two
                                                                    ' decimals and grouping. For example, 1000 / 12 is
                                                                    ' stored as "83.33" under the current culture's
                                                                    ' separators.
                                                                    rs5.Item("VoPoBetrag") = Format(SAPbetrag, "#,##0.00")
                                                                End If
                                                                rs5.Item("PoMwstProz") = rs.Item("VoPoMwstProzent")
                                                                rs5.Item("VoPoMwstProzent") = rs.Item("VoPoMwstProzent")
                                                                ' The VAT amount is the stored amount times the
                                                                ' percentage, divided by 100 and rounded to two
                                                                ' places. For example, 83.33 at 20 gives 16.67.
                                                                rs5.Item("VoPoMwstBetrag") = Format(rs5!VoPoBetrag / 100 * rs.Item("VoPoMwstProzent"), "0.00")
                                                                rs5.Item("Lohncode") = lohncode
                                                                ' For Lohncode "6075", the cost centre is the first
                                                                ' two characters of the object number followed by
                                                                ' "9310"; object 43112 gives "439310". Every other
                                                                ' Lohncode takes calcKostenstelle of the PersNr.
                                                                If lohncode = "6075" Then
                                                                    rs5.Item("ObjKostenStelle") = Mid(!VoPoObjNr, 1, 2) & "9310"
                                                                Else
                                                                    rs5.Item("ObjKostenStelle") = calcKostenstelle(OoData.Rows(0).Item("PersNr"))
                                                                End If

                                                                rs5.Item("PersNr") = OoData.Rows(0).Item("PersNr")
                                                                rs5.Item("BnBeNr") = rs.Item("VoPoBeNr")
                                                                rs5.Item("BnBnNr") = OoData.Rows(0).Item("BnBnNr")
                                                                '*************************

                                                                If JahresNV Then
                                                                    If IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) Then
                                                                        OoData.Rows(0).Item("BnBezugsDatum") = DateValue("30.12.1899")
                                                                    End If
                                                                    ' Annual case: BnLetzteSAPUeb is always
                                                                    ' "30.12.1899". AusgangMonatDateVon is the later of
                                                                    ' 01.01 of the previous year and the move-in date,
                                                                    ' or 01.01 of the previous year when there is no
                                                                    ' move-in date.
                                                                    If Not IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) And OoData.Rows(0).Item("BnBezugsDatum") <> DateValue("30.12.1899") Then
                                                                        If OoData.Rows(0).Item("BnBezugsDatum") <= bisAenderDat Then
                                                                            rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                            rs5.Item("AusgangMonatDateVon") = bisAenderDat
                                                                        Else
                                                                            rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                            rs5.Item("AusgangMonatDateVon") = OoData.Rows(0).Item("BnBezugsDatum")
                                                                        End If
                                                                    Else
                                                                        rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                        rs5.Item("AusgangMonatDateVon") = bisAenderDat
                                                                    End If
                                                                Else
                                                                    If IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) Then
                                                                        OoData.Rows(0).Item("BnBezugsDatum") = DateValue("30.12.1899")
                                                                    End If
                                                                    ' Non-annual case: AusgangMonatDateVon is 01.01 of
                                                                    ' the booking year, or the move-in date when that
                                                                    ' falls within the booking year or later.
                                                                    If Not IsDBNull(OoData.Rows(0).Item("BnBezugsDatum")) And OoData.Rows(0).Item("BnBezugsDatum") <> DateValue("30.12.1899") Then
                                                                        If OoData.Rows(0).Item("BnBezugsDatum") < DateValue("01.01." & Info.Buchungsjahr) Then
                                                                            rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                            rs5.Item("AusgangMonatDateVon") = DateValue("01.01." & Info.Buchungsjahr)
                                                                        Else
                                                                            rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                            rs5.Item("AusgangMonatDateVon") = OoData.Rows(0).Item("BnBezugsDatum")
                                                                        End If

                                                                    Else
                                                                        rs5.Item("BnLetzteSAPUeb") = "30.12.1899"
                                                                        rs5.Item("AusgangMonatDateVon") = DateValue("01.01." & Info.Buchungsjahr)

                                                                    End If
                                                                End If
                                                                ' Annual rows always end on 31.12 of the previous
                                                                ' year and have BnAuszugKz 0.
                                                                If JahresNV Then
                                                                    rs5.Item("AusgangMonatDateBis") = DateValue("31.12." & Info.Buchungsjahr - 1)
                                                                    rs5.Item("BnAuszugKz") = 0

                                                                Else
                                                                    ' A tenant who moves out by the end of the entered
                                                                    ' month gets the last day of the move-out month and
                                                                    ' BnAuszugKz 2. For example, a move-out on
                                                                    ' 20.06.2020 with 15.06.2020 entered gives
                                                                    ' 30.06.2020. Everyone else gets 31.12.9999 and 0.
                                                                    If OoData.Rows(0).Item("BnAuszugsDatum") <= funktionen.dhLastDayinMonth(CDate(inpVonDatum.Text)) And OoData.Rows(0).Item("BnAuszugsDatum") <> DateValue("30.12.1899") Then
                                                                        rs5.Item("AusgangMonatDateBis") = funktionen.dhLastDayinMonth(CDate(OoData.Rows(0).Item("BnAuszugsDatum")))
                                                                        rs5.Item("BnAuszugKz") = 2
                                                                    Else
                                                                        rs5.Item("AusgangMonatDateBis") = DateValue("31.12.9999")
                                                                        rs5.Item("BnAuszugKz") = 0
                                                                    End If


                                                                End If
                                                                ' A nonzero flag taken from the deleted SAP rows
                                                                ' replaces the newly computed one whenever the two
                                                                ' differ.
                                                                If Bnauszugkz <> rs5.Item("BnAuszugKz") And Bnauszugkz <> 0 Then
                                                                    rs5.Item("BnAuszugKz") = Bnauszugkz
                                                                End If
                                                                '******
                                                                rs5.Item("NachVer") = 1
                                                                ' Every row written here gets NachVer 1, the
                                                                ' currency "EUR" and Infotyp "0014".
                                                                rs5.Item("Waehrung") = "EUR"
                                                                rs5.Item("Infotyp") = "0014"

                                                                '*****************************

                                                                lblProgress.Text = "Datenauswertung von " & Format(rs5.Item("ObjNummer"), "00000") & "/" & Format(rs5.Item("BnBeNr"), "0000") & "/" & Format(rs5.Item("BnBnNr"), "00") & " : " & Format(rs5.Item("ObjPoNr"), "000")

                                                                ' The progress label shows zero-padded keys, for
                                                                ' example "00431/0019/01 : 010". DoEvents lets the
                                                                ' form repaint during the long loop.
                                                                Application.DoEvents()
                                                                '******************************
                                                                rsSAPhelp.Rows.Add(rs5)
                                                                ' Each new row is saved immediately, so a later SAP
                                                                ' query in the same run can already find it.
                                                                rs4.update()
                                                            End If

                                                            ' Clearing NLBetrag after each BuData row keeps the
                                                            ' other tenancies' amount from being added more than
                                                            ' once.
                                                            NLBetrag = 0
                                                        Next

                                                    Else

                                                    End If
                                                Else

                                                End If
                                            Else

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' The first-pass posting list is cleared so that the next
                            ' Vorschreibungen entry starts with an empty fragment.
                            vorAnVoNrListe = ""
                        End With
                    Next
                End If

            End With

        Catch ex As System.Exception
            ' The method name is set before the exception is passed on for reporting.
            err.ProgrammName = "frmAllgBuSchnittst, in SAPNachVerCheck"
            err.VbStandardFehler(ex)
        Finally
            ' Only the four connections created in this method are closed here. The shared
            ' connections used above are left open.
            If rs2 IsNot Nothing Then rs2.schließen()
            If rs3 IsNot Nothing Then rs3.schließen()
            If rs4 IsNot Nothing Then rs4.schließen()
            If rsSAPCon IsNot Nothing Then rsSAPCon.schließen()
        End Try


    End Sub

#End Region


#End Region

End Class
