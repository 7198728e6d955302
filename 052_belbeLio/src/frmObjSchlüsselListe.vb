' Shows the distribution keys of the current object that are valid in the chosen month, each with
' a computed sum and a looked-up name, and hands the user's choice back through two public fields.
' `init` must run before the form loads, because `Load` reads the database path from `Info` and
' every query filters on the month. `ObjSchlCon` fills the grid. `ChkCon` and the shared `ChkData`
' serve the per-row sum and name lookups. The caller reads the key number and name after closing:
' the chosen row on OK or a row-header double-click, 0 and "" from `cmdKein`, or -1 and "" on
' cancel.
Imports hvwDbCon.hvwDbConNET
Imports hvwZwInfo.hvwZwInfo
Imports hvwAllgError.hvwAllgError
Imports quariRa.quariRa

Public Class frmObjSchlüsselListe
    Private Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    Private funktionen As New quariRa.quariRa
    'Connection und ADO Objekte
    Private ObjSchlCon As New hvwDBCon.hvwDBConNET
    Private ObjSchlData As DataTable
    ''' <summary>
    ''' Second connection used only for the per-row lookups; `ChkData` is overwritten by each
    ''' lookup, so it only holds the latest result.
    ''' </summary>
    Private ChkCon As New hvwDBCon.hvwDBConNET
    Private ChkData As DataTable

    ''' <summary>
    ''' Keeps its initial 0 if the form is closed without using any of the three buttons.
    ''' </summary>
    Public ausgewählteNummer As Integer = 0
    Public ausgewählterName As String = ""
    ''' <summary>
    ''' Every query keeps only rows whose validity range (from-date to to-date) contains this month.
    ''' </summary>
    Dim AuswahlMonatsstatus As Date     'neuer Vorwahlmonat in der Sitzung

    ''' <summary>
    ''' Must be called before the form is shown, since `Load` dereferences `Info` and the queries
    ''' use the month.
    ''' </summary>
    Public Sub init(ByVal nf As hvwZwInfo.hvwZwInfo, ByVal monat As Date)
        Info = nf
        AuswahlMonatsstatus = monat

    End Sub

    Private Sub Me_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'Verbindung beim Verlassen schließen
        ObjSchlCon.schließen()
        ChkCon.schließen()
    End Sub

    Private Sub ObjSchlDatenSelect()


        ' Fetches the keys of the current object that are valid in the chosen month, ordered by
        ' key position.
        ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & Info.ObjektNummer _
                                                  & " and DateValue('" & AuswahlMonatsstatus _
                                                  & "') between ObjSchlAbdatum and ObjSchlBisdatum ORDER BY ObjSchlPos")

        ' These two columns do not come from the database; the loop below fills them, and the
        ' already bound grid shows the values.
        ObjSchlData.Columns.Add("SchlPosBezeichnung")
        ObjSchlData.Columns.Add("SchlSummeBerechnet")

        ' Binds the designer columns to the query and helper columns so they can be found by name
        ' in `cmdOK_Click`.
        Me.colSchlüssel.DataPropertyName = "ObjSchlPos"
        Me.colSchlBezeichnung.DataPropertyName = "SchlPosBezeichnung"
        Me.colSchlSumme.DataPropertyName = "SchlSummeBerechnet"
        Me.grdObjSchlDaten.DataSource = ObjSchlData

        ' With no keys, the grid stays bound to the empty table, and the hiding is skipped.
        If ObjSchlData.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Hides the columns the grid generated from the table; only the designer columns, whose
        ' names contain "col", stay visible.
        For i = 0 To Me.grdObjSchlDaten.Columns.Count - 1
            If Not Me.grdObjSchlDaten.Columns(i).Name.Contains("col") Then Me.grdObjSchlDaten.Columns(i).Visible = False
        Next

        Dim idx As Integer
        ' Runs two extra queries per key, so 5 keys cause 10 lookups.
        For idx = 0 To ObjSchlData.Rows.Count - 1
            'die Summen errechnen
            ObjSchlData.Rows(idx).Item("SchlSummeBerechnet") = ObjBeSchlüsselSummeBilden(CInt(ObjSchlData.Rows(idx).Item("ObjSchlPos")))

            'die SchlüsselBezeichung bilden
            ObjSchlData.Rows(idx).Item("SchlPosBezeichnung") = SchlüsselNameBilden(CInt(ObjSchlData.Rows(idx).Item("ObjSchlSchlNr")))
        Next


    End Sub

    Private Sub frmBlockPosListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both connections must have their path before `ObjSchlDatenSelect` runs its queries.
        ObjSchlCon.pfad = Info.HvDbPfadMand
        ChkCon.pfad = Info.HvDbPfadMand


        ObjSchlDatenSelect()

        'Skalierung nach Einheitengröße
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * System.Convert.ToSingle(Info.ScaleFaktor))

        'Skalierung des Formes wieder nach Font vornehmen
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Sub bei Bestätigung mit OK. Setzt Rückgabepropertie ausgewählteNummer
        ' aktuelle Zeile ermitteln und selectieren
        If grdObjSchlDaten.CurrentRow Is Nothing Then Exit Sub
        ' Selecting the current row makes `SelectedRows(0)` that row, even if the user only moved
        ' the cursor.
        Dim rowidx As Integer = grdObjSchlDaten.CurrentRow.Index
        grdObjSchlDaten.Rows(rowidx).Selected = True

        'an Form Schlüssel und Bezeichnung auslesen
        ausgewählteNummer = CInt(grdObjSchlDaten.SelectedRows(0).Cells(Me.colSchlüssel.Name).Value)
        ausgewählterName = CStr(grdObjSchlDaten.SelectedRows(0).Cells(Me.colSchlBezeichnung.Name).Value)
        'Form schließen
        Me.Close()


    End Sub

    ''' <summary>
    ''' Sums the amounts booked on this key position for the object in the chosen month. `SUM` with
    ''' no matching rows yields one row holding NULL, which becomes 0. If an error occurs, it is
    ''' reported and the function returns the default 0.
    ''' </summary>
    Private Function ObjBeSchlüsselSummeBilden(ByVal SuchPoSchlPos As Integer) As Double

        On Error GoTo L0

        ChkData = ChkCon.abfrageAusführen("SELECT SUM(BeSchlBetrag) as SumBeSchlSumme FROM BeSchlDaten" _
                                            & " WHERE  BeSchlObjNr = " & Info.ObjektNummer _
                                            & " AND BeSchlSchlPos = " & SuchPoSchlPos _
                                            & " AND DateValue('" & Me.AuswahlMonatsstatus _
                                            & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum")

        With ChkData.Rows(0)
            If IsDBNull(.Item("SumBeSchlSumme")) Then
                ObjBeSchlüsselSummeBilden = 0
            Else
                ObjBeSchlüsselSummeBilden = CDbl(.Item("SumBeSchlSumme"))
            End If
        End With

        Exit Function

L0:
        err.ProgrammName = "belbeLio, in ObjBeSchlüsselSummeBilden"
        err.VbStandardFehler()
    End Function

    'Sub zum Bilden des Schlüsselnamens im Datagridview
    Private Function SchlüsselNameBilden(ByVal schlNr As Integer) As String

        ' Default for a missing name.
        SchlüsselNameBilden = ""

        ChkData = ChkCon.abfrageAusführen("SELECT SchlLangBezeich FROM AllgSchluesselDaten" _
                                            & " WHERE SchlNummer = " & schlNr _
                                            & " AND DateValue('" & Me.AuswahlMonatsstatus _
                                            & "') BETWEEN SchlAbdatum and SchlBisdatum")
        ' Zero matches or several matches for the month both leave the name empty.
        If ChkData.Rows.Count = 1 Then SchlüsselNameBilden = CStr(ChkData.Rows(0).Item("SchlLangBezeich"))


    End Function

    Private Sub cmdKein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKein.Click
        'bei Nullsetzen Schlüssel 0

        ausgewählteNummer = 0
        ausgewählterName = ""

        'Form schließen
        Me.Close()
    End Sub

    Private Sub grdObjSchlDaten_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles grdObjSchlDaten.RowHeaderMouseDoubleClick
        ' Event arguments are passed as `Nothing`, which is fine because `cmdOK_Click` does not
        ' read them.
        cmdOK_Click(Me.cmdOK, Nothing)
    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        ' Rückgabewert auf -1 setzen um Abbruch zu kennzeichnen
        ausgewählteNummer = -1
        ausgewählterName = ""
        'Form schließen
        Me.Close()
    End Sub
End Class
