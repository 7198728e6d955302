Imports hvwAllgError

Public Class Update43
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    Public Sub New()
        version = 43
    End Sub

    ''' <summary>
    ''' Opens both databases from Info, adds two columns, reads the client version number, and for
    ''' older data resets the new flag on every BestandnehmerDaten row.
    ''' </summary>
    Public Overrides Sub update()
        Me.version = 43

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()


        'für alle Hausverw.
        Try
            ' Both ALTER statements share one Try, so if the first throws, the second column is
            ' not added in this run.
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnVorsteuerkuerzung LONG")
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjBuKonto33 Text(6)")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try


        Dim MVN As Integer
        Try
            Try
                ' Reads the version from the newer column and falls back to the older column when
                ' that query fails. If both fail, the outer handler writes Report, closes both
                ' databases and leaves, skipping the conversion.
                MVN = DBMand.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten").Rows(0).Item("MandVersionsNrHVWin10")
            Catch eh As Exception
                MVN = DBMand.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten").Rows(0).Item("MandVersionsNr")

            End Try
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
            If Report = "" Then Report = vbCrLf + "Keine Fehler bei der Durchführung."
            Report = "Update 43:" + Report
            DBMand.schließen()
            DBAllg.schließen()
            Exit Sub
        End Try

        'Nur ausführen, wenn neue Version
        If Me.MandVersion < Me.version Then
            ' Runs only when MandVersion is below 43. A separate connection on the DBMand path
            ' loads every BestandnehmerDaten row so the new column can be filled.
            Dim DBCon As hvwDBCon.hvwDBConNET
            DBCon = New hvwDBCon.hvwDBConNET
            Try


                DBCon.pfad = DBMand.pfad

                Dim TABLE As DataTable
                TABLE = DBCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten")

                If TABLE.Rows.Count > 0 Then

                    For Each ROW As DataRow In TABLE.Rows
                        ' Every row's new column is set to False, then DBCon.update writes the
                        ' changed table back; an empty table skips the write.
                        ROW.Item("BnVorsteuerkuerzung") = False
                    Next
                    DBCon.update()
                End If

                DBCon.schließen()
                DBCon = Nothing


            Catch ex As Exception
                ' Conversion errors are always reported, without the ErrorValid filter used for
                ' the ALTER statements.
                Report = Report + vbCrLf + "Fehler bei der Konvertierung: " + ex.Message + vbCrLf + vbCrLf
            Finally
                ' On success DBCon is already Nothing, so this close only happens when the
                ' conversion threw before that point.
                If DBCon IsNot Nothing Then
                    DBCon.schließen()

                End If
            End Try
        End If

        'Wenn keine Fehler gemeldet wurden.....
        If Report = "" Then Report = vbCrLf + "Keine Fehler bei der Durchführung."
        Report = "Update 43:" + Report

        'Datenbank schließen
        DBMand.schließen()
        DBAllg.schließen()

    End Sub
    ''' <summary>
    ''' Joins month × 3 as two digits, year × 2 as five digits and day × 27 as four digits; a
    ''' conversion failure goes to L0 and returns Nothing.
    ''' </summary>
    Private Function datumVerschlüsseln(entschlDatum As String) As String
        ' Verschlüsselt den Datumswert entsprechend des Jahreszahl, Monat und Tag
        On Error GoTo L0
        Dim dat As Date
        Dim jah, mon, tag As Integer
        dat = entschlDatum
        jah = DatePart("yyyy", dat)
        mon = DatePart("m", dat)
        tag = DatePart("d", dat)
        tag = tag * 27
        mon = mon * 3
        jah = jah * 2
        Dim jahS, monS, tagS, datS As String
        jahS = Format(jah, "00000")
        monS = Format(mon, "00")
        tagS = Format(tag, "0000")

        datS = monS + jahS + tagS
        datS = RTrim(datS)
        datumVerschlüsseln = datS
        Exit Function


L0:
        err.ProgrammName = "hvwPasswortStamm, in DatumVerschlüsseln"
        Call err.VbStandardFehler()
        Exit Function
    End Function
    ''' <summary>
    ''' Each uppercased character becomes its code × 3 in four digits, e.g. "B" is 66 → 198 →
    ''' "0198".
    ''' </summary>
    Public Function passwVerschlüsseln(ByVal entschlPassw As String) As String
        On Error GoTo L0
        entschlPassw = RTrim(entschlPassw)
        Dim d As Integer
        Dim Ziffer2 As Integer
        Dim tempS As String
        Dim zwZahl As Integer
        Dim zwString As String
        Dim ergStr As String
        ergStr = ""
        Dim sl As Integer
        sl = Len(entschlPassw)
        For d = 1 To sl
            Ziffer2 = d * 4 - 3
            tempS = Mid(entschlPassw, d, 1)
            tempS = UCase(tempS)
            zwZahl = Asc(tempS)
            zwZahl = zwZahl * 3
            zwString = Format(zwZahl, "0000")
            ergStr = ergStr + zwString
        Next d

        passwVerschlüsseln = ergStr
        Exit Function

L0:
        err.ProgrammName = "hvwPasswortStamm, in PasswVerschlüsseln"
        Call err.VbStandardFehler()
        Exit Function
    End Function

End Class
