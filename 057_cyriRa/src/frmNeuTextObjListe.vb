' A selection dialog that loads every object record with a number above zero into a grid, lets the
' user narrow it by address, town or postal code, and returns the chosen object number. The caller
' must call init before the form loads, because the load handler reads the scale factor and
' database path from the stored info object. On load the query fills a DataTable, which is wrapped
' in a DataView bound to the grid. Both filter handlers rebuild that view's RowFilter from the
' radio buttons and search text. OK copies the current row's number into ausgewählteNummer and
' closes the form.
Imports System.Convert

Public Class frmNeuTextObjListe
    Private Info As hvwZwInfo.hvwZwInfo
    Private err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa.quariRa
    Private hvwMsgBox As New quariRa.sylavoMessageBox
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private ObjData As DataTable
    Private dataView As DataView

    ''' <summary>
    ''' Stays 0 unless OK succeeds, and the query excludes ObjNummer 0, so a caller can read 0 as no
    ''' selection.
    ''' </summary>
    Public ausgewählteNummer As Integer = 0

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        err.DllName = "hvwAuswahlhilfen"
    End Sub

    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The connection is closed only when the form is disposed, not when it is merely closed.
        ObjCon.schließen()
    End Sub

    Private Sub ObjSelect()
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT ObjNummer AS Nummer, ObjAnschrift AS Anschrift, ObjOrt As Ort, ObjPlz As PLZ " & _
                                              "FROM ObjDaten WHERE ObjNummer > 0 ORDER BY ObjNummer")
            ' An empty result only shows a notice; the empty table is still bound to the grid.
            If ObjData.Rows.Count = 0 Then
                hvwMsgBox.Message("Die Objektdaten sind komplett leer", quariRa.sylavoMessageBox.Buttons.OK, "Hinweis auf leeren Datenbestand")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmNeuTextObjListe, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub frmFinanzamt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Scales the font by Info.ScaleFaktor, so 8.25 pt with a factor of 1.5 becomes 12.375
            ' pt; Font auto-scaling then lets the controls grow with it.
            Font = New System.Drawing.Font(Font.FontFamily, Font.Size * ToSingle(Info.ScaleFaktor))
            AutoScaleMode = Windows.Forms.AutoScaleMode.Font

            ' The path has to be set before ObjSelect, because the query runs against it.
            ObjCon.pfad = Info.HvDbPfadMand
            ObjSelect()
            dataView = New DataView(ObjData)
            grdObjekte.DataSource = dataView
            ' Count reflects only the rows that pass the current filter, so at load it is the full
            ' row count.
            lblAnzahl.Text = dataView.Count
        Catch ex As Exception
            err.ProgrammName = "frmNeuTextObjListe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' If the grid has no current row, CurrentRow is Nothing and the exception goes to the
            ' error handler, leaving the form open and the number at 0.
            Dim zeile As Integer = grdObjekte.CurrentRow.Index
            ' Marking the current row selected makes SelectedRows(0) that row, whatever the user
            ' had highlighted before.
            grdObjekte.Rows(zeile).Selected = True
            ausgewählteNummer = CInt(grdObjekte.SelectedRows(0).Cells("Nummer").Value)
            Close()
        Catch ex As Exception
            err.ProgrammName = "frmNeuTextObjListe, in cmdOkClick"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub InputField1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpKriterium.TextChanged
        Try
            Dim filterstring As String
            If rdAnschrift.Checked Then
                ' EscapeLikeWert keeps typed text literal inside the RowFilter pattern; the leading
                ' and trailing * match the text anywhere in the field.
                filterstring = "Anschrift LIKE '*" & hvwAuswahlhilfen.frmBase.EscapeLikeWert(inpKriterium.Text) & "*'"
            ElseIf rdOrt.Checked Then
                filterstring = "Ort LIKE '*" & hvwAuswahlhilfen.frmBase.EscapeLikeWert(inpKriterium.Text) & "*'"
            Else
                ' With PLZ chosen, empty or non-numeric text clears the filter and shows all rows.
                ' Numeric text such as "01234" becomes "PLZ = 1234", an exact numeric match.
                If inpKriterium.Text = "" Then
                    filterstring = ""
                Else
                    If IsNumeric(inpKriterium.Text) Then
                        filterstring = "PLZ = " & CInt(inpKriterium.Text) & ""
                    Else
                        filterstring = ""
                    End If
                End If
            End If
            dataView.RowFilter = filterstring
            lblAnzahl.Text = dataView.Count
        Catch ex As Exception
            err.ProgrammName = "frmNeuTextObjListe, in inpKrit_TextChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the text handler's filter so that switching the field applies the current text at
    ''' once. It fires both for the button losing its check and for the one gaining it, and only the
    ''' final state decides the filter.
    ''' </summary>
    Private Sub rdPLZ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdOrt.CheckedChanged, rdPLZ.CheckedChanged, rdAnschrift.CheckedChanged, rdAnschrift.CheckedChanged
        Try
            Dim filterstring As String
            If rdAnschrift.Checked Then
                filterstring = "Anschrift LIKE '*" & hvwAuswahlhilfen.frmBase.EscapeLikeWert(inpKriterium.Text) & "*'"
            ElseIf rdOrt.Checked Then
                filterstring = "Ort LIKE '*" & hvwAuswahlhilfen.frmBase.EscapeLikeWert(inpKriterium.Text) & "*'"
            Else
                If inpKriterium.Text = "" Then
                    filterstring = ""
                Else
                    If IsNumeric(inpKriterium.Text) Then
                        filterstring = "PLZ = " & CInt(inpKriterium.Text) & ""
                    Else
                        filterstring = ""
                    End If
                End If
            End If
            dataView.RowFilter = filterstring
            lblAnzahl.Text = dataView.Count
        Catch ex As Exception
            err.ProgrammName = "frmNeuTextObjListe, in CheckedChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub
End Class
