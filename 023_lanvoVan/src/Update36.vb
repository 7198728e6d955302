''' <summary>
''' Applies the version 36 schema changes through DBMand. It creates BeAusstattung, recreates the
''' KontoSAPKtNr columns of ObjKanzleiKontenstamm as Text(3), optionally rebuilds TexteSys with an
''' autoincrement key, and adds BhJahrMaxNr to BhJahresDaten. init must set Info before update runs,
''' because update reads the database paths from it. Each step has its own Try, so a failing step
''' only adds an error line to Report and the later steps still run.
''' </summary>
Public Class Update36
    Inherits Update


    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub


    Public Sub New()
        version = 36
    End Sub


    Public Overrides Sub update()
        version = 36
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        Try
            ' The composite key allows several rows for the same ObjNr and BeNr as long as their
            ' gueltigAb dates differ.
            DBMand.abfrageAusführen("CREATE TABLE BeAusstattung(ObjNr LONG,BeNr LONG,gueltigAb DATE,anzZimmer LONG,anzKueche LONG,anzBad LONG,anzWC LONG,Keller bit,Parkett bit,Holz bit,Laminat bit,Kunststoff bit,Fliesen bit,Balkon bit, Garten bit, Altbau bit, Teilmoebl bit,Moebl bit,Dusche bit,Wanne bit,Zentral bit,Etage bit,Oel bit, Gas bit, festeBrenn bit, Strom bit, Solar bit, anzAuto LONG, Abstellpl bit, AbstellplDach bit, Garage bit, bildPfad STRING,preview1Pfad STRING,preview2Pfad STRING,preview3Pfad STRING,preview4Pfad STRING,preview5Pfad STRING,SchluesselGesamt LONG, SchluesselAusgegeben LONG, SchluesselNummern MEMO, SchluesselNummernAusgegeben MEMO, PRIMARY KEY(ObjNr, BeNr, gueltigAb));")

        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            ' Both columns are dropped and then added again as Text(3). If a column is absent, the
            ' drop error is reported but the matching add below still runs.
            DBMand.abfrageAusführen("alter table ObjKanzleiKontenstamm drop column KontoSAPKtNr")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("alter table ObjKanzleiKontenstamm drop column KontoSAPKtNr2")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoSAPKtNr Text(3)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoSAPKtNr2 text(3)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            ' TexteSys is rebuilt only on Yes; on No the whole block is skipped and the existing
            ' table stays as it is.
            If MsgBox("Beim SolveVex 36 wird die Tabelle für das Textesystem neu formatiert." + vbCrLf +
                      "Im Verlauf des Updates werden die bestehenden Standardtexte übernommen. Jeder" + vbCrLf +
                      " weitere Text, der bereits objektspezifisch angegeben wurde, wird gelöscht. " + vbCrLf +
                      "Soll die Löschung durchgeführt werden?" + vbCrLf +
                      "(Sollten Sie bereits objektspezifische Texte in der Datenbank haben, wird die Auswahl ""Nein"" empfohlen)",
                      MsgBoxStyle.YesNo,
                      "Update bestätigen") = MsgBoxResult.Yes Then
                '------------------------------- Daten aus Tabelle TexteSys lesen und in Arrays speichern
                Dim array1 As Object() = New Object(99) {} ' Text
                Dim array2 As Object() = New Object(99) {} ' Art
                Dim rs As ADODB.Recordset
                rs = DBMand.abfrageAusführen("SELECT * FROM TexteSys")
                Dim zaehler As Integer
                Dim anzZeilen As Integer
                If rs.RecordCount <> 0 Then
                    rs.MoveFirst()
                    zaehler = 0
                    Do While Not rs.EOF
                        ' The arrays start with 100 slots (indices 0 to 99). From the 101st row
                        ' on, each row grows both arrays by one slot, so they keep the same
                        ' length.
                        If zaehler > UBound(array1) Then
                            ReDim Preserve array1(zaehler)
                            ReDim Preserve array2(zaehler)
                        End If
                        array2(zaehler) = If(IsDBNull(rs.Fields("TxtArt").Value), Nothing, rs.Fields("TxtArt").Value)
                        array1(zaehler) = If(IsDBNull(rs.Fields("TxtText").Value), Nothing, rs.Fields("TxtText").Value)
                        rs.MoveNext()
                        zaehler += 1
                    Loop
                End If
                ' anzZeilen is the number of rows read, for example 3 after rows 0, 1 and 2, and
                ' it stays 0 when RecordCount is 0.
                anzZeilen = zaehler
                rs.Close()
                rs = Nothing

                ' ---------------------- Tabelle droppen und neu anlegen (TxtNr muss Autoincrement sein)
                DBMand.abfrageAusführen("SELECT * INTO TexteSysSicherung FROM TexteSys")
                ' The copy in TexteSysSicherung is taken before the drop and removed only after
                ' every row is written. If an insert fails, the copy remains; if the copy fails,
                ' the drop is never reached.
                DBMand.abfrageAusführen("DROP TABLE TexteSys")
                DBMand.abfrageAusführen("CREATE TABLE TexteSys(" &
                                         "TxtNr AUTOINCREMENT, " &
                                         "TxtArt Text(30), " &
                                         "TxtObjNr LONG, " &
                                         "TxtText MEMO, " &
                                         "PRIMARY KEY(TxtNr))")

                ' -------------------- neue Datensätze anlegen und Daten aus Array eintragen
                zaehler = 0
                rs = DBMand.abfrageAusführen("SELECT * FROM TexteSys")
                With rs
                    Dim felder = New String() {"TxtArt", "TxtText", "TxtObjNr", "TxtNr"}
                    Dim werte As String()
                    Do While zaehler < anzZeilen
                        ' Only TxtArt and TxtText carry over, and TxtObjNr becomes 0 for every
                        ' row. TxtNr is renumbered from 1, so three old rows get 1, 2 and 3
                        ' whatever their old numbers were.
                        werte = New String() {array2(zaehler), array1(zaehler), 0, zaehler + 1}
                        .AddNew(felder, werte)
                        .Update()
                        zaehler = zaehler + 1
                    Loop
                End With
                DBMand.abfrageAusführen("DROP TABLE TexteSysSicherung")
            End If
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BhJahresDaten ADD COLUMN BhJahrMaxNr integer")

        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        ' Report is empty only when no step failed, and then the success line is used. In either
        ' case it is then prefixed with the update number.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 36:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
