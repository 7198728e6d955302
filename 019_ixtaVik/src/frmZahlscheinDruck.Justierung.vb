' Adds the print-position calibration dialog to the payment slip print form, opened with F5 and
' given the current info, type and default printer, plus closing of the form's database
' connections.
Imports quariRa
Imports hvwDBCon
Imports System
Imports hvwAllgError
Imports hvwZwInfo
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders

Partial Public Class frmZahlscheinDruck
    Inherits hvwStandardForm

    ''' <summary>
    ''' Schließt die geöffneten Datenbankverbindungen, falls welche noch offen sind.
    ''' </summary>
    ''' <remarks>Zur Sicherheit eingebaut, wird lt. Auskunft überall geschlossen.</remarks>
    Public Overrides Sub DatenbankenSchließen()
        ObjCon.schließen()
        SchlCon.schließen()
        OpCon.schließen()
        MaCon.schließen()
        VoCon.schließen()
        TxCon.schließen()
        EinstCon.schließen()
        SubBnCon.schließen()

    End Sub
    Private Sub OptionenJustierung()
        Try

            Dim frm As New frmJustierung
            frm.init(Info)
            frm.Art = Art


            ' A new PrintDocument's settings point to the system default printer, so its name is
            ' read and the document disposed, as only the name is needed.
            Dim druckDokument As New Drawing.Printing.PrintDocument

            Dim printer As String = druckDokument.PrinterSettings.PrinterName
            druckDokument.Dispose()
            frm.Printer = printer
            ' ShowDialog blocks until the calibration dialog closes; a modal form is not disposed
            ' on close, hence the explicit Dispose.
            frm.ShowDialog()
            frm.Dispose()

        Catch ex As Exception
            ' The location text tells the shared error handler where the exception arose.
            err.ProgrammName = "frmZahlscheinDruck, in OptionenJustierung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmObjLöschen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only F5 opens calibration; other keys pass through unchanged.
        If e.KeyCode = System.Windows.Forms.Keys.F5 Then
            OptionenJustierung()
        End If
    End Sub

End Class
