' Reads key amounts per unit and key position that are valid on a given date, sums key amounts per
' tenant VAT percentage, totals prescription postings for a settlement period, chooses the VAT
' rate per account, and copies summed settlement shares into the VAT transfer table. The methods
' share the form fields: BSLData, VoData and InstSlData hold the last query result, while the sum
' fields and SchlWurdeInBkPeriodeNeuKalk are set as side effects that callers read afterwards.
' Each method catches its own errors, sets err.ProgrammName with the object and owner flags, hands
' the exception to err.VbStandardFehler and falls back to 0.
Imports System
Imports System.Data
Imports JetOleDb
Imports combit.ListLabel24
Imports hvwAllgError.err
Imports hvwDatumFunktionen.dat
Imports hvwAllgVarFunktionen
Imports quariRa.Allg
Imports prileVex.Buch
Imports quariRa.AllgFunk
Imports hvwDBCon.dbcon
Imports hvwMahnDruck.Mahn
Imports System.Windows.Forms
Imports hvwZwInfo.Info
Imports prileVex

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Reset to False at the start of every BeVoSelectVerarb call.
    ''' </summary>
    Private PoVarKzbezogen As Boolean
    Dim BSLData As DataTable
    Dim VoData As DataTable
    Dim InstSlData As DataTable
    Dim ÜbergabeTabelleBkZusammenstellung As DataTable
    Dim ÜbergabeTabelleUst As DataTable
    ''' <summary>
    ''' Key sums for the VAT percentages 0, 10 and 20, filled by SchlBildenNachEUMwst. Each call
    ''' zeroes all three first, so a percentage with no rows reads as 0 and not as a value from an
    ''' earlier call.
    ''' </summary>
    Dim InstUstBasis00SchlSumme As Decimal
    Dim InstUstBasis10SchlSumme As Decimal
    Dim InstUstBasis20SchlSumme As Decimal
    ''' <summary>
    ''' Set by EinzelschlüsselSelect: True when the found key row starts on or after the settlement
    ''' start date.
    ''' </summary>
    Dim SchlWurdeInBkPeriodeNeuKalk As Boolean

    ''' <summary>
    ''' Adds up AnteilAbr over the matching BK summary rows and writes that total into AnteilsSaldo
    ''' of every VAT transfer row for the same object and unit. ObjBe holds the object number joined
    ''' with the unit number, so objNr "12" and beNr "3" match ObjBe "123".
    ''' </summary>
    Private Sub SetzeAnteilsSaldo(ByVal objNr As String, ByVal beNr As String, ByVal bnNr As String)
        Dim bkSums() As DataRow = ÜbergabeTabelleBkZusammenstellung.Select("ObjNr = '" & objNr & "' AND ObjBe = '" & objNr & beNr & "' AND BnNr = '" & bnNr & "'", "")
        ' With no summary rows the method returns early and the VAT rows keep their previous
        ' AnteilsSaldo.
        If bkSums.Length = 0 Then Exit Sub
        Dim AnteilsSaldoSumme As Decimal = 0
        For Each bkRow In bkSums
            ' Non-numeric values such as DBNull are skipped: 100.50, DBNull and -20 give 80.50.
            If IsNumeric(bkRow("AnteilAbr")) Then
                AnteilsSaldoSumme += bkRow("AnteilAbr")
            End If
        Next
        ' This filter has no tenant condition, so every VAT row of the unit receives the same
        ' total.
        Dim ustRows() As DataRow = ÜbergabeTabelleUst.Select("ObjNr = " & objNr & " AND BeNr = " & beNr, "")
        If ustRows.Length > 0 Then
            For Each ustRow In ustRows
                ustRow("AnteilsSaldo") = AnteilsSaldoSumme
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sums BeSchlBetrag for the key position in Row("JKontoAbrSchlPos") across the object's units,
    ''' joined to each unit's current tenant and grouped by that tenant's VAT percentage. Only key
    ''' rows whose date range contains ObjHVStatus count.
    ''' </summary>
    Private Sub SchlBildenNachEUMwst(ByVal Pr_ObjNr As String, ByVal Row As DataRow, ByVal ObjHVStatus As DateTime)

        InstUstBasis00SchlSumme = 0
        InstUstBasis10SchlSumme = 0
        InstUstBasis20SchlSumme = 0

        InstSlData = InstSlCon.abfrageAusführen("SELECT BnMwstProzent, SUM([BeSchlBetrag]) as BnMwstSchlSumme FROM (BeSchlDaten INNER JOIN BestandseinheitsDaten ON (BeSchlDaten.BeSchlBeNr = BestandseinheitsDaten.BeBeNr) AND (BeSchlDaten.BeSchlObjNr = BestandseinheitsDaten.BeObjNr)) INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeAktuellBnNr = BestandnehmerDaten.BnBnNr) AND (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " & _
       "WHERE BeSchlObjNr = " & Pr_ObjNr + " AND BeSchlSchlPos = " & Row("JKontoAbrSchlPos") & " AND Datevalue('" & ObjHVStatus & "')" & " BETWEEN BeSchlAbDatum and BeSchlBisDatum" & _
       " GROUP BY BnMwstProzent ")


        ' Each grouped row goes to the field for its percentage, and other percentages are
        ' ignored. Rows (10, 250) and (20, 750) give 0, 250 and 750.
        For Each Zeile As DataRow In InstSlData.Rows
            With Zeile
                Select Case Zeile("BnMwstProzent")
                    Case 0
                        If Not IsDBNull(Zeile("BnMwstSchlSumme")) Then InstUstBasis00SchlSumme = Zeile("BnMwstSchlSumme")
                    Case 10
                        If Not IsDBNull(Zeile("BnMwstSchlSumme")) Then InstUstBasis10SchlSumme = Zeile("BnMwstSchlSumme")
                    Case 20
                        If Not IsDBNull(Zeile("BnMwstSchlSumme")) Then InstUstBasis20SchlSumme = Zeile("BnMwstSchlSumme")
                    Case Else
                End Select
            End With
        Next
    End Sub

    ''' <summary>
    ''' Loads the prescriptions for one object, unit and position that overlap the period. A row is
    ''' excluded only when it ends before AbrVonDatum or starts after AbrBisDatum, so a row that
    ''' starts inside the period and ends after it is still included.
    ''' </summary>
    Private Function BeVoSelectVerarb(ByVal Pr_ObjNr As String, ByVal FNullBeNr As String, ByVal AuswPoNr As String, ByVal AbrVonDatum As DateTime, ByVal AbrBisDatum As DateTime) As Decimal
        Dim PostenJahrsSumme As Decimal
        Try
            PostenJahrsSumme = 0
            PoVarKzbezogen = False
            ' DataTable mit den Vorschreibungen zu den im Bereich "AbrVonDatum" ... "AbrBisDatum" liegenden Vos abfragen
            VoData = VoCon.abfrageAusführen("SELECT  VoPoObjNr, " & _
            " VoPoBeNr, " & _
            " VoPoNr, " & _
            " VoPoBetrag, " & _
            " VoPoMwstProzent, " & _
            " VoPoAbDatum, VoPoBisDatum " & _
            " FROM Vorschreibungen " & _
            " WHERE  VoPoObjNr = " & Pr_ObjNr & " AND VoPoBeNr = " & FNullBeNr & " AND VoPoNr = " & AuswPoNr & " AND NOT VoPoBisDatum < DATEVALUE('" & AbrVonDatum & "') " & _
            " AND NOT VoPoAbDatum > DATEVALUE('" & AbrBisDatum & "') " & _
            " ORDER BY VoPoNr ")

            ' No overlapping prescriptions means a yearly sum of 0, without creating a
            ' PostenObjekt.
            If VoData.Rows.Count = 0 Then Return 0

            Dim posten As New PostenObjekt

            ' Beginn der Verarbeitung (Aufaddieren der RTS-Daten )
            With VoData
                Dim SchlüsselPos As Object = VoData.Rows(0)("VoPoNr")
                For Each Zeile As DataRow In VoData.Rows
                    With Zeile
                        SchlüsselPos = Zeile("VoPoNr")
                        ' One PostenObjekt collects all rows, so its PostenJahresSumme is read
                        ' only after the loop.
                        VoPostenSummeBilden(Zeile, AbrVonDatum, AbrBisDatum, posten, True, Pr_ObjNr, FNullBeNr)

                    End With
                Next
                PostenJahrsSumme = posten.PostenJahresSumme
            End With

            Return PostenJahrsSumme
        Catch ex As Exception
            ' Errors are reported and yield 0, so the caller always receives a number.
            err.ProgrammName = "frmBkAbr, in BeVoSelectVerarb (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Maps a decimal count of 0 to 4 to a fixed format pattern, and any other count falls back to
    ''' two places. For example, 3 and 1234.5 give "1234.500". The patterns add no thousands
    ''' grouping.
    ''' </summary>
    Private Function AnzDezimalenFormatieren(ByVal AnzDezimalen As Integer, ByVal Betr As Decimal) As String
        Select Case AnzDezimalen
            Case 2
                AnzDezimalenFormatieren = Format(Betr, "###0.00")
            Case 3
                AnzDezimalenFormatieren = Format(Betr, "###0.000")
            Case 4
                AnzDezimalenFormatieren = Format(Betr, "###0.0000")
            Case 1
                AnzDezimalenFormatieren = Format(Betr, "###0.0")
            Case 0
                AnzDezimalenFormatieren = Format(Betr, "###0")
            Case Else
                AnzDezimalenFormatieren = Format(Betr, "###0.00")
        End Select
    End Function


    ''' <summary>
    ''' Returns the VAT percentage as text. For an object settlement the account's JKontoAbrUstProz
    ''' is returned unchanged. Otherwise codes below 98 are used directly. Codes 98 and 920 both
    ''' give MWSTsatz(0) when the first tenant row's rate equals it and MWSTsatz(2) otherwise. Codes
    ''' 99, 900 and 910 take the tenant's rate, and every other code yields "0".
    ''' </summary>
    Private Function KontoBnUstsatzErmitteln(ByVal rst As DataRow) As String
        Try
            Dim Ustsatz As String = "0"

            With rst
                ' Abrechnung "Objekt"
                If ObjektAbr Then
                    KontoBnUstsatzErmitteln = .Item("JKontoAbrUstProz")
                    Exit Function
                End If
                Select Case .Item("JKontoAbrUstProz")
                    Case Is < 98
                        Ustsatz = .Item("JKontoAbrUstProz")
                    Case 98
                        Ustsatz = IIf(BnData.Rows(0)("BnMwstProzent") = MWSTsatz(0), MWSTsatz(0), MWSTsatz(2))
                    Case 99, 900, 910
                        Ustsatz = BnData.Rows(0)("BnMwstProzent")
                    Case 920
                        If BnData.Rows(0)("BnMwstProzent") = MWSTsatz(0) Then
                            Ustsatz = MWSTsatz(0)
                        Else
                            Ustsatz = MWSTsatz(2)
                        End If
                    Case 100
                        ' Code 100 on an account with a block position is set to 0 in the database
                        ' for the year of inpAbrVonDatum and in the passed row, and failures there
                        ' are ignored. Without a block position the user gets a message instead.
                        ' Both paths return "0".
                        If .Item("JKontoBkBlockPos") > 0 Then
                            Try
                                SetzeAbrUstSatzVon100Auf0(rst, CDate(inpAbrVonDatum.Text).Year)
                                rst("JKontoAbrUstProz") = 0
                            Catch ex As Exception

                            End Try
                        Else
                            MsgBox("KontoNr: " & .Item("JBuKontoNr") & vbNewLine &
                        "Konto-Ustprozentsatz: " & .Item("JKontoAbrUstProz") & vbNewLine & vbNewLine &
                    "ungültiger Ustprozentsatz festgestellt! Für das angezeigte Konto wird ein Ust-Prozentsatz von 0% herangezogen.",
                        MsgBoxStyle.OkOnly, "ungültiger Ustprozentsatz in Kontenstamm")
                        End If

                        Ustsatz = "0"
                    Case Else
                        MsgBox("KontoNr: " & .Item("JBuKontoNr") & vbNewLine &
                        "Konto-Ustprozentsatz: " & .Item("JKontoAbrUstProz") & vbNewLine & vbNewLine &
                    "ungültiger Ustprozentsatz festgestellt! Für das angezeigte Konto wird ein Ust-Prozentsatz von 0% herangezogen.",
                        MsgBoxStyle.OkOnly, "ungültiger Ustprozentsatz in Kontenstamm")

                        Ustsatz = "0"
                End Select
            End With
            KontoBnUstsatzErmitteln = Ustsatz
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in KontoBnUstsatzErmitteln (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            ' The numeric 0 is converted to the String return type.
            KontoBnUstsatzErmitteln = 0
        End Try
    End Function

    ''' <summary>
    ''' Sets KontoAbrUstProz to 0 in ObjKanzleiKontenstamm for this account number and year.
    ''' Apostrophes in the account number are doubled so the text literal stays intact.
    ''' </summary>
    Private Sub SetzeAbrUstSatzVon100Auf0(ByVal rst As DataRow, ByVal abrJahr As Integer)
        Try
            ' The Using block disposes the connection to the mandate database after the update,
            ' including when it fails.
            Using sql As New hvwDBConNET
                sql.pfad = Info.HvDbPfadMand
                Dim myGleitkomma As Decimal
                Dim myString As String
                myGleitkomma = 0
                myString = myGleitkomma.ToString
                myString = myString.Replace(",", ".")
                sql.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoAbrUstProz = 0 " &
                              " WHERE KontoNr = '" & rst("JBuKontoNr").ToString().Replace("'", "''") & "'" &
                              " AND KontoJJ = " & abrJahr)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in SetzeAbrUstSatzVon100Auf0 (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key amount for one unit and key position valid on ObjHvStatus, using only the
    ''' first matching row. A row starting exactly on AbrVonDatum sets SchlWurdeInBkPeriodeNeuKalk,
    ''' and one starting a day earlier does not.
    ''' </summary>
    Private Function EinzelschlüsselSelect(ByVal Pr_ObjNr As String, ByVal FNullBeNr As String, ByVal EinzelSchlüsselPos As String, ByVal ObjHvStatus As DateTime, ByVal AbrVonDatum As Date) As Decimal
        Try
            Dim SchlüsselBetrag As Decimal

            SchlüsselBetrag = 0

            ' The flag is reset first, so it stays False when no row or no amount is found.
            SchlWurdeInBkPeriodeNeuKalk = False

            ' DataTable mit der gefundenen Schlüsselposition- und Betrag abfragen
            BSLData = BSLCon.abfrageAusführen("SELECT BeSchlbetrag, BeSchlAbdatum, BeSchlBisdatum " & _
           " FROM BeSchlDaten " & _
           " WHERE BeSchlObjNr = " & Pr_ObjNr & " AND BeSchlBeNr = " & FNullBeNr & " AND BeSchlSchlPos = " & EinzelSchlüsselPos & _
           " AND (DateValue('" & ObjHvStatus & "') " & " BETWEEN BeSchlAbdatum and BeSchlBisdatum) ")


            ' A null amount leaves the result at 0 and does not set the flag.
            If BSLData.Rows.Count > 0 AndAlso Not BSLData.Rows(0).IsNull("BeSchlbetrag") Then
                SchlüsselBetrag = BSLData.Rows(0)("BeSchlbetrag")
                If BSLData.Rows(0)("BeSchlAbdatum") >= AbrVonDatum Then SchlWurdeInBkPeriodeNeuKalk = True
            End If
            EinzelschlüsselSelect = SchlüsselBetrag


        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in EinelSchlüsselSelect (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            EinzelschlüsselSelect = 0
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup as EinzelschlüsselSelect but leaves SchlWurdeInBkPeriodeNeuKalk
    ''' untouched. It still overwrites BSLData.
    ''' </summary>
    Private Function BeSchlüsselBetragSelect(ByVal Pr_ObjNr As String, ByVal FNullBeNr As String, ByVal SchlüsselPos As String, ByVal ObjHvStatus As DateTime) As Decimal
        Dim SchlüsselBetrag As Decimal = 0
        Try
            BSLData = BSLCon.abfrageAusführen("SELECT BeSchlbetrag " & _
           "FROM BeSchlDaten " & _
           "WHERE BeSchlObjNr = " & Pr_ObjNr & " AND BeSchlBeNr = " & FNullBeNr & " AND BeSchlSchlPos = " & SchlüsselPos & _
           " AND (DateValue('" & ObjHvStatus & "') " & " BETWEEN BeSchlAbdatum and BeSchlBisdatum) ")


            If BSLData.Rows.Count > 0 Then
                With BSLData.Rows(0)
                    ' A null amount leaves the result at its initial 0.
                    If Not IsDBNull(.Item("BeSchlbetrag")) Then
                        SchlüsselBetrag = .Item("BeSchlbetrag")
                    End If
                End With
            End If
            BeSchlüsselBetragSelect = SchlüsselBetrag

        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in BeSchlüsselBetragSelect (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            BeSchlüsselBetragSelect = 0
        End Try
    End Function

End Class
