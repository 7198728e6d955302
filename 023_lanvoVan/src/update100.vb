' Runs schema update 100 on the mandant database: it changes the types of two AllgPostenDaten
' columns while keeping their data, and adds a Ratenzahlung posting 989. Error messages are
' collected in Report. init must run before update, because update takes the database path from
' Info. Each of the three steps has its own Try block, so a failure in one still lets the others
' run.
Imports quariRa
Imports hvwDBCon
Imports hvwZwInfo
Imports hvwErrHandling
Imports System.IO.Compression
Public Class Update100 : Inherits Update

    ''' <summary>
    ''' Stores the shared info object, from which update reads HvDbPfadMand.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 100

    End Sub

    Public Overrides Sub update()
        Me.version = 100
        Me.DBMand.pfad = Info.HvDbPfadMand
        Me.DBMand.verbinden()



        ' Gives PoBezeichnung the type Text(25) while keeping its data: copy to a temporary
        ' column, drop the original, recreate it with the new type, copy the data back and drop
        ' the temporary column. If a statement fails, the rest of this block is skipped.
        Try
            Me.DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoBezeichnungNEU Text(25)")
            Me.DBMand.abfrageAusführen("update AllgPostenDaten set PoBezeichnungNEU=PoBezeichnung")
            Me.DBMand.abfrageAusführen("alter table AllgPostenDaten drop column PoBezeichnung")
            Me.DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoBezeichnung Text(25)")
            Me.DBMand.abfrageAusführen("update AllgPostenDaten set PoBezeichnung=PoBezeichnungNEU")
            Me.DBMand.abfrageAusführen("alter table AllgPostenDaten drop column PoBezeichnungNEU")
        Catch ex As Exception
            ' Only messages that ErrorValid accepts are added to Report; all others are dropped
            ' silently.
            If ErrorValid(ex.Message) Then Report += vbCrLf + "Fehler: " & ex.Message & vbCrLf + vbCrLf
        End Try


        Try
            ' The same copy, drop and recreate sequence gives PoRechtsbereich the type INTEGER.
            Me.DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoRechtsbereichNEU INTEGER")
            Me.DBMand.abfrageAusführen("update AllgPostenDaten set PoRechtsbereichNEU=PoRechtsbereich")
            Me.DBMand.abfrageAusführen("alter table AllgPostenDaten drop column PoRechtsbereich")
            Me.DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoRechtsbereich INTEGER")
            Me.DBMand.abfrageAusführen("update AllgPostenDaten set PoRechtsbereich=PoRechtsbereichNEU")
            Me.DBMand.abfrageAusführen("alter table AllgPostenDaten drop column PoRechtsbereichNEU")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbCrLf + "Fehler: " & ex.Message & vbCrLf + vbCrLf
        End Try


        Try
            ' Inserts posting number 989, short name 'RZ', named Ratenzahlung, valid from
            ' 01.01.1900 to 31.12.2099; a failure only adds its message to Report when ErrorValid
            ' accepts it.
            Me.DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, " & _
                                        " PoIndexKennz, PoArtKennz, PoBkBlockPos, PoÜbEmpfKonto00, PoÜbEmpfKonto10, " & _
                                        " PoÜbEmpfKonto20, PoÜbLeerstKonto00, PoÜbLeerstKonto10, PoÜbLeerstKonto20, " & _
                                        " PoVorschreibKennz, PoAbDatum, PoBisDatum, Lohncode, PoBezeichnung2, " & _
                                        " PoÜbEmpfKonto15, PoÜbLeerstKonto15, PoGruppenNr, PoÜbEmpfKonto07, " & _
                                        " PoÜbLeerstKonto07, PoÜbEmpfKonto19, PoÜbLeerstKonto19, PoUeberleitung, PoBezeichnung, PoRechtsbereich) " & _
                                        " VALUES(989, 'RZ', 0, 0, 0, 1, 0, '', '', '', '', '', '', '1', " & _
                                        " '01.01.1900', '31.12.2099', '', 'Ratenzahlung', '', '', 0, '', '', '', '', 0, 'Ratenzahlung', 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbCrLf + "Fehler: " & ex.Message & vbCrLf + vbCrLf
        End Try


        ' An empty Report means no accepted error occurred, so it gets a success text; in either
        ' case it is prefixed with "Update 100: ".
        If Report = "" Then
            Report = vbCrLf + "Keine Fehler bei der Durchführung."
        End If
        Report = "Update " + version.ToString + ": " + Report

        DBMand.schließen()
    End Sub

End Class
