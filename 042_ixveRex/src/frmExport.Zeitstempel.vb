' Stamps an export row with the current time when its Zeitstempel is empty.
Imports combit.ListLabel24
Imports quariRa.sylavoAllgemein
Imports System.Windows.Forms

Partial Public Class frmExport
    Inherits quariRa.hvwStandardForm

    Private Sub AktualisiereZeitstempel(ExpDataRow As DataRow)
        If IsDBNull(ExpDataRow.Item("Zeitstempel")) Then
            ExpDataRow.Item("Zeitstempel") = Now
        Else
            ' Dates on or before 1 January 1900 count as unset and are overwritten too.
            If CDate(ExpDataRow.Item("Zeitstempel")) <= CDate("01.01.1900") Then
                ExpDataRow.Item("Zeitstempel") = Now
            End If
        End If
    End Sub

End Class
