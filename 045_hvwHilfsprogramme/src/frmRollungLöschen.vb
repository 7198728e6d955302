' Undoes a rolled posting for one object. Validating the object number reads the object's status
' date into RollDatum and RollObjNr and fills the combo with that date's rolled postings, each
' paired with its original posting number. The start button parses both numbers from the chosen
' entry and runs RollungLoeschen. That method deletes the rolled posting and its charges, removes
' the original posting's charges from the roll date, and reopens the original charges that ended
' the month before. The start button is only meaningful after a successful validation, since
' RollungLoeschen filters on the shared fields.
Imports quariRa.funktionen
Imports hvwAllgError.err
Imports hvwZwInfo
Imports hvwDBCon
Public Class frmRollungLöschen
    ''' <summary>
    ''' Each table has its own connection: this one serves ObjEntgPoDaten, OoCon serves ObjDaten and
    ''' VoCon serves Vorschreibungen.
    ''' </summary>
    Private ObjEntgCon As New hvwDBConNET
    Private ObjEntgData As DataTable

    Private OoCon As New hvwDBConNET
    Private OoData As DataTable

    Private VoCon As New hvwDBConNET
    Private VoData As DataTable

    ''' <summary>
    ''' These values are filled by selObjNr_Validated and cmdStart_Click and read by the queries in
    ''' RollungLoeschen.
    ''' </summary>
    Private RollPoNr As Integer
    Private OriginalPoNr As Integer
    Private RollDatum As Date
    Private RollObjNr As Integer

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If cmbPosten.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' RollObjNr is the number from the last successful validation, not necessarily the text
        ' currently in selObjNr.
        If MsgBox("Wollen Sie die Rollung - PostenNummer: " & CType(cmbPosten.SelectedItem, String) & " für das Objekt " & RollObjNr & " wirklich rückgängig machen?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Achtung!") = vbNo Then
            Exit Sub
        End If

        ' The text before the first space is taken, since items read "ObjPoNr <->
        ' ObjPoRollOrigPoNr"; so "1234 <-> 7" yields 1234.
        Dim strRoll As String = CType(cmbPosten.SelectedItem, String)
        RollPoNr = CInt(strRoll.Substring(0, strRoll.IndexOf(" ")))

        'Originalpostennummer herauslesen
        Dim strOrig As String
        ' Reversing the item, cutting at its first space and reversing back yields the text after
        ' the last space, so "1234 <-> 7" gives "7".
        strOrig = StrReverse(CType(cmbPosten.SelectedItem, String))
        strOrig = strOrig.Substring(0, strOrig.IndexOf(" "))
        strOrig = Trim(strOrig)
        strOrig = StrReverse(strOrig)

        OriginalPoNr = CInt(strOrig)

        RollungLoeschen()
    End Sub

    ''' <summary>
    ''' All three connections are closed on FormClosed and also on every change of visibility.
    ''' </summary>
    Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ObjEntgCon.schließen()
        VoCon.schließen()
        OoCon.schließen()
    End Sub

    Private Sub frmRollungLöschen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            err.DllName = "hvwHilfsprogramme"

            setMenu(False)
            ToolBar.Visible = False
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")

            ' F2 and the menu entry both open the object picker.
            AddHandler MenuBar.Items("AuswahlHilfe").Click, Sub() Auswahlhilfe()

            selObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
            selObjNr.Text = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString

            ObjEntgCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand

            ' Users with read-only rights for deletion get the form switched to read-only.
            If Info.Zugriffsrecht.BeLöschen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmRollungLöschen, in Form_Load"
            VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub LadePostenCombo()
        Try
            cmbPosten.Items.Clear()

            ' Only postings with a positive ObjPoRollOrigPoNr are listed, i.e. rolled postings
            ' that point back to an original.
            ObjEntgData = ObjEntgCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten " _
                                                            & "WHERE ObjPoAbDatum = DATEVALUE('" & RollDatum & "') " _
                                                            & "AND ObjPoObjNr = " & RollObjNr & " AND ObjPoRollOrigPoNr > 0 ORDER BY ObjPoNr ")

            For i As Integer = 0 To ObjEntgData.Rows.Count - 1
                ' This "ObjPoNr <-> ObjPoRollOrigPoNr" format is what cmdStart_Click parses back.
                cmbPosten.Items.Add(ObjEntgData.Rows(i)("ObjPoNr").ToString & " <-> " & ObjEntgData.Rows(i)("ObjPoRollOrigPoNr").ToString)
            Next

            If cmbPosten.Items.Count > 0 Then
                cmbPosten.SelectedIndex = 0
            End If

        Catch ex As Exception
            err.ProgrammName = "frmRollungLöschen, in LadePostenCombo"
            VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Auswahlhilfe()
        Using ost As New hvwAuswahlhilfen.frmObjekte
            ost.init(Info, True, 0, 0)
            ost.ShowDialog()
            ' Setting Text in code raises no Validated event, so the handler is called directly to
            ' load the status date and the list.
            If ost.ausgewählteNummer > 0 Then
                selObjNr.Text = ost.ausgewählteNummer
                selObjNr_Validated(selObjNr, EventArgs.Empty)
            End If
        End Using
    End Sub

    Private Sub RollungLoeschen()
        Try
            'neu ab 18.08.2005
            'löschen der Rollpostennummer in ObjEntgPodaten 
            ObjEntgData = ObjEntgCon.abfrageAusführen("SELECT * FROM ObjEntgPoDaten " _
                                                            & "WHERE ObjPoNr = " & RollPoNr _
                                                            & " AND ObjPoAbDatum = DATEVALUE('" & RollDatum & "')" _
                                                            & " AND ObjPoObjNr = " & RollObjNr)

            ' At most the first matching row is deleted; update is called even when nothing
            ' matched.
            If ObjEntgData.Rows.Count > 0 Then
                ObjEntgData.Rows(0).Delete()
            End If
            ObjEntgCon.update()
            ' DoEvents lets the form repaint between the separate database steps.
            System.Windows.Forms.Application.DoEvents()

            '*************************************************************************
            'neu ab 06.06.2006
            'löschen des Rollpostens in Vorschreibungen
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " _
            & "WHERE VoPoObjNr = " & RollObjNr _
            & " AND VoPoNr = " & RollPoNr _
            & " AND VoPoAbDatum = DATEVALUE('" & RollDatum & "')" _
            & " AND VoRollNr = 1" _
            & " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr ")

            'neu ab 09.03.2007
            'rückwärts löschen!
            For i As Integer = VoData.Rows.Count - 1 To 0 Step -1
                ' Counting down keeps the remaining indices valid if a deletion takes a row out of
                ' the collection.
                VoData.Rows(i).Delete()
            Next
            VoCon.update()
            System.Windows.Forms.Application.DoEvents()

            'neu 06.06.2006
            'ändern Originalposten
            'datum errechnen
            Dim letzterTagInMonat As Date = funktionen.dhLastDayinMonth(DateAdd(DateInterval.Month, -1, RollDatum))

            'neu 06.06.2006
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " _
                        & "WHERE VoPoObjNr = " & RollObjNr _
                        & " AND VoPoNr = " & OriginalPoNr _
                        & " AND VoPoAbDatum = DATEVALUE('" & RollDatum & "')" _
                        & " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr ")

            'neu 09.03.2007
            'für Original "Rollung" löschen
            For i As Integer = VoData.Rows.Count - 1 To 0 Step -1
                ' Unlike the first charge query, this one has no VoRollNr filter, so every charge
                ' of the original posting starting on the roll date is removed.
                VoData.Rows(i).Delete()
            Next
            VoCon.update()
            System.Windows.Forms.Application.DoEvents()

            'neu 06.06.2006
            'ändern Originalposten
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " _
                        & "WHERE VoPoObjNr = " & RollObjNr _
                        & " AND VoPoNr = " & OriginalPoNr _
                        & " AND VoPoBisDatum = DATEVALUE('" & letzterTagInMonat & "')" _
                        & " ORDER BY VoPoObjNr, VoPoBeNr, VoPoNr ")

            'Originalposten erhöhen (9999 = 31.12.2099)
            For i As Integer = VoData.Rows.Count - 1 To 0 Step -1
                ' Setting the far-future end date reopens the original charges that were closed at
                ' the end of the previous month.
                VoData.Rows(i)("VoPoBisDatum") = CDate("31.12.2099")
            Next
            VoCon.update()
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmRollungLöschen, in RollungLoeschen"
            VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub selObjNr_Validated(sender As Object, e As EventArgs) Handles selObjNr.Validated
        Try
            ' CInt throws on non-numeric text; the exception is reported by the handler below.
            OoData = OoCon.abfrageAusführen("SELECT ObjHvStatusDatum FROM ObjDaten " _
                             & "WHERE ObjNummer = " & CInt(selObjNr.Text))

            ' For an unknown number, the list entries and status date are emptied so nothing can
            ' be deleted.
            If OoData.Rows.Count = 0 Then
                cmbPosten.Items.Clear()
                lblObjMonstat.Text = ""
                MsgBox("Objektnummer nicht vorhanden")
                Exit Sub
            End If
            lblObjMonstat.Text = CType(OoData.Rows(0)("ObjHvStatusDatum"), Date).ToShortDateString

            ' This status date serves as the roll date in every later query.
            RollDatum = CDate(OoData.Rows(0)("ObjHvStatusDatum"))

            RollObjNr = CInt(selObjNr.Text)

            LadePostenCombo()

        Catch ex As Exception
            err.ProgrammName = "frmRollungLöschen, in selObjNr_Validated"
            VbStandardFehler(ex)
        End Try
    End Sub
End Class
