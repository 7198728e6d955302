' Part of the form that reads an account's KontoVstKuerz row for the year shown in
' lblAktuellMonStat, forces the document number field to a numeric value on leaving, and declares
' a container for posting amounts.
Imports hvwDbAccessor
Imports hvwAllgError
Imports quariRa

Partial Public Class frmMonÜb
    Inherits hvwStandardForm

    Private Function GetKontoDaten(ByVal vstKuerzungsKonto As String) As DataTable
        Try
            ' If the label text is not a date, CDate throws and the function returns Nothing after
            ' reporting the error.
            Dim AktJahr As Integer = CDate(Me.lblAktuellMonStat.Text).Year

            ' Doubling single quotes keeps the account number inside its SQL string literal.
            GetKontoDaten = dbMandant.GetDatenAsDataTable("SELECT KontoNr, KontoVstKuerz FROM ObjKanzleiKontenstamm  WHERE KontoNr = '" & Replace(vstKuerzungsKonto, "'", "''") & "' AND KontoJJ = " & AktJahr)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in GetKontoDaten"
            err.VbStandardFehler(ex)
            GetKontoDaten = Nothing
        End Try
    End Function

    Private Sub inpBelegNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBelegNr.Leave

        ' Empty, Nothing or non-numeric text is replaced by "0".
        If Not (inpBelegNr.Text IsNot Nothing AndAlso inpBelegNr.Text.Length <> 0) OrElse Not IsNumeric(inpBelegNr.Text) Then
            inpBelegNr.Text = "0"
        End If

    End Sub

    Private Const HonorarErstDatum As Date = #1/1/2000#

    ''' <summary>
    ''' Holds net, VAT and gross amounts, plus a separate _Leerst set, all starting at zero.
    ''' </summary>
    Public Class PostenBetrag
        Public PoNtto As Decimal = 0
        Public PoMwst As Decimal = 0
        Public PoBtto As Decimal = 0
        Public PoNtto_Leerst As Decimal = 0
        Public PoMwst_Leerst As Decimal = 0
        Public PoBtto_Leerst As Decimal = 0
    End Class

End Class
