''' <summary>
''' Raises the schema to version 18. It widens the Vorschreibungen primary key with a new VoPoBnNr
''' column, adds four BestandnehmerDaten columns, and creates the HeNachdrucke and RealLVÜbernahme
''' tables in DBMand. Both paths come from the settings object that init stored.
''' </summary>
Public Class Update18
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 18 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        Me.version = 18

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("alter table Vorschreibungen add column VoPoBnNr LONG")
        If err.Number <> 3380 Then
            ' Null VoPoBnNr values are set to 0 first, because a primary key column cannot hold
            ' Null.
            DBMand.abfrageAusführen("update Vorschreibungen set vopobnnr=0 where VoPoBnNr is null")
            ' The old key must be dropped before a new one named PrimaerSchluessel can be added.
            ' Once VoPoBnNr is in the key, two rows that match in the other five fields can
            ' coexist, for example one with VoPoBnNr 0 and one with 7.
            DBMand.abfrageAusführen("alter table Vorschreibungen drop constraint PrimaerSchluessel")
            DBMand.abfrageAusführen("alter table Vorschreibungen add constraint PrimaerSchluessel primary key (VoPoObjNr,VoPoBeNr,VoPoNr,VoPoBetrag,VoPoAbdatum,VoPoBnNr)")
        End If
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnSteuerNr Text(8)")
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnReferat integer")
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnFaNr integer")
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnVoranmPeriode integer")
        ' HeNachdrucke allows one row per combination of object number, HonKz, status date and
        ' HonArt.
        DBMand.abfrageAusführen("Create table HeNachdrucke (HeNaObjNr LONG, HeNaHonKz integer, HeNaObjStatus date, HeNaHonArt integer, HeNaProz single, HeNaBetrag Currency, HeNaSumme currency, CONSTRAINT  PrimaerSchluessel primary key (HeNaObjNr, HeNaHonKz, HeNaObjStatus,HeNaHonArt))")
        DBMand.abfrageAusführen("Create table RealLVÜbernahme (RLObjektNr integer , RLLohnArt text , RLKontoSoll text, RLKontoHaben text, RLBuchungstext text, CONSTRAINT PrimaerSchluessel primary key(RLObjektNr,RLLohnArt))")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 18"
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
