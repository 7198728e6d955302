' Collects per-account balances for one object and billing period, checks each account's block
' position against the object's position assignments, and sets up a fresh work table.
' ObjBlockPosSelect fills KkDataAllg and rsZuOrd, and stops at the first mismatch by setting
' VerarbAbgebrochen. When there is no mismatch it builds BlkSuche over BlkData. WorktabelleÖffnen
' closes WrkCon and WrkBriefCon, creates table BkAbr in a new work database, then points both
' connections at it and loads WrkData. Each catch records the procedure name and both flags in
' err.
Imports quariRa
Imports hvwDBCon
Imports System.Threading

Partial Public Class frmBkAbr
    Inherits hvwStandardForm

    ''' <summary>
    ''' Set to True by ObjBlockPosSelect when a block position does not fit the billing kind;
    ''' nothing in these procedures resets it.
    ''' </summary>
    Private VerarbAbgebrochen As Boolean


    ''' <summary>
    ''' View over BlkData sorted by BkBlockPos, so rows can be looked up by block position.
    ''' </summary>
    Private BlkSuche As DataView

    ''' <summary>
    ''' One row per account, holding its net signed balance for the period plus the account's
    ''' billing settings.
    ''' </summary>
    Private KkDataAllg As DataTable

    ''' <summary>
    ''' Every row of ObjKontenZuord, reloaded on each call of ObjBlockPosSelect.
    ''' </summary>
    Private rsZuOrd As DataTable

    ''' <summary>
    ''' Returns True on failure, meaning a block-position mismatch or an exception, and False when
    ''' all accounts pass.
    ''' </summary>
    Private Function ObjBlockPosSelect(ByVal Pr_ObjNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date) As Boolean
        Dim ObjBlockFehler As Boolean
        Dim ZuOrdSuche As DataView

        Try
            ObjBlockFehler = False
            ' Selects accounts by billing kind: code 2 when EigentümerAbr is set, otherwise 1.
            ' With EigentümerAbr False, only accounts with KontoBkENAbrDef = 1 are summed.
            Dim EigentümerKZ As Integer = IIf(EigentümerAbr = True, 2, 1)
            ' The bookings table name is built from the year of AbrVonDatum, so only that year's
            ' table is read. BuBetrag times BuSHVorzeichen gives a signed sum per account. The
            ' query skips corrected bookings, BuArt '90', and BuArt '21' with BuHerkunft 0.
            ' Pr_ObjNr is inserted unquoted, so it must be numeric text.
            KkDataAllg = KkConAllg.abfrageAusführen("SELECT SUM([BuBetrag] * BuSHVorzeichen) as KontoSaldo, BuKontoNr," & "KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos," & _
                                            " KontoBkEinnAusgPos, KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz, KontoEstgPflichtig " &
                                             " FROM ObjKanzleiKontenstamm " &
                                             " INNER JOIN ObjKanzleiBuchungen" & AbrVonDatum.Year & " ON  (ObjKanzleiKontenstamm.KontoNr = ObjKanzleiBuchungen" & AbrVonDatum.Year & ".BuKontoNr) " &
                                             " WHERE KontoJJ = " & AbrVonDatum.Year & " AND KontoBkENAbrDef = " & EigentümerKZ & " AND KontoBkBlockPos > 0 " &
                                             " AND BuObjNr = " & Pr_ObjNr &
                                             " AND ((BuKorrKz) IS NULL OR rtrim(BuKorrKz) = '') AND BuArt <> '90' AND NOT (BuArt = '21' AND BuHerkunft = 0)" &
                                             " AND (BuDatum BETWEEN datevalue('" & AbrVonDatum & "') " &
                                             " AND datevalue('" & AbrBisDatum & "')) " &
                                             " GROUP BY BuKontoNr, KontoBezeichnung, KontoBkENAbrDef, KontoBkBlockPos, KontoBkEinnAusgPos, " &
                                             " KontoAbrUstProz, KontoAbrSchlPos, KontoBkAbrVerdichtKz, KontoEstgPflichtig " &
                                             " ORDER BY KontoBkBlockPos, KontoBkEinnAusgPos, BuKontoNr ")
            ' A separate connection on the same path, closed as soon as the assignment table is
            ' loaded.
            Dim ZuOrdCon As New hvwDBConNET
            ZuOrdCon.pfad = KkConAllg.pfad
            rsZuOrd = ZuOrdCon.abfrageAusführen("Select * from ObjKontenZuord")
            ZuOrdCon.schließen()
            ZuOrdSuche = New DataView(rsZuOrd)
            ZuOrdSuche.Sort = "OkObjNr, OkPos"
            For Each drRow As DataRow In KkDataAllg.Rows
                ' Only the first assignment row for this object and block position is checked; an
                ' account with no matching row passes unchecked.
                Dim ZuordungRow() As DataRow = rsZuOrd.Select("OkObjNr = " & Pr_ObjNr & " And OkPos = " & drRow.Item("KontoBkBlockPos"))
                If ZuordungRow.Count > 0 Then
                    ' OkPosArt 2 is accepted only when EigentümerAbr is set, and every other
                    ' OkPosArt only when it is not. For example, OkPosArt 2 with EigentümerAbr
                    ' False fails.
                    If ZuordungRow(0).Item("OkPosArt") = 2 Then
                        If Not EigentümerAbr Then
                            Info.NotifyService.ShowBalloonTip(8000, "Fehler", "Bei Objektnr.: " & Pr_ObjNr _
                                            & " hat das Konto " & drRow("BuKontoNr") & " " & drRow("KontoBezeichnung") _
                                            & " falsche Blockposition: " & drRow("KontoBkBlockPos") _
                                            & " ist für WEG", ToolTipIcon.Error)
                            ' Blocks the calling thread for the same 8000 ms the balloon tip is
                            ' shown.
                            Thread.Sleep(8000)
                            ' Exits at the first mismatch, so later accounts are not checked and
                            ' BlkSuche is not rebuilt.
                            ObjBlockFehler = True
                            VerarbAbgebrochen = True
                            ObjBlockPosSelect = ObjBlockFehler
                            Exit Function
                        End If
                    Else
                        If EigentümerAbr Then
                            Info.NotifyService.ShowBalloonTip(8000, "Fehler", "Bei Objektnr.: " & Pr_ObjNr _
                                            & " hat das Konto " & drRow("BuKontoNr") & " " & drRow("KontoBezeichnung") _
                                            & " falsche Blockposition: " & drRow("KontoBkBlockPos") _
                                            & " ist für MRG", ToolTipIcon.Error)
                            Thread.Sleep(8000)
                            ObjBlockFehler = True
                            VerarbAbgebrochen = True
                            ObjBlockPosSelect = ObjBlockFehler
                            Exit Function
                        End If
                    End If
                End If
            Next
            If Not ObjBlockFehler Then
                BlkSuche = New DataView(BlkData)
                BlkSuche.Sort = "BkBlockPos"
            End If

            ObjBlockPosSelect = ObjBlockFehler
        Catch ex As Exception
            ' Exceptions return True like a mismatch, but VerarbAbgebrochen is not set here.
            err.ProgrammName = "frmBkAbr, in ObjBlockPosSelect (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
            ObjBlockPosSelect = True
        End Try
    End Function

    Private Sub ObjSelect(ByVal ObjNr As Integer)

        Try
            ' Replaces ObjData with the rows of one object; if the query throws, ObjData keeps its
            ' earlier value.
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)

        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in ObjSelect (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub WorktabelleÖffnen()

        Try
            ' Both work connections are closed before a new work database path is obtained; they
            ' are then pointed at that path.
            WrkCon.schließen()
            WrkBriefCon.schließen()
            Dim WrkCon1 As New hvwDBConNET
            Dim pfad As String
            pfad = funktionen.WorkDBanlegen("WrkBkAbr", Info, False)
            WrkCon1.pfad = pfad
            WrkCon1.verbinden()
            ' The primary key matches the ORDER BY of the account query, so an account can occur
            ' only once per block position and income/expense position.
            WrkCon1.abfrageAusführen("CREATE TABLE BkAbr" &
                            "(JBuKontoNr text(6), JKontoBezeichnung text(39), JKontoSaldo currency, " &
                            "JKontoBkENAbrDef integer, JKontoBkBlockPos long, JBkAntAnReserven integer, " &
                            "JBkBlockArt integer, JKontoBkEinnAusgPos integer, JKontoBkAbrVerdichtKz integer, " &
                            "JKontoAbrUstProz currency, JKontoAbrSchlPos integer, JSchlüsselKurzBez text(6), " &
                            "JSchlüsselAnzDezimalen integer, JKontoAbrSchlSumme currency, JInstUstBasis00 currency, " &
                            "JInstUstBasis10 currency, JInstUstBasis20 currency, JInstUstBasis00SchlSumme currency, " &
                            "JInstUstBasis10SchlSumme currency, JInstUstBasis20Schlsumme currency, JKontoNrPoNr text(6), JKontoEstgPflichtig integer, " &
                            "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (JKontoBkBlockPos, JKontoBkEinnAusgPos, JBuKontoNr));")
            ' This temporary connection serves only for the CREATE TABLE; the loading and letter
            ' connections are given the path afterwards.
            WrkCon1.schließen()
            WrkCon.pfad = pfad
            'Work-Brief-Verbindung öffnen
            WrkBriefCon.pfad = pfad
            ' Reads the newly created table in key order, so WrkData starts out empty.
            WrkData = WrkCon.abfrageAusführen("SELECT * FROM BkAbr ORDER By JKontoBkBlockPos, JKontoBkEinnAusgPos, JBuKontoNr")
        Catch ex As Exception
            err.ProgrammName = "frmBkAbr, in WorktabelleÖffnen (Obj:" & IIf(ObjektAbr, "Ja", "Nein") & ",Eigentümer:" & IIf(EigentümerAbr, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)

        End Try

    End Sub

End Class
