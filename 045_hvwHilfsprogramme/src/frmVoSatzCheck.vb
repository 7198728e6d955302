''' <summary>
''' Vorschreibungssätze derselben Position (Objekt, Bestandseinheit, Bestandnehmer, Posten), deren Zeiträume
''' sich überschneiden.
''' </summary>
Public Class frmVoSatzCheck
    Inherits frmPrüfliste

    Protected Overrides ReadOnly Property Beschreibung As String
        Get
            Return "Vorschreibungssätze eines Postens, deren Gültigkeitszeiträume sich mit einem anderen Satz" & vbCrLf &
                   "desselben Postens überschneiden (doppelte Vorschreibung)."
        End Get
    End Property

    Protected Overrides Function Prüfen() As DataTable
        Using con As New hvwDBCon.hvwDBConNET With {.pfad = Info.HvDbPfadMand}
            ' Each row is paired with every row of the same position. Rows with the same start
            ' date and amount are never paired, which also stops a row from matching itself. The
            ' comparisons are inclusive, so periods sharing a single day count as overlapping.
            ' DISTINCT lists each row once, however many rows it overlaps.
            Return DbWerte.Lesen(con, "SELECT DISTINCT a.VoPoObjNr, a.VoPoBeNr, a.VoPoBnNr, a.VoPoNr, a.VoPoAbDatum, a.VoPoBisDatum, a.VoPoBetrag" &
                                 " FROM Vorschreibungen AS a INNER JOIN Vorschreibungen AS b ON (a.VoPoObjNr = b.VoPoObjNr AND a.VoPoBeNr = b.VoPoBeNr" &
                                 " AND a.VoPoBnNr = b.VoPoBnNr AND a.VoPoNr = b.VoPoNr)" &
                                 " WHERE NOT (a.VoPoAbDatum = b.VoPoAbDatum AND a.VoPoBetrag = b.VoPoBetrag)" &
                                 " AND a.VoPoAbDatum <= b.VoPoBisDatum AND b.VoPoAbDatum <= a.VoPoBisDatum" &
                                 " ORDER BY a.VoPoObjNr, a.VoPoBeNr, a.VoPoBnNr, a.VoPoNr, a.VoPoAbDatum")
        End Using
    End Function
End Class
