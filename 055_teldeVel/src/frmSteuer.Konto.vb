' Turns one account row of the tax evaluation into detail rows of ÜbergabeTabelleKontoDetail. For
' an ordinary object, the account's stored balance becomes one row. For a collective object, the
' balance is recomputed from the period's bookings, giving one row per single object that booked
' on the account. Each row carries the position, its VAT code text, the account and the VAT
' derived from the balance through modSteuer. The form's ListenArt, VoranmVonDatum and
' VoranmBisDatum must already be set before the call.
Imports quariRa.alleFunktionen
Imports quariRa.mdlAllgFunktionen
Imports teldeVel.modSteuer
Imports hvwAllgError.Fehler
Imports hvwZwInfo.Info
Imports AuswahlObjBeBn.objAuswahlBesitzer
Imports InputFeld.clsFeldeingabe
Imports GlobaleProperties.GProp
Imports hvwDBCon
Imports combit.ListLabel24

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

#Region "Variablen"

#End Region


    ''' <summary>
    ''' OoRow is read only for ObjSammelObjNr in the collective branch. PerBuchJahr is appended to
    ''' ObjKanzleiBuchungen to name the year's booking table, so 2016 queries
    ''' ObjKanzleiBuchungen2016. Any exception goes to err and ends the method, and rows already
    ''' added stay in the table.
    ''' </summary>
    Private Sub KontoVerarb(KkRow As DataRow, OoRow As DataRow, SammelObjVerarb As Boolean, Pr_ObjNr As String, PerBuchJahr As Integer)
        'am 20.01.16 neu Sammelobjektverarbeitung für Detailliste
        Try
            ' This check runs before the branch, so positions 97 and 98 produce no row at all on
            ' either yearly declaration list, whatever SammelObjVerarb is.
            With KkRow
                'wenn es sich um die Aufschlagsposition Korrektur handelt, darf man sie nur bei Aufschlag Detault wählen und
                'nicht auf der Jahreserklärungsliste (soll nämlich nur vom Berater über eine extra Sachverhaltsbuchung verarbeitet werden)
                If (.Item("kontovoranmpos") = 97 Or .Item("kontovoranmpos") = 98) And (ListenArt = frmSteuer.Art.JahreserklKontendetailListe Or ListenArt = frmSteuer.Art.JahreserklListendruck) Then Exit Sub
            End With
            ' Without collective processing, the balance already held in KkRow is used, and
            ' EinzelObjNr is 0 because no single object is involved.
            If Not SammelObjVerarb Then
                With KkRow
                    '************************************************************sollen ausgegeben werden , wenn keine Sammelobjektverarbeitung stattfindet
                    Dim NeueZeile As DataRow = ÜbergabeTabelleKontoDetail.NewRow()
                    NeueZeile.Item("ObjNr") = Pr_ObjNr
                    NeueZeile.Item("UstCodeText") = modSteuer.getUstCodeText(.Item("KontoVoranmPos"))
                    NeueZeile.Item("Pos") = .Item("kontovoranmpos")
                    NeueZeile.Item("Konto") = .Item("KontoNr")
                    NeueZeile.Item("Bezeichnung") = .Item("KontoBezeichnung")
                    ' Format stores the balance as text with two decimals, so Saldo holds e.g.
                    ' "1234.50" rather than a number.
                    NeueZeile.Item("Saldo") = Format(.Item("KontoSaldo"), "#0.00")
                    ' The VAT is computed from the unformatted balance and then formatted the same
                    ' way: a balance of 250 at a rate of 10 gives "25.00".
                    NeueZeile.Item("errechneteUst") = Format(.Item("KontoSaldo") * (modSteuer.getUstProzent(.Item("KontoVoranmPos"))) / 100, "#0.00")
                    NeueZeile.Item("EinzelObjNr") = 0
                    ÜbergabeTabelleKontoDetail.Rows.Add(NeueZeile)
                End With

            Else
                '*************************************************************soll im Konten bei Sammelobjektverarbeitung Detail als Subunterbericht ausgegeben werden
                Kk2Data = Kk2Con.abfrageAusführen("SELECT  SUM(BuBetrag * BuShVorzeichen * -1) as EinzelObjKontoSaldo, ObjNummer " & _
                                                  "FROM (ObjDaten " & _
                                                  "INNER JOIN ObjKanzleiBuchungen" & PerBuchJahr & " ON ObjDaten.ObjNummer = ObjKanzleiBuchungen" & PerBuchJahr & ".BuObjNr) " & _
                                                  "INNER JOIN ObjKanzleiKontenstamm ON ObjKanzleiBuchungen" & PerBuchJahr & ".BuKontoNr = ObjKanzleiKontenstamm.KontoNr " & _
                                                  "WHERE ObjSammelObjNr = " & OoRow.Item("ObjSammelObjNr") & _
                                                  " AND KontoNr = '" & Replace(KkRow.Item("KontoNr").ToString(), "'", "''") & "'" & _
                                                  " AND KontoJJ = " & Year(VoranmBisDatum) & _
                                                  " AND (BuDatum " & _
                                                  "BETWEEN datevalue('" & VoranmVonDatum & "') " & _
                                                  "AND datevalue('" & VoranmBisDatum & "'))" & _
                                                  " AND BuArt <> '90' " & _
                                                  " GROUP By ObjNummer" & _
                                                  " ORDER BY ObjNummer;")
                ' The query sums the negated signed amounts for each single object of the
                ' collective object. It covers this account, the year of VoranmBisDatum as account
                ' year, bookings between the two period dates, and booking types other than '90'.
                ' Objects without such bookings get no row.
                For Each EinzelObjRow As DataRow In Kk2Data.Rows
                    With EinzelObjRow
                        '*************************************************************Wenn man eine Position Bilanzkorrektur oder Jahresüberschuss nimmt, muß das Saldovorzeichen
                        '                                              bei der Einzelobjektverarbeitung umgekehrt sein
                        Dim NeueZeile As DataRow = ÜbergabeTabelleKontoDetail.NewRow()
                        NeueZeile.Item("ObjNr") = Pr_ObjNr
                        NeueZeile.Item("UstCodeText") = modSteuer.getUstCodeText(KkRow.Item("KontoVoranmPos"))
                        NeueZeile.Item("Pos") = KkRow.Item("KontoVoranmPos")
                        NeueZeile.Item("Konto") = KkRow.Item("KontoNr")
                        NeueZeile.Item("Bezeichnung") = KkRow.Item("KontoBezeichnung")
                        'Saldo
                        If KkRow.Item("KontoVoranmPos") = 60 Or KkRow.Item("KontoVoranmPos") = 99 Then
                            ' Positions 60 and 99 keep the summed sign although they lie above 50.
                            NeueZeile.Item("Saldo") = .Item("EinzelObjKontoSaldo")
                        ElseIf KkRow.Item("KontoVoranmPos") > 50 Then
                            ' Other positions above 50 are negated, so a sum of -40 on position 81
                            ' becomes 40, while positions up to 50 keep their sign. The VAT is
                            ' then taken from this adjusted balance and left unformatted, unlike
                            ' the first branch.
                            NeueZeile.Item("Saldo") = -.Item("EinzelObjKontoSaldo")
                        Else
                            NeueZeile.Item("Saldo") = .Item("EinzelObjKontoSaldo")
                        End If
                        'errechnete Ust
                        NeueZeile.Item("errechneteUst") = NeueZeile.Item("Saldo") * (modSteuer.getUstProzent(KkRow.Item("KontoVoranmPos"))) / 100
                        ' ObjNr stays the passed Pr_ObjNr, while EinzelObjNr records the single
                        ' object the amount belongs to.
                        NeueZeile.Item("EinzelObjNr") = EinzelObjRow.Item("ObjNummer")
                        ÜbergabeTabelleKontoDetail.Rows.Add(NeueZeile)
                    End With
                Next
            End If
        Catch ex As Exception
            ' The label names form and method so the error report shows where the failure
            ' occurred.
            err.ProgrammName = "frmSteuer, in KontoVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
