' Credits an invoiced order by creating a reversal (Storno) order. The menu handler checks the
' current AfAllData row, stamps it with the next order number and creates the new order header. It
' then copies each of the old order's positions with negated quantities and cross-links the two
' orders. The form-level tables, connections and row positions below carry state between these
' steps, so the helpers rely on the handler having set StornoAuftrNr, VerarbVariante and the
' positions first. Each helper reports errors through err itself and does not rethrow, so the
' handler continues after a failed step.
Imports System.Windows.Forms
Imports hvwDBCon

Partial Public Class frmAuftrag
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Last order number seen; the reversal order receives this value plus one.
    ''' </summary>
    Dim LetzteAfAuftrNr As Integer
    Dim VerarbVariante As Integer

    Dim AfAllData As DataTable
    Dim AfAllCon As hvwDBConNET
    ''' <summary>
    ''' Row index into AfAllData of the order being processed; it is read again after the new order
    ''' is created.
    ''' </summary>
    Dim AfAllDataPosition As Long

    Dim AfChkData As DataTable
    Dim AfChkCon As hvwDBConNET

    Dim AbStornoData As DataTable
    Dim AbStornoCon As hvwDBConNET

    Dim AbData As DataTable
    Dim AbDataPosition As Long

    Dim AbSaveData As DataTable
    Dim AbSaveCon As hvwDBConNET

    ''' <summary>
    ''' Values of the original order, captured before NeuenAfAnlegen runs so later steps still know
    ''' which order is being reversed.
    ''' </summary>
    Dim StornoAdKeyNr As String
    Dim StornoLieferschNr As String
    Dim StornoLieferDatum As Date
    Dim StornoAuftrNr As String
    Dim StornoRechNr As String
    Dim StornoRechDatum As Date
    Dim StornoPaketpreis As String

    Friend WithEvents lblLetzteAfAuftrNr As System.Windows.Forms.Label

    Private Sub FakturenpositionÄndernToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FakturenpositionÄndernToolStripMenuItem.Click
        Try

            Dim AfDatRow As DataRow = Me.AfAllData.Rows(Me.AfAllDataPosition)
            ' A non-zero link means the order is already part of a reversal pair. Code 2 marks the
            ' reversal order itself, and any other code marks an order that has already been
            ' reversed.
            If AfDatRow("AfStornoAuftrNr") > 0 Then
                If AfDatRow("AfStornoKz") = 2 Then
                    MsgBox("Stornoauftrag kann nicht automatisch storniert werden.", vbOKOnly, "Auftrag ist ein Stornoauftrag")
                Else
                    MsgBox("Dieser Auftrag wurde bereits storniert!", vbOKOnly, "Auftrag ist bereits storniert")
                End If
                Exit Sub
            End If
            If MsgBox("Wollen Sie eine Rechnungsgutschrift zu Auftragnummer: " & AfDatRow!AfAuftrNr & " erstellen ?", vbQuestion + vbYesNo, "bitte bestätigen Sie") = vbNo Then
                Exit Sub
            End If

            Me.StornoAdKeyNr = AfDatRow("AfAdKeyNr")
            Me.StornoLieferschNr = AfDatRow("AfLieferschNr")
            Me.StornoLieferDatum = AfDatRow("AfLieferDatum")
            Me.StornoAuftrNr = AfDatRow("AfAuftrNr")
            Me.StornoRechNr = AfDatRow("AfStornoRechNr")
            Me.StornoRechDatum = AfDatRow("AfStornoRechDatum")
            Me.StornoPaketpreis = AfDatRow("AfPaketpreis")

            AnzUndWerteFeststellen()
            ' For example, LetzteAfAuftrNr 1041 gives reversal number 1042, which is stored at
            ' once in the original row as its link.
            Me.lblAuftragsnummer.Text = LetzteAfAuftrNr + 1
            AfDatRow("AfStornoAuftrNr") = lblAuftragsnummer.Text
            Me.BindingContext(Me.AfAllData).EndCurrentEdit()
            Me.AfAllCon.update()
            NeuenAfAnlegen(True)
            AfDatRow = Nothing

            AbSelectStorno()
            With Me.AbStornoData
                Dim lngPos As Long = 1
                If .Rows.Count > 0 Then
                    Dim AbDatRow As DataRow = AbData.Rows(Me.AbDataPosition)
                    ' Loads the single AbDaten row matching the current position's key. AbSaveData
                    ' then serves as the target table that the copied rows are appended to.
                    Me.AbSaveData = Me.AbSaveCon.abfrageAusführen("SELECT * FROM AbDaten WHERE  AbAuftrNr = " _
                                                                  & AbDatRow("AbAuftrNr") & " AND " & " AbKeyNr = " & AbDatRow("AbKeyNr") _
                                                                  & " AND " & " AbFortlNr = " & AbDatRow("AbFortlNr") & "")
                    AbDatRow = Nothing

                    ' Positions are numbered 1, 2, 3… in the order the query returns them.
                    For Each rowAbPos As DataRow In .Rows
                        StornoAbSatzAnlegen(lngPos, rowAbPos)
                        lngPos = lngPos + 1
                    Next
                    AbSelect(Me.StornoAuftrNr, True)
                End If
            End With

            Dim tmpAfRow As DataRow = AfAllData.Rows(Me.AfAllDataPosition)
            Me.lblLetzteAfAuftrNr.Text = tmpAfRow("AfAuftrNr")
            Me.inpAbFortlNr.Text = 1
            Me.inpAfLieferdatum.Focus()
            ' Looks up the order that the row now at AfAllDataPosition links to, then writes that
            ' row's number back into it so the link holds in both directions.
            Dim SucheneuerAfPos As String = tmpAfRow("AfStornoAuftrNr")
            tmpAfRow = Nothing
            AfChkLesen(SucheneuerAfPos)
            With Me.AfChkData
                If .Rows.Count > 0 Then
                    Dim rowAfChk As DataRow = .Rows(0)
                    rowAfChk("AfStornoAuftrNr") = AfAllData.Rows(AfAllDataPosition)("AfAuftrNr")
                    rowAfChk = Nothing
                    Me.BindingContext(Me.AfChkData).EndCurrentEdit()
                    Me.AfChkCon.update()
                End If
            End With
            LadenAllerFelder()
            DatensatzÄndern()
        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in Storno_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub AfChkLesen(ByVal SuchAfNr As String)
        Try
            ' Only the link column is fetched, and only for the current VerarbVariante document
            ' type, so rows of other types with the same number are not matched.
            Me.AfChkData = Me.AfChkCon.abfrageAusführen("SELECT  AfStornoAuftrNr FROM AfDaten WHERE AfAuftrNr = " & SuchAfNr & " AND AfBelegArtCode = " & VerarbVariante)
        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in AfChkLesen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub StornoAbSatzAnlegen(ByVal FortlNr As Long, ByVal AbStornoRow As DataRow)
        Try
            With AbStornoRow
                ' Copies one position into the reversal order. KeyNr and FortlNr both take the
                ' running number, and quantities change sign (5 becomes -5) while prices stay
                ' unchanged. The row is written at once, so a failure part way leaves the earlier
                ' positions saved.
                Dim AbSaveRow As DataRow = Me.AbSaveData.NewRow
                AbSaveRow("AbBelegartCode") = VerarbVariante
                AbSaveRow("AbAuftrNr") = AfAllData.Rows(AfAllDataPosition)("AfAuftrNr")
                AbSaveRow("AbKeyNr") = FortlNr
                AbSaveRow("AbFortlNr") = FortlNr
                AbSaveRow("AbArtikelNr") = !AbArtikelNr
                AbSaveRow("AbBestArtikelMenge") = -!AbBestArtikelMenge
                AbSaveRow("AbLieferArtikelMenge") = -!AbLieferArtikelMenge
                AbSaveRow("AbArtikelPreis") = !AbArtikelPreis
                AbSaveRow("AbArtikelEinstPreis") = !AbArtikelEinstPreis
                AbSaveRow("AbRabatt") = !AbRabatt
                AbSaveRow("AbLieferdatum") = !AbLieferdatum
                AbSaveRow("AbZusTextNr") = !AbZusTextNr
                AbSaveRow("AbArtCode") = !AbArtCode
                AbSaveRow("AbKurztext") = !AbKurztext
                AbSaveRow("AbStornoAuftrNr") = !AbStornoAuftrNr
                AbSaveRow("AbStornoKz") = !AbStornoKz
                AbSaveRow("AbRabattKz") = !AbRabattKz
                AbSaveRow("AbVersionNr") = !AbVersionNr
                Me.AbSaveData.Rows.Add(AbSaveRow)
                Me.BindingContext(Me.AbSaveData).EndCurrentEdit()
                Me.AbSaveCon.update()
            End With
        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in StornoAbSatzAnlegen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AbSelectStorno()
        Try
            ' The LEFT JOIN keeps positions that have no matching ArDaten article, so every
            ' position of the original order is reversed.
            Me.AbStornoData = Me.AbStornoCon.abfrageAusführen("SELECT * FROM AbDaten LEFT JOIN ArDaten ON AbDaten.AbArtikelNr = ArDaten.ArKey WHERE AbAuftrNr = " & StornoAuftrNr & " AND AbBelegArtCode = " & VerarbVariante)
        Catch ex As Exception
            err.ProgrammName = "frmAuftrag, in AbSelectStorno"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
