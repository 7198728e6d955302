' Fills an Excel evaluation template for property objects, with the cutoff date as the reference
' point for each figure. qmAuswertungSonst and qmAuswertungGarPa query the units of one object
' that are occupied at the cutoff, load allocation-key rows through SchlDatenSelect, and add the
' matching amounts into shared form fields. JahresAuswertung and EinzelAuswertung open the
' template, set the cutoff through StichtagBestimmen, walk object numbers grouped by worksheet
' index, fill cells, save to a new path and quit Excel in Finally. BEData, SchlData, stichtagDatum
' and the qm and anz fields are shared, so each call must complete before the fields it sets are
' read.
Imports hvwAllgError
Partial Public Class frmNORVARELDruck
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' ACHTUNG: Diese Funktion ist nicht universalisiert, da die Prozedur SonstigenNettoeinnahmen bei den NORVAREL Objekten immer im Feld SKO bzw. NORVAREL-Klima steht!
    ''' </summary>
    Private Sub qmAuswertungSonst(objNr As Integer)

        ' The results are reset so that values from the previously evaluated object do not carry
        ' over.
        qmSonst = 0
        qmSumme = 0
        qmSummeSonst = 0

        ' The query selects units of kind 4 that are not marked -1 in aktpas and whose tenant name
        ' lacks LEER and has an address number above 0. The tenancy must also be running at the
        ' cutoff: a move-out of 0 counts as still present, and a move-out on the cutoff day itself
        ' still counts because of >=. A move-in on the cutoff day is excluded by the strict <.
        BEData = BECon.abfrageAusführen(
                            "SELECT * FROM BestandseinheitsDaten " &
                            " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                            " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                            " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                            " AND BeArt = 4 " &
                            " AND aktpas <> -1 " &
                            " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                            " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                            " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                            " ORDER BY BnObjNr, BnBeNr, BnBnNr; "
                            )

        Dim schlusstext As Integer = 51   ' bei NORVAREL Projekten ist es bei allen Objekten immer das MIeteigentumsrecht

        ' This call must run before the loop, because the loop filters SchlData, which is filled
        ' here.
        SchlDatenSelect(objNr, schlusstext)


        For Each r As DataRow In BEData.Rows

            ' Only the first key row found for the unit is used; units without a key row are
            ' skipped.
            Dim SalBe As DataRow() = SchlData.Select("BeSchlBeNr = " & r("BeBeNr"), "")

            If SalBe Is Nothing OrElse SalBe.Length = 0 Then
                Continue For
            End If

            ' Amounts for units of type 6 go to qmSummePacht, and only the rest reaches qmSonst.
            ' For example, a type-6 unit with 10 and another unit with 25 give qmSonst = 25.
            If r("BeTypus") = 6 Then

                qmSummePacht += SalBe(0)("BeSchlBetrag")
            Else
                qmSummeSonst += SalBe(0)("BeSchlBetrag")
            End If

        Next r

        qmSonst = qmSummeSonst

    End Sub

    ''' <summary>
    ''' ACHTUNG: Diese Funktion ist nicht universal, da die Prozedur SonstigeEinnahmen bei den NORVAREL Objekten immer im Feld 50 steht, bzw. je nach Objekt gleich bleibt!
    ''' </summary>
    Private Sub qmAuswertungGarPa(objNr As Integer)

        qmGarPa = 0
        qmSumme = 0
        qmSummeGarPa = 0

        ' The selection rules match qmAuswertungSonst except for the unit kinds, which here are 2,
        ' 3, 12 or 13.
        BEData = BECon.abfrageAusführen(
                            "SELECT * FROM BestandseinheitsDaten " &
                            " INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr) " &
                            " AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr) " &
                            " WHERE (BestandnehmerDaten.BnObjNr = " & objNr & ") " &
                            " AND (BeArt = 2 or BeArt = 3 OR BeArt = 12 OR BeArt = 13) " &
                            " AND aktpas <> -1 " &
                            " AND (ucase(BnName) NOT Like '%LEER%' AND AdrNr > 0) " &
                            " AND (BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "')) " &
                            " AND BnBezugsDatum < datevalue('" & stichtagDatum & "') " &
                            " ORDER BY BnObjNr, BnBeNr, BnBnNr; "
                            )


        Dim schlusstext As Integer = 50

        SchlDatenSelect(objNr, schlusstext)


        For Each r As DataRow In BEData.Rows

            Dim SalBe As DataRow() = SchlData.Select("BeSchlBeNr = " & r("BeBeNr"), "")

            If SalBe Is Nothing OrElse SalBe.Length = 0 Then
                Continue For
            End If

                ' Every matching unit adds its first key amount, whatever its type.
                qmSummeGarPa += SalBe(0)("BeSchlBetrag")

        Next r


        qmGarPa = qmSummeGarPa

    End Sub

    ''' <summary>
    ''' Returns False when the object is not found. The result is True when the valid-until date is
    ''' on or after the cutoff, so an object ending exactly on the cutoff still counts as valid.
    ''' </summary>
    Private Function CheckObjGültigDate(objNr As Integer) As Boolean

        Using tmpCon As New hvwDBCon.hvwDBConNET()
            tmpCon.pfad = Info.HvDbPfadMand

            Dim sql As String = "SELECT ObjGueltigBisDatum FROM ObjDaten WHERE ObjNummer = " & objNr

            Dim dt As DataTable = tmpCon.abfrageAusführen(sql)
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False

            Return Not (dt.Rows(0)("ObjGueltigBisDatum") < stichtagDatum)

        End Using

    End Function

    Public Sub JahresAuswertung()

        ' Created before Try so that Finally can always quit the Excel instance.
        Dim xlapp As New Microsoft.Office.Interop.Excel.Application

        Try
            xlapp.Workbooks.Open(excelTemplateDateiPfad)

            ' The cutoff must be set before it is written into the sheets.
            StichtagBestimmen()

            lblProgress.Text = "Status: Beginne Verarbeitung"
            progBar.PerformStep()
            Application.DoEvents()

            xlapp.Worksheets(1).cells(4, 1) = "STAND: " & stichtag

            ' Each group key is used as the worksheet index, and objects are written from row 10
            ' downward, one row per object in group order.
            For Each Mandant As IGrouping(Of Integer, Integer) In objNummernInWorksheetsMandant2

                With xlapp.Worksheets(Mandant.Key)

                    .cells(3, 6) = stichtag

                    Dim row As Integer = 10

                    For Each objNr As Integer In objNummernInWorksheetsMandant2(Mandant.Key)

                        progBar.PerformStep()
                        lblProgress.Text = "Status: Verarbeite Obj-Nr: " & objNr.ToString
                        Application.DoEvents()

                        ' The three counts must run before the cells are written, because the
                        ' cells read the shared anz fields right after these calls.
                        DienstwohnungCount(objNr)
                        MietwohnungCount(objNr)
                        LeerCount(objNr)

                        .cells(row, 3) = anzDienstwohnungen
                        .cells(row, 4) = anzMietwohnungen
                        .cells(row, 5) = anzLeerstehungen

                        row += 1

                    Next objNr


                End With
            Next Mandant

            lblProgress.Text = "Status: Exportiere Daten nach Excel..."
            progBar.PerformStep()
            Application.DoEvents()

            ' Saving under a new path leaves the template file unchanged for the next run.
            xlapp.Workbooks(1).SaveAs(excelNewFileDateiPfad)
            xlapp.Workbooks.Close()

            lblProgress.Text = "Status: Verarbeitung abgeschlossen."
            progBar.PerformStep()
            Application.DoEvents()

            progBar.Value = 0

        Catch ex As Exception

            ' Errors are only shown in a message box; Finally still quits Excel, and unsaved
            ' changes are lost.
            MsgBox(ex.Message)
        Finally

            If xlapp IsNot Nothing Then
                xlapp.Quit()
                xlapp = Nothing
            End If
        End Try

    End Sub

    Private Sub EinzelAuswertung()




        Dim xlapp As New Microsoft.Office.Interop.Excel.Application

        Try

            ' The object data is loaded before the cutoff is determined and before any sheet is
            ' processed.
            ObjDatenSelect()

            StichtagBestimmen()

            lblProgress.Text = "Status: Beginne Verarbeitung"
            progBar.PerformStep()


            ' For mandant 2, the object numbers of each worksheet are joined with ";" and passed
            ' to ObjVerarbeitung in a single call; for example, key 3 with objects 101 and 102
            ' gives "101;102". Other mandants call ObjVerarbeitung once per object.
            If Info.MandantNummer = 2 Then
                xlapp.Workbooks.Open(excelTemplateDateiPfad)

                xlapp.Worksheets(1).Cells(4, 1) = "STAND: " & inpDatum.Text


                For Each Mandant As IGrouping(Of Integer, Integer) In objNummernInWorksheetsMandant2

                    Dim allObjNummern As String = ""

                    For Each objNr As Integer In objNummernInWorksheetsMandant2(Mandant.Key)

                        If allObjNummern.Length > 0 Then
                            allObjNummern = allObjNummern & ";" & objNr.ToString
                        Else
                            allObjNummern = objNr.ToString
                        End If
                    Next objNr

                    ' Worksheets without objects are skipped, so ObjVerarbeitung never receives an
                    ' empty list.
                    If Trim(allObjNummern).Length > 0 Then
                        ObjVerarbeitung(allObjNummern, Mandant.Key, xlapp)
                    End If

                Next Mandant

            Else
                xlapp.Workbooks.Open(excelTemplateDateiPfad)
                xlapp.Worksheets(1).cells(4, 1) = "STAND: " & inpDatum.Text


                For Each Mandant As IGrouping(Of Integer, Integer) In objNummernInWorksheetsMandant1


                    For Each objNr As Integer In objNummernInWorksheetsMandant1(Mandant.Key)

                        ObjVerarbeitung(objNr.ToString, Mandant.Key, xlapp)

                    Next objNr

                Next Mandant
            End If

            lblProgress.Text = "Status: Exportiere Daten nach Excel..."
            progBar.PerformStep()
            Application.DoEvents()

            xlapp.Workbooks(1).SaveAs(excelNewFileDateiPfad)
            xlapp.Workbooks.Close()

            lblProgress.Text = "Status: Verarbeitung abgeschlossen."
            progBar.PerformStep()
            Application.DoEvents()

            progBar.Value = 0

        Catch ex As Exception

            MsgBox(ex.Message)
            ' On error, a workbook in shared editing has its changes rejected, and the workbooks
            ' are then closed without saving.
            If xlapp.Workbooks.Count > 0 AndAlso xlapp.Workbooks(1).MultiUserEditing Then
                xlapp.Workbooks(1).RejectAllChanges()
            End If
            xlapp.Workbooks.Close()
        Finally
            If xlapp IsNot Nothing Then
                xlapp.Quit()
                xlapp = Nothing
            End If

        End Try

    End Sub

End Class
