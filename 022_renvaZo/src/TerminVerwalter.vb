''' <summary>
''' Legt aus einem Stammdatenformular (Werkzeugleiste "Terminverwaltung") einen Termin zum Datensatz an: der Betreff ist
''' seine Kennung. True, wenn der Termin gespeichert wurde und die Terminverwaltung danach geöffnet werden soll.
''' </summary>
Public Class TerminVerwalter

    ''' <summary>
    ''' Shows the appointment dialog prefilled for the record, then writes the new Termine row, its
    ''' TerminDokument rows and, if requested, an Outlook entry. Returns False on cancel, otherwise
    ''' the dialog's TerminVerwLaden flag.
    ''' </summary>
    Public Shared Function TerminVonExternErstellen(ByVal kennung As String, ByVal Info As hvwZwInfo.hvwZwInfo, ByVal outlookSync As Boolean, ByVal tempPfad As String, ByVal adrNr As Integer) As Boolean
        Using NeuTerminForm As New frmNeuTermin
            NeuTerminForm.init(Info)
            NeuTerminForm.AufrufVonExtern = True
            With NeuTerminForm.NeuTermin
                .Title = kennung
                .TerminAdrNr = adrNr
                ' Die nächste volle Stunde, eine halbe Stunde lang.
                .StartDate = Now.Date.AddHours(Now.Hour + 1)
                ' StartDate must be set before this line. At 23:40, Now.Hour + 1 is 24 hours past
                ' midnight, so the slot is 00:00 to 00:30 the next day.
                .EndDate = .StartDate.AddMinutes(30)
            End With
            NeuTerminForm.ShowDialog()
            If NeuTerminForm.Cancel Then Return False

            Dim neuerTermin As Calendar.Appointment = NeuTerminForm.NeuTermin
            Dim TerminCon As New hvwDBCon.hvwDBConNET
            TerminCon.pfad = Info.HvDbPfadMand
            Dim TerminData As DataTable = TerminCon.abfrageAusführen("SELECT * FROM Termine ORDER BY TeNr")
            ' The new number is the last row's TeNr plus one, which relies on the ORDER BY above.
            ' For example, a last TeNr of 41 gives 42, and an empty table gives 1.
            neuerTermin.TerminNr = If(TerminData.Rows.Count = 0, 1, TerminData.Rows(TerminData.Rows.Count - 1)("TeNr") + 1)
            Dim TerminRow As DataRow = TerminData.NewRow
            With TerminRow
                .Item("TeNr") = neuerTermin.TerminNr
                .Item("TeName") = neuerTermin.Title
                .Item("TeOrt") = neuerTermin.Ort
                .Item("TeArt") = neuerTermin.TerminArt
                .Item("TeErinnerungsText") = neuerTermin.Text
                .Item("TeBenutzer") = neuerTermin.UserNr
                .Item("TeBeginnDatum") = neuerTermin.StartDate.Date
                ' Date and time go into separate columns, so only the time part is kept here.
                .Item("TeBeginnUhrzeit") = CDate(Format(neuerTermin.StartDate, "HH:mm:ss"))
                .Item("TeEndeDatum") = neuerTermin.EndDate.Date
                .Item("TeEndeUhrzeit") = CDate(Format(neuerTermin.EndDate, "HH:mm:ss"))
                .Item("TeErinnerung") = neuerTermin.Erinnerung
                .Item("TeErledigt") = neuerTermin.Erledigt
                .Item("TeErinnerungsDatum") = neuerTermin.ErinnerungDate
            End With
            TerminData.Rows.Add(TerminRow)
            TerminCon.update()

            Dim DokCon As New hvwDBCon.hvwDBConNET
            DokCon.pfad = Info.HvDbPfadMand
            ' The number was just assigned, so this query normally returns no rows and only
            ' supplies the table layout for the rows added below.
            Dim DokData As DataTable = DokCon.abfrageAusführen("SELECT * FROM TerminDokument WHERE TeNr = " & neuerTermin.TerminNr)
            For i = 0 To NeuTerminForm.DocListe.Count - 1
                ' Values are positional: a running number starting at 1, the appointment number,
                ' then the document entry.
                DokData.Rows.Add(i + 1, neuerTermin.TerminNr, NeuTerminForm.DocListe(i))
            Next
            DokCon.update()

            If outlookSync Then
                Dim lErinnerung As Integer = 0
                ' A reminder on the start day counts as 60 minutes. Otherwise the gap is used,
                ' e.g. 09:00 two days before a 10:00 start gives 2940. Without a reminder the
                ' value stays 0.
                If neuerTermin.Erinnerung Then lErinnerung = If(neuerTermin.ErinnerungDate.Date = neuerTermin.StartDate.Date, 60, DateDiff(DateInterval.Minute, neuerTermin.ErinnerungDate, neuerTermin.StartDate))
                Call New quariRa.TermineToOutlook(Info).TerminErstellen(neuerTermin.StartDate.Date, Format(neuerTermin.StartDate, "HH:mm"), Format(neuerTermin.EndDate, "HH:mm"),
                                                                       neuerTermin.Title, neuerTermin.Text, neuerTermin.Ort, neuerTermin.Erinnerung, tempPfad, lErinnerung)
            End If
            Return NeuTerminForm.TerminVerwLaden
        End Using
    End Function

End Class
