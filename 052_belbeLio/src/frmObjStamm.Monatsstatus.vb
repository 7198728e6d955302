' Validation and correction helpers for changing an object's month status, the special-settlement
' button workflow on the prescriptions grid, fee-period switch rules, control enabling and
' disposal for the object master form. Each status helper shows its own message box and returns a
' Boolean, so a caller can chain them and stop at the first that blocks. Month/year text from the
' inputs gets "01." prefixed, so every comparison uses the first day of a month. The
' special-settlement path shares the field SchlPos: IstPostenSonderabrGültig writes it and the
' grid click handler reads it when it opens the dialog. The click handler closes the form's
' prescription connections first and rebuilds them in its Finally block.
Option Explicit On

Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports InputFeld
Imports quariRa

Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Builds first-of-month dates from the "Gültig Ab" and "Gültig Bis" texts through implicit
    ''' string-to-date conversion. For example, Ab "03.2020" and Bis "12.2025" give the range
    ''' 01.03.2020 to 01.12.2025, so 01.01.2026 is rejected with a message and False. Or evaluates
    ''' both comparisons, so both texts must convert.
    ''' </summary>
    Private Function LiegtDatumImGültigkeitsBereich(neuerMonatsStatus As DateTime) As Boolean
        If neuerMonatsStatus > "01." & Me.inpObjGueltigBisDatum.Text Or _
            neuerMonatsStatus < "01." & Me.inpObjGueltigAbDatum.Text Then
            MsgBox("Das neu eingegebene Datum liegt nicht zwischen ""Gültig Ab"" und ""Gültig Bis"" Datum!" & vbCrLf & "Änderung abgebrochen!", MsgBoxStyle.Exclamation, "Fehler Objekt-Status")
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns True, meaning blocked, only when the row's last month-transfer date is set, later
    ''' than the 30.12.1899 zero date, and different from the first of the month typed in
    ''' inpObjHvStatusDatum. A null or zero date, or a matching month, gives False without a
    ''' message.
    ''' </summary>
    Private Function WurdeBereitsEineMonÜbDurchgeführt() As Boolean

        If Me.OoData.Rows(Me.DataPosition).IsNull("ObjLtztMonÜbVerarbStatusDatum") = False Then
            If Me.OoData.Rows(Me.DataPosition)("ObjLtztMonÜbVerarbStatusDatum") > CDate("30.12.1899") Then

                If Me.OoData.Rows(Me.DataPosition)("ObjLtztMonÜbVerarbStatusDatum") <> CDate("01." & Me.inpObjHvStatusDatum.Text) Then
                    MsgBox("Objektnummer: " & Format(Me.OoData.Rows(Me.DataPosition)("ObjNummer"), "00000") & vbCrLf & vbCrLf & _
           "Änderung des Objekt-Monatsstatus nicht möglich, da zu diesem Objekt bereits Monatsüberleitungen (zuletzt am " & Me.OoData.Rows(Me.DataPosition)("ObjLtztMonÜbVerarbStatusDatum") & _
           ") durchgeführt wurden.", MsgBoxStyle.Exclamation, "Fehler Objekt-Status")
                    Return True
                End If

            End If

        End If
        Return False
    End Function
    ''' <summary>
    ''' Checks the year against the smallest and largest KontoJJ in the whole ObjKanzleiKontenstamm
    ''' table, not per object. With min 2018 and max 2023, a new status in 2024 triggers the message
    ''' and returns False. An empty table or null years also return False, but silently. Returning
    ''' inside Using still disposes the connection.
    ''' </summary>
    Private Function IstKontenplanVorhanden(neuerMonatsStatus As DateTime) As Boolean

        Using dbconObjKontenStamm As New hvwDBCon.hvwDBConNET

            dbconObjKontenStamm.pfad = Info.HvDbPfadMand
            Dim dtObjKontenStamm As DataTable = dbconObjKontenStamm.abfrageAusführen("SELECT Max(KontoJJ) AS MaxKontoJJ, Min(KontoJJ) AS MinKontoJJ FROM ObjKanzleiKontenstamm")

            If dtObjKontenStamm.Rows.Count = 0 Then
                Return False
            ElseIf dtObjKontenStamm.Rows(0).IsNull("MaxKontoJJ") = True Or dtObjKontenStamm.Rows(0).IsNull("MinKontoJJ") = True Then
                Return False
            ElseIf neuerMonatsStatus.Year > dtObjKontenStamm.Rows(0)("MaxKontoJJ") Or neuerMonatsStatus.Year < dtObjKontenStamm.Rows(0)("MinKontoJJ") Then
                MsgBox("Für das Jahr " & neuerMonatsStatus.Year.ToString("D4") & " ist kein Kontenplan vorhanden!" & vbCrLf & "Eröffnen Sie zuerst dieses Buchungsjahr und ändern im Anschluß daran den Objektstatus!", MsgBoxStyle.Exclamation, "Fehler Objekt-Status")
                Return False
            End If


        End Using

        Return True

    End Function
    ''' <summary>
    ''' Checks four tables in order (prescriptions, unit keys, object fee items, object keys) and
    ''' returns True at the first one holding a row for this object whose Ab date differs from the
    ''' new status. The date string goes into Access DateValue with single quotes doubled. Any
    ''' exception, including a non-numeric SelObjNr for CLng, is reported through err and yields
    ''' False.
    ''' </summary>
    Private Function SindKorrekturenErforderlich(neuerMonatsStatus As String) As Boolean

        Try

            Using dbcon As New hvwDBCon.hvwDBConNET

                dbcon.pfad = Info.HvDbPfadMand
                Dim dt As DataTable

                'VO-Posten: 
                dt = dbcon.abfrageAusführen("SELECT * FROM Vorschreibungen " & _
                  " WHERE VoPoObjNr = " & CLng(Me.SelObjNr.Text) & " AND VoPoAbDatum <> datevalue('" & Replace(neuerMonatsStatus, "'", "''") & "');")

                If dt.Rows.Count > 0 Then
                    Return True

                End If


                dt = dbcon.abfrageAusführen("SELECT * FROM BeSchlDaten WHERE BeSchlObjNr = " & CLng(Me.SelObjNr.Text) & " AND BeSchlAbDatum <> datevalue('" & Replace(neuerMonatsStatus, "'", "''") & "');")
                If dt.Rows.Count > 0 Then
                    Return True
                End If


                dt = dbcon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & CLng(Me.SelObjNr.Text) & " AND ObjPoAbDatum <> datevalue('" & Replace(neuerMonatsStatus, "'", "''") & "');")

                If dt.Rows.Count > 0 Then
                    Return True

                End If


                dt = dbcon.abfrageAusführen("SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & CLng(Me.SelObjNr.Text) & " AND ObjSchlAbDatum <> datevalue('" & Replace(neuerMonatsStatus, "'", "''") & "');")

                If dt.Rows.Count > 0 Then
                    Return True

                End If

            End Using

            Return False


        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in SlVoCheckAbDatum"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' True means processing should stop: either the text does not parse as a date after "01." is
    ''' prefixed (e.g. "13.2024"), or it equals the bound row's current ObjHvStatusDatum. Parsing
    ''' uses the current culture. The row is taken from the binding position, not DataPosition.
    ''' </summary>
    Private Function IstDatumUngültigOderKeineÄnderung() As Boolean

        Dim neuerHvStatusWert As DateTime
        If DateTime.TryParse("01." & Me.inpObjHvStatusDatum.Text, neuerHvStatusWert) = False Then


            MsgBox("eingegebenens Datum: " & Me.inpObjHvStatusDatum.Text & vbCrLf & "ist kein gültiger Datumswert." & vbCrLf & _
                   "Das Datum vor Änderung wird wiedereingesetzt.", MsgBoxStyle.Exclamation, "Fehler Objekt-Status")

            Return True

        Else
            If Me.OoData.Rows(Me.BindingContext(OoData).Position)("ObjHvStatusDatum") = neuerHvStatusWert Then
                'Der Benutzer hat den gleichen Wert eingegeben, wie er schon im Feld steht.
                'die weitere Verarbeitung kann daher abgebrochen werden.

                Return True

            End If

        End If
        Return False

    End Function
    ''' <summary>
    ''' Sets the Ab date of every row of this object in the same four tables that
    ''' SindKorrekturenErforderlich checks to the new month status. Each UPDATE is a separate call,
    ''' so if a later one throws, the earlier ones stay applied; the error is then reported and
    ''' False is returned.
    ''' </summary>
    Private Function KorrigiereDatumswerte(neuerMonatsStatus As String) As Boolean

        Try

            Using dbcon As New hvwDBCon.hvwDBConNET

                dbcon.pfad = Info.HvDbPfadMand

                'VO-Posten: 
                dbcon.abfrageAusführen("UPDATE Vorschreibungen " & _
                  " SET [VoPoAbDatum] = DateValue('" & Replace(neuerMonatsStatus, "'", "''") & "') WHERE VoPoObjNr = " & CLng(Me.SelObjNr.Text))

                dbcon.abfrageAusführen("UPDATE BeSchlDaten " & _
                 " SET [BeSchlAbDatum] = DateValue('" & Replace(neuerMonatsStatus, "'", "''") & "') WHERE BeSchlObjNr = " & CLng(Me.SelObjNr.Text))

                dbcon.abfrageAusführen("UPDATE ObjEntgPoDaten " & _
                 " SET [ObjPoAbDatum] = DateValue('" & Replace(neuerMonatsStatus, "'", "''") & "') WHERE ObjPoObjNr = " & CLng(Me.SelObjNr.Text))

                dbcon.abfrageAusführen("UPDATE ObjSchlDaten " & _
                 " SET [ObjSchlAbDatum] = DateValue('" & Replace(neuerMonatsStatus, "'", "''") & "') WHERE ObjSchlObjNr = " & CLng(Me.SelObjNr.Text))

            End Using

            ' Reached only after all four updates ran without an exception.
            MsgBox("Änderungen wurden erfolgreich durchgeführt.", MsgBoxStyle.Information, "Erfolg")
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in SlVoDatenÄndern"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Stores the row's Gültig Ab value as it stood when the field gained focus.
    ''' </summary>
    Private Sub inpObjGueltigAbDatum_Enter(sender As Object, e As EventArgs) Handles inpObjGueltigAbDatum.Enter
        Me.objAb = Me.OoData.Rows(Me.BindingContext(OoData).Position)("ObjGueltigAbDatum")

    End Sub
    ''' <summary>
    ''' Stores the row's Gültig Bis value as it stood when the field gained focus.
    ''' </summary>
    Private Sub inpObjGueltigBisDatum_Enter(sender As Object, e As EventArgs) Handles inpObjGueltigBisDatum.Enter
        Me.objBis = Me.OoData.Rows(Me.BindingContext(OoData).Position)("ObjGueltigBisDatum")

    End Sub
    Private Sub llAnzahlBe_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAnzBe.LinkClicked
        ÖffneBestandseinheitenStamm()
    End Sub
    Private Sub lblHeName_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHeName.LinkClicked
        ÖffneHauseigentümerStamm()

    End Sub
    ''' <summary>
    ''' Adds the "Sonderabr" button column at the end of the grid only if no column with that name
    ''' exists, so repeated menu clicks do not duplicate it. It then pre-fills the rows that
    ''' qualify.
    ''' </summary>
    Private Sub SonderAbrechnungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SonderAbrechnungToolStripMenuItem.Click

        Dim neueSpalte As System.Windows.Forms.DataGridViewButtonColumn = New System.Windows.Forms.DataGridViewButtonColumn()
        neueSpalte.Name = "colHKalkart"
        neueSpalte.HeaderText = "Sonderabr"

        Dim cColumnCount As Integer = Me.grdObjVorschr.Columns.Count

        If Not Me.grdObjVorschr.Columns("colHKalkart") Is Nothing Then
        Else
            Me.grdObjVorschr.Columns.Insert(cColumnCount, neueSpalte)

        End If


        Me.CheckDropDownItem(3)

        Dim MyCombo As System.Windows.Forms.DataGridViewComboBoxColumn
        Dim row As System.Windows.Forms.DataGridViewRow

        Try
            ' Column 11 is cast to a combo column, and an invalid cast lands in the Catch below.
            ' The loop skips every row when that column has no items.
            MyCombo = CType(Me.grdObjVorschr.Columns(11), System.Windows.Forms.DataGridViewComboBoxColumn)

            For Each row In Me.grdObjVorschr.Rows

                If MyCombo Is Nothing Then
                Else

                    If MyCombo.Items.Count = 0 Then
                        Continue For
                    End If

                    If row.Cells(11) Is Nothing Then
                        Continue For
                    End If
                    ' Also refreshes SchlPos for the row as a side effect.
                    If Not Me.IstPostenSonderabrGültig(row) Then
                        Continue For
                    End If

                    ' Selects, in the row's own combo cell, the item at the index of the column's
                    ' last item. Cell 12 is given the button caption.
                    row.Cells(11).Value = TryCast(row.Cells(11), DataGridViewComboBoxCell).Items(MyCombo.Items.Count - 1)
                    row.Cells(12).Value = "Hier klicken"

                End If
            Next
        Catch ex As Exception

            ' Exceptions are shown only while a debugger is attached; otherwise they are
            ' swallowed.
            If System.Diagnostics.Debugger.IsAttached Then
                MsgBox(ex.Message)
            End If
        End Try
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' A row qualifies when cell 5 is "var" in any letter case and cell 6 parses to a non-zero
    ''' integer. For example, "VAR" and "7" give True with SchlPos = 7, while "var" and "0" give
    ''' False. TryParse writes SchlPos even when it fails, leaving 0. A conversion error is caught
    ''' and yields False.
    ''' </summary>
    Private Function IstPostenSonderabrGültig(row As DataGridViewRow) As Boolean
        Try
            If row.Cells(5).Value Is Nothing Then Return False
            If Not row.Cells(5).Value.ToString.ToLower.Equals("var") Then Return False

            If row.Cells(6).Value Is Nothing Then Return False
            If Integer.TryParse(row.Cells(6).Value, SchlPos) = False Then Return False

            If SchlPos = 0 Then Return False

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Does nothing unless the special-settlement column exists, which is only after the menu
    ''' handler added it.
    ''' </summary>
    Private Sub grdObjVorschr_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdObjVorschr.CellClick

        Try
            If Me.grdObjVorschr.Columns("colHKalkart") Is Nothing Then
                Return
            End If

        Catch ex As Exception
            Return
        End Try

        Dim HV2CommandStr As String = ""
        Dim estKtoStr As String = ""


        ' Only clicks in the button column start the dialog. A header click has RowIndex -1, so
        ' Rows(-1) throws, the inner Catch handles it, and the Finally still runs.
        If e.ColumnIndex = Me.grdObjVorschr.Columns("colHKalkart").Index Then

            Try


                Try

                    ' Keeps each connection's query text so the Finally block can build new
                    ' connections and re-run those queries after the dialog closes.
                    If Not IsNothing(Me.VorschrCon) Then


                        HV2CommandStr = Me.VorschrCon.strQuery
                        Me.VorschrCon.schließen()

                    End If


                    If Not IsNothing(Me.VorschrChkCon) Then

                        estKtoStr = Me.VorschrChkCon.strQuery
                        Me.VorschrChkCon.schließen()

                    End If

                    Me.VorschrChkData = Nothing
                    Me.VorschrChkCon = Nothing
                    Me.VorschrData = Nothing
                    Me.VorschrCon = Nothing


                    ' Rejected rows still pass through the Finally block, which removes column 12
                    ' and resets the edit state.
                    If Not Me.IstPostenSonderabrGültig(Me.grdObjVorschr.Rows(e.RowIndex)) Then

                        MsgBox("Kein gültiger Posten: " & vbCrLf & vbCrLf & "Posten für diese Art muss ein variabler Einmalsposten sein und einen gültigen Schlüssel hinterlegt haben.", MsgBoxStyle.Information, "Ungültiger Posten")
                        Return

                    End If

                    ' Cells 1 and 2 hold the booking type number and its text, converted
                    ' implicitly.
                    Dim BuchungsArt As Integer = Me.grdObjVorschr.Rows(e.RowIndex).Cells(1).Value
                    Dim buchungsArtText As String = Me.grdObjVorschr.Rows(e.RowIndex).Cells(2).Value

                    Dim SAFenster As New frmObjSonderAbrech

                    ' Passes the current object row and the SchlPos value set by the validity
                    ' check just above.
                    SAFenster.init(Info, Me.OoData.Rows(DataPosition), BuchungsArt, SchlPos, buchungsArtText)

                    SAFenster.ShowDialog()

                    SAFenster.Dispose()
                    SAFenster = Nothing

                Catch ex As Exception
                    If System.Diagnostics.Debugger.IsAttached Then
                        MsgBox(ex.Message)
                    End If

                End Try

            Finally

                ' Always runs, whether the dialog opened, was refused or failed. It rebuilds both
                ' connections against the client database path and reloads their data.
                Me.VorschrCon = New hvwDBConNET
                Me.VorschrCon.pfad = Info.HvDbPfadMand
                If Not IsNothing(HV2CommandStr) Then
                    Me.VorschrData = Me.VorschrCon.abfrageAusführen(HV2CommandStr)
                End If
                Me.VorschrChkCon = New hvwDBCon.hvwDBConNET
                Me.VorschrChkCon.pfad = Info.HvDbPfadMand

                If Not IsNothing(estKtoStr) Then
                    Me.VorschrChkData = Me.VorschrChkCon.abfrageAusführen(estKtoStr)
                End If
                ' Removes the grid column at index 12, which takes the button column out again
                ' when it sits at that position. The menu must be used again to bring it back.
                Me.grdObjVorschr.Columns.RemoveAt(12)

                ' Refreshes the key sums and the selection, leaves edit mode, re-enables auto
                ' refresh and clears Info.ObjektNummer.
                Me.ObjSchlSummenQuery()

                Me.OpSelect()
                Me.EditVoToolStrip(False)
                Me.EditGridAnsicht(0)
                Me.EditDatumInGrid(1)
                Me.bNoAutoRefresh = False
                Me.bEditMode = False

                Info.ObjektNummer = 0

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Checks rules in a fixed order: the same type is always allowed; type 4 on either side only
    ''' in January; type 3 on either side in January or July; switching between 1 and 2 in January,
    ''' April, July or October; anything else is refused. Because 4 is checked before 3, switching
    ''' from 3 to 4 in July gives False. The month comes from ObjMonatsstatus, not from the
    ''' parameters.
    ''' </summary>
    Private Function HonorarPeriodenUmstellungMöglich(derzeitigerTyp As Integer, neuerTyp As Integer) As Boolean
        If derzeitigerTyp = neuerTyp Then
            Return True
        ElseIf derzeitigerTyp = 4 Or neuerTyp = 4 Then

            Return (Me.ObjMonatsstatus.Month = 1)

        ElseIf derzeitigerTyp = 3 Or neuerTyp = 3 Then

            Return Me.ObjMonatsstatus.Month = 1 Or Me.ObjMonatsstatus.Month = 7

        ElseIf (derzeitigerTyp = 1 And neuerTyp = 2) Or (derzeitigerTyp = 2 And neuerTyp = 1) Then

            Return (Me.ObjMonatsstatus.Month = 1 Or Me.ObjMonatsstatus.Month = 4 Or Me.ObjMonatsstatus.Month = 7 Or Me.ObjMonatsstatus.Month = 10)

        Else 'zwischen 5 - 12 gibt es keine anderen Änderungsmöglichkeiten!
            Return False

        End If
    End Function
    ''' <summary>
    ''' Walks only the direct children of parentCtr, with no recursion. The toolbar itself stays
    ''' enabled; only listed items follow the flag, plus item 17 by index. The "new" button ignores
    ''' the flag and depends solely on full access rights to the object master.
    ''' </summary>
    Private Sub SetEnabled(ByVal parentCtr As Control, ByVal Enabled As Boolean)

        For Each objControl As Control In parentCtr.Controls

            If objControl.Name = Me.ToolBar.Name Then

                Me.tsMoveFirstDS.Enabled = Enabled

                Me.tsMoveLastDS.Enabled = Enabled

                Me.tsMoveNextDS.Enabled = Enabled
                Me.tsMovePrevDS.Enabled = Enabled

                Me.tsAuswahl.Enabled = Enabled

                Me.tscmdLoeschen.Enabled = Enabled
                Me.tscmdSpeichern.Enabled = Enabled

                Me.tscmdPeriode.Enabled = Enabled
                Me.tscmdAnrufliste.Enabled = Enabled

                Me.tscmdDokuVerw.Enabled = Enabled
                Me.tscmdTerminVerw.Enabled = Enabled
                Me.tscmdPeriode.Enabled = Enabled

                Me.ToolBar.Items(17).Enabled = Enabled
                Me.tscmdNeu.Enabled = Info.Zugriffsrecht.ObjStamm = Zugriffsrechte.Berechtigung.Vollzugriff



            Else
                objControl.Enabled = Enabled

            End If


        Next

    End Sub
    ''' <summary>
    ''' True when MAX(ObjNummer) comes back null, which happens for an empty ObjDaten table, or when
    ''' no table or row is returned. Exceptions are reported and also count as "no objects".
    ''' </summary>
    Private Function SindKeineObjekteVorhanden() As Boolean

        Try
            Using datenbank As New hvwDBCon.hvwDBConNET
                datenbank.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = datenbank.abfrageAusführen("SELECT MAX(ObjNummer) AS MaxObjNr FROM ObjDaten; ")

                If dt Is Nothing OrElse dt.Rows.Count = 0 Or dt.Rows(0).IsNull("MaxObjNr") Then

                    Return True

                Else
                    Return False
                End If

            End Using

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in SindKeineObjekteVorhanden"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Designer-style disposal: container components are disposed only on explicit disposal, and
    ''' the base Dispose runs in Finally even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
