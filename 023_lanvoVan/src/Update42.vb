''' <summary>
''' Runs schema migration 42 on the client database. It first points DBMand and DBAllg at the paths
''' from Info and opens them. It then adds a KreisNr column and a LoeschPos LONG column to each of
''' five booking tables. Each ALTER TABLE has its own Try block, so one failing statement does not
''' stop the rest. Failures that ErrorValid accepts are appended to Report, which ends up prefixed
''' with the update number before both connections close. Two helpers turn a date string or a
''' password string into a string of zero-padded digits.
''' </summary>
Public Class Update42
    Inherits Update

    ''' <summary>
    ''' Stores the shared info object; update reads both database paths from it, so init must run
    ''' before update.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    Public Sub New()
        version = 42
    End Sub

    ''' <summary>
    ''' Each path is assigned before its verbinden call, because the connection opens on whatever
    ''' pfad holds at that moment.
    ''' </summary>
    Public Overrides Sub update()
        Me.version = 42

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()


        'für alle Hausverw.
        Try
            ' Each column gets its own Try, so an error here, such as a column that already
            ' exists, still lets the later ALTER statements run.
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2012 ADD COLUMN BuKreisNr LONG")
        Catch ex As Exception
            ' Only messages that ErrorValid accepts reach Report; all other exceptions are
            ' swallowed without a trace.
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbKreisNr LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE DebitorenBuchungen ADD COLUMN DbKreisNr LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE HeBuchungen ADD COLUMN HbKreisNr LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE KreditorenBuchungen ADD COLUMN KbKreisNr LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2012 ADD COLUMN BuLoeschPos LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbLoeschPos LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE DebitorenBuchungen ADD COLUMN DbLoeschPos LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE HeBuchungen ADD COLUMN HbLoeschPos LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE KreditorenBuchungen ADD COLUMN KbLoeschPos LONG")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try


        'Wenn keine Fehler gemeldet wurden.....
        If Report = "" Then Report = vbCrLf + "Keine Fehler bei der Durchführung."
        ' An empty Report means nothing was logged, so the success text is used; in either case
        ' the update label goes in front.
        Report = "Update 42:" + Report

        'Datenbank schließen
        DBMand.schließen()
        DBAllg.schließen()

    End Sub
    ''' <summary>
    ''' Scales each date part and joins them as month, year, day; for example day 15 becomes 405,
    ''' padded to "0405", and month 3 becomes 9, padded to "09". Any error, such as a string that
    ''' cannot convert to Date, jumps to L0, is reported through err, and the function returns
    ''' Nothing.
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
    ''' Trailing spaces are trimmed first. Each character is then uppercased and its character code
    ''' times three is written as four digits, so "a" gives 65 × 3 = 195, i.e. "0195". The result is
    ''' four times the trimmed length, and an empty input gives an empty string.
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

' The handler reports through err and leaves the function returning Nothing.
L0:
        err.ProgrammName = "hvwPasswortStamm, in PasswVerschlüsseln"
        Call err.VbStandardFehler()
        Exit Function
    End Function

End Class
