' Implements a selection dialog over the address master data: on load it fetches a table through
' hvwAdressObjekt.CreateAuswTable, wraps it in a DataView and binds that view to the grid. The
' text box and option buttons rebuild the view's RowFilter. The chosen row's "Nummer" is returned
' in ausgewählteObjNummer. Alternatively the toolbar's new command opens frmAdressStamm to create
' an address, whose number is returned with bNeuAnlegen set. Callers set the public input fields
' and bVersandAuswahl before showing the form and read the output fields after it closes.
Imports hvwDBCon

Public Class frmAuswahlNeu
    Inherits quariRa.hvwStandardForm
    Dim hvwMsgBox As quariRa.sylavoMessageBox = New quariRa.sylavoMessageBox
    ''' <summary>
    ''' View over AdressData that the grid displays; both filter handlers change only its RowFilter,
    ''' never the table itself.
    ''' </summary>
    Dim dataView As DataView

    Dim Adresse As hvwAdressObjekt
    Dim AdressData As DataTable
    'die Eingangsparameter:
    Public strStrasse As String = String.Empty
    Public strOrt As String = String.Empty
    Public intPlz As Integer = 0
    Public strTuerNr As String = String.Empty
    Public strStiege As String = String.Empty
    Public strStock As String = String.Empty
    Public strBlock As String = String.Empty
    'die Ausgansparameter
    Public ausgewählteObjNummer As Integer = -1 'die Nummer des ausgewählten Objekts/Person...
    Public bNeuAnlegen As Boolean = False   'der bool, ob Datensatz neu angelegt (weil nicht im Bestand)
    ''' <summary>
    ''' Must be set before Load, which copies it to chkNurBnsAnzeigen.Visible.
    ''' </summary>
    Public bVersandAuswahl As Boolean = False

    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        'close DB nicht nötig
    End Sub
    Dim BnData As DataTable
    Private BnCon As New hvwDBConNET
    ''' <summary>
    ''' Fills AdressData. An empty table shows a five-second warning balloon but is still kept, so
    ''' Load binds an empty view and the count shows 0.
    ''' </summary>
    Private Sub ObjSelect()
        Try
            AdressData = Adresse.CreateAuswTable()
            If AdressData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Die Adressstammdaten sind komplett leer", ToolTipIcon.Warning)
                Exit Sub
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAuswahlNeu, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub BnVersandSelect()
    End Sub
    ''' <summary>
    ''' Adresse must exist before ObjSelect runs, and the DataView can only be built after ObjSelect
    ''' has filled AdressData. The font is multiplied by ScaleFaktor, e.g. size 8 with factor 1.25
    ''' gives 10.
    ''' </summary>
    Private Sub frmAuswahlNeu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwAdressStamm"
        Try
            MenuBar.Visible = False
            Me.SetToolstrip("1,2,3,4,5,6,7,8,9,10,11,", "1,2,3,4,5,6,7,8,9,10,11,")
            ' The same property sets both the input length and its maximum value.
            inpObjNr.MaxLength = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            inpObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            tscmdNeu.ToolTipText = "Adressstamm..."

            Adresse = New hvwAdressObjekt(Me.Info)
            chkNurBnsAnzeigen.Visible = bVersandAuswahl

            ObjSelect()
            Me.Font = New Font(Me.Font.FontFamily,
                               Me.Font.Size * Convert.ToSingle(Me.Info.ScaleFaktor))
            Me.AutoScaleMode = AutoScaleMode.Font
            dataView = New DataView(AdressData)
            grdObjekte.DataSource = dataView
            lblAnzahl.Text = dataView.Count


        Catch ex As Exception
            err.ProgrammName = "frmAuswahlNeu, in FormLoad"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Opens frmAdressStamm modally in new-entry mode. When intPlz is set, the caller's address
    ''' parts prefill it and bBnLock is set. A returned neueAdNr of -1 means cancel, and the form
    ''' closes without changing the outputs.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        MyBase.tscmdNeu_Click(sender, e)

        'neu anlegen:
        Dim neueAdresse As New frmAdressStamm
        neueAdresse.init(Me.Info)
        neueAdresse.bNeuAnlage = True
        neueAdresse.bNeueAdrAnlegen = True

        If intPlz > 0 Then
            neueAdresse.strStrasse = strStrasse
            neueAdresse.strOrt = strOrt
            neueAdresse.intPlz = intPlz
            neueAdresse.strTuerNr = strTuerNr
            neueAdresse.strStiege = strStiege
            neueAdresse.strStock = strStock
            neueAdresse.strBlock = strBlock
            neueAdresse.bBnLock = True
        End If
        neueAdresse.ShowDialog()

        If neueAdresse.neueAdNr = -1 Then
            'nur Abbruch möglich:
            Me.Close()
        Else
            'zurückgeben, Form schließen:
            ausgewählteObjNummer = neueAdresse.neueAdNr
            bNeuAnlegen = True
            Me.Close()
        End If


    End Sub

    ''' <summary>
    ''' The form closes even if BestätigeAuswahl failed; in that case the error has been reported
    ''' and the number is unchanged.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        BestätigeAuswahl()
        Me.Close()
    End Sub

    'maskiert Hochkomma und Platzhalterzeichen für den RowFilter
    Private Shared Function FilterWert(ByVal wert As String) As String
        If wert Is Nothing Then Return String.Empty
        Dim sb As New System.Text.StringBuilder
        For Each zeichen As Char In wert
            Select Case zeichen
                Case "'"c
                    sb.Append("''")
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(zeichen).Append("]")
                Case Else
                    sb.Append(zeichen)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Rebuilds the filter on each keystroke. The Anschrift option searches the Name column and the
    ''' Ort option searches the Ort column. Otherwise PLZ is converted to text so that partial
    ''' digits match, e.g. "10" matches 1010 and 4100. Non-numeric or empty input gives an empty
    ''' filter, which shows all rows.
    ''' </summary>
    Private Sub inpKriterium_TextChanged(sender As Object, e As EventArgs) Handles inpKriterium.TextChanged
        Try
            Dim rowFilter As String

            'Anschrift, PLZ oder Ort?   Asterisk(*) => wildcard für QBE
            If rdAnschrift.Checked Then
                ' The leading and trailing asterisks make this a substring match anywhere in the
                ' value.
                rowFilter = "Name LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
            ElseIf rdOrt.Checked Then
                rowFilter = "Ort LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
            Else
                'wurde PLZ eingetragen? => Typ prüfen, sonst Fehlermeldung in OutpLookUp
                If inpKriterium.Text <> "" Then
                    If IsNumeric(inpKriterium.Text) Then
                        rowFilter = "Convert(PLZ, System.String) LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
                    Else
                        rowFilter = ""
                    End If
                Else
                    rowFilter = ""
                End If
            End If
            dataView.RowFilter = rowFilter
            ' Shows how many rows pass the current filter.
            lblAnzahl.Text = dataView.Count


        Catch ex As Exception
            err.ProgrammName = "frmAuswahlNeu, in Krit_TextChanged"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Repeats the keystroke logic so the text already typed is applied to the newly chosen column.
    ''' </summary>
    Private Sub rdPLZ_CheckedChanged(sender As Object, e As EventArgs) Handles rdOrt.CheckedChanged, rdAnschrift.CheckedChanged, rdAnschrift.CheckedChanged
        Try
            Dim rowFilter As String

            'Anschrift, PLZ oder Ort?   Asterisk(*) => wildcard für QBE
            If rdAnschrift.Checked Then
                rowFilter = "Name LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
            ElseIf rdOrt.Checked Then
                rowFilter = "Ort LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
            Else
                'wurde PLZ eingetragen? => Typ prüfen, sonst Fehlermeldung in OutpLookUp
                If inpKriterium.Text <> "" Then

                    If IsNumeric(inpKriterium.Text) Then
                        rowFilter = "Convert(PLZ, System.String) LIKE '*" & FilterWert(inpKriterium.Text) & "*'"
                    Else
                        rowFilter = ""
                    End If
                Else
                    rowFilter = ""
                End If
            End If
            dataView.RowFilter = rowFilter
            lblAnzahl.Text = dataView.Count


        Catch ex As Exception
            err.ProgrammName = "frmAuswahlNeu, in CheckedChanged"
            err.VbStandardFehler(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Double-clicking a row header confirms that row and closes, like the OK button.
    ''' </summary>
    Private Sub grdObjekte_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdObjekte.RowHeaderMouseDoubleClick
        'wird die gesamte Zeile mit doubleklick markiert?
        BestätigeAuswahl()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Marks the grid's current row as selected and reads its "Nummer" cell. With an empty grid
    ''' there is no current row, so the exception is reported and ausgewählteObjNummer keeps its
    ''' value.
    ''' </summary>
    Private Sub BestätigeAuswahl()
        Try
            Dim row As Integer = grdObjekte.CurrentRow.Index
            grdObjekte.Rows(row).Selected = True

            'Bemerkung: es bleibt bei bei den Namen "Objekt" etc., hier: Person, Bestandnehmer, Obj-/Be-/Bn-Nummer...
            ausgewählteObjNummer = grdObjekte.SelectedRows(0).Cells("Nummer").Value
        Catch ex As Exception
            err.ProgrammName = "frmAuswahlNeu, in BestätigeAuswahl"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' The object-number search option is offered only while this box is checked.
    ''' </summary>
    Private Sub chkNurBnsAnzeigen_CheckedChanged(sender As Object, e As EventArgs) Handles chkNurBnsAnzeigen.CheckedChanged
        rdObjNummer.Visible = chkNurBnsAnzeigen.Checked
    End Sub

    ''' <summary>
    ''' The object, Be and Bn number inputs are shown together only while this option is checked.
    ''' </summary>
    Private Sub rdObjNummer_CheckedChanged(sender As Object, e As EventArgs) Handles rdObjNummer.CheckedChanged
        If IsNothing(BnData) Then

        End If
        inpObjNr.Visible = rdObjNummer.Checked
        inpBeNr.Visible = rdObjNummer.Checked
        inpBnNr.Visible = rdObjNummer.Checked

    End Sub

    Private Sub inpObjNr_TextChanged(sender As Object, e As EventArgs) Handles inpObjNr.TextChanged

    End Sub

End Class
