''' <summary>
''' Lets the user pick an object from the objects table of the database whose path comes from the
''' Info object, and returns the chosen number. The caller must call init before showing the form,
''' because Load reads the database path and the scale factor from Info. Load queries the objects,
''' wraps the table in a DataView and binds it to the grid. Text and radio-button changes rebuild
''' that view's RowFilter and refresh the row count. OK stores the Nummer cell of the current row in
''' ausgewählteNummer and closes, and disposing the form closes the connection.
''' </summary>
Public Class frmNeuDarlehenObjListe

    Private Info As hvwZwInfo.hvwZwInfo

    Private err As New hvwAllgError.hvwAllgError

    Private funktionen As New quariRa.quariRa
    Private hvwMsgBox As New quariRa.sylavoMessageBox

    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private ObjData As DataTable
    Private dataView As DataView

    ''' <summary>
    ''' Read by the caller after the form closes. It stays 0 unless OK succeeds, and because the
    ''' query keeps only ObjNummer &gt; 0, 0 cannot be a listed object.
    ''' </summary>
    Public ausgewählteNummer As Integer = 0

    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)


        Info = nf

        err.DllName = "hvwAuswahlhilfen"

    End Sub

    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        ObjCon.schließen()

    End Sub


    Private Sub ObjSelect()

        Try

            ' The aliases Nummer, Anschrift, Ort and PLZ are the column names that the filter
            ' strings and cmdOK's cell lookup depend on.
            ObjData = ObjCon.abfrageAusführen("SELECT ObjNummer AS Nummer, ObjAnschrift AS Anschrift, ObjOrt As Ort, ObjPlz As PLZ FROM ObjDaten WHERE ObjNummer > 0 ORDER BY ObjNummer")

            If ObjData.Rows.Count = 0 Then
                ' An empty result is only announced for five seconds; Load still binds the empty
                ' table.
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Die Objektdaten enthalten keinen Datensatz.", ToolTipIcon.Info)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmNeuDarlehenObjListe, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try


    End Sub


    Private Sub frmFinanzamt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ObjCon.pfad = Info.HvDbPfadMand

            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = AutoScaleMode.Font

            Call ObjSelect()

            ' The view, not the table, is bound, so RowFilter changes in the handlers below hide
            ' rows without requerying.
            dataView = New DataView(ObjData)
            grdObjekte.DataSource = dataView

            lblAnzahl.Text = dataView.Count

        Catch ex As Exception
            err.ProgrammName = "frmNeuDarlehenObjListe, in Form_Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try

            Dim iRow As Integer

            ' Selecting the current row first makes SelectedRows(0) that row even when nothing was
            ' highlighted. With no current row the exception reaches the handler and the form
            ' stays open.
            iRow = grdObjekte.CurrentRow.Index
            grdObjekte.Rows(iRow).Selected = True

            ausgewählteNummer = grdObjekte.SelectedRows(0).Cells("Nummer").Value

            Me.Close()

        Catch ex As Exception
            err.ProgrammName = "frmNeuDarlehenObjListe, in cmdOk_Click"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Brackets make *, %, [ and ] literal in a DataView LIKE pattern, and doubling ' keeps the
    ''' quoted literal closed. For example, O'Ne*l becomes O''Ne[*]l.
    ''' </summary>
    Private Function FilterWert(ByVal wert As String) As String

        If wert Is Nothing Then Return ""

        Dim ergebnis As New System.Text.StringBuilder

        For Each zeichen As Char In wert
            Select Case zeichen
                Case "*"c, "%"c, "["c, "]"c
                    ergebnis.Append("[").Append(zeichen).Append("]")
                Case "'"c
                    ergebnis.Append("''")
                Case Else
                    ergebnis.Append(zeichen)
            End Select
        Next

        Return ergebnis.ToString()

    End Function

    Private Sub InputField1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpKriterium.TextChanged

        Try

            Dim filter As String

            ' Address and place use a contains match, so "berg" gives Anschrift LIKE '*berg*'. The
            ' PLZ mode shows all rows for empty or non-numeric text.
            If rdAnschrift.Checked Then

                filter = "Anschrift LIKE '*" & FilterWert(inpKriterium.Text) & "*'"

            ElseIf rdOrt.Checked Then

                filter = "Ort LIKE '*" & FilterWert(inpKriterium.Text) & "*'"

            ElseIf inpKriterium.Text = "" Then

                filter = ""

            ElseIf Not IsNumeric(inpKriterium.Text) Then

                filter = ""

            Else


                ' CInt drops leading zeros, so "01234" becomes PLZ = 1234.
                filter = "PLZ = " & CInt(inpKriterium.Text) & ""

            End If

            dataView.RowFilter = filter

            lblAnzahl.Text = dataView.Count


        Catch ex As Exception
            err.ProgrammName = "frmNeuDarlehenObjListe, in inpKriterium_TextChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This repeats the text handler's filter so that switching mode reapplies the current text at
    ''' once.
    ''' </summary>
    Private Sub rdPLZ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAnschrift.CheckedChanged, rdAnschrift.CheckedChanged, rdOrt.CheckedChanged, rdPLZ.CheckedChanged

        Try

            Dim filter As String

            If rdAnschrift.Checked Then

                filter = "Anschrift LIKE '*" & FilterWert(inpKriterium.Text) & "*'"

            ElseIf rdOrt.Checked Then

                filter = "Ort LIKE '*" & FilterWert(inpKriterium.Text) & "*'"

            ElseIf inpKriterium.Text = "" Then

                filter = ""

            ElseIf Not IsNumeric(inpKriterium.Text) Then

                filter = ""

            Else


                filter = "PLZ = " & CInt(inpKriterium.Text) & ""

            End If

            dataView.RowFilter = filter

            lblAnzahl.Text = dataView.Count

        Catch ex As Exception
            err.ProgrammName = "frmNeuDarlehenObjListe, in rdAnschrift_CheckedChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
