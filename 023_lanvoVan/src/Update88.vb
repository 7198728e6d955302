''' <summary>
''' Builds a primary key index over REObjNr, REBENr, REBNNr and REReNr on Rechnungsnummern in the
''' Mand database.
''' </summary>
Public Class Update88
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 88
    End Sub

    Public Overrides Sub update()
        version = 88
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' A primary index can be built only when no two rows share all four values. Failures
            ' whose message ErrorValid matches are left out of Report.
            DBMand.abfrageAusführen("CREATE INDEX [PrimaryKey] ON Rechnungsnummern (REObjNr, REBENr, REBNNr, REReNr) WITH PRIMARY")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 88:" & Report

        DBMand.schließen()

    End Sub

End Class
