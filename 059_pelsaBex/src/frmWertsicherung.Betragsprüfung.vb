' Checks whether each amount row of a value-protection adjustment already matches the amount
' recomputed under the active variant. BetragÜberprüfung walks the rows of VoData and uses
' WsVariante and bSubBn, which are set elsewhere in the class. It stops at the first mismatch. The
' fields PoInfoKennz and EvbHauptzins keep their state after the call for the rest of the form.
Option Explicit On
Imports System.Data
Imports InputFeld.InputFeld
Imports combit.ListLabel24
Imports quariRa.hvwMathFunktionen
Imports quariRa.hvwDatumFunktionen
Imports ixtaVik.PrintOutput
Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    Dim VoData As DataTable

    ''' <summary>
    ''' Set to 1 when the variant-5 cap replaces the index amount; nothing here resets it to 0.
    ''' </summary>
    Dim PoInfoKennz As Integer
    ''' <summary>
    ''' Running sum of kind-46 amounts for the staggered variant; it is cleared on any mismatch.
    ''' </summary>
    Dim EvbHauptzins As Decimal

#Region "Subfunktionen"
    ''' <summary>
    ''' Returns True only if every row's stored amount equals its recomputed amount; an exception
    ''' goes to the error handler and yields False.
    ''' </summary>
    Private Function BetragÜberprüfung(ByVal BeRow As DataRow, ByVal KatSatz As Decimal, ByVal NutzFl As Decimal, ByVal NeuerIndex As Decimal, ByVal LtztIndex As Decimal, ByVal NeuProz As Decimal) As Boolean
        Try

            Dim alvoBetrag As Decimal
            Dim Betrag As Decimal

            Dim Begrenzung As Decimal
            Dim lvoBetrag As Decimal
            Dim TestBetrag As Decimal

            Dim Faktor As Decimal
            Dim Prozent As Decimal


            Dim Zähler As Integer = 0
            EvbHauptzins = 0

            For Each Row As DataRow In VoData.Rows
                With Row
                    ' bSubBn selects whether the main or the sub amount column is checked.
                    If Not bSubBn Then
                        alvoBetrag = .Item("VoPoBetrag")
                    Else
                        alvoBetrag = .Item("SubVoPoBetrag")
                    End If
                    Zähler += 1
                    Select Case WsVariante
                        Case 2
                            'indexbasiert
                            If .Item("PoArtKennz") = 46 Then
                                Betrag = alvoBetrag
                            Else
                                ' Format followed by implicit conversion rounds the product to two
                                ' decimals.
                                TestBetrag = Format(KatSatz * NutzFl, "0.00")
                                Betrag = TestBetrag
                            End If

                        Case 3
                            'indexbasiert * 1,5
                            If .Item("PoArtKennz") = 46 Then
                                Betrag = alvoBetrag
                            Else
                                TestBetrag = Format(KatSatz * NutzFl, "0.00")
                                Betrag = Format(TestBetrag * 1.5, "0.00")
                            End If

                        Case 4
                            'Gestaffelt
                            If .Item("PoArtKennz") = 46 Then
                                Betrag = alvoBetrag
                                ' Kind-46 rows must precede the others, because later rows
                                ' subtract only the sum accumulated so far.
                                EvbHauptzins += alvoBetrag
                            Else
                                TestBetrag = Format(KatSatz * NutzFl, "0.00")
                                TestBetrag -= EvbHauptzins
                                Betrag = TestBetrag
                            End If


                        Case 5
                            Begrenzung = Format(KatSatz * NutzFl, "0.00")

                            ' A zero LtztIndex throws here, and the function returns False.
                            Faktor = NeuerIndex / LtztIndex

                            lvoBetrag = Format(alvoBetrag * Faktor, "0.00")

                            ' Example: stored 100, index 110/100 gives 110.00; a cap of 2 × 50 =
                            ' 100 wins, and 100 matches.
                            If Begrenzung < lvoBetrag Then
                                Betrag = Begrenzung
                                PoInfoKennz = 1
                            Else
                                Betrag = lvoBetrag
                            End If

                        Case 6
                            'ohne Begrenzung

                        Case 1, 7, 8
                            'Prozent (Abfrage geändert Variante 7)
                            Prozent = Format(alvoBetrag * NeuProz / 100, "0.00")
                            ' Example: stored 200 at 3 % gives 206.00, a mismatch; only a rounded
                            ' increase of 0 matches.
                            Betrag = alvoBetrag + Prozent

                        Case 9
                            'Index Neu
                            Prozent = Format(alvoBetrag * NeuProz / 100, "0.00")
                            Betrag = Format(alvoBetrag * NeuerIndex / LtztIndex, "0.00")
                    End Select

                    ' EvbHauptzins is cleared before the loop, so a value left over from an earlier
                    ' call never counts toward the staggered subtraction. On the first row a matching
                    ' amount overwrites it, except a staggered row that is not of kind 46.
                    If Betrag = alvoBetrag And Zähler = 1 And (WsVariante <> 4 OrElse .Item("PoArtKennz") = 46) Then
                        EvbHauptzins = Betrag
                    End If
                    ' The first mismatching row ends the check; later rows are not examined.
                    If Betrag <> alvoBetrag Then
                        EvbHauptzins = 0
                        Return False
                    End If
                End With
            Next Row


            ' CheckBetrag is set only when all rows matched.
            CheckBetrag = True
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in BetragÜberprüfung"
            err.VbStandardFehler(ex)
        End Try

    End Function

#End Region

End Class
