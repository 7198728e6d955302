' Compares the current period's rows in SAPforHRtemp with the previous period's rows in
' SAPforHRtempVorm, and appends the rows that pass the comparison to SAPforHRGes. All four
' hvwDBConNET connections use the same PfadTemp path. HRDBConSAP both loads SAPforHRGes and is the
' one whose update is called after each added row; the other three only run SELECTs. The first
' pass works per PersNr/Lohncode/BnAuszugKz group of the current data. The second pass copies over
' previous-period rows whose ObjNummer/BnBeNr/BnBnNr combination no longer occurs in the current
' data.
Imports System.Data.SqlClient
Imports JetOleDb

Imports quariRa
Imports GlobaleProperties
Imports sylavoAllgError
Imports prileVex
Imports hvwDBCon

Imports combit.ListLabel24
Imports System.Security
Imports System.Security.Cryptography

Partial Public Class frmAllgBuSchnittstelle
    Inherits hvwStandardForm

    ''' <summary>
    ''' Copies selected rows into SAPforHRGes in two passes. If SAPforHRtempVorm still has no rows
    ''' after the timed wait, it returns before either pass, so nothing is added. Errors are handed
    ''' to err and the sub then returns normally. Any rows that were already added and updated
    ''' before the error stay in place.
    ''' </summary>
    Private Sub SAPSumVergleich()
        Try
            Dim HRDBConSAP As New hvwDBConNET
            Dim HRDBConSAPtabGes As Data.DataTable

            Dim HRDBConSAPtemp As New hvwDBConNET
            Dim HRDBConSAPVergleichtabGes As Data.DataTable

            Dim HRDBConSAPVorm As New hvwDBConNET
            Dim HRDBConSAPVormtabGes As Data.DataTable
            Dim HRDBConSAPTest As New hvwDBConNET
            Dim HRDBConSAPtabTest As Data.DataTable
            HRDBConSAPtemp.pfad = PfadTemp
            HRDBConSAPVorm.pfad = PfadTemp
            HRDBConSAPTest.pfad = PfadTemp
            HRDBConSAP.pfad = PfadTemp
            ' New rows are created from this table with NewRow, so they take on its column layout.
            ' That layout is why the copies below can set columns by index.
            HRDBConSAPtabGes = HRDBConSAP.abfrageAusführen("SELECT * FROM SAPforHRGes")

            lblProgress.Text = "Die Daten vom Vormonat werden mit den aktuellen Beträgen verglichen, bitte warten..."
            ' Builds one row per PersNr/Lohncode/BnAuszugKz group, with SummenfeldA as the sum of
            ' VoPoBetrag+VoPoMwstBetrag. For example, detail rows (100, 19) and (50, 9.5) in one
            ' group give 178.5. A row where either amount is null adds nothing, because the
            ' addition yields null and Sum skips nulls.
            HRDBConSAPVergleichtabGes = HRDBConSAPtemp.abfrageAusführen("SELECT PersNr, Lohncode, BnAuszugKz, Sum(([SAPforHRtemp]![VoPoBetrag]+[SAPforHRtemp]![VoPoMwstBetrag]))  AS SummenfeldA FROM SAPforHRtemp GROUP BY PersNr, Lohncode, BnAuszugKz")
            Wait()
            HRDBConSAPVormtabGes = HRDBConSAPVorm.abfrageAusführen("SELECT * FROM SAPforHRtempVorm")

            ' An empty previous-period table starts a polling wait. timeisover and secs are reset
            ' before Timer2 is enabled, so a True left over from an earlier wait cannot end this
            ' loop at once.
            If HRDBConSAPVormtabGes.Rows.Count = 0 Then
                timeisover = False
                secs = 0
                Timer2.Enabled = True
                ' The loop ends only when SAPforHRtempVorm returns rows or timeisover becomes
                ' True. Neither condition is changed inside the loop itself.
                Do While (1 = 1)
                    HRDBConSAPVormtabGes = HRDBConSAPVorm.abfrageAusführen("SELECT * FROM SAPforHRtempVorm")
                    If HRDBConSAPVormtabGes.Rows.Count > 0 Or timeisover = True Then
                        timeisover = False
                        Timer2.Enabled = False
                        Exit Do
                    End If
                    ' Lets queued window messages, such as timer ticks, be handled between polls,
                    ' and keeps the form responsive while it waits.
                    Application.DoEvents()
                Loop
            End If
            ' The table is checked again because the wait can end on timeisover with the table
            ' still empty. In that case both passes are skipped.
            If HRDBConSAPVormtabGes.Rows.Count = 0 Then
                Exit Sub
            End If
            Dim rowHRSAP As System.Data.DataRow
            With HRDBConSAPVergleichtabGes
                If .Rows.Count > 0 Then
                    ' Each grouped row is handled in one of three ways. With leerVergleich, every
                    ' detail row is copied. Without it, a group missing from the previous period
                    ' is copied, and a group that is present is copied unless its sum matches and
                    ' BnAuszugKz is 0.
                    For Each rowHRSAPT As System.Data.DataRow In HRDBConSAPVergleichtabGes.Rows
                        With rowHRSAPT
                            ' With leerVergleich set, no previous-period query is run and every
                            ' group is copied in full.
                            If leerVergleich = True Then
                                ' Fetches the detail rows behind this group. BnAuszugKz is
                                ' inserted without quotes, so it has to be a numeric value for the
                                ' SQL to parse.
                                HRDBConSAPtabTest = HRDBConSAPTest.abfrageAusführen("SELECT * FROM SAPforHRtemp WHERE PersNr LIKE '" & .Item("PersNr").ToString().Replace("'", "''") & "'" & " AND Lohncode LIKE " & _
                                    "'" & .Item("Lohncode").ToString().Replace("'", "''") & "'" & " AND BnAuszugKz = " & .Item("BnAuszugKz"))
                                For Each rowHRSAPTest As System.Data.DataRow In HRDBConSAPtabTest.Rows
                                With rowHRSAPTest
                                ' Columns 0 to 15 and 17 are copied by index, and BnAuszugKz by
                                ' name. Index 16 is not set here, so that column keeps the new
                                ' row's default unless it is the BnAuszugKz column.
                                rowHRSAP = HRDBConSAPtabGes.NewRow
                                rowHRSAP(0) = .Item(0)
                                rowHRSAP(1) = .Item(1)
                                rowHRSAP(2) = .Item(2)
                                rowHRSAP(3) = .Item(3)
                                rowHRSAP(4) = .Item(4)
                                rowHRSAP(5) = .Item(5)
                                rowHRSAP(6) = .Item(6)
                                rowHRSAP(7) = .Item(7)
                                rowHRSAP(8) = .Item(8)
                                rowHRSAP(9) = .Item(9)
                                rowHRSAP(10) = .Item(10)
                                rowHRSAP(11) = .Item(11)
                                rowHRSAP(12) = .Item(12)
                                rowHRSAP(13) = .Item(13)
                                rowHRSAP(14) = .Item(14)
                                rowHRSAP(15) = .Item(15)
                                rowHRSAP(17) = .Item(17)
                                rowHRSAP("BnAuszugKz") = .Item("BnAuszugKz")
                                HRDBConSAPtabGes.Rows.Add(rowHRSAP)
                                ' update runs after every single Add instead of once after the
                                ' loop. Each row is therefore handed to the connection as soon as
                                ' it is added.
                                HRDBConSAP.update()
                                End With
                                Next
                            Else
                                ' Doubling single quotes keeps a value with an apostrophe inside
                                ' its string literal. The result holds at most one row, for the
                                ' same BnAuszugKz.
                                HRDBConSAPVormtabGes = HRDBConSAPVorm.abfrageAusführen("SELECT PersNr, Lohncode, BnAuszugKz, Sum(([SAPforHRtempVorm]![VoPoBetrag]+[SAPforHRtempVorm]![VoPoMwstBetrag]))  AS SummenfeldB FROM SAPforHRtempVorm WHERE PersNr LIKE '" & .Item("PersNr").ToString().Replace("'", "''") & "'" & " AND Lohncode LIKE " & _
                                    "'" & .Item("Lohncode").ToString().Replace("'", "''") & "'" & " AND BnAuszugKz = " & .Item("BnAuszugKz") & " GROUP BY PersNr, Lohncode, BnAuszugKz")
                                ' A missing previous-period group means the combination is new,
                                ' and the Else branch copies it unconditionally. This query also
                                ' overwrites HRDBConSAPVormtabGes, which is why the second pass
                                ' reloads that table.
                                If HRDBConSAPVormtabGes.Rows.Count > 0 Then
                                    ' The previous-month group with the same BnAuszugKz is compared. An entry is
                                    ' skipped only if its sum is unchanged and BnAuszugKz = 0. For
                                    ' example, 178.5 vs 178.5 with flag 0 is skipped, but with
                                    ' flag 1 it is copied.
                                    If HRDBConSAPVormtabGes.Rows(0).Item("SummenFeldB") = .Item("SummenfeldA") And .Item("BnAuszugKz") = 0 Then
                                    Else
                                        ' This is reached when the sums differ or when BnAuszugKz
                                        ' is nonzero. For example, a current 178.5 against a
                                        ' previous 160 with flag 0 is copied.
                                        HRDBConSAPtabTest = HRDBConSAPTest.abfrageAusführen("SELECT * FROM SAPforHRtemp WHERE PersNr LIKE '" & .Item("PersNr").ToString().Replace("'", "''") & "'" & " AND Lohncode LIKE " & _
                                    "'" & .Item("Lohncode").ToString().Replace("'", "''") & "'" & " AND BnAuszugKz = " & .Item("BnAuszugKz"))
                                        ' The detail query can return nothing if the data changed
                                        ' after the grouping at the start. In that case nothing is
                                        ' added for this group.
                                        If HRDBConSAPtabTest.Rows.Count > 0 Then
                                            For Each rowHRSAPTest As System.Data.DataRow In HRDBConSAPtabTest.Rows
                                                rowHRSAP = HRDBConSAPtabGes.NewRow
                                                rowHRSAP(0) = rowHRSAPTest.Item(0)
                                                rowHRSAP(1) = rowHRSAPTest.Item(1)
                                                rowHRSAP(2) = rowHRSAPTest.Item(2)
                                                rowHRSAP(3) = rowHRSAPTest.Item(3)
                                                rowHRSAP(4) = rowHRSAPTest.Item(4)
                                                rowHRSAP(5) = rowHRSAPTest.Item(5)
                                                rowHRSAP(6) = rowHRSAPTest.Item(6)
                                                rowHRSAP(7) = rowHRSAPTest.Item(7)
                                                rowHRSAP(8) = rowHRSAPTest.Item(8)
                                                rowHRSAP(9) = rowHRSAPTest.Item(9)
                                                rowHRSAP(10) = rowHRSAPTest.Item(10)
                                                rowHRSAP(11) = rowHRSAPTest.Item(11)
                                                rowHRSAP(12) = rowHRSAPTest.Item(12)
                                                rowHRSAP(13) = rowHRSAPTest.Item(13)
                                                rowHRSAP(14) = rowHRSAPTest.Item(14)
                                                rowHRSAP(15) = rowHRSAPTest.Item(15)
                                                rowHRSAP(17) = rowHRSAPTest.Item(17)
                                                rowHRSAP("BnAuszugKz") = rowHRSAPTest.Item("BnAuszugKz")
                                                HRDBConSAPtabGes.Rows.Add(rowHRSAP)
                                                HRDBConSAP.update()
                                                Application.DoEvents()
                                            Next
                                        End If
                                    End If
                                Else
                                    ' A group with no previous-period counterpart is copied with
                                    ' the same column mapping as the other branches.
                                    HRDBConSAPtabTest = HRDBConSAPTest.abfrageAusführen("SELECT * FROM SAPforHRtemp WHERE PersNr LIKE '" & .Item("PersNr").ToString().Replace("'", "''") & "'" & " AND Lohncode LIKE " & _
                                    "'" & .Item("Lohncode").ToString().Replace("'", "''") & "'" & " AND BnAuszugKz = " & .Item("BnAuszugKz"))
                                    If HRDBConSAPtabTest.Rows.Count > 0 Then
                                        For Each rowHRSAPTest As System.Data.DataRow In HRDBConSAPtabTest.Rows

                                            rowHRSAP = HRDBConSAPtabGes.NewRow
                                            rowHRSAP(0) = rowHRSAPTest.Item(0)
                                            rowHRSAP(1) = rowHRSAPTest.Item(1)
                                            rowHRSAP(2) = rowHRSAPTest.Item(2)
                                            rowHRSAP(3) = rowHRSAPTest.Item(3)
                                            rowHRSAP(4) = rowHRSAPTest.Item(4)
                                            rowHRSAP(5) = rowHRSAPTest.Item(5)
                                            rowHRSAP(6) = rowHRSAPTest.Item(6)
                                            rowHRSAP(7) = rowHRSAPTest.Item(7)
                                            rowHRSAP(8) = rowHRSAPTest.Item(8)
                                            rowHRSAP(9) = rowHRSAPTest.Item(9)
                                            rowHRSAP(10) = rowHRSAPTest.Item(10)
                                            rowHRSAP(11) = rowHRSAPTest.Item(11)
                                            rowHRSAP(12) = rowHRSAPTest.Item(12)
                                            rowHRSAP(13) = rowHRSAPTest.Item(13)
                                            rowHRSAP(14) = rowHRSAPTest.Item(14)
                                            rowHRSAP(15) = rowHRSAPTest.Item(15)
                                            rowHRSAP(17) = rowHRSAPTest.Item(17)
                                            rowHRSAP("BnAuszugKz") = rowHRSAPTest.Item("BnAuszugKz")
                                            HRDBConSAPtabGes.Rows.Add(rowHRSAP)
                                            HRDBConSAP.update()
                                            Application.DoEvents()
                                        Next
                                    End If
                                End If
                                ' Gives the UI a turn after each group, whichever branch ran.
                                Application.DoEvents()
                            End If
                        End With
                    Next
                End If
            End With
            ' Reloads SAPforHRGes so the second pass adds to a table that already contains the
            ' rows from the first pass.
            HRDBConSAPtabGes = HRDBConSAP.abfrageAusführen("SELECT * FROM SAPforHRGes")

            ' Reloads the previous period here because the first pass replaced
            ' HRDBConSAPVormtabGes with per-group sums. The result has one row per distinct
            ' ObjNummer/BnBeNr/BnBnNr combination.
            HRDBConSAPVormtabGes = HRDBConSAPVorm.abfrageAusführen("SELECT ObjNummer,BnBeNr,BnBnNr FROM SAPforHRtempVorm GROUP BY ObjNummer,BnBeNr,BnBnNr")

            With HRDBConSAPVormtabGes
                If .Rows.Count > 0 Then
                    For Each rowHRSAPT As System.Data.DataRow In HRDBConSAPVormtabGes.Rows

                        With rowHRSAPT
                            ' Looks for the same combination in the current data. The three values
                            ' are concatenated without quotes, so each of them has to be numeric.
                            HRDBConSAPVergleichtabGes = HRDBConSAPtemp.abfrageAusführen("SELECT * FROM SAPforHRtemp WHERE ObjNummer = " & .Item("ObjNummer") & " AND BnBeNr = " & .Item("BnBeNr") & " AND BnBnNr = " & .Item("BnBnNr"))

                            ' Rows are carried over only when the combination is absent from the
                            ' current period. Combinations present in both periods were already
                            ' handled by the first pass.
                            If HRDBConSAPVergleichtabGes.Rows.Count = 0 Then

                                ' Fetches all previous-period detail rows for the missing
                                ' combination. These become the rows appended below.
                                HRDBConSAPtabTest = HRDBConSAPTest.abfrageAusführen("SELECT * FROM SAPforHRtempVorm WHERE ObjNummer LIKE " & .Item("ObjNummer") & " AND BnBeNr = " & .Item("BnBeNr") & " AND BnBnNr = " & .Item("BnBnNr"))

                                If HRDBConSAPtabTest.Rows.Count > 0 Then

                                    ' Uses the same column mapping as the first pass, but the
                                    ' source is the previous-period row, so its amounts are copied
                                    ' unchanged.
                                    For Each rowHRSAPVorm As System.Data.DataRow In HRDBConSAPtabTest.Rows
                                        rowHRSAP = HRDBConSAPtabGes.NewRow
                                        rowHRSAP(0) = rowHRSAPVorm.Item(0)
                                        rowHRSAP(1) = rowHRSAPVorm.Item(1)
                                        rowHRSAP(2) = rowHRSAPVorm.Item(2)
                                        rowHRSAP(3) = rowHRSAPVorm.Item(3)
                                        rowHRSAP(4) = rowHRSAPVorm.Item(4)
                                        rowHRSAP(5) = rowHRSAPVorm.Item(5)
                                        rowHRSAP(6) = rowHRSAPVorm.Item(6)
                                        rowHRSAP(7) = rowHRSAPVorm.Item(7)
                                        rowHRSAP(8) = rowHRSAPVorm.Item(8)
                                        rowHRSAP(9) = rowHRSAPVorm.Item(9)
                                        rowHRSAP(10) = rowHRSAPVorm.Item(10)
                                        rowHRSAP(11) = rowHRSAPVorm.Item(11)
                                        rowHRSAP(12) = rowHRSAPVorm.Item(12)
                                        rowHRSAP(13) = rowHRSAPVorm.Item(13)
                                        rowHRSAP(14) = rowHRSAPVorm.Item(14)
                                        rowHRSAP(15) = rowHRSAPVorm.Item(15)
                                        rowHRSAP(17) = rowHRSAPVorm.Item(17)
                                        rowHRSAP("BnAuszugKz") = rowHRSAPVorm.Item("BnAuszugKz")
                                        HRDBConSAPtabGes.Rows.Add(rowHRSAP)
                                        HRDBConSAP.update()
                                        Application.DoEvents()
                                    Next

                                End If

                            End If
                            ' Yields to the UI once per previous-period combination, even when
                            ' nothing was copied for it.
                            Application.DoEvents()
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            ' Sets the location text on the shared err object before VbStandardFehler processes
            ' the exception.
            err.ProgrammName = "frmAllgBuSchnittst, in SAPSumVergleich"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
