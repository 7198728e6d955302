' Computes per-object unit counts and key-amount figures for this form. Unit rows, joined with
' their occupant rows, are loaded from BECon into the shared BEData table, and key rows are loaded
' from SchlCon into SchlData. BerechneQMSummen matches these two tables by unit number. Each
' qmAuswertung pair fills one category in one of two forms: the …QM method stores the raw sum of
' matched key amounts, and the other stores that sum as a percentage of qmSchlGesSummeObj. Only
' the two Dienst methods clear SchlData and that total, so one of them must run first for an
' object; the later methods reuse what it loaded.
Imports hvwDBCon
Imports hvwAllgError
Imports combit.ListLabel24
Imports quariRa

Partial Public Class frmNORVARELDruck
    Inherits hvwStandardForm

    ''' <summary>
    ''' Loads into BEData the joined unit and occupant rows of the object with BeArt = 1, aktpas not
    ''' -1, a positive AdrNr and no "LEER" in the upper-cased occupant name, then stores
    ''' ZähleBestände's result in anzLokal. Unlike the qm queries, no cutoff-date filter applies
    ''' here. The join compares both unit number and object number, so an occupant row only pairs
    ''' with a unit of the same object.
    ''' </summary>
    Private Sub LokalCount(ByVal objNr As Integer)
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                                    " INNER JOIN BestandnehmerDaten" &
                                    " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                                    " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                                    " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                                    " AND BeArt = 1 " &
                                    " AND aktpas <> -1 " &
                                    " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                                            " ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        anzLokal = ZähleBestände(objNr, True)
    End Sub

    ''' <summary>
    ''' Same query and filters as LokalCount but with BeArt = 14; the result goes to anzMagazin.
    ''' </summary>
    Private Sub MagazinCount(ByVal objNr As Integer)
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                                    " INNER JOIN BestandnehmerDaten" &
                                    " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                                    " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                                    " WHERE BestandnehmerDaten.BnObjNr = " & objNr & " AND BeArt = 14 " &
                                    " AND aktpas <> -1 " &
                                    " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                                            " ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        anzMagazin = ZähleBestände(objNr, True)
    End Sub

    ''' <summary>
    ''' Same query and filters as LokalCount but with BeArt = 9; the result goes to anzOrdi.
    ''' </summary>
    Private Sub OrdiCount(ByVal objNr As Integer)
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                               " INNER JOIN BestandnehmerDaten" &
                               " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                               " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)" &
                               " WHERE BestandnehmerDaten.BnObjNr = " & objNr & " AND BeArt = 9 " &
                               " AND aktpas <> -1 " &
                               " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                                       " ORDER BY BnObjNr, BnBeNr, BnBnNr;")
        anzOrdi = ZähleBestände(objNr, True)
    End Sub

    ''' <summary>
    ''' Counts the object's units per category letter into the five anzKat fields. When
    ''' CheckObjGültigDate returns False, all five are set to 0 and no query runs, so BEData keeps
    ''' whatever an earlier method loaded into it.
    ''' </summary>
    Private Sub KatSatzCount(ByVal objNr As Integer)
        If CheckObjGültigDate(objNr) = False Then
            anzKatA = 0 : anzKatB = 0 : anzKatC = 0
            anzKatD = 0 : anzKatN = 0
            Exit Sub
        End If
        ' Only the category column is fetched, and NULL and empty categories are dropped. A row
        ' whose category is none of the five letters counted below is loaded but lands in no
        ' count.
        BEData = BECon.abfrageAusführen("SELECT BeKategorie FROM BestandseinheitsDaten" &
                                    " WHERE BeObjNr = " & objNr &
                                    " AND (BeKategorie IS NOT NULL AND BeKategorie <> '')" &
                                    " ORDER BY BeObjNr, BeBeNr;")
        ' Each call filters the same BEData table again. For example, categories A, A, B and X
        ' give A = 2, B = 1 and C = D = N = 0.
        anzKatA = ZähleKatBestände("A")
        anzKatB = ZähleKatBestände("B")
        anzKatC = ZähleKatBestände("C")
        anzKatD = ZähleKatBestände("D")
        anzKatN = ZähleKatBestände("N")
    End Sub

    ''' <summary>
    ''' Counts the BEData rows whose BeKategorie equals the given text, using DataTable.Select. The
    ''' function has no declared return type, so the count comes back as Object and is converted
    ''' where it is assigned. BEData must contain a BeKategorie column, as KatSatzCount provides.
    ''' </summary>
    Private Function ZähleKatBestände(ByVal katSatz As String)
        Return BEData.Select("BeKategorie = '" & katSatz & "'", "").Length
    End Function

    ''' <summary>
    ''' Sums the key amounts of every key row whose unit number appears in BEData, so callers must
    ''' load BEData first. Key rows are loaded only when SchlData is Nothing. Only in that case is
    ''' every key row's amount also added to qmSchlGesSummeObj, the object total that the percentage
    ''' methods divide by. Returns 0 when CheckObjGültigDate returns False or when there are no key
    ''' rows.
    ''' </summary>
    Private Function BerechneQMSummen(ByVal objNr As Integer, Optional ByVal schlPos As Integer = 1) As Double

        If CheckObjGültigDate(objNr) = False Then
            Return 0
        End If

        ' Records whether this call loaded the key rows. It gates the total below, so reusing
        ' SchlData does not add the same amounts to qmSchlGesSummeObj a second time.
        Dim SchlDatenSelected As Boolean = False
        If SchlData Is Nothing Then
            ' The Auslastung diagram uses the query that drops key rows ending exactly on the
            ' cutoff date; every other diagram type keeps them.
            If NorvarelDiaArt = NorvarelDiagrammArt.Auslastung Then
                SchlDatenSelectAuslastung(objNr, schlPos)
            Else
                SchlDatenSelect(objNr, schlPos)
            End If
            SchlDatenSelected = True
        End If
        ' A load that threw has already left this method, so reaching this point with zero rows
        ' means no key row matched the query.
        If SchlData.Rows.Count = 0 Then
            Return 0
        End If

        ' This is a local variable, so the qmSumme field that the callers reset is not changed
        ' here.
        Dim qmSumme As Double = 0
        For Each SchlSatz As DataRow In SchlData.Rows
            Dim BestSchlSätze As DataRow()
            ' Example: if this call loaded key rows for unit 10 (amount 50) and unit 11 (amount
            ' 30), the total grows by 80, whether or not those units are in BEData.
            If SchlDatenSelected Then qmSchlGesSummeObj += SchlSatz("BeSchlBetrag")
            ' Matches on unit number only, because BEData is already limited to this object by its
            ' query. Continuing the example, if only unit 10 is in BEData, the returned sum is 50.
            BestSchlSätze = BEData.Select("BeBeNr = " & SchlSatz("BeSchlBeNr"), "")
            If Not BestSchlSätze Is Nothing Then
                If BestSchlSätze.Length > 0 Then qmSumme += SchlSatz("BeSchlBetrag")
            End If
        Next

        Return qmSumme
    End Function

    ''' <summary>
    ''' Loads into SchlData the object's key rows at the given position that started before the
    ''' cutoff date and whose end date is 0 or on or after it. stichtagDatum is inserted as text
    ''' into datevalue, so it must be in a form the database can parse.
    ''' </summary>
    Private Sub SchlDatenSelect(ByVal objNr As Integer, ByVal schlPos As Integer)
        Try
            SchlData = SchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                " WHERE BeSchlObjNr = " & objNr &
                " AND BeSchlSchlPos = " & schlPos &
                " AND (BeSchlBisDatum = 0 OR BeSchlBisDatum >= datevalue('" & stichtagDatum & "')) " &
                " AND BeSchlAbDatum < datevalue('" & stichtagDatum & "') " &
                " ORDER BY BeSchlObjNr, BeSchlBeNr; ")

        Catch ex As Exception
            ' Rethrows the exception unchanged, and SchlData keeps its previous value.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Same as SchlDatenSelect except that the end date must be strictly after the cutoff date, so
    ''' a key row ending on that day is left out.
    ''' </summary>
    Private Sub SchlDatenSelectAuslastung(ByVal objNr As Integer, ByVal schlPos As Integer)
        Try
            SchlData = SchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten " &
                " WHERE BeSchlObjNr = " & objNr &
                " AND BeSchlSchlPos = " & schlPos &
                " AND (BeSchlBisDatum = 0 OR BeSchlBisDatum > datevalue('" & stichtagDatum & "')) " &
                " AND BeSchlAbDatum < datevalue('" & stichtagDatum & "') " &
                " ORDER BY BeSchlObjNr, BeSchlBeNr; ")

        Catch ex As Exception
            ' Clearing SchlData on failure makes the next BerechneQMSummen call try the load again
            ' instead of reusing older rows.
            SchlData = Nothing
            Throw
        End Try
    End Sub


#Region "QM Auswertung"
    ''' <summary>
    ''' Raw-sum variant for BeArt 5 or 0 with a non-null PersNr and aktpas = -1; here the move-out
    ''' date must lie strictly after the cutoff. It clears SchlData and qmSchlGesSummeObj first, so
    ''' BerechneQMSummen reloads the key rows and rebuilds the object total, which later methods
    ''' reuse because they do not clear them. qmDienst ends up holding the summed amount, not a
    ''' percentage.
    ''' </summary>
    Private Sub qmAuswertungDienstQM(ByVal objNr As Integer)
        qmSummeDienst = 0.0
        qmDienst = 0

        qmSumme = 0

        qmSchlGesSummeObj = 0
        SchlData = Nothing

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                                    " INNER JOIN BestandnehmerDaten" &
                                    " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                                    " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                                    " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                                    " AND (BeArt = 5 OR BeArt = 0) " &
                                     "  AND PersNr IS NOT NULL AND aktpas = -1 " &
                                    " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                                    " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum > datevalue('" & stichtagDatum & "')) " &
                                    " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                                    " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeDienst = BerechneQMSummen(objNr)
        qmDienst = qmSummeDienst
    End Sub

    ''' <summary>
    ''' Percentage variant with the same BeArt and PersNr rules as qmAuswertungDienstQM, but with no
    ''' aktpas filter and with a move-out date on or after the cutoff. It also clears SchlData and
    ''' the total, so it has to run before the other percentage methods for the same object.
    ''' </summary>
    Private Sub qmAuswertungDienst(ByVal objNr As Integer)
        qmDienst = 0
        qmSumme = 0
        qmSummeDienst = 0.0

        qmSchlGesSummeObj = 0
        SchlData = Nothing

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                                         " INNER JOIN BestandnehmerDaten" &
                                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                                         "  AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                                         " AND (BeArt = 5 OR BeArt = 0) " &
                                         " AND PersNr IS NOT NULL " &
                                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeDienst = BerechneQMSummen(objNr)
        ' When the total is 0, because there are no key rows or the object is invalid, qmDienst
        ' stays 0 and no division by zero happens.
        If qmSchlGesSummeObj > 0 Then
            ' Example: a matched sum of 50 against a total of 80 gives 50 * 100 / 80 = 62.5.
            ' Math.Round keeps two decimals, so one third of the total becomes 33.33.
            qmDienst = (qmSummeDienst * 100) / qmSchlGesSummeObj
            qmDienst = Math.Round(qmDienst, 2)
        End If
    End Sub

    ''' <summary>
    ''' Raw sum for BeArt 5 or 0 with PersNr NULL, the opposite of the Dienst rule on PersNr. It
    ''' does not clear SchlData or qmSchlGesSummeObj, so it reuses key rows that are already loaded;
    ''' the total grows only if SchlData was Nothing.
    ''' </summary>
    Private Sub qmAuswertungMietQM(ByVal objNr As Integer)
        qmSummeMiet = 0.0
        qmMiet = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND (BeArt = 5 OR BeArt = 0) " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeMiet = BerechneQMSummen(objNr)
        qmMiet = qmSummeMiet

    End Sub
    ''' <summary>
    ''' Percentage for the same rows as qmAuswertungMietQM. It divides by the qmSchlGesSummeObj left
    ''' by the last call that loaded key rows, so a Dienst method must run for the same object first
    ''' for the figure to refer to this object.
    ''' </summary>
    Private Sub qmAuswertungMiet(ByVal objNr As Integer)
        qmMiet = 0
        qmSumme = 0
        qmSummeMiet = 0.0

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                  " INNER JOIN BestandnehmerDaten" &
                  " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                  " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                  " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                  " AND (BeArt = 5 OR BeArt = 0) " &
                  " AND PersNr IS NULL " &
                  " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                  " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                  " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                  " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeMiet = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmMiet = (qmSummeMiet * 100) / qmSchlGesSummeObj
            qmMiet = Math.Round(qmMiet, 2)
        End If

    End Sub

    ''' <summary>
    ''' Raw sum over BeArt 5 or 0 where the occupant name contains "LEER". Here the name is not
    ''' upper-cased, and neither the aktpas filter nor the AdrNr filter applies.
    ''' </summary>
    Private Sub qmAuswertungLeerQM(ByVal objNr As Integer)
        qmSummeLeer = 0.0
        qmLeer = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND (BeArt = 5 OR BeArt = 0) " &
                         " AND BnName LIKE '%LEER%' " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")

        qmSummeLeer = BerechneQMSummen(objNr)
        qmLeer = qmSummeLeer
    End Sub

    ''' <summary>
    ''' Percentage for the "LEER" rows. The BeArt restriction is added only when Info.MandantNummer
    ''' is 2; for any other value, rows of every BeArt count.
    ''' </summary>
    Private Sub qmAuswertungLeer(ByVal objNr As Integer)
        qmSummeLeer = 0.0
        qmLeer = 0
        qmSumme = 0

        Dim Sql As String
        Sql = "SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BnName LIKE '%LEER%' " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') "
        If Info.MandantNummer = 2 Then
            Sql += " AND (BeArt = 5 OR BeArt = 0) "
        End If
        ' ORDER BY is appended last so that the optional BeArt condition stays inside the WHERE
        ' clause.
        Sql += " ORDER BY BnObjNr, BnBeNr, BnBnNr; "
        BEData = BECon.abfrageAusführen(Sql)

        qmSummeLeer = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmLeer = (qmSummeLeer * 100) / qmSchlGesSummeObj
            qmLeer = Math.Round(qmLeer, 2)
        End If
    End Sub

    ''' <summary>
    ''' Raw sum for BeArt = 8 with PersNr NULL; like the other non-Dienst methods, it reuses the
    ''' loaded key rows.
    ''' </summary>
    Private Sub qmAuswertungBueroQM(ByVal objNr As Integer)
        qmSummeBuero = 0.0
        qmBuero = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 8 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")

        qmSummeBuero = BerechneQMSummen(objNr)
        qmBuero = qmSummeBuero
    End Sub

    ''' <summary>
    ''' Percentage for the same BeArt = 8 rows against qmSchlGesSummeObj; the result stays 0 when
    ''' that total is 0.
    ''' </summary>
    Private Sub qmAuswertungBuero(ByVal objNr As Integer)
        qmBuero = 0
        qmSumme = 0
        qmSummeBuero = 0.0

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 8 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeBuero = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmBuero = (qmSummeBuero * 100) / qmSchlGesSummeObj
            qmBuero = Math.Round(qmBuero, 2)
        End If
    End Sub

    ''' <summary>
    ''' Raw sum for BeArt = 1 with PersNr NULL. Unlike LokalCount, it has no aktpas filter but does
    ''' apply the move-in and move-out dates.
    ''' </summary>
    Private Sub qmAuswertungLokalQM(ByVal objNr As Integer)
        qmSummeLokal = 0.0
        qmLokal = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 1 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")

        qmSummeLokal = BerechneQMSummen(objNr)
        qmLokal = qmSummeLokal
    End Sub

    ''' <summary>
    ''' Percentage for the same BeArt = 1 rows as qmAuswertungLokalQM.
    ''' </summary>
    Private Sub qmAuswertungLokal(ByVal objNr As Integer)
        qmLokal = 0
        qmSumme = 0
        qmSummeLokal = 0.0

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 1 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeLokal = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmLokal = (qmSummeLokal * 100) / qmSchlGesSummeObj
            qmLokal = Math.Round(qmLokal, 2)
        End If
    End Sub

    ''' <summary>
    ''' Raw sum for BeArt = 14 with PersNr NULL, filtered by the move-in and move-out dates.
    ''' </summary>
    Private Sub qmAuswertungMagazinQM(ByVal objNr As Integer)
        qmSummeMagazin = 0.0
        qmMagazin = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 14 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeMagazin = BerechneQMSummen(objNr)
        qmMagazin = qmSummeMagazin
    End Sub

    ''' <summary>
    ''' Percentage for the same BeArt = 14 rows as qmAuswertungMagazinQM; the result stays 0 when
    ''' the object total is 0.
    ''' </summary>
    Private Sub qmAuswertungMagazin(ByVal objNr As Integer)
        qmMagazin = 0
        qmSumme = 0
        qmSummeMagazin = 0.0

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 14 " &
                         " AND PersNr IS NULL " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeMagazin = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmMagazin = (qmSummeMagazin * 100) / qmSchlGesSummeObj
            qmMagazin = Math.Round(qmMagazin, 2)
        End If
    End Sub

    ''' <summary>
    ''' Raw sum for BeArt = 9. Here aktpas must not be -1 and PersNr is not checked, which differs
    ''' from the other area kinds.
    ''' </summary>
    Private Sub qmAuswertungOrdiQM(ByVal objNr As Integer)
        qmSummeOrdi = 0.0
        qmOrdi = 0
        qmSumme = 0
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 9 " &
                         " AND aktpas <> -1 " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeOrdi = BerechneQMSummen(objNr)
        qmOrdi = qmSummeOrdi
    End Sub

    ''' <summary>
    ''' Percentage version of qmAuswertungOrdiQM with the same filter.
    ''' </summary>
    Private Sub qmAuswertungOrdi(ByVal objNr As Integer)
        qmOrdi = 0
        qmSumme = 0
        qmSummeOrdi = 0.0

        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten " &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND BeArt = 9 " &
                         " AND aktpas <> -1 " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        qmSummeOrdi = BerechneQMSummen(objNr)
        If qmSchlGesSummeObj > 0 Then
            qmOrdi = (qmSummeOrdi * 100) / qmSchlGesSummeObj
            qmOrdi = Math.Round(qmOrdi, 2)
        End If

    End Sub

    ''' <summary>
    ''' Sums straight from the key rows instead of BerechneQMSummen and always uses the end-date
    ''' rule of SchlDatenSelectAuslastung, whatever NorvarelDiaArt is. It replaces SchlData, so a later
    ''' percentage method that does not reload it works on these key rows.
    ''' </summary>
    Private Sub qmAuswertungsonstQM(ByVal objNr As Integer)
        qmSummeSonst = 0.0
        qmSonst = 0
        qmSumme = 0
        ' The query keeps BeArt 3 and BeArt 4 together, and the two loops below split them again
        ' with DataTable.Select on BEData.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten" &
                         " INNER JOIN BestandnehmerDaten" &
                         " ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                         " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                         " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                         " AND (BeArt = 3 OR BeArt = 4) " &
                         " AND aktpas <> -1 " &
                         " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                         " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                         " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                         " ORDER BY BnObjNr, BnBeNr, BnBnNr; ")
        'Benötigt wird die Summe der Parkplätze (BeArt = 3) und Pachten (BeArt = 4);
        'bei BeArt = 4 zählt nur der BeTypus = 6 als Pacht, der Rest zu den Sonstigen
        Dim BestSät As DataRow()
        BestSät = BEData.Select("BeArt = 4")
        If BestSät Is Nothing Then
            Exit Sub
        End If

        'hole die Sonstigen Schlüsselsätze einmalig ind die Selektion
        Dim schlPos As Integer = 1
        ' For mandant 1 these amounts are read from key position 51; for any other mandant,
        ' position 1 is used.
        If Info.MandantNummer = 1 Then schlPos = 51
        ' Loads unconditionally, replacing SchlData, and leaves qmSchlGesSummeObj untouched.
        SchlDatenSelectAuslastung(objNr, schlPos)
        'Jetzt müssen die Beträge aus dem Datensatz der Schlüsseldaten
        For Each BestSatz As DataRow In BestSät
            Dim SchlSätze As DataRow()
            'die Schlüsselsätze mit der Bestandseinehitsnummer aus der temp. Datentable holen
            SchlSätze = SchlData.Select("BeSchlBeNr = " & BestSatz("BeBeNr"), "")
            If SchlSätze Is Nothing Then Continue For
            If SchlSätze.Length = 0 Then Continue For
            ' Example: a unit with BeTypus 6 and amount 20 adds to qmSummePacht, while one with
            ' BeTypus 2 and amount 15 raises qmSummeSonst to 15.
            If BestSatz("BeTypus") = 6 Then
                qmSummePacht += SchlSätze(0).Item("BeSchlBetrag")
            Else
                qmSummeSonst += SchlSätze(0).Item("BeSchlBetrag")
            End If

        Next
        ' Second pass, this time over the BEData rows with BeArt = 3.
        BestSät = BEData.Select("BeArt = 3")
        If BestSät Is Nothing Then
            Exit Sub
        End If

        'hole die Sonstigen Schlüsselsätze einmalig ind die Selektion
        schlPos = 1
        ' For mandant 1 this pass reads key position 50; the reload replaces the key rows used in
        ' the BeArt 4 pass.
        If Info.MandantNummer = 1 Then schlPos = 50
        SchlDatenSelectAuslastung(objNr, schlPos)
        'Jetzt müssen die Beträge aus dem Datensatz der Schlüsseldaten
        For Each BestSatz As DataRow In BestSät
            Dim SchlSätze As DataRow()
            'die Schlüsselsätze mit der Bestandseinehitsnummer aus der temp. Datentable holen
            SchlSätze = SchlData.Select("BeSchlBeNr = " & BestSatz("BeBeNr"), "")
            If SchlSätze Is Nothing Then Continue For
            If SchlSätze.Length = 0 Then Continue For
            ' These amounts also add to qmSummeSonst. Continuing the example, a unit with amount
            ' 10 raises it from 15 to 25.
            qmSummeSonst += SchlSätze(0).Item("BeSchlBetrag")
        Next
        ' qmSonst holds a raw sum; this category has no percentage method in this part of the
        ' class.
        qmSonst = qmSummeSonst
    End Sub

#End Region

End Class
