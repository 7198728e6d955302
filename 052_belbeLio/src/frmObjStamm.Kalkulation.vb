Imports System.Resources
Imports hvwAdressStamm.frmAdressStamm
Imports hvwAllgError.err
Imports quariRa.funktionen
Imports hvwAuswahlhilfen
Imports hvwAuswahlhilfen.frmAuswahlHilfe
Imports hvwDBCon
Imports hvwHeStamm.frmHeStamm
Imports GlobaleProperties.Info


Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

#Region "Eigeschaften"

    ''' <summary>
    ''' Runs when the field is left (it handles Leave), not on every text change. The field holds
    ''' month and year. The record is written only when the text parses and passes
    ''' ObjGueltigBisDatumPrüf; otherwise the text is reset and the row stays unchanged.
    ''' </summary>
    Private Sub inpObjGueltigBisDatum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpObjGueltigBisDatum.Leave
        Try

            ' Day 01 is put in front, so "03.2024" is checked as "01.03.2024". Text that does not
            ' parse is replaced with "12.2099" and nothing is stored.
            If Not IsDate("01." & inpObjGueltigBisDatum.Text) Then
                inpObjGueltigBisDatum.Text = "12.2099"
                Exit Sub
            End If
            Dim prüfDate As Date = CDate("01." & inpObjGueltigBisDatum.Text)
            If Not ObjGueltigBisDatumPrüf() Then Exit Sub

            ' The first day of the chosen month is stored in the current row of OoData, not the
            ' month's last day.
            OoData.Rows(BindingContext(OoData).Position).Item("ObjGueltigBisDatum") = prüfDate

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjGueltigBisDatum_TextChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the end month is not earlier than either lower bound. One bound is
    ''' the from-date, or 01.01.1900 when that field holds no date. The other is the status date, or
    ''' Info.Monatsstatus when that field holds no date. On False it has already rewritten the
    ''' field's text.
    ''' </summary>
    Private Function ObjGueltigBisDatumPrüf() As Boolean
        Try

            Dim prüfDate As String = "01." & inpObjGueltigBisDatum.Text
            Dim prüfAbDat As Date = CDate("01.01.1900")
            If IsDate(inpObjGueltigAbDatum.Text) Then prüfAbDat = CDate("01." & inpObjGueltigAbDatum.Text)
            Dim prüfHvSt As Date = Info.Monatsstatus
            If IsDate("01." & inpObjHvStatusDatum.Text) Then prüfHvSt = CDate("01." & inpObjHvStatusDatum.Text)

            If Not IsDate(prüfDate) Then
                inpObjGueltigBisDatum.Text = "12.2099"
                Return False
            End If
            ' The comparison is strict, so an end month equal to a bound passes. Example: status
            ' 01.05.2024 and input "04.2024" give 01.04.2024 < 01.05.2024, so the field reverts to
            ' objBis.
            If CDate(prüfDate) < prüfHvSt OrElse CDate(prüfDate) < prüfAbDat Then
                inpObjGueltigBisDatum.Text = objBis
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in ObjGueltigBisDatumPrüf"
            err.VbStandardFehler(ex)
            ' An error counts as a failed check, so the caller does not write the date.
            Return False
        End Try
    End Function


#Region "Vorschreibungen"

    ''' <summary>
    ''' Makes sure the object has a posting row numbered 999. It then takes, for each unit, the
    ''' prescription of the posting in the selected grid row and copies it into Vorschreibungen_alt.
    ''' If a copy with the same from and end dates already exists, only its amount is updated.
    ''' </summary>
    Private Sub Rollung()
        Try
            Dim cntBe As Integer

            PostenData = PostenCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & CLng(SelObjNr.Text) & " AND ObjPoNr = 999")
            Dim NeuRow As DataRow
            ' When no row 999 exists, one is created and saved at once. It gets zero amounts, the
            ' grid row's from-date (cell 8) and the open end 31.12.2099.
            If PostenData.Rows.Count = 0 Then
                NeuRow = PostenData.NewRow()
                NeuRow.Item("ObjPoObjNr") = SelObjNr.Text
                NeuRow.Item("ObjPoPlazierungNr") = 999
                NeuRow.Item("ObjPoNr") = 999
                NeuRow.Item("ObjPoBetrag") = 0
                NeuRow.Item("ObjPoAbDatum") = grdObjVorschr.Rows(grdRowIndex).Cells(8).Value
                NeuRow.Item("ObjPoBisDatum") = "31.12.2099"
                NeuRow.Item("ObjPoSchlPos") = 0
                NeuRow.Item("ObjPoNeuBetrag") = 0
                NeuRow.Item("ObjPoNullsetzKz") = ""
                ' 30.12.1899 serves as the empty date, the same value HatSubBn treats as having no
                ' move-out date.
                NeuRow.Item("ObjPoPrüfAbDatum") = CDate("30.12.1899")
                NeuRow.Item("ObjPoPrüfBisDatum") = CDate("30.12.1899")
                PostenData.Rows.Add(NeuRow)
                PostenCon.update()
            End If

            '=========================================================================================================================================================
            '============================================================= Vorschreibungen verarbeiten ===============================================================
            '=========================================================================================================================================================
            VorschrData = VorschrCon.abfrageAusführen("SELECT * FROM Vorschreibungen " & _
                                                      " WHERE VoPoAbDatum <= DATEVALUE('" & CDate(grdObjVorschr.Rows(grdRowIndex).Cells(8).Value) & "')" & _
                                                      " AND VoPoNr = " & CInt(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) & " AND VoPoObjNr = " & CLng(SelObjNr.Text) & _
                                                      " ORDER BY VoPoBeNr, VoPoBisDatum DESC")

            VorschrChkData = VorschrChkCon.abfrageAusführen("")
            If VorschrData.Rows.Count > 0 Then
                ' The query sorts by unit and then by end date descending, so each unit's first
                ' row is the one with the latest end date.
                For Each VorschrRow As DataRow In VorschrData.Rows
                    Select Case cntBe
                        ' cntBe changes only at the first row of a new unit, so only that row is
                        ' processed and later rows of the same unit fall into the empty case.
                        ' Example: for unit 3 with end dates 31.12.2099 and 31.12.2023, only the
                        ' 2099 row is handled. Because cntBe starts at 0, all rows of a unit
                        ' numbered 0 are skipped.
                        Case VorschrRow.Item("VoPoBeNr")
                            'Nix machen
                        Case Else
                            cntBe = VorschrRow.Item("VoPoBeNr")
                            If VorschrChkData.Rows.Count > 0 Then
                                ' This query replaces VorschrChkData. The branch taken for the
                                ' next unit therefore depends on what this lookup returned, plus
                                ' any row added to it here.
                                VorschrChkData = VorschrChkCon.abfrageAusführen("SELECT * FROM Vorschreibungen_alt " & _
                                                                           " WHERE VoPonr = " & CInt(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) & " AND VoPoObjNr = " & CLng(SelObjNr.Text) & " AND VoPoBeNr = " & CInt(VorschrRow.Item("VoPoBeNr")) & _
                                                                           " AND VoPoAbDatum = DATEVALUE('" & CDate(VorschrRow.Item("VoPoAbDatum")) & "')" & _
                                                                           " AND VoPoBisDatum = DATEVALUE('" & CDate(VorschrRow.Item("VoPoBisDatum")) & "')")

                                If VorschrChkData.Rows.Count = 0 Then
                                    Dim nRow As DataRow = VorschrChkData.NewRow
                                    ' Values are copied by column index, so the copy relies on the
                                    ' target table having the source's columns in the same order.
                                    For cell As Integer = 0 To VorschrData.Columns.Count - 1

                                        nRow(cell) = VorschrRow.Item(cell)
                                        System.Windows.Forms.Application.DoEvents()
                                    Next
                                    VorschrChkData.Rows.Add(nRow)

                                    VorschrChkCon.update()

                                Else
                                    ' A matching copy only gets its amount refreshed; its other
                                    ' columns stay as they were.
                                    VorschrChkData.Rows(0).Item("VoPoBetrag") = VorschrRow.Item("VoPoBetrag")
                                    VorschrChkCon.update()
                                End If

                            Else
                                Dim nRow As DataRow = VorschrChkData.NewRow
                                For cell As Integer = 0 To VorschrData.Columns.Count - 1

                                    nRow(cell) = VorschrRow.Item(cell)
                                    System.Windows.Forms.Application.DoEvents()
                                Next
                                VorschrChkData.Rows.Add(nRow)

                                VorschrChkCon.update()

                            End If
                    End Select

                    ' DoEvents lets the form repaint between rows while the database work runs.
                    System.Windows.Forms.Application.DoEvents()
                Next
            Else
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in Rollung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The progress controls are shown for every code, but only "D" does any work. It passes the
    ''' grid row's posting number (cell 1) and value (cell 10) to Direktwert. "W", "I", "K", "B" and
    ''' unknown codes leave the data unchanged.
    ''' </summary>
    Private Sub KArtSelect(ByVal KalkArt As String)
        Try
            prgPosten.Visible = True
            lblPosten.Visible = True
            lblVerarbeitung.Visible = True
            Select Case KalkArt
                Case "W"
                Case "D"
                    Direktwert(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value, grdObjVorschr.Rows(grdRowIndex).Cells(10).Value)
                Case "I"
                Case "K"
                Case "B"
            End Select

        Catch ex As Exception

            err.ProgrammName = "frmObjStamm, in KArtSelect"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Sets the same amount on every prescription of the posting whose validity range contains
    ''' Info.Monatsstatus. Rows are chosen by Info.ObjektNummer, not by SelObjNr.Text.
    ''' </summary>
    Private Sub Direktwert(ByVal PoNr As Integer, ByVal wert As Decimal)
        Try

            VorschrData = VorschrCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & Info.ObjektNummer & " AND VoPoNr = " & PoNr & " AND DateValue('" & Info.Monatsstatus & "') BETWEEN VoPoAbDatum AND VoPoBisDatum")
            ' The bar's maximum is the number of rows found, and it advances one step per row.
            prgPosten.Maximum = VorschrData.Rows.Count
            prgPosten.Value = 1
            prgPosten.Step = 1
            lblPosten.Text = PoNr & " (" & PostenNameBilden(PoNr) & "): Direktwertverarbeitung"
            For Each vRow As DataRow In VorschrData.Rows
                vRow.Item("VoPoBetrag") = wert
                prgPosten.PerformStep()
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Closes any pending edit on the bound table before update writes the changed amounts
            ' back.
            BindingContext(VorschrData).EndCurrentEdit()
            VorschrCon.update()
        Catch ex As Exception

            err.ProgrammName = "frmObjStamm, in Direktwert"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the unit's rows from Vorschreibungen, or from SubVorschreibungen when SubBn is True.
    ''' It then lets the matching update method work on them for the period dateKalkAb to
    ''' dateKalkBis.
    ''' </summary>
    Private Sub BeDetailKalkulation(ByVal dateKalkAb As Date, ByVal dateKalkBis As Date, ByVal BeCounter As Integer, Optional ByVal SubBn As Boolean = False)
        Try

            If Not SubBn Then
                ' Together, the two date conditions take every row whose end date is on or after
                ' dateKalkAb, as long as dhLastDayinMonth(dateKalkAb) is not earlier than
                ' dateKalkAb. Example: from 15.03.2024, a row ending 31.12.2099 is loaded and one
                ' ending 28.02.2024 is not.
                VorschrData = VorschrCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & CLng(SelObjNr.Text) & " AND VoPoBeNr = " & CInt(BeData.Rows(BeCounter).Item("BeBeNr")) & " AND VoPoNr = " & CInt(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) & " " & _
                                                       " AND ((VoPoBisDatum BETWEEN DATEVALUE('" & dateKalkAb & "')" & _
                                                       " AND DATEVALUE('" & funktionen.dhLastDayinMonth(dateKalkAb) & "'))" & _
                                                       " OR VoPoBisDatum > DATEVALUE('" & funktionen.dhLastDayinMonth(dateKalkAb) & "'))")
            Else
                SubVorschrData = SubVorschrCon.abfrageAusführen("SELECT * FROM SubVorschreibungen " & _
                                                        "WHERE SubVoPoObjNr = " & CInt(SelObjNr.Text) & " AND SubVoPoBeNr = " & CInt(BeData.Rows(BeCounter).Item("BeBeNr")) & _
                                                        " AND SubVoPoNr = " & CInt(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) & " " & _
                                                        " AND ((SubVoPoBisDatum BETWEEN DATEVALUE('" & dateKalkAb & "')" & _
                                                        " AND DATEVALUE('" & funktionen.dhLastDayinMonth(dateKalkAb) & "'))" & _
                                                        " OR SubVoPoBisDatum > DATEVALUE('" & funktionen.dhLastDayinMonth(dateKalkAb) & "'))")
            End If

            ' Sub-tenant rows are handled only for postings with PoArtKennz 11. Every other
            ' posting goes straight to the unit update.
            If IstBKPosten(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) Then
                If Not SubBn Then
                    ' Inside this branch IstBKPosten is already True, so the condition always
                    ' holds and the unit update always runs. Because Or does not short-circuit,
                    ' HatSubBn still runs its query and refills SubBnData.
                    If Not HatSubBn(SelObjNr.Text, BeData.Rows(BeCounter).Item("BeBeNr")) Or IstBKPosten(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value) Then BePostenVorschreibAktualisieren(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value, BeCounter, dateKalkAb, dateKalkBis)
                Else
                    SubBnPostenVorschreibAktualisieren(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value, BeCounter, dateKalkAb, dateKalkBis)
                End If

            Else
                BePostenVorschreibAktualisieren(grdObjVorschr.Rows(grdRowIndex).Cells(1).Value, BeCounter, dateKalkAb, dateKalkBis)

            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in BeDetailKalkulation"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when the posting's PoVarKz is 1. With no matching posting, the function reaches its end
    ''' and returns False, the Boolean default.
    ''' </summary>
    Private Function IstVarEinmalPosten(ByVal PoNr As Integer) As Boolean
        Dim poRows() As DataRow = PostenData.Select("PoNr = " & PoNr)
        If poRows.Length > 0 Then
            If Not poRows(0).Item("PoVarKz") = 1 Then Return False Else Return True
        Else
        End If
    End Function

    ''' <summary>
    ''' Same lookup as IstVarEinmalPosten, but it tests PoArtKennz = 11. An unknown posting also
    ''' gives False.
    ''' </summary>
    Private Function IstBKPosten(ByVal PoNr As Integer) As Boolean
        Dim poRows() As DataRow = PostenData.Select("PoNr = " & PoNr)
        If poRows.Length > 0 Then
            If Not poRows(0).Item("PoArtKennz") = 11 Then Return False Else Return True
        Else
        End If
    End Function

    ''' <summary>
    ''' True when a sub-tenant of the unit moved in on or before ObjMonatsstatus and either moves
    ''' out on or after that date or has 30.12.1899 as move-out date. The query result stays in
    ''' SubBnData.
    ''' </summary>
    Private Function HatSubBn(ByVal objNr As Integer, ByVal beNr As Integer) As Boolean
        SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten " & _
                                              " WHERE SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr & " AND SubBnBezugsDatum <= DATEVALUE('" & ObjMonatsstatus & "') AND (SubBnAuszugsDatum >= DATEVALUE('" & ObjMonatsstatus & "') OR SubBnAuszugsDatum = DATEVALUE('" & CDate("30.12.1899") & "'))")
        If SubBnData.Rows.Count = 0 Then Return False Else Return True

    End Function

#End Region

#End Region

End Class
