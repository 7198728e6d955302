' Builds SAP account numbers and checks the booking date range for this form. The account builder
' reads one row of the account master table for a booking year into the shared CostPostRows field.
' It assembles the number from that row's SAP fields, the property number and the ledger account.
' As a side effect it sets the class field verdichtkz from the row's KontoVerdichtKZ flag. The
' date check validates the from and to input boxes.
Imports System
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Strings
Imports JetOleDb
Imports combit.ListLabel24
Imports combit.ListLabel24.DataSources
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO
Imports quariRa.kehrwert


Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "Deklarationen"

#End Region
#Region "Private Funktionen"

    ''' <summary>
    ''' Returns "invalid" if the matching row has no SAP number, and an empty string if no row
    ''' matches or an exception occurs. Otherwise it returns the assembled account number. The rule
    ''' depends on KontoSAPKtNr2: "xxx" means SAP number plus property number, any other value is
    ''' appended directly.
    ''' </summary>
    Private Function BildeSAPKto(ObjPvaNr As Long, ReqKtoNr As String, VerarbBuchjahr As Integer) As String
        Dim Result As String = ""

        Try
            ' Quotes are doubled so the request text stays inside the SQL literal. Because the
            ' comparison is LIKE, wildcard characters in ReqKtoNr can match several accounts, and
            ' only the first returned row is used.
            CostPostRows = CostPostConnection.abfrageAusführen(" SELECT * FROM ObjKanzleiKontenstamm " & _
                                                           "WHERE KontoJJ = " & VerarbBuchjahr & " AND KontoNr LIKE '" & Replace(ReqKtoNr, "'", "''") & "'")
            If CostPostRows.Rows.Count > 0 Then

                If IsDBNull(CostPostRows.Rows(0).Item("KontoSAPKtNr")) Then
                    ' These early returns leave verdichtkz unchanged from its previous value.
                    Return "invalid"
                ElseIf CostPostRows.Rows(0).Item("KontoSAPKtNr") = "" Then
                    Return "invalid"
                Else
                    If IsDBNull(CostPostRows.Rows(0).Item("KontoSAPKtNr2")) Then
                        ' Null fields are replaced with "" in the in-memory row only, so the
                        ' string comparisons below never meet DBNull.
                        CostPostRows.Rows(0).Item("KontoSAPKtNr2") = ""
                    End If

                    If CostPostRows.Rows(0).Item("KontoSAPKtNr2") = "xxx" Then
                        If IsDBNull(CostPostRows.Rows(0).Item("KontoSachKtNr")) Then
                            CostPostRows.Rows(0).Item("KontoSachKtNr") = ""
                        End If

                        If Not IsDBNull(CostPostRows.Rows(0).Item("KontoSachKtNr")) And CostPostRows.Rows(0).Item("KontoSachKtNr") <> "" Then
                            Dim SAPHelp As String = CostPostRows.Rows(0).Item("KontoSAPKtNr")
                            ' A two-character SAP number gets the property number padded to at
                            ' least three digits and then the ledger account, e.g. "12", 7, "3"
                            ' gives "120073". Longer SAP numbers get only the padded property
                            ' number, e.g. "1234" gives "1234007".
                            If Len(SAPHelp) = 2 Then
                                Result = SAPHelp & Format(ObjPvaNr, "000") & CostPostRows.Rows(0).Item("KontoSachKtNr")
                            Else
                                Result = CostPostRows.Rows(0).Item("KontoSAPKtNr") & Format(ObjPvaNr, "000")
                            End If
                        ElseIf CostPostRows.Rows(0).Item("KontoSAPKtNr2") = "" Or IsDBNull(CostPostRows.Rows(0).Item("KontoSAPKtNr2")) Then
                            If Not IsDBNull(CostPostRows.Rows(0).Item("KontoSachKtNr")) And CostPostRows.Rows(0).Item("KontoSachKtNr") <> "" Then
                                Dim SAPHelp As String = CostPostRows.Rows(0).Item("KontoSAPKtNr")
                                If Len(SAPHelp) = 2 Then
                                    Result = SAPHelp & Format(ObjPvaNr, "000") & CostPostRows.Rows(0).Item("KontoSachKtNr")
                                Else
                                    Result = CostPostRows.Rows(0).Item("KontoSAPKtNr") & Format(ObjPvaNr, "000")
                                End If
                            Else
                                Return "invalid"
                            End If
                        Else
                            ' With no ledger account, a two-character SAP number is followed by
                            ' "0" instead, e.g. "12", 7 gives "120070".
                            Dim SAPHelp As String = CostPostRows.Rows(0).Item("KontoSAPKtNr")
                            If Len(SAPHelp) = 2 Then
                                Result = SAPHelp & Format(ObjPvaNr, "000") & "0"
                            Else
                                Result = CostPostRows.Rows(0).Item("KontoSAPKtNr") & Format(ObjPvaNr, "000")
                            End If
                        End If
                    Else
                        ' Without "xxx" the two SAP fields are joined. Only a five-character
                        ' result gets a ledger account or "0" appended, e.g. "12"+"345" with no
                        ' ledger account gives "123450".
                        Result = CostPostRows.Rows(0).Item("KontoSAPKtNr") & CostPostRows.Rows(0).Item("KontoSAPKtNr2")
                        If Len(Result) = 5 Then
                            If IsDBNull(CostPostRows.Rows(0).Item("KontoSachKtNr")) Then
                                CostPostRows.Rows(0).Item("KontoSachKtNr") = ""
                            End If
                            If IsDBNull(CostPostRows.Rows(0).Item("KontoSachKtNr")) Or CostPostRows.Rows(0).Item("KontoSachKtNr") = "" Then
                                Result = Result & "0"
                            Else
                                Result = Result & CostPostRows.Rows(0).Item("KontoSachKtNr")
                            End If
                        End If
                    End If
                End If
            End If
            ' This also runs when the lookup found no row. verdichtkz is then set to False and
            ' the function returns an empty string.
            If CostPostRows.Rows.Count > 0 AndAlso Not IsDBNull(CostPostRows.Rows(0).Item("KontoVerdichtKZ")) Then
                ' Only the exact value "V" sets the flag. Any other non-null value clears it.
                If CostPostRows.Rows(0).Item("KontoVerdichtKZ") = "V" Then
                    verdichtkz = True
                Else
                    verdichtkz = False
                End If
            Else
                verdichtkz = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in BildeSAPKonto"
            err.VbStandardFehler(ex)
            ' An exception returns "", the same value as a failed lookup, after the error has been
            ' reported with this method's name.
            Return ""
        End Try
        Return Result

    End Function


#End Region
#Region "Funktionen"
    ''' <summary>
    ''' Returns True only if both boxes parse as dates. The from-date is checked first, and if it
    ''' fails the to-date is not examined.
    ''' </summary>
    Private Function inpBuchdatumPrüf() As Boolean
        Dim retvalue As Boolean = False

        If Not IsDate(inpVonDatum.Text) Then
            ' The balloon stays for 5000 ms, and focus moves to the faulty box so the user can
            ' correct it directly.
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Von-Datum ist ungültig." & ControlChars.CrLf & _
                                                  "Bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)
            inpVonDatum.Focus()
        Else
            If Not IsDate(inpBisDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum ist ungültig." & ControlChars.CrLf & _
                                                  "Bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)
                inpBisDatum.Focus()
            Else
                retvalue = True
            End If
        End If

        Return retvalue
    End Function

#End Region

End Class
