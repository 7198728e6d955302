''' <summary>
''' Extends both databases for logging changes to Vorschreibungen. In the general database it
''' creates and fills the VoAenderungsArten lookup table. In the mandant database it adds a date
''' column to Vorschreibungen and to SubVorschreibungen, and an update id column and a date column
''' to EventLog, filling each where it is NULL. It then rereads EventLog through a separate
''' connection, parses each row's EventDatum text into EventVoDatum and writes all rows back in one
''' call. init must be called first, because update takes both database paths from Info; failures
''' accepted by ErrorValid are gathered in Report.
''' </summary>
Public Class Update76
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 76
    End Sub

    Public Overrides Sub update()
        Dim tabEventLog As DataTable
        Dim conEventLog As hvwDBCon.hvwDBConNET


        version = 76

        ' The lookup table goes to the general database while the column changes go to the mandant
        ' database, so both connections are opened.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        'Tabelle erstellen
        Try
            ' VoArt is the primary key, so inserting the same codes again fails on duplicates.
            DBAllg.abfrageAusführen("CREATE TABLE VoAenderungsArten " _
                & "(VoArt LONG," _
                & "  VoArtBezeich TEXT(255), VoArtAnmerkung TEXT(255), " _
                & " CONSTRAINT PrimaerSchluessel  PRIMARY KEY (VoArt))")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        'Daten einfügen
        Try
            ' All inserts share one Try: the first one that throws, such as a duplicate VoArt on a
            ' repeated run, skips every insert after it. By their descriptions, codes 20 to 22
            ' come from ObjStamm, most of the 30s from BeStamm, the 40s from SubBnStamm and the
            ' 50s from PostenStamm, and each comment text ends with the kind of value changed:
            ' Betrag, Mwst or Datum.
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(2, 'Wertsicherung', 'Wertsicherung mit echten Bestandsveränderungen: Betrag')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(10, 'Bk-Abrechnung', 'Betriebskosten Abrechnung: Betrag')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(15, 'ÖNORM-4000', 'ÖNORM 4000 Abrechnung: Betrag')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(20, 'ObjStamm Neukalkulation EndlosDatum', 'ObjStamm Button_Click: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(21, 'ObjStamm Neukalkulation Zeitraum', 'ObjStamm Button_Click: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(22, 'ObjStamm Neukalkulation Rollung', 'ObjStamm Button_Click: Betrag')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(30, 'BeStamm Grid', 'Änderung direkt in Grid-Zelle: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(31, 'BeStamm NeukalkButton', 'BeStamm Button_Click: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(32, 'BeStamm VO Teilen', 'BeStamm Button_Click Teilen: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(33, 'BeStamm Teilung aufheben', 'BeStamm Button_Click Teilung aufheben: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(34, 'BeStamm Leerstand', 'BeStamm Button_Click Leerstand anlegen: Betrag')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(35, 'Heizkosten', 'Heizkosten-Import: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(36, 'BeStamm MWST Änderung', 'BeStamm Bn-Mwst-ComboBox - SelectedIndexChanged: Mwst')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(40, 'SubBnStamm Grid', 'Änderung direkt in Grid-Zelle: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(41, 'SubBnStamm NeukalkButton', 'SubBnStamm Button_Click: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(42, 'SubBnStamm VO Teilen', 'SubBnStamm Button_Click Teilen: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(43, 'SubBnStamm Teilung aufheben', 'SubBnStamm Button_Click Teilung aufheben: Betrag')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(46, 'SubBnStamm MWST Änderung', 'SubBnStamm SubBn-Mwst-ComboBox - SelectedIndexChanged: Mwst')")

            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(50, 'Postenstamm MWST Änderung', 'PostenStamm Posten-Mwst-ComboBox - SelectedIndexChanged: Mwst')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(51, 'Postenstamm Var-KZ auf immer gültig', 'PostenStamm von Var-Kz(1) wurde auf immer gültig (ungleich 1) umgestellt: Datum')")
            DBAllg.abfrageAusführen("INSERT INTO VoAenderungsArten VALUES(52, 'Postenstamm immer gültigen auf Var-KZ', 'PostenStamm von immer gültig (ungleich 1) wurde auf Var-Kz(1) umgestellt: Datum')")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try


        'Dem EventLog der Vorschreibungen den logischen Satz des Vorgangs hinzufügen 
        Try
            ' Each ALTER is paired with its UPDATE in one Try, so a failed ALTER skips the fill,
            ' and the fill touches only NULL rows; #00:00:00# is a time-only date literal with no
            ' date part.
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen" _
                                    & " ADD COLUMN VoPoLogDatum DATE")

            DBMand.abfrageAusführen("UPDATE Vorschreibungen SET VoPoLogDatum=#00:00:00#" _
                                    & " WHERE VoPoLogDatum IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try
        'Dem EventLog der Sub-Vorschreibungen den logischen Satz des Vorgangs hinzufügen 
        Try
            DBMand.abfrageAusführen("ALTER TABLE SubVorschreibungen" _
                                    & " ADD COLUMN SubVoPoLogDatum DATE")

            DBMand.abfrageAusführen("UPDATE SubVorschreibungen SET SubVoPoLogDatum=#00:00:00#" _
                                    & " WHERE SubVoPoLogDatum IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try


        'Dem EventLog die Update-ID der Vorschreibung und das Datum hinzufügen
        Try
            ' Existing rows get 0 as update id; EventVoDatum is added in its own Try below, so a
            ' failure on one ALTER does not stop the other.
            DBMand.abfrageAusführen("ALTER TABLE EventLog" _
                                    & " ADD COLUMN EventVoUpdateID LONG")

            DBMand.abfrageAusführen("UPDATE EventLog SET EventVoUpdateID=0" _
                                    & " WHERE EventVoUpdateID IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE EventLog" _
                                    & " ADD COLUMN EventVoDatum DATE")

            DBMand.abfrageAusführen("UPDATE EventLog SET EventVoDatum=#00:00:00#" _
                                    & " WHERE EventVoDatum IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        'Datum aus der Protokoll-Erstellung hinzufügen 
        conEventLog = New hvwDBCon.hvwDBConNET
        conEventLog.pfad = Info.HvDbPfadMand
        ' This SELECT must run after the ALTER statements above; without the EventVoDatum column
        ' in the DataTable, the assignment in the loop would throw for every row.
        tabEventLog = conEventLog.abfrageAusführen("SELECT * FROM EventLog ORDER BY EventNr;")

        For Each _row As DataRow In tabEventLog.Rows
            ' The Try wraps each row separately, so a row that cannot be split is reported and the
            ' loop moves on to the next row.
            Try

                ' A NULL EventDatum cannot be converted to String and throws here, and the row's
                ' catch reports it.
                Dim strEventDatum As String = _row.Item("EventDatum")


                ' The date part is everything before the first space; for text with no space,
                ' IndexOf returns -1 and Substring throws.
                Dim strDatum1 As String = strEventDatum.Substring(0, strEventDatum.IndexOf(Chr(32)))

                ' Reversing lets IndexOf find the last space: for "05.11.2014 10:15:00" the
                ' reversed text begins with the reversed time, which is cut at its first space and
                ' reversed back to "10:15:00". Any words between the first and last space are
                ' dropped.
                Dim strTemp As String = StrReverse(strEventDatum)


                Dim strUhrzeit As String = strTemp.Substring(0, strTemp.IndexOf(Chr(32)))
                strUhrzeit = StrReverse(strUhrzeit)


                Dim datEventDatum As DateTime = Nothing
                ' TryParse uses the current culture; on failure the message box only warns, and
                ' datEventDatum keeps DateTime.MinValue, which is still stored in the next step.
                If DateTime.TryParse(strDatum1 & Chr(32) & strUhrzeit, datEventDatum) = False Then
                    MsgBox("FEHLER bei Datumskonvertierung: " & ControlChars.NewLine &
                           strDatum1 & Chr(32) & strUhrzeit & ControlChars.NewLine &
                           "Aufgetreten bei der Event-Nummer: " & _row.Item("EventNr"), MsgBoxStyle.Exclamation, "Fehler")
                End If

                ' Every row that gets this far is assigned, including rows whose parse failed.
                _row.Item("EventVoDatum") = datEventDatum

            Catch ex As Exception
                If ErrorValid(ex.Message) = True Then
                    Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
                End If
            End Try


        Next _row

        ' The loop only edits the in-memory table, and this single call afterwards hands all
        ' changes to conEventLog. It sits in its own Try, so an exception here is reported and
        ' the report and closing steps still run.
        Try
            conEventLog.update()
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try
        ' The separate connection is closed here, before DBAllg and DBMand are closed at the end
        ' of the method.
        conEventLog.schließen()


        ' Report stays empty only when no step reported an error, and the success line is then
        ' used in its place.
        If Report = "" Then

            Report = ControlChars.NewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 76:" & Report

        DBAllg.schließen()
        DBMand.schließen()
    End Sub
End Class
