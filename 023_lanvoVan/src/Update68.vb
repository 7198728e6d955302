' Creates the per-user settings table in the general database. It seeds four default settings for
' user 0 and for each user numbered above 0 in UserDaten. The table is keyed on user and setting
' number, so inserts into an existing table fail at the first duplicate and the rest of that Try
' is skipped. A separate connection reads the user list while DBAllg performs the inserts. A
' private helper reads a scale mode block from a settings file in the roaming application data
' folder into the two scale fields.
Imports hvwZwInfo
Imports System.IO

Public Class Update68
    Inherits Update
    Private UserCon As New hvwDBCon.hvwDBConNET
    Private UserData As DataTable
    ''' <summary>
    ''' Set by SkalierFaktorAuslesen. Both fields keep False and 1 when the settings file is absent.
    ''' </summary>
    Private ScaleActive As Boolean = False
    Private ScaleFactor As Decimal = 1


    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 68
    End Sub

    Public Overrides Sub update()
        version = 68
        Dim i As Integer
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBAllg.abfrageAusführen("CREATE TABLE UserSettings (" _
                                   & "UserNr LONG, " _
                                   & " UserEinstNr LONG, " _
                                   & "UserEinstText TEXT(255), " _
                                   & "UserEinstWert TEXT(255), " _
                                   & " CONSTRAINT PrimaerSchluessel " _
                                   & " PRIMARY KEY (UserNr, UserEinstNr))"
                            )
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            ' Rows are keyed by (user, setting number): 1 is the scale enabled flag, 2 the scale
            ' factor text, 3 the print preview zoom and 4 the printout selection mode.
            DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(0, 1, 'Form Skalierung Aktiviert', '0')")
            DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(0, 2, 'Form Skalierung Faktor', '1,0')")
            DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(0, 3, 'Druckvorschau Zoomfaktor', '100')")
            DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(0, 4, 'Auswahlart für Ausdrucke (1 = Neu, 0 = Standard)', '1')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            UserCon.pfad = DBAllg.pfad
            ' UserNr 0 is excluded here because its defaults were inserted above.
            UserData = UserCon.abfrageAusführen("SELECT UserNr FROM UserDaten WHERE UserNr > 0 ORDER BY UserNr")
            If UserData IsNot Nothing Then
                ' All user inserts share one Try. A single duplicate or failure therefore ends the
                ' loop for every later user and skips UserCon.update.
                For i = 0 To UserData.Rows.Count - 1
                    DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(" & CInt(UserData.Rows(i)("UserNr")) & ", 1, 'Form Skalierung Aktiviert', '0')")
                    DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(" & CInt(UserData.Rows(i)("UserNr")) & ", 2, 'Form Skalierung Faktor', '1,0')")
                    DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(" & CInt(UserData.Rows(i)("UserNr")) & ", 3, 'Druckvorschau Zoomfaktor', '100')")
                    DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(" & CInt(UserData.Rows(i)("UserNr")) & ", 4, 'Auswahlart für Ausdrucke (1 = Neu, 0 = Standard)', '1')")
                Next
                UserCon.update()
            End If
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 68:" & Report

        DBAllg.schließen()
        DBMand.schließen()
        If UserCon IsNot Nothing Then UserCon.schließen()
    End Sub

    Private Sub SkalierFaktorAuslesen()
        Dim factor As Decimal
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        path &= "\HVWin.NET\"
        If File.Exists(path & "Settings.ini") Then
            Dim sr As New StreamReader(path & "Settings.ini")
            Dim inhalt As String
            Dim scaleModeActive As Boolean = False
            ' A line starting with "[SCALEMODE BEGIN]" is followed by two lines, which are read
            ' here directly. A later block in the file overwrites the values of an earlier one.
            While sr.Peek <> -1
                inhalt = sr.ReadLine
                If inhalt.StartsWith("[SCALEMODE BEGIN]") Then
                    inhalt = sr.ReadLine
                    ' The value starts at character 17, so each line must be at least 17
                    ' characters long or Substring throws. Only exactly "1" turns scaling on.
                    If inhalt.Substring(17) = "1" Then
                        scaleModeActive = True
                    Else
                        scaleModeActive = False
                    End If
                    inhalt = sr.ReadLine
                    ' A value that is not numeric falls back to a factor of 1 instead of failing
                    ' the conversion.
                    If IsNumeric(inhalt.Substring(17)) Then
                        factor = Convert.ToDecimal(inhalt.Substring(17))
                    Else
                        factor = Convert.ToDecimal(1)
                    End If
                End If
            End While
            ' With scaling off, the factor is forced to 1 whatever the file contains.
            If scaleModeActive = False Then
                factor = Convert.ToDecimal(1)
            End If
            sr.Close()
            ScaleActive = scaleModeActive
            ' Stored as a percentage: a factor of 1.5 becomes 150, and an inactive block gives
            ' 100.
            ScaleFactor = CDec(factor * 100)
        End If
    End Sub
End Class
