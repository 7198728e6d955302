' Adds version 5 of the schema to the DBMand database. update points DBAllg and DBMand at the
' paths held in Info and opens both. It creates ObjKontenZuord, TeTexte and Darlehen, adds the
' TeArt column and fills it, then closes both connections. init must run before update, since
' update reads its paths from the Info that init stores. Errors go to an unstructured handler that
' lets two error numbers continue and stops on any other.
Option Strict Off
Option Explicit On


Imports hvw.DBCon
Imports hvw.AllgFunktionen


Public Class Update5
    Inherits Update

    Public Sub New()
        version = 5
    End Sub

    Public Overrides Sub update()
        version = 5

        On Error GoTo ErrorHandler

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("CREATE TABLE ObjKontenZuord (OkObjNr LONG,OkPos LONG,OkPos2 LONG,OkPosArt LONG,OkKontoNr00v text (10),OkKontoNr00s text (10),OkKontoNr10v text (10),OkKontoNr10s text (10),OkKontoNr20v text (10),OkKontoNr20s text (10),OkKontoNr99v text (10),OkKontoNr99s text (10),OkBetrag Currency,OkBetrag2 Currency,OkAbrVonDatum Date,OkAbrBisDatum Date,CONSTRAINT PrimaerSchluessel PRIMARY KEY (OkObjNr,OkPos,OkPos2,OkPosArt))")
        DBMand.abfrageAusführen("CREATE TABLE TeTexte (TeNr LONG,TeArt LONG,TeText1 text(80), TeText2 text(80), CONSTRAINT PrimaerSchluessel PRIMARY KEY (TeNr))")
        ' This step serves an older TeTexte that has no TeArt yet. When the table was just created
        ' with TeArt, this statement fails, and the run goes on only if the error number is one
        ' the handler resumes on.
        DBMand.abfrageAusführen("ALTER TABLE TeTexte ADD COLUMN TeArt LONG")
        ' Rows that existed before the column was added get 0 here instead of NULL.
        DBMand.abfrageAusführen("UPDATE TeTexte SET [TeArt] = 0 WHERE isnull(Teart)")
        DBMand.abfrageAusführen("CREATE TABLE Darlehen (DaObjNr LONG, DaDaNr LONG, DaDarlNr text(20), DaFällig1MM integer, DaFällig1TT integer, DaFällig2MM integer, DaFällig2TT integer, DaUrsprungsdarl currency, DaRestkapital currency, DaPoNr LONG, DaBezeich text(30), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (DaObjNr, DaDaNr));")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
ErrorHandler:
        With err
            .DllName = "DatenbankUpdate"
            .ProgrammName = "Update " & version
            ' Errors 3380 and 3010 resume at the statement after the failing one, so the later
            ' schema steps still run. Any other error is reported and both connections are closed,
            ' and the Sub then returns without running the remaining statements.
            Select Case err.Number
                Case 3380
                    Resume Next
                Case 3010
                    Resume Next
                Case Else
                    .VbStandardFehler()
                    DBMand.schließen()
                    DBAllg.schließen()
            End Select
        End With
    End Sub
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

End Class
