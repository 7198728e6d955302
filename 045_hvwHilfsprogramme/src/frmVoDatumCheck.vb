''' <summary>
''' Vorschreibungssätze mit unzulässigen Datümern: Beginn nicht am Monatsersten, Ende nicht am Monatsletzten
''' oder vor dem Beginn.
''' </summary>
Public Class frmVoDatumCheck
    Inherits frmPrüfliste

    Protected Overrides ReadOnly Property Beschreibung As String
        Get
            Return "Vorschreibungssätze, deren Ab-Datum nicht auf einen Monatsersten, deren Bis-Datum nicht auf einen" & vbCrLf &
                   "Monatsletzten fällt oder deren Bis-Datum vor dem Ab-Datum liegt."
        End Get
    End Property

    Protected Overrides Function Prüfen() As DataTable
        Dim vo As DataTable
        Using con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            vo = DbWerte.Lesen(con, "SELECT VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoAbDatum, VoPoBisDatum, VoPoBetrag FROM Vorschreibungen" &
                               " ORDER BY VoPoObjNr, VoPoBeNr, VoPoBnNr, VoPoNr, VoPoAbDatum")
        End Using
        ' The added column starts empty, and the loop fills it for each row.
        vo.Columns.Add("Fehler")
        For Each zeile As DataRow In vo.Rows
            Dim ab As Date = zeile("VoPoAbDatum"), bis As Date = zeile("VoPoBisDatum")
            ' Only the first error of a row is recorded, checked in this order. An end date on the
            ' 30th of a 31-day month is caught because the next day is the 31st, not the 1st.
            zeile("Fehler") = If(ab.Day <> 1, "Ab-Datum nicht Monatserster", If(bis < ab, "Bis-Datum vor Ab-Datum", If(bis.AddDays(1).Day <> 1, "Bis-Datum nicht Monatsletzter", "")))
        Next
        ' Select returns an array, so rows can be removed from the table while it is looped. Every
        ' row without an error is dropped.
        For Each zeile In vo.Select("Fehler = ''")
            vo.Rows.Remove(zeile)
        Next
        Return vo
    End Function
End Class
