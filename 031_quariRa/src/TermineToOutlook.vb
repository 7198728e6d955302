Imports Outlook = Microsoft.Office.Interop.Outlook

' Trägt Termine des Programms in den Outlook-Kalender ein, wenn der Abgleich mit Outlook eingeschaltet ist.
Public Class TermineToOutlook
    Private ReadOnly Info As hvwZwInfo.hvwZwInfo

    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' Legt den Termin am Datum von bis (Uhrzeiten "HH:mm") an und zeigt ihn zum Speichern in Outlook; False bei Fehler.
    ''' </summary>
    Public Function TerminErstellen(ByVal datum As Date, ByVal von As String, ByVal bis As String, ByVal betreff As String, ByVal text As String,
                                    ByVal ort As String, ByVal erinnerung As Boolean, ByVal tempPfad As String, ByVal erinnerungMinuten As Integer) As Boolean
        Try
            Dim termin As Outlook.AppointmentItem = CType(New Outlook.Application().CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem)
            termin.Subject = betreff
            termin.Body = text
            termin.Location = ort
            termin.Start = datum.Date.Add(TimeSpan.Parse(von))
            termin.End = datum.Date.Add(TimeSpan.Parse(bis))
            termin.ReminderSet = erinnerung
            termin.ReminderMinutesBeforeStart = erinnerungMinuten
            termin.Display(False)
            Return True
        Catch ex As Exception
            Info.AllgError.ProgrammName = "TermineToOutlook, in TerminErstellen"
            Info.AllgError.VbStandardFehler(ex)
            Return False
        End Try
    End Function
End Class
