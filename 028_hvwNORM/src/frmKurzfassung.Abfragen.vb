Imports quariRa.allgFunk
Imports quariRa.allgDBFunk
Imports quariRa.AllgFormFunk
Imports Microsoft.SqlServer
Imports combit.ListLabel24
Imports combit.ListLabel24.DatenQuellen
Imports AuswahlObjBeBn

Partial Public Class frmKurzfassung
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Looks up the key row linked to the object at ObjVar.SchlüsselPos whose validity period
    ''' covers the date in ObjVar.ObjStatus, and leaves the result in ASLData. Nothing is returned.
    ''' A missing key only produces a warning balloon, so the method ends normally with an empty
    ''' ASLData and the caller gets no other signal.
    ''' </summary>
    Private Sub SchlBezeichErmitteln()
        Try
            ' ObjVar.ObjStatus is placed in quotes inside DateValue, so its text must be a date
            ' the database can parse. The BETWEEN test accepts a key row whose start or end date
            ' equals that date.
            ASLData = ASLCon.abfrageAusführen("SELECT SchlNummer, SchlKurzBezeich, SchlAnzDezimalen " & _
                                                        "FROM AllgSchluesselDaten INNER JOIN ObjSchlDaten " &
                                                           "ON AllgSchluesselDaten.SchlNummer = ObjSchlDaten.ObjSchlSchlNr " &
                                                        "WHERE ObjSchlPos = " & ObjVar.SchlüsselPos &
                                                        " AND ObjSchlObjNr = " & ObjVar.Pr_ObjNr &
                                                        " AND  DateValue('" & ObjVar.ObjStatus & "')  BETWEEN ObjSchlAbdatum and ObjSchlBisdatum ")
            With ASLData.Rows
                ' The warning stays up for 5000 ms and does not end processing. ASLData keeps zero
                ' rows, so later code that reads Rows(0) has to check the count first.
                If .Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "ÖNORM-Schlüssel nicht gefunden:" & vbCrLf &
                                   "Objekt: " & ObjVar.Pr_ObjNr & vbCrLf &
                                   "Schlüssel: " & ObjVar.SchlüsselPos & vbCrLf &
                                   "Bitte überprüfen Sie im ""Objekt-Stamm"" / ""Obj-Schlüssel""" & vbCrLf &
                                   "dieses Objekts die Einstellungen der ÖNORM-Schlüsseldefinition!", ToolTipIcon.Warning)

                End If
            End With

        Catch Ex As Exception
            ' Errors are handed to VbStandardFehler with this location and are not rethrown, so
            ' the method returns normally after a failure.
            ProgrammName = "frmKurzfassung, in SchlBezeichErmitteln"
            VbStandardFehler(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds up BeSchlbetrag over the unit-key rows for the same object, key position and status
    ''' date used by SchlBezeichErmitteln. For two matching rows of 120.50 and 79.50 the result is
    ''' 200.00. The return value is 0 when nothing matches and also after a handled exception, so a
    ''' caller cannot tell a zero sum from a failure.
    ''' </summary>
    Private Function SchlSummeBilden() As Decimal
        Try
            BSLData = BSLCon.abfrageAusführen("SELECT SUM(BeSchlbetrag) as BeSchlSumme " &
                                                        " FROM BeSchlDaten " &
                                                        " WHERE BeSchlObjNr = " & ObjVar.Pr_ObjNr &
                                                        " AND BeSchlSchlPos = " & ObjVar.SchlüsselPos &
                                                        " AND  DateValue('" & ObjVar.ObjStatus & "')  BETWEEN BeSchlAbdatum and BeSchlBisdatum ")
            ' SUM without GROUP BY returns one row even when no rows match, with a NULL sum. The
            ' DBNull test is therefore the check that actually covers "no matches"; the row count
            ' guard rarely fails.
            If BSLData.Rows.Count > 0 Then
                With BSLData.Rows(0)
                    If Not IsDBNull(.Item("BeSchlSumme")) Then
                        ' The Object value is converted to Decimal by implicit conversion when it
                        ' is returned.
                        Return .Item("BeSchlSumme")
                    End If
                End With
            End If
        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in SchlSummeBilden"
            VbStandardFehler(Ex)
        End Try
        ' This line is reached on a NULL sum, on an empty result and after a handled exception.
        Return 0
    End Function

    ''' <summary>
    ''' Reads every account at ÖNORM position 200 with an ABC position above 0 that has bookings for
    ''' object Pr_ObjNr in the period. It totals debit (S) and credit (H) per account and adds 1 to
    ''' ObjVar.AnzKontenAbwAuft for each account whose balance is not zero. The counter is only
    ''' increased here and never reset, so its value adds up across calls until something else
    ''' clears it.
    ''' </summary>
    Private Sub ObjAbrPosSelectABW(ByVal Pr_ObjNr As String)
        Try
            ' Both branches produce columns named S and H. The SQL Server branch uses conditional
            ' SUMs. The Access branch uses a TRANSFORM…PIVOT crosstab, and its explicit IN (S,H)
            ' list creates both columns even when one side has no bookings. The booking table name
            ' is built from VerarbBuchjahr, for example ObjKanzleiBuchungen2024.
            If KkConABW.provider = "SQLNCLI10" Then ' sql server
                KkDataABW = KkConABW.abfrageAusführen("SELECT BuKontoNr,  " & _
                " KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt," & _
                " SUM(CASE WHEN BuSH = 'S' THEN BuBetrag END) AS S, SUM(CASE WHEN BuSH = 'H' THEN BuBetrag END) AS H" & _
                " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & _
                " ON  (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" & _
                " WHERE KontoJJ = " & AbrBisJJJJ & _
                " AND KontoÖNORMAbrPos_I_II_III = 200" & _
                " AND KontoÖNORMAbrPos_ABC > 0" & _
                " AND BuObjNr = " & Pr_ObjNr & _
                " AND ((BuKorrKz) IS NULL  OR rtrim(BuKorrKz) = '')" & _
                " AND BuArt <> '90'" & _
                " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" & _
                " GROUP BY BuKontoNr, KontoBkBlockPos, KontoBezeichnung , KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" & _
                " ORDER BY KontoBkBlockPos, BuKontoNr  ")
            Else ' Access
                    KkDataABW = KkConABW.abfrageAusführen("TRANSFORM SUM(BuBetrag) " &
                    " SELECT BuKontoNr,  " &
                    " KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" &
                    " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr &
                    " ON  (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" &
                    " WHERE KontoJJ = " & AbrBisJJJJ &
                    " AND KontoÖNORMAbrPos_I_II_III = 200" &
                    " AND KontoÖNORMAbrPos_ABC > 0" &
                    " AND BuObjNr = " & Pr_ObjNr &
                    " AND ((BuKorrKz) IS NULL  OR rtrim(BuKorrKz) = '')" &
                    " AND BuArt <> '90'" &
                    " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" &
                    " GROUP BY BuKontoNr, KontoBkBlockPos, KontoBezeichnung , KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" &
                    " ORDER BY KontoBkBlockPos, BuKontoNr  Pivot BuSh in (S,H)")
            End If

            For Each KkRowAbw As DataRow In KkDataABW.Rows
                Dim KkRow As DataRow = KkRowAbw
                Dim KontoSoll As Decimal
                Dim KontoHaben As Decimal
                ' A CASE with no ELSE gives NULL when an account has no booking on that side, for
                ' example an account with only credit bookings has S = NULL. NULL counts as 0.
                If IsDBNull(KkRow.Item("S")) Then
                    KontoSoll = 0
                Else
                    KontoSoll = KkRow.Item("S")
                End If
                If IsDBNull(KkRow.Item("H")) Then
                    KontoHaben = 0
                Else
                    KontoHaben = KkRow.Item("H")
                End If
                ' With S 500 and H 500 the balance is 0 and the account is not counted. With S 500
                ' and H 200 the balance is 300 and the counter goes up by one.
                Dim Kontosaldo As Decimal = KontoSoll - KontoHaben
                If Kontosaldo <> 0 Then
                    ObjVar.AnzKontenAbwAuft += 1
                End If
            Next 'KkData

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in ObjAbrPosSelectABW"
            VbStandardFehler(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns each block position that occurs among the object's position-200 accounts with
    ''' bookings in the period, and keeps the result in KkBlockDataABW. GROUP BY serves only to
    ''' remove duplicates. Unlike ObjAbrPosSelectABW there is no ABC filter and no balance check, so
    ''' blocks of accounts with ABC 0, or whose bookings net to zero, are included too.
    ''' </summary>
    Private Sub ObjBlockPosSelectABW(ByVal Pr_ObjNr As String)
        Try
            ' Access needs the parentheses around the first join when a statement has several
            ' joins. The LEFT JOIN keeps block positions that have no entry in AbrPosBkBlöcke;
            ' their BkBlockText and BkBlockSchlPos come back as NULL.
            KkBlockDataABW = KkBlockConABW.abfrageAusführen("SELECT KontoBkBlockPos, BkBlockPos," & _
                " BkBlockText, BkBlockSchlPos FROM (ObjKanzleiKontenstamm" &
                " LEFT JOIN AbrPosBkBlöcke ON ObjKanzleiKontenstamm.KontoBkBlockPos = AbrPosBkBlöcke.BkBlockPos)" &
                " INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr & " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr " &
                " WHERE KontoJJ = " & AbrBisJJJJ &
                " AND KontoÖNORMAbrPos_I_II_III = 200 " &
                " AND BuObjNr = " & Pr_ObjNr &
                " AND ((BuKorrKz) IS NULL OR rtrim(BuKorrKz) = '')" &
                " AND BuArt <> '90' " &
                " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "')) " &
                " GROUP BY KontoBkBlockPos, BkBlockPos, BkBlockText, BkBlockSchlPos " &
                " ORDER BY KontoBkBlockPos")

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in ObjBlockPosSelectABW"
            VbStandardFehler(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same block lookup for position 100, stored in KkBlockDataAllg. KontoAbrSchlPos is also part
    ''' of the grouping, so a block appears once for each distinct key position among its accounts.
    ''' For example, block 3 with accounts on key positions 1 and 2 gives two rows.
    ''' </summary>
    Private Sub ObjBlockPosSelectALLG(ByVal Pr_ObjNr As String)
        Try
            KkBlockDataAllg = KkBlockConAllg.abfrageAusführen("SELECT  BkBlockSchlPos, KontoBkBlockPos," & _
                " BkBlockText, KontoAbrSchlPos" &
                " FROM (ObjKanzleiKontenstamm LEFT JOIN AbrPosBkBlöcke" &
                " ON ObjKanzleiKontenstamm.KontoBkBlockPos = AbrPosBkBlöcke.BkBlockPos) INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr &
                " ON ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr " &
                " WHERE KontoJJ = " & AbrBisJJJJ &
                " AND KontoÖNORMAbrPos_I_II_III = 100" &
                " AND BuObjNr = " & Pr_ObjNr &
                " AND ((BuKorrKz) IS NULL  OR rtrim(BuKorrKz) = '')" &
                " AND BuArt <> '90' " &
                " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "')) " &
                " GROUP BY BkBlockSchlPos, KontoBkBlockPos, BkBlockText, KontoAbrSchlPos" &
                " ORDER BY KontoBkBlockPos")

        Catch Ex As Exception
            ProgrammName = "frmKurzfassung, in ObjBlockPosSelectALLG"
            VbStandardFehler(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills KkDataAllg with the S and H totals per position-100 account, using the same two SQL
    ''' dialects as ObjAbrPosSelectABW. There is no ABC filter and no counting here; the rows are
    ''' kept for later use.
    ''' </summary>
    Private Sub ObjAbrPosSelectALLG(ByVal Pr_ObjNr As String)
        Try
            If KkConAllg.provider = "SQLNCLI10" Then 'sql server
                KkDataAllg = KkConAllg.abfrageAusführen("SELECT BuKontoNr, " &
                " KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt, " &
                " SUM(CASE WHEN BuSH = 'S' THEN BuBetrag END) AS S, SUM(CASE WHEN BuSH = 'H' THEN BuBetrag END) AS H" &
                " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr &
                " ON (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" &
                " WHERE KontoJJ = " & AbrBisJJJJ &
                " AND KontoÖNORMAbrPos_I_II_III = 100 " &
                " AND BuObjNr = " & Pr_ObjNr &
                " AND ((BuKorrKz) IS NULL  OR rtrim(BuKorrKz) = '')" &
                " AND BuArt <> '90' " &
                " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" &
                " GROUP BY    BuKontoNr, KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" &
                " ORDER BY KontoBkBlockPos, BuKontoNr  ")
            Else 'Access
                KkDataAllg = KkConAllg.abfrageAusführen("TRANSFORM SUM([BuBetrag]) " &
                " SELECT BuKontoNr, " &
                " KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" &
                " FROM ObjKanzleiKontenstamm INNER JOIN ObjKanzleiBuchungen" & VerarbBuchjahr &
                " ON (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & VerarbBuchjahr & ".BuKontoNr)" &
                " WHERE KontoJJ = " & AbrBisJJJJ &
                " AND KontoÖNORMAbrPos_I_II_III = 100 " &
                " AND BuObjNr = " & Pr_ObjNr &
                " AND ((BuKorrKz) IS NULL  OR rtrim(BuKorrKz) = '')" &
                " AND BuArt <> '90' " &
                " AND (BuDatum Between datevalue('" & AbrVonDatum & "') AND datevalue('" & AbrBisDatum & "'))" &
                " GROUP BY    BuKontoNr, KontoBezeichnung, KontoBkBlockPos, KontoÖNORMAbrPos_I_II_III, KontoÖNORMAbrPos_ABC, KontoAbrUstProz, KontoAbrSchlPos, KontoÖNORMAbrKontenArt" &
                " ORDER BY KontoBkBlockPos, BuKontoNr  Pivot BuSh in (S, H)")
            End If

        Catch Ex As Exception
            ' An error whose message contains "Eingangstabelle" is reported to the user as a
            ' missing booking table for VerarbBuchjahr. That case skips VbStandardFehler.
            If Ex.Message.Contains("Eingangstabelle") Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Buchungsbestand mit dieser Jahresauswahl: " & VerarbBuchjahr & " nicht gefunden." & vbCrLf &
                          "Verarbeitung wird beendet.", ToolTipIcon.Error)
                ' VerarbAbgebrochen is the only way the caller learns of the abort. Designer_Click
                ' clears it at the start of each run.
                VerarbAbgebrochen = True
                Exit Sub
            End If
            ProgrammName = "frmKurzfassung, in ObjAbrPosSelectAllg"
            VbStandardFehler(Ex)
        End Try
    End Sub

End Class
