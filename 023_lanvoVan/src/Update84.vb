''' <summary>
''' Widens the name columns of AdDaten, BestandnehmerDaten, HauseigentümerDaten and VersandAdressen
''' in the Mand database to TEXT(80), then records the outcome in Report.
''' </summary>
Public Class Update84
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 84
    End Sub

    Public Overrides Sub update()
        version = 84
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' All ten statements share one Try, so the first one that fails skips all the rest. If
        ' ErrorValid filters that error, the statements are skipped and no entry is made in
        ' Report.
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdDaten ALTER COLUMN AdName TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE AdDaten ALTER COLUMN AdName2 TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE AdDaten ALTER COLUMN AdName3 TEXT(80)")

            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ALTER COLUMN BnName TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ALTER COLUMN BnName2 TEXT(80)")

            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ALTER COLUMN HeName TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ALTER COLUMN HeName2 TEXT(80)")

            DBMand.abfrageAusführen("ALTER TABLE VersandAdressen ALTER COLUMN VersandName TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE VersandAdressen ALTER COLUMN VersandName2 TEXT(80)")
            DBMand.abfrageAusführen("ALTER TABLE VersandAdressen ALTER COLUMN VersandName3 TEXT(80)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        ' Report then starts with the update number and holds either the error text or the
        ' no-error note.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 84:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
