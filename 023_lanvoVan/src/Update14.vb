''' <summary>
''' Raises the schema to version 14 by adding columns to Bestandnehmerdaten, AllgMandDaten and
''' ObjKanzleiKontenstamm in DBMand. init must supply the settings object before update reads the
''' two paths from it. Errors 3380 and 3010 skip one statement; any other error is reported and ends
''' the run.
''' </summary>
Public Class Update14
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 14 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub
    Public Overrides Sub update()
        Me.version = 14

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' Bestandnehmerdaten is written with a lower-case d. Access table names ignore case, so
        ' this is the same BestandnehmerDaten table used by the other updates.
        DBMand.abfrageAusführen("ALTER TABLE Bestandnehmerdaten ADD COLUMN BnBuergeName Text")
        ' Each UVAID column holds at most 12 characters.
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandUVAID1 Text(12)")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandUVAID2 Text(12)")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandUVAID3 Text(12)")
        ' Text(2) and Text(1) limit these codes to two or one characters each.
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoSAPKtNr Text(2)")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoSachKtNr Text(1)")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoButextt Text(2)")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoHVSperre Text(1)")
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoVerdichtKZ Text(1)")
        DBMand.abfrageAusführen("ALTER TABLE Bestandnehmerdaten ADD COLUMN BnFVBLZ Text(40)")
        DBMand.abfrageAusführen("ALTER TABLE Bestandnehmerdaten ADD COLUMN BnFVText Text")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 14"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
