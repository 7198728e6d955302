''' <summary>
''' Creates the HeHonorare table in the database at the mandant path and fills it with one row per
''' ObjDaten record, copying each object's BK and HE honorarium fields. init must run first, because
''' update reads the database path from the Info it stores. The table is created through DBAllg. Two
''' separate connections then read ObjDaten and HeHonorare, whether that table is new or already
''' filled. New rows are added to the in-memory HeHonorare table and written in one
''' HonorarCon.update call. Errors that ErrorValid accepts are collected in Report, which is finally
''' prefixed with the update number.
''' </summary>
Public Class Update74
    Inherits Update
    Dim OoData As DataTable, OoCon As New hvwDBCon.hvwDBConNET
    Dim HonorarData As DataTable, HonorarCon As New hvwDBCon.hvwDBConNET
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 74
    End Sub
    Public Overrides Sub update()

        version = 74

        ' DBAllg is pointed at the mandant database here, so the CREATE TABLE below lands in the
        ' same database that OoCon and HonorarCon read from.
        DBAllg.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()

        '-----Honorarreferenzen-Tabelle-------
        Try
            ' The primary key spans the object number plus the kind, type flag and start date of
            ' both honorarium kinds, so a second row with identical values in all seven columns is
            ' rejected.
            DBAllg.abfrageAusführen("CREATE TABLE HeHonorare " _
                       & "(HEHObjNr LONG, " _
                       & "HEHBkHonorarArt LONG, " _
                       & "HEHTypBK LONG, " _
                       & "HEHBkAbDatum DATE, " _
                       & "HEHBkHonorarBetr CURRENCY, " _
                       & "HEHHeHonorarArt LONG, " _
                       & "HEHTypHe LONG, " _
                       & "HEHHEAbDatum DATE, " _
                       & "HEHHeHonorarProz CURRENCY, " _
                       & "HEHObjHeHonorarBetr CURRENCY, " _
                       & "HEHObjHeHonorarBttoBetr CURRENCY, " _
                       & " CONSTRAINT PrimaerSchluessel " _
                       & " PRIMARY KEY (HEHObjNr, " _
                       & " HEHBkHonorarArt, HEHTypBK, HEHBkAbDatum, " _
                       & " HEHHeHonorarArt, HEHTypHe, HEHHEAbDatum));")


        Catch ex As Exception
            ' Only messages for which ErrorValid returns True reach Report; others are dropped,
            ' and the method carries on to the data transfer either way.
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message
            End If

        End Try


        Application.DoEvents()

        'Daten übertragen

        HonorarCon = New hvwDBCon.hvwDBConNET
        OoCon = New hvwDBCon.hvwDBConNET
        Application.DoEvents()
        OoCon.pfad = Info.HvDbPfadMand
        HonorarCon.pfad = Info.HvDbPfadMand
        Application.DoEvents()
        ' Read outside any Try, this supplies the HeHonorare schema for NewRow and also holds any
        ' rows already in the table; an exception here is not caught in this method.
        HonorarData = HonorarCon.abfrageAusführen("SELECT * FROM HeHonorare")
        Try

            OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten ORDER BY ObjNummer")

            frmProg = New frmProgress()

            ' The bar's maximum is the number of object rows, and the loop advances it once per
            ' row.
            frmProg.progBar.Maximum = OoData.Rows.Count
            frmProg.progBar.Value = 0
            frmProg.lblProgress.Text = "Verarbeite Honorare/Objekt: "
            Application.DoEvents()
            frmProg.Show()

            For Each _row As DataRow In OoData.Rows
                frmProg.progBar.PerformStep()
                frmProg.lblProgress.Text = "Verarbeite Deb/Kred: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                Application.DoEvents()

                Dim newHonorarRow As DataRow = HonorarData.NewRow
                With newHonorarRow

                    Dim datum As Date = _row.Item("ObjGueltigAbDatum")
                    ' Start dates on or before 01.01.2000 become 01.01.2000: 15.03.1998 gives
                    ' 01.01.2000, while 01.07.2005 is kept. The literal is converted with the
                    ' current culture.
                    If _row.Item("ObjGueltigAbDatum") > CDate("01.01.2000") Then datum = _row.Item("ObjGueltigAbDatum") Else datum = "01.01.2000"

                    .Item("HEHObjNr") = _row.Item("ObjNummer")
                    .Item("HEHBkHonorarArt") = _row.Item("ObjBkHonorarArt")
                    ' The type flag is 0 when the honorarium kind is 0 and 1 for any other kind,
                    ' so kind 3 gives flag 1; the HE kind below follows the same rule.
                    If _row.Item("ObjBkHonorarArt") = 0 Then .Item("HEHTypBK") = 0 Else .Item("HEHTypBK") = 1
                    ' The BK and HE start dates both receive the same clamped date.
                    .Item("HEHBkAbDatum") = datum
                    .Item("HEHBkHonorarBetr") = _row.Item("ObjBkHonorarBetr")
                    .Item("HEHHeHonorarArt") = _row.Item("ObjHeHonorarArt")
                    If _row.Item("ObjHeHonorarArt") = 0 Then .Item("HEHTypHe") = 0 Else .Item("HEHTypHe") = 1
                    .Item("HEHHEAbDatum") = datum
                    .Item("HEHHeHonorarProz") = _row.Item("ObjHeHonorarProz")
                    .Item("HEHObjHeHonorarBetr") = _row.Item("ObjHeHonorarBetr")
                    .Item("HEHObjHeHonorarBttoBetr") = _row.Item("ObjHeHonorarBttoBetr")


                    Application.DoEvents()

                End With

                ' Rows are only added in memory; nothing reaches the database until
                ' HonorarCon.update runs after the loop.
                HonorarData.Rows.Add(newHonorarRow)
            Next _row

            frmProg.Close()
            ' A failure while writing is reported here and does not reach the outer catch.
            Try
                'Daten übertragen
                HonorarCon.update()
            Catch ex As Exception
                If ErrorValid(ex.Message) = True Then Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End Try


        Catch ex As Exception
            ' An exception in the middle of the loop can leave the form open, so it is closed
            ' before reporting.
            If frmProg IsNot Nothing Then frmProg.Close()
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine

            End If

        End Try

        ' An empty Report means nothing was reported, so a success line takes its place before the
        ' version prefix is added.
        If Report = "" Then

            Report = ControlChars.NewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 74:" & Report

        OoCon.schließen()
        HonorarCon.schließen()

        DBMand.schließen()

    End Sub
End Class
