' Sums the signed booking amounts of one journal in the current year's booking table as a
' debit/credit balance check, returning zero when nothing matches or the query fails.
Imports quariRa
Imports InputFeld
Imports prileVex
Imports combit.ListLabel24
Imports GlobaleProperties
Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "Sonstiges"

#Region "Variablen"

#End Region

#End Region

#Region "Funktionen"

    Private Function SHCheck(ByVal uberJourNr As Long) As Decimal
        Dim dtDaten As DataTable
        SHCheck = 0
        Try
            Using DBverbindung As hvwDBCon.hvwDBConNET = New hvwDBCon.hvwDBConNET
                DBverbindung.isSHCheck = True
                ' The table name includes the booking year, and each amount is multiplied by its
                ' sign, so an amount of 100 with sign +1 and another of 100 with sign -1 sum to 0.
                dtDaten = DBverbindung.abfrageAusführen("SELECT SUM(BuBetrag * BuShVorzeichen) as Summe FROM ObjKanzleiBuchungen" & CStr(Info.Buchungsjahr) & " WHERE BuJournalNr = " & CStr(uberJourNr))
                ' SUM over no matching rows yields NULL, so an empty journal also returns 0.
                If dtDaten Is Nothing OrElse dtDaten.Rows.Count = 0 OrElse dtDaten.Rows(0).IsNull("Summe") Then
                    Return SHCheck
                Else
                    Return CDec(dtDaten.Rows(0).Item("Summe"))
                End If
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in SHCheck"
            err.VbStandardFehler(ex)
            ' Errors are reported and then give 0, the same result as a balanced journal.
            Return 0
        End Try

    End Function

#End Region

End Class
